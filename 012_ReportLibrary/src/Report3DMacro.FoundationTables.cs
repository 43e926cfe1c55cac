/*
 * Builds report tables for foundation beams, constraint reactions and soil data. Each table's
 * header is laid out with AddMainColumn and AddColumn, and its cells are then written in row order
 * with SetRow. Every builder keeps a running col position and cells and units arrays, which
 * InitArray and each helper take by reference, so header widths and the number of cells written
 * per row must agree. Header and legend texts come from SetProgressiveMessagges, read at the
 * class-wide counter ww. Some builders set ww to fixed values first, while others read it as
 * earlier code left it. The four IEnumerable builders are iterators gated by tableselected that
 * yield at most one table each, and the two soil builders return their table directly.
 */
using _3DMCore;
using _3DMGeoCore;
using lang3dm;
using ReportBase;
using System;
using System.Collections.Generic;
using System.Collections;
using System.Data;
using System.Linq;
using System.Windows;
using BaseLyr;

namespace ReportLibrary
{
    internal partial class Report3DMacro: ReportBase.ReportBase
    {
        /// <summary>
        /// Yields one table of end-node values for foundation beams, but only when
        /// DispAndForceNodeFoundations is selected and FoundationCount is positive; otherwise the
        /// sequence is empty. As an iterator, its body runs only when the caller enumerates it, and
        /// that includes every write to ww. The order in which callers enumerate these builders
        /// therefore decides what ww holds for the builders that do not set it themselves.
        /// </summary>
        private IEnumerable<Table> TablesFoundationOutput()
        {
            // col is the running cell position that AddMainColumn, AddColumn and SetRow advance by
            // reference; cells and units start null and are handed by reference to InitArray and
            // the column helpers.
            int col = 0;
            string[] cells = null;
            string[] units = null;
            if (tableselected.Contains(ReportTableEnum.DispAndForceNodeFoundations))
            {
                if (FoundationCount > 0)
                {
                    // The width 15 equals the sum of the main column spans below, 1 + 1 + 1 + 6 +
                    // 6 = 15, and also the AddColumn count, 3 unlabeled plus 12 quantity columns;
                    // each node row later writes exactly 15 cells.
                    Table LoadCombinationsTable = InitArray(ref units, ref cells, 15);
                    // ww is set to a fixed value before the headers, so these texts do not depend
                    // on earlier builders; each later SetProgressiveMessagges(ref ww) call in this
                    // method reads from the position the previous one left.
                    ww = 1282;
                    // The three single-span main columns sit over the id, node and format cells,
                    // and the two spans of 6 group the six displacement columns and the six force
                    // and moment columns.
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, "Id", 1);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab94"), 1);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 6);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 6);  //6 misuro colonne di cui campo scritto su due righe.

                    // These three columns get no label or unit because their cells hold ids and a
                    // format name, already titled by the single-span main columns.
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units);
                    // u, v and w use the length dimension with UnitsNmm, the three φ columns use
                    // dfPermill with the same unit set, and all force and moment columns use
                    // UnitsKNm.
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "u", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "v", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "w", ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                    // Each φ, V and M prefix is joined to one text read at ww, so every such
                    // column takes up one position of the counter.
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfPermill, UnitsNmm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfPermill, UnitsNmm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfPermill, UnitsNmm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "N", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "V" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "V" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);

