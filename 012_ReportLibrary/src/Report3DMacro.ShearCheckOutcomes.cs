/*
 * Builds two report tables of shear-check results for the frames of every wall in the model. The
 * first table lists envelope checkers whose check flags are false and the second lists checkers
 * whose flags are true. Each method makes two passes over walls, frames and checkers. The first
 * pass only counts qualifying checkers, so that no table is created when none qualify, and the
 * second pass writes the cells. F3D frames weigh two check directions and report the one with the
 * lower safety ratio, while other frames report direction 2 only. The col cursor and the cells and
 * units arrays are threaded by reference through InitArray, AddMainColumn, AddColumn and SetRow,
 * with headers and unit entries added before any row.
 */
using System.Windows.Forms;
using _3DMCore;
using ModelManagement;
using BaseLyr;
using ReportBase;
using iTextSharp.text.pdf;
using TeltaZo;
using iTextSharp.text;
using iTextSharp.text.pdf.draw;
using BelleLio;
using System.Windows;
using Rectangle = iTextSharp.text.Rectangle;
using Table = ReportBase.Table;
using Font = iTextSharp.text.Font;
using lang3dm;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Returns null when the model has no elements or no checker qualifies. Otherwise it
        /// returns a nine-column table with one row per checker whose check flags are false, and
        /// the caption is set after the last row.
        /// </summary>
        private Table Table29Verificheatagliononsoddisfatte()
        {

            // ReflectUti.IsNull screens the element container before the wall loops below read
            // Walls from it.
            if (ReflectUti.IsNull(_model.Elements)) return null;

            // col is the running cursor that every header, unit and cell call advances. cells and
            // units start null and are handed by reference to InitArray together with the column
            // count.
            int col = 0;
            string[] cells = null;
            string[] units = null;


            // The count starts at 2 and is only ever compared with 2 again, so its absolute value
            // has no meaning: it stays 2 exactly when no checker qualified. For example, three
            // qualifying checkers leave it at 5, which matters only because it differs from 2.
            int qualifyingCount = 2;

            // First pass: it counts and writes nothing, so the table, its headers and its unit row
            // are never built for a model without qualifying checkers.
            foreach (Wall wall in _model.Elements.Walls)
            {

                foreach (Frame frame in wall.Elements.Frames)
                {
                    // Frames whose EnvelopeCheckers list is null are skipped in both passes.
                    if (frame.EnvelopeCheckers != null)
                    {

                        // Walks every checker by index. An empty list gives Count - 1 = -1, so the
                        // body never runs.
                        for (var index = 0; index <= frame.EnvelopeCheckers.Count - 1; index++)
                        {
                            // GetBehaviour returns an int, so the enum value is cast for the
                            // comparison. F3D frames are judged on both check2 and check3.
                            if (frame.GetBehaviour() == (int)FrameTemplate.BehaviourType.F3D)
                            {
                                // Checkers flagged EnvelopeNew are skipped. The non-short-circuit
                                // | evaluates both flags but gives the same result as ||, so the
                                // checker counts if either flag is false. For example, check2 true
                                // and check3 false counts.
                                if (!frame.EnvelopeCheckers[index].EnvelopeNew)
                                    if (!frame.EnvelopeCheckers[index].check2 | !frame.EnvelopeCheckers[index].check3)
                                    {
                                        qualifyingCount = qualifyingCount + 1; 
                                    }
                            }
                            else if (frame.GetBehaviour() == (int)FrameTemplate.BehaviourType.BH)
                            {
                                // In this counting pass only BH frames are counted among the
                                // non-F3D ones, and only on check2. A behaviour that is neither
                                // F3D nor BH adds nothing here.
                                if (!frame.EnvelopeCheckers[index].EnvelopeNew)
                                    if (!frame.EnvelopeCheckers[index].check2)
                                    {
                                        qualifyingCount = qualifyingCount + 1;
                                    }
                            }
                        }
                    }
                }
            }

            // No qualifying checker was found, so null is returned instead of an empty table,
            // which is the same result as for a model without elements.
            if (qualifyingCount == 2) return null;
            // Sets up a nine-column table. The nine header labels and the nine unit entries that
            // follow fill those columns in order.
            var tableP = InitArray(ref units, ref cells, 9);

            // Header labels come from the frmTab dictionary. Their order fixes the column order
            // that every row below relies on.
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab168"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab169"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab170"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab171"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab172"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab173"));
            // The two force headers are the letter V followed by the dictionary text passed
            // through Sub.
            AddMainColumn(ref tableP, ref cells, ref col, "V" + Sub(Language.GetFromDictionary("frmTab", "ReportTab174")));
            AddMainColumn(ref tableP, ref cells, ref col, "V" + Sub(Language.GetFromDictionary("frmTab", "ReportTab175")));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab176"));

            // Unit row: there is one AddColumn per column, in header order. The five leading text
            // columns are added without a dimensional figure or unit set.
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            // The sixth column (position) is tagged with dfLen, and the seventh and eighth (Vsd,
            // Vrd) with dfForce, all in the UnitsKNm unit set. The ratio column is added without a
            // dimension.
            AddColumn(ref tableP, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
            AddColumn(ref tableP, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
            AddColumn(ref tableP, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);

            // Second pass over the same walls, frames and checkers, now writing a row for each
            // selected checker.
            foreach (Wall wall in _model.Elements.Walls)
            {

                foreach (Frame frame in wall.Elements.Frames)
                {

                    if (frame.EnvelopeCheckers != null)
                    {

                        for (var index = 0; index <= frame.EnvelopeCheckers.Count - 1; index++)
                        {

                            if (frame.GetBehaviour() == (int)FrameTemplate.BehaviourType.F3D)
                            {
                                if (!frame.EnvelopeCheckers[index].EnvelopeNew)
                                    if (!frame.EnvelopeCheckers[index].check2 | !frame.EnvelopeCheckers[index].check3)
                                    {
                                        // Each qualifying checker writes exactly nine cells, in
                                        // column order: element, section, analysis, wall, limit
                                        // state, position, Vsd, Vrd, ratio. col advances on every
                                        // call, so adding or dropping a cell in any branch shifts
                                        // every later cell into the wrong column.
                                        SetRow(ref tableP, ref cells, ref col, frame.Id);
                                        // Foundation beams take their section name from
                                        // FoundationFormat, and other frames take it from Format.
                                        if (frame.FoundationBeam)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.FoundationFormat.Name);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.Format.Name);
                                        }
                                        // Chooses the direction to report. If SafetyRatio2 is
                                        // strictly smaller, direction 2 is used; otherwise
                                        // direction 3 is used, so a tie goes to direction 3.
                                        // Example: ratios 0.7 and 1.1 print the direction 2
                                        // analysis, while 0.9 and 0.9 print the direction 3
                                        // analysis.
                                        if (frame.EnvelopeCheckers[index].SafetyRatio2 < frame.EnvelopeCheckers[index].SafetyRatio3)
                                        {
                                            // A missing analysis still writes a "--" cell so that
                                            // col stays in step with the columns.
                                            if (frame.EnvelopeCheckers[index].EnvelopAnalysis2 != null)
                                            {
                                                SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopAnalysis2.Name);
                                            }
                                            else
                                            {
                                                SetRow(ref tableP, ref cells, ref col, "--");
                                            }
                                        }
                                        else
                                        {
                                            if (frame.EnvelopeCheckers[index].EnvelopAnalysis3 != null)
                                            {
                                                SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopAnalysis3.Name);
                                            }
                                            else
                                            {
                                                SetRow(ref tableP, ref cells, ref col, "--");
                                            }
                                        }
                                        // Wall cell: a foundation beam is cast to WallElement to
                                        // read its Wall. Otherwise the first entry of
                                        // AfferenceWalls is used, and a null or empty list gives
                                        // "--".
                                        if (frame.FoundationBeam)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, ((WallElement)frame).Wall.Id);
                                        }
                                        else if (frame.GeometryFrame.AfferenceWalls != null && frame.GeometryFrame.AfferenceWalls.Count > 0)
                                        {
                                            // Only the first afferent wall is shown, even when
                                            // several are listed.
                                            SetRow(ref tableP, ref cells, ref col, frame.GeometryFrame.AfferenceWalls[0].Id);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        // A checker without a limit state definition prints "--"
                                        // in place of a name.
                                        if (frame.EnvelopeCheckers[index].EnvelopeLimitStateDefinition == null)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopeLimitStateDefinition.Name);
                                        }

                                        // Same strict comparison as for the analysis cell, so the
                                        // position, Vsd, Vrd and ratio come from the direction
                                        // whose analysis name was printed.
                                        if (frame.EnvelopeCheckers[index].SafetyRatio2 < frame.EnvelopeCheckers[index].SafetyRatio3)
                                        {
                                            // The position is obtained by passing the chosen
                                            // direction's hinge index to SegPosition. All four
                                            // numeric cells go through the same SetRow overload
                                            // with identical formatting arguments.
                                            SetRow(ref tableP, ref cells, ref col, frame.SegPosition(frame.EnvelopeCheckers[index].EnvelopHingeIndex2), 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vsd2, 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vrd2, 1, 1, 2, "");
                                            // In this branch the ratio written is SafetyRatio2,
                                            // which is the smaller of the two.
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].SafetyRatio2, 1, 1, 2, "");
                                        }
                                        else
                                        {
                                            // Direction 3 branch, taken when SafetyRatio3 is
                                            // smaller or the two ratios are equal. The hinge
                                            // index, forces and ratio are all read from the 3
                                            // fields.
                                            SetRow(ref tableP, ref cells, ref col, frame.SegPosition(frame.EnvelopeCheckers[index].EnvelopHingeIndex3), 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vsd3, 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vrd3, 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].SafetyRatio3, 1, 1, 2, "");
                                        }
                                    }
                            }
                            else 
                            {
                                // Any behaviour other than F3D lands here. Only check2 decides,
                                // and EnvelopeNew checkers are again skipped.
                                if (!frame.EnvelopeCheckers[index].EnvelopeNew)
                                    if (!frame.EnvelopeCheckers[index].check2)
                                    {
                                        SetRow(ref tableP, ref cells, ref col, frame.Id);
                                        if (frame.FoundationBeam)
                                        {
                                            // Same section-name choice as in the F3D branch:
                                            // FoundationFormat for foundation beams, Format
                                            // otherwise.
                                            SetRow(ref tableP, ref cells, ref col, frame.FoundationFormat.Name);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.Format.Name);
                                        }
                                        // Non-F3D frames have no direction choice, so the
                                        // analysis, position and values are all taken from the
                                        // direction 2 fields.
                                        if (frame.EnvelopeCheckers[index].EnvelopAnalysis2 != null)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopAnalysis2.Name);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        // The wall cell uses the same three-way fallback as the
                                        // F3D branch: the owning wall for foundation beams, then
                                        // the first afferent wall, then "--".
                                        if (frame.FoundationBeam)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, ((WallElement)frame).Wall.Id);
                                        }
                                        else if (frame.GeometryFrame.AfferenceWalls != null && frame.GeometryFrame.AfferenceWalls.Count > 0)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.GeometryFrame.AfferenceWalls[0].Id);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        if (frame.EnvelopeCheckers[index].EnvelopeLimitStateDefinition == null)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopeLimitStateDefinition.Name);
                                        }

                                        // The position comes from EnvelopHingeIndex2 through
                                        // SegPosition, and the last cell is SafetyRatio2 whatever
                                        // SafetyRatio3 holds.
                                        SetRow(ref tableP, ref cells, ref col, frame.SegPosition(frame.EnvelopeCheckers[index].EnvelopHingeIndex2), 1, 1, 2, "");
                                        SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vsd2, 1, 1, 2, "");
                                        SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vrd2, 1, 1, 2, "");
                                        SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].SafetyRatio2, 1, 1, 2, "");

                                    }
                            }
                                
                        }
                    }
                }
            }
            // The caption is set only when a table object exists, after all rows are written. The
            // method returns tableP either way.
            if (tableP != null)
                tableP.text = Language.GetFromDictionary("frmTab", "ReportTab177");
            return tableP;
        }

        /// <summary>
        /// Counterpart of Table29Verificheatagliononsoddisfatte for checkers whose flags are true:
        /// F3D frames need both check2 and check3, and other frames need check2. Returns null when
        /// the model has no elements or nothing qualifies; otherwise it returns a nine-column table
        /// captioned from the dictionary.
        /// </summary>
        private Table Table291Verificheatagliosoddisfatte()
        {

            // Same element guard as in Table29Verificheatagliononsoddisfatte. Without it the wall
            // loops would read Walls from a container that ReflectUti.IsNull rejected.
            if (ReflectUti.IsNull(_model.Elements)) return null;

            int col = 0;
            string[] cells = null;
            string[] units = null;

            // Same sentinel count as in the first table: if it stays at 2, the method returns
            // before creating the table.
            int qualifyingCount = 2;

            // The outer foreach has no braces, so the inner foreach over frames is its whole body.
            foreach (Wall wall in _model.Elements.Walls)
                
                foreach (Frame frame in wall.Elements.Frames)
                {
                    if (frame.EnvelopeCheckers != null)
                    {

                        for (var index = 0; index <= frame.EnvelopeCheckers.Count - 1; index++)
                        {
                            // Here every behaviour other than F3D goes to the else branch, which
                            // matches the split used in this method's writing pass below.
                            if (frame.GetBehaviour() == (int)FrameTemplate.BehaviourType.F3D)
                            {
                                // The non-short-circuit & evaluates both flags and behaves like
                                // &&. An F3D checker qualifies only when check2 and check3 are
                                // both true; for example, true and false does not count.
                                if (!frame.EnvelopeCheckers[index].EnvelopeNew)
                                    if (frame.EnvelopeCheckers[index].check2 & frame.EnvelopeCheckers[index].check3)
                                    {
                                        qualifyingCount = qualifyingCount + 1;
                                    }
                            }
                            else 
                            {
                                // Non-F3D frames qualify on check2 alone, and EnvelopeNew checkers
                                // are skipped.
                                if (!frame.EnvelopeCheckers[index].EnvelopeNew)
                                    if (frame.EnvelopeCheckers[index].check2)
                                    {
                                        qualifyingCount = qualifyingCount + 1;
                                    }
                            }
                        }
                    }
                }

            // Nothing qualified, so no table is created and null is returned.
            if (qualifyingCount == 2) return null;
            // Nine columns, matching the nine headers, the nine unit entries and the nine cells
            // each row writes below.
            var tableP = InitArray(ref units, ref cells, 9);

            // Headers use their own dictionary keys, separate from those of the first table, but
            // the column layout is the same.
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab178"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab179"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab180"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab181"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab182"));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab183"));
            AddMainColumn(ref tableP, ref cells, ref col, "V" + Sub(Language.GetFromDictionary("frmTab", "ReportTab184")));
            AddMainColumn(ref tableP, ref cells, ref col, "V" + Sub(Language.GetFromDictionary("frmTab", "ReportTab185")));
            AddMainColumn(ref tableP, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab186"));
            // The unit entries mirror the first table: five text columns, then position as a
            // length, Vsd and Vrd as forces in UnitsKNm, and a ratio column without a dimension.
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);
            AddColumn(ref tableP, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNm);
            AddColumn(ref tableP, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
            AddColumn(ref tableP, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
            AddColumn(ref tableP, ref cells, ref col, "", ref units);

            // The selection conditions in this writing pass are the same as in the counting pass
            // above, so the number of rows equals qualifyingCount - 2. For example, a final count
            // of 5 yields three rows.
            foreach (Wall wall in _model.Elements.Walls)
            {

                foreach (Frame frame in wall.Elements.Frames)
                {

                    if (frame.EnvelopeCheckers != null)
                    {

                        for (var index = 0; index <= frame.EnvelopeCheckers.Count - 1; index++)
                        {
                            if (frame.GetBehaviour() == (int)FrameTemplate.BehaviourType.F3D)
                            {

                                // Both flags must be true here. The row then reports whichever
                                // direction has the lower safety ratio, with the same cell order
                                // as in the first table.
                                if (!frame.EnvelopeCheckers[index].EnvelopeNew)
                                    if (frame.EnvelopeCheckers[index].check2 & frame.EnvelopeCheckers[index].check3)
                                    {
                                        // There are nine cells per row in column order. Any branch
                                        // that skips a cell misaligns every following cell,
                                        // because col is shared across rows.
                                        SetRow(ref tableP, ref cells, ref col, frame.Id);
                                        // Section name: FoundationFormat for foundation beams,
                                        // Format for other frames.
                                        if (frame.FoundationBeam)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.FoundationFormat.Name);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.Format.Name);
                                        }
                                        // Strict < again: with equal ratios the direction 3
                                        // analysis is printed, and the value cells below make the
                                        // same choice.
                                        if (frame.EnvelopeCheckers[index].SafetyRatio2 < frame.EnvelopeCheckers[index].SafetyRatio3)
                                        {
                                            if (frame.EnvelopeCheckers[index].EnvelopAnalysis2 != null)
                                            {
                                                SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopAnalysis2.Name);
                                            }
                                            else
                                            {
                                                SetRow(ref tableP, ref cells, ref col, "--");
                                            }
                                        }
                                        else
                                        {
                                            if (frame.EnvelopeCheckers[index].EnvelopAnalysis3 != null)
                                            {
                                                SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopAnalysis3.Name);
                                            }
                                            else
                                            {
                                                SetRow(ref tableP, ref cells, ref col, "--");
                                            }
                                        }
                                        // Wall cell fallback order: owning wall of a foundation
                                        // beam, then the first afferent wall, then "--" for a null
                                        // or empty list.
                                        if (frame.FoundationBeam)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, ((WallElement)frame).Wall.Id);
                                        }
                                        else if (frame.GeometryFrame.AfferenceWalls != null && frame.GeometryFrame.AfferenceWalls.Count > 0)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.GeometryFrame.AfferenceWalls[0].Id);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        // A null limit state definition prints "--" so that the
                                        // cell is still written.
                                        if (frame.EnvelopeCheckers[index].EnvelopeLimitStateDefinition == null)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopeLimitStateDefinition.Name);
                                        }

                                        // Example: SafetyRatio2 1.4 and SafetyRatio3 2.0 write the
                                        // direction 2 hinge position, Vsd2, Vrd2 and 1.4. With 2.0
                                        // and 1.4, the direction 3 values and 1.4 are written
                                        // instead.
                                        if (frame.EnvelopeCheckers[index].SafetyRatio2 < frame.EnvelopeCheckers[index].SafetyRatio3)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.SegPosition(frame.EnvelopeCheckers[index].EnvelopHingeIndex2), 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vsd2, 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vrd2, 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].SafetyRatio2, 1, 1, 2, "");
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.SegPosition(frame.EnvelopeCheckers[index].EnvelopHingeIndex3), 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vsd3, 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vrd3, 1, 1, 2, "");
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].SafetyRatio3, 1, 1, 2, "");
                                        }
                                    }
                            }
                            else 
                            {
                                // Non-F3D rows in this table use only direction 2 data, with the
                                // same section, wall and limit-state fallbacks as the F3D branch.
                                if (!frame.EnvelopeCheckers[index].EnvelopeNew)
                                    if (frame.EnvelopeCheckers[index].check2)
                                    {
                                        SetRow(ref tableP, ref cells, ref col, frame.Id);
                                        if (frame.FoundationBeam)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.FoundationFormat.Name);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.Format.Name);
                                        }
                                        // A null EnvelopAnalysis2 writes "--" so that the later
                                        // cells stay in their columns.
                                        if (frame.EnvelopeCheckers[index].EnvelopAnalysis2 != null)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopAnalysis2.Name);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        if (frame.FoundationBeam)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, ((WallElement)frame).Wall.Id);
                                        }
                                        else if (frame.GeometryFrame.AfferenceWalls != null && frame.GeometryFrame.AfferenceWalls.Count > 0)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.GeometryFrame.AfferenceWalls[0].Id);
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        if (frame.EnvelopeCheckers[index].EnvelopeLimitStateDefinition == null)
                                        {
                                            SetRow(ref tableP, ref cells, ref col, "--");
                                        }
                                        else
                                        {
                                            SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].EnvelopeLimitStateDefinition.Name);
                                        }

                                        // The position, forces and ratio are read from the
                                        // direction 2 fields, and direction 3 is not consulted.
                                        SetRow(ref tableP, ref cells, ref col, frame.SegPosition(frame.EnvelopeCheckers[index].EnvelopHingeIndex2), 1, 1, 2, "");
                                        SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vsd2, 1, 1, 2, "");
                                        SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].Vrd2, 1, 1, 2, "");
                                        SetRow(ref tableP, ref cells, ref col, frame.EnvelopeCheckers[index].SafetyRatio2, 1, 1, 2, "");
                                    }
                            }
                                
                        }
                    }
                }
            }
            // The dictionary caption is assigned after the rows are written, and the table is
            // returned to the caller.
            if (tableP != null)
                tableP.text = Language.GetFromDictionary("frmTab", "ReportTab187");
            return tableP;
        }


    }
}