                    // Rows are grouped by wall: walls with Id 0 are skipped, and every other wall
                    // writes a WriteFill line with its name, even when none of its frames is a
                    // foundation beam.
                    foreach (Surface item in _model.Elements.Walls)
                    {
                        if (item.Id != 0)
                        {
                            WriteFill(ref LoadCombinationsTable, item.ElementName(false));

                            foreach (Frame currentTrave in item.Elements.Frames)
                            {
                                // Only frames flagged FoundationBeam produce rows, two per beam.
                                if (currentTrave.FoundationBeam)
                                {
                                    // i selects the beam end: 0 and 1 index ComputationalNode and
                                    // every Current...External accessor, so the node array must
                                    // hold at least two entries. A beam with Id 7 and end nodes 12
                                    // and 15 gives one row starting 7, 12 and one starting 7, 15.
                                    for (int i = 0; i <= 1; i++)
                                    {
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.Id, 1, 1);
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.ComputationalNode[i].Id, 1, 1);
                                        // A missing FoundationFormat writes a dash rather than
                                        // skipping the cell, so the row still has 15 cells and
                                        // later values stay under their headers.
                                        if (currentTrave.FoundationFormat == null)
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, "-", 1, 1);
                                        else SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.FoundationFormat.Name, 1, 1);
                                        // These six values fill the u, v, w and three φ columns in
                                        // order: axial, Y and Z shearing, Y and Z bending, then
                                        // torsional.
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentXAxialExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentYShearingExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentZShearingExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentYBendingExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentZBendingExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentXTorsionalExternal(i), 1, 1, 2, "");
                                        // The axial force is read at the node index i, like the
                                        // other quantities, so each row of a beam shows the N
                                        // value of its own node.
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentForceXAxialExternal(i), 1, 1, 2, "");
                                        // The remaining five values complete the row's 15 cells in
                                        // the same axial, shearing, bending, torsional order as
                                        // the N, V, V, M, M, M headers.
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentForceYShearingExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentForceZShearingExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentMomentYBendingExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentMomentZBendingExternal(i), 1, 1, 2, "");
                                        SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentMomentXTorsionalExternal(i), 1, 1, 2, "");
                                    }
                                }
                            }
                        }
                    }
                    // If InitArray gave no table, title, legend and images are skipped, but the
                    // null value is still yielded.
                    if (LoadCombinationsTable != null)
                    {
                        // The title is read from a fixed number through the overload without ref,
                        // independent of where ww stands.
                        LoadCombinationsTable.text = SetProgressiveMessagges(1281);
                        // ww is reset before the legend, so the legend does not depend on how many
                        // header texts were read; the later resets to 1264 and 1274 restart the
                        // reading at fixed points.
                        ww = 1261;
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww));
                        ww = 1264;
                        // The calls passing null and true open a new legend group, and the entries
                        // after them use rient(4) where the group lines use rient(2).
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        // These three entries put -φ between the rient prefix and the text, in
                        // line with the three φ columns of the header.
                        SetLegend(ref LoadCombinationsTable, rient(4) + "-φ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + "-φ" + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + "-φ" + SetProgressiveMessagges(ref ww));
                        ww = 1274;
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));

                        // Both images are appended after the legend with the same -1 and 2
                        // arguments.
                        xPrintImage2(ref LoadCombinationsTable, "frame_displ.png", -1, 2);
                        xPrintImage2(ref LoadCombinationsTable, "frame_force.png", -1, 2);
                    }

                    // The table is yielded even when no wall has a foundation beam; it then holds
                    // only headers, legend and images.
                    yield return LoadCombinationsTable;
                }
            }
        }
        /// <summary>
        /// Yields one table of constraint reactions when DischargesConstraints is selected and
        /// RestraintCount is positive, and nothing otherwise; it too runs only on enumeration.
        /// </summary>
        private IEnumerable<Table> TablesDischargeOutput()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;

            if (tableselected.Contains(ReportTableEnum.DischargesConstraints))
            {
                if (RestraintCount > 0)
                {
                    // Width 10 equals the main spans 1 + 3 + 6 and the ten AddColumn calls: a
                    // description column, N, V and M under the span of 3, and three F plus three M
                    // under the span of 6.
                    Table LoadCombinationsTable = InitArray(ref units, ref cells, 10);
                    // ww is set before the headers so the first main column reads from a fixed
                    // start; the F and M suffixes then continue from where the three main column
                    // reads left it.
                    ww = 1311;
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 6);

                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units);//descrizione 
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "N", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "V", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "M", ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "F" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "F" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "F" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);

                    _3DMCore.DataTable LoadDataTable = null;
                    // TabRestraints fills the rows and advances col. LoadDataTable starts
                    // as null and is passed by ref for that call to fill.
                    TabRestraints(ref LoadCombinationsTable, ref cells, ref col, ref LoadDataTable);

                    // As in the foundation table, a null table skips title, legend and image but
                    // is still yielded.
                    if (LoadCombinationsTable != null)
                    {
                        // Title and legend start from fixed numbers; in this legend only the
                        // second entry passes null and true, and entries mix rient(2) and rient(4)
                        // prefixes.
                        LoadCombinationsTable.text = SetProgressiveMessagges(1310);
                        ww = 1296;
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(4) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww));
                        SetLegend(ref LoadCombinationsTable, rient(2) + SetProgressiveMessagges(ref ww));

                        // A single image is appended after the legend, with 5 as its one extra
                        // argument.
                        xPrintImage2(ref LoadCombinationsTable, "ConvScarichi.JPG", 5);
                    }

                    yield return LoadCombinationsTable;
                }
            }
        }
        /// <summary>
        /// Yields one check table for foundation beams when ReactionCalculations is selected. It
        /// tests neither FoundationCount nor any other count, so with no foundation beams it still
        /// yields a table of headers. No assignment to ww precedes its first headers, so those
        /// texts depend on the value left by code that ran before.
        /// </summary>
        private IEnumerable<Table> TablesCheckOutput()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
           
                if (tableselected.Contains(ReportTableEnum.ReactionCalculations))
                {
                    // The first four main column spans add up to 3 + 5 + 3 + 3 = 14, the width
                    // passed here; the three following left-aligned spans of 4 add 12 more.
                    Table LoadCombinationsTable = InitArray(ref units, ref cells, 14);

                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 5);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 3);  //3 misuro colonne di cui campo scritto su tre righe.

                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 4, Alignment.Left);  // scrivo la dicitura trave poi estendendo sulla colonna csuccessiva
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 4, Alignment.Left);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 4, Alignment.Left);   //4 misuro colonne di cui campo scritto su tre righe.

                    // After the description column, nine columns take their titles from ww: one in
                    // dfPermill and eight dimensionless dfPure, none with a unit set argument.
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units);//descrizione 
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww),ref units, BaseLyr.DimensionalFiguresLibrary.dfPermill);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);

                    // These SetRow calls fill a fixed block of header text cells before any beam
                    // data. Each spans two columns, aligned left and top.
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, "", 1, 1);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);


                SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);


                SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);


                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);


                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);


                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);

                    // ww jumps to a fixed value for five single-span cells; the per-beam reads
                    // below continue from where these five leave it.
                    ww = 591;
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 1);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 1);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 1);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 1);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1, 1);

                    foreach (Surface item in _model.Elements.Walls)
                    {
                        if (item.Id != 0)
                        {

                            // Walls are grouped as in the foundation table: Id 0 is skipped and
                            // every other wall gets a WriteFill line with its name.
                            WriteFill(ref LoadCombinationsTable, item.ElementName(false));

                            foreach (Frame currentTrave in item.Elements.Frames)
                            {

                            if (currentTrave.FoundationBeam)
                            {

                                // lvalore is rebuilt for each foundation beam from six texts read
                                // at ww, so each beam moves the shared counter again.
                                // CalcCheckFondation1 takes the array by reference and may change
                                // or replace it before the rows below read it.
                                string[] lvalore = new string[] { SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww) };
                                bool ok = currentTrave.CalcCheckFondation1(ref lvalore);
                                // Both node rows of a beam carry the same check values, because
                                // only ComputationalNode[i].Id depends on i.
                                for (int i = 0; i <= 1; i++)
                                    {
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.Id, 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.ComputationalNode[i].Id, 1, 1);

                                            // Foundation width, height and depth go through the
                                            // numeric SetRow, so they pick up the column unit set
                                            // by AddColumn.
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.FoundationWidth, 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.FoundationHeight, 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.FoundationDepth, 1, 1);
                                            // Two cells with the fixed value 0 sit between the
                                            // foundation sizes and DistYTorsional, using the same
                                            // 1, 2 arguments and alignment as the header text
                                            // cells above.
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, 0, 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, 0, 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.DistYTorsional(), 1, 2, Halign: Alignment.Left, Valign: VerticalAlignment.Top);

                                            // The indices are read in the order 6, 7, 0, 1, 2, 3,
                                            // 4, 5 to match the column order. The last argument of
                                            // each SetRow call (1, 2 or 3) is the vertical
                                            // alignment (Top, Middle, Bottom).
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 6), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 7), 1, 1, Halign: Alignment.Left, Valign: VerticalAlignment.Middle);

                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 0), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 1), 1, 1, Halign: Alignment.Left, Valign: VerticalAlignment.Middle);

                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 2), 1, 1, Halign: Alignment.Left, Valign: VerticalAlignment.Middle);

                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 3), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 4), 1, 1, Halign: Alignment.Left, Valign: VerticalAlignment.Middle);

                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 5), 1, 1, Halign: Alignment.Left, Valign: VerticalAlignment.Bottom);
                                }

                            }

                            }

                        }
                    }
                    // No title, legend or image is set on this table before it is yielded.
                    yield return LoadCombinationsTable;
                    
                }
            
        }
        /// <summary>
        /// Yields one table of per-node forces and eccentricity values for foundation beams. It is
        /// gated by the same ReactionCalculations flag as TablesCheckOutput and also reads its
        /// first header texts from ww as it stands on entry.
        /// </summary>
        private IEnumerable<Table> TablesOutOfPlaneChecks()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            
                if (tableselected.Contains(ReportTableEnum.ReactionCalculations))
                {
                    // The first four main column spans add up to 4 + 2 + 2 + 1 = 9, the width
                    // passed here.
                    Table LoadCombinationsTable = InitArray(ref units, ref cells, 9);

                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 4);  // scrivo la dicitura trave poi estendendo sulla colonna csuccessiva
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                    // t1 and TableRow are copies of the table reference and the row counter, so
                    // SetMainColumn writes its three-column header without advancing col.
                    // The next AddMainColumn starts from the same row position as this header.
                    Table t1 = LoadCombinationsTable;
                    int TableRow = col;
                    SetMainColumn(ref t1, ref TableRow, SetProgressiveMessagges(ref ww), 3, Alignment.Center);   //3 misuro colonne di cui campo scritto su tre righe.
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 3, Alignment.Default);
                    AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), 2, Alignment.Default);

                    // There are 14 AddColumn calls: description, N, V and M, then ten titled from
                    // ww in dfPermill, dfPure and four dfForcePerSurface columns.
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units);//descrizione 
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "N", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "V", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, "M", ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPermill);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);
                    AddColumn(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref ww), ref units, BaseLyr.DimensionalFiguresLibrary.dfPure);

                    foreach (Surface item in _model.Elements.Walls)
                    {
                        if (item.Id != 0)
                        {

                            // Each wall other than Id 0 writes its name line before its beam rows.
                            WriteFill(ref LoadCombinationsTable, item.ElementName(false));

                            foreach (Frame currentTrave in item.Elements.Frames)
                            {
                                if (currentTrave.FoundationBeam)
                                {
                                    // Five default texts are read from ww for each beam, one fewer
                                    // than in TablesCheckOutput, and indices 0 to 4 are written
                                    // below.
                                    string[] lvalore = new string[] { SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww), SetProgressiveMessagges(ref ww) };
                                    bool ok = currentTrave.CalcCheckFondation1(ref lvalore);
                                    // Here the axial and Y shearing values are read at end i and
                                    // so differ between the two rows, while DistYShearing,
                                    // YEccentricity and the lvalore texts take no index and repeat
                                    // on both rows.
                                    for (int i = 0; i <= 1; i++)
                                    {
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.Id, 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.ComputationalNode[i].Id, 1, 1);

                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentXAxialExternal(i), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.CurrentYShearingExternal(i), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.DistYShearing(), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTrave.YEccentricity(), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 0), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 1), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 2), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 3), 1, 1);
                                            SetRow(ref LoadCombinationsTable, ref cells, ref col, SetProgressiveMessagges(ref lvalore, 4), 1, 1);
                                    }

                                }

                            }

                        }
                    }
                    // The table is yielded with headers and rows only, without title, legend or
                    // images.
                    yield return LoadCombinationsTable;

                }
           
        }
        /// <summary>
        /// Builds the soil parameter table immediately, one row per entry of _ModelGeo.Terreni,
        /// with a name column, three γ columns, ρ, G and a last value in dfVelocity with UnitsNm.
        /// </summary>
        private Table TableGeo6001()
        {

            int col = 0;
            string[] cells = null;
            string[] units = null;
            // Width 7 matches the seven single-span main columns and the seven AddColumn calls,
            // and each soil writes exactly seven cells, so each soil fills one row.
            Table LoadCombinationsTable = InitArray(ref units, ref cells, 7);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg969"), 1);
            // γ heads three columns; the second and third are told apart by the dictionary text
            // appended to the letter.
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, "γ", 1);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, "γ" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg970"), 1);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, "γ" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg971"), 1);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, "ρ", 1);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, "G", 1);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg972"), 1);

            // Only the name column is unitless; the others pair their dimension with UnitsKNm,
            // UnitsNmm for G, or UnitsNm for the last column.
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units);
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerVolume, UnitsKNm);
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfDensity, UnitsKNm);
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfVelocity, UnitsNm);

            // An empty Terreni collection gives a table with headers only.
            foreach (Terreno currentTerreno in _ModelGeo.Terreni)
            {
                // Numeric cells pass the extra arguments 2 and an empty string, unlike the name
                // cell.
                SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Name, 1,  1);
                SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Gamma, 1,  1, 2, "");
                SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Gammaeff, 1, 1, 2, "");
                SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Gammasat, 1, 1, 2, "");
                SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Ro, 1, 1, 2, "");
                SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.G, 1, 1, 2, "");
                SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Vs, 1, 1, 2, "");
            }
            return LoadCombinationsTable;

        }
        /// <summary>
        /// Builds the soil strength table immediately: one row per soil with the name, C and φ,
        /// then Cu, each shown only when the soil's CD_SLU or CND_SLU flag allows it.
        /// </summary>
        private Table TableGeo6002()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            // Width 4 matches the four single-span main columns, the four AddColumn calls and the
            // four cells each soil writes.
            Table LoadCombinationsTable = InitArray(ref units, ref cells, 4);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg975"), 1);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg976"), 1);

            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, "φ" + Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg977"), 1);
            AddMainColumn(ref LoadCombinationsTable, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg978"), 1);

            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units);
            // All three value columns use UnitsKgcm, and the φ column is dimensionless with a
            // degree sign passed as an extra argument.
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPure, UnitsKgcm,"°");
            AddColumn(ref LoadCombinationsTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsKgcm);

            foreach (Terreno currentTerreno in _ModelGeo.Terreni)
            {
                SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Name, 1, 1);
                // When CD_SLU is false, two ND texts replace C and φ, so the row keeps four cells
                // in either branch; a soil with only CND_SLU set writes name, ND, ND, Cu.
                if (currentTerreno.CD_SLU)
                {
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.C, 1, 1, 2, "");
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Phi, 1, 1, 2, "");
                }
                else
                {
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, "ND", 1, 1);
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, "ND", 1, 1);
                }

                // Cu depends only on CND_SLU, independent of CD_SLU, and ND fills its cell when
                // the flag is false.
                if (currentTerreno.CND_SLU)
                {
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, currentTerreno.Cu, 1, 1, 2, "");
                }
                else
                {
                    SetRow(ref LoadCombinationsTable, ref cells, ref col, "ND", 1, 1);
                }

            }
            return LoadCombinationsTable;
        }

    }
}
