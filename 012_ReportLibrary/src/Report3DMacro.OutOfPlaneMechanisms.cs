/*
 * Builds a report table of out-of-plane mechanism data. It has one row per kinematic block,
 * grouped under each wall that has a nonzero model index. The header is declared first as 13 typed
 * columns under grouped main headings. The code then walks walls, their strips, the wall's
 * kinematics checkers and each checker's left and right kinematics, writing 13 cells per block
 * through SetRow. The shared counter `i` and the `cells`/`units` arrays are passed by ref through
 * every AddMainColumn, AddColumn and SetRow call, so the calls must keep exactly this order. A
 * legend is attached last, and the finished table is yielded as the only element.
 */
using BaseLyr;
using ReportBase;
using System;
using System.Collections.Generic;
using System.Linq;

namespace ReportLibrary
{
    partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Iterator method: nothing runs until the caller enumerates the result. If the table is
        /// not selected or there are no kinematics, the sequence is empty rather than null;
        /// otherwise it holds exactly one table.
        /// </summary>
        public IEnumerable<ReportBase.Table> CutterPartElmReport()
        {
            // Running cell index shared by ref with every column and row helper; all header and
            // row calls advance the same counter.
            int i = 0;
            // Both arrays start null and are filled by InitArray through ref before any column is
            // added.
            string[] cells = null;
            string[] units = null;

            // Both conditions must hold: the out-of-plane table is in the selected set and
            // KinematicsCount is positive.
            if (tableselected.Contains(ReportTableEnum.Outofplane) && KinematicsCount > 0)
            {
                // The 13 passed here matches the column layout: the main headings span
                // 1+1+1+1+1+1+5+2 = 13 columns, and 13 AddColumn calls follow, one per cell each
                // block row writes.
                ReportBase.Table TabCutterPart = InitArray(ref units, ref cells, 13);
                // ww is a message cursor passed by ref to SetProgressiveMessagges, so each such
                // call can move it along. The headings on the next lines that take ref ww come
                // from the run that starts here.
                ww = 945;
                AddMainColumn(ref TabCutterPart, ref cells, ref i, SetProgressiveMessagges(ref ww), 1); // Wall ID
                // This heading takes the fixed value 1769 by value, so ww is left where the
                // previous call put it and the following `ref ww` call continues that run.
                AddMainColumn(ref TabCutterPart, ref cells, ref i, SetProgressiveMessagges(1769), 1); // Strip ID
                AddMainColumn(ref TabCutterPart, ref cells, ref i, "Sp", 1); // Strip thickness
                AddMainColumn(ref TabCutterPart, ref cells, ref i, "x" + SetProgressiveMessagges(ref ww), 1); // Wall base section position

                // Starts a second message run for the remaining headings and column titles; every
                // later `ref ww` call up to the legend continues from here.
                ww = 948;
                AddMainColumn(ref TabCutterPart, ref cells, ref i, "P", 1); // Axial force
                AddMainColumn(ref TabCutterPart, ref cells, ref i, "ρ", 1); // rho lateral constraint factor
                // Span 5 groups columns 7 to 11, which in the row loops receive N, e, the
                // restraint flag, the restraint value and the parete cappa ratio.
                AddMainColumn(ref TabCutterPart, ref cells, ref i, SetProgressiveMessagges(ref ww), 5); // Element Mechanical Section
                // Span 2 groups the last two columns, which receive H and the gravity-center
                // height, or two dashes when H is not positive.
                AddMainColumn(ref TabCutterPart, ref cells, ref i, SetProgressiveMessagges(ref ww), 2); // Element geometric Section

                // The AddColumn calls define the 13 columns in the same order as the SetRow calls
                // per block: label, zG, Width, LowerLeft.x, P, rho, N, e, restraint flag,
                // restraint value, ratio, H, zG + Height/2. Columns given
                // DimensionalFiguresLibrary.dfLen or dfForce with UnitsNcm carry a unit; the
                // others are given none.
                AddColumn(ref TabCutterPart, ref cells, ref i, "", ref units); // @, L or R
                AddColumn(ref TabCutterPart, ref cells, ref i, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm); // Element base section position
                AddColumn(ref TabCutterPart, ref cells, ref i, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm); // Element base section Width
                AddColumn(ref TabCutterPart, ref cells, ref i, "", ref units);  // Min x position of element 
                AddColumn(ref TabCutterPart, ref cells, ref i, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsNcm); // Axial force
                AddColumn(ref TabCutterPart, ref cells, ref i, "", ref units);

                AddColumn(ref TabCutterPart, ref cells, ref i, "N", ref units, DimensionalFiguresLibrary.dfForce, UnitsNcm);

                // This column title joins two consecutive messages from the run, so ww moves twice
                // for this single column.
                AddColumn(ref TabCutterPart, ref cells, ref i, SetProgressiveMessagges(ref ww) + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm); // element height
                AddColumn(ref TabCutterPart, ref cells, ref i, SetProgressiveMessagges(ref ww), ref units); // element height gravity center
                AddColumn(ref TabCutterPart, ref cells, ref i, "μ", ref units); // lateral constraint factor
                AddColumn(ref TabCutterPart, ref cells, ref i, "α", ref units); // parete cappa
                AddColumn(ref TabCutterPart, ref cells, ref i, "T", ref units, DimensionalFiguresLibrary.dfForce, UnitsNcm); // out-of-plane strength
                AddColumn(ref TabCutterPart, ref cells, ref i, "h" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfLen, UnitsNcm); //Cutter Part height

                // Each qualifying wall first gets a fill row with its name and then the rows of
                // all its strips, so the output is grouped wall by wall.
                foreach (_3DMCore.Surface wall in _model.Elements.Walls)
                {
                    // Walls with ModelIndex 0 are skipped entirely and get no fill row.
                    if (wall.ModelIndex != 0)
                    {
                        // The fill row uses the name returned by ElementName(false). It is written
                        // before the strip check, so a wall whose strips have no checkers still
                        // shows its name with no block rows under it.
                        WriteFill(ref TabCutterPart, wall.ElementName(false));

                        // Strips are scanned over the whole model and matched to the current wall
                        // by reference on the next check.
                        foreach (_3DMCore.Strip strip in _model.Strips)
                        {
                            // The null and count checks on KinematicsCheckers guard the loop
                            // below. Because the checkers belong to the wall and not the strip, a
                            // wall with several matching strips has all its checkers written once
                            // per strip, labelled with that strip's UserID.
                            if (strip.Wall == wall && wall.KinematicsCheckers != null && wall.KinematicsCheckers.Count > 0)
                            {

                                // Each checker has two possible sources: the groups in its Trace,
                                // or, when Trace has no groups, the first entry of its own
                                // KinematicsLeft and KinematicsRight lists.
                                foreach (_3DMCore.KinematicsChecker KChecker in wall.KinematicsCheckers)
                                {
                                    // A nonempty Trace.KinematicsGroups takes priority; the
                                    // checker's own left and right lists are read only in the else
                                    // branch.
                                    if (KChecker.Trace.KinematicsGroups.Count > 0)
                                    {
                                        // Every group writes its left side before its right side,
                                        // and either side is skipped when it is null.
                                        foreach (_3DMCore.KinematicsGroup kGroup in KChecker.Trace.KinematicsGroups)
                                        {
                                            // A null left side adds no rows. The right side of the
                                            // same group is still checked below.
                                            if (kGroup.KinematicsLeft != null)
                                            {
                                                // firstBlock marks the first block of a side. That block
                                                // carries the strip label and the block count, which
                                                // is passed with the label so the label can cover
                                                // all of the side's rows. Every later block shows
                                                // "@".
                                                bool firstBlock = true;

                                                foreach (_3DMCore.kBlock kinblk in kGroup.KinematicsLeft.kBlocks)
                                                {
                                                    if (firstBlock)
                                                    {
                                                        // The label cell joins the strip's UserID with
                                                        // Sub("L") and passes the side's block count. For a
                                                        // side with 3 blocks this row gets the count 3, and
                                                        // the next two blocks write "@".
                                                        SetRow(ref TabCutterPart, ref cells, ref i, strip.UserID + Sub("L"), kGroup.KinematicsLeft.kBlocks.Count);
                                                        firstBlock = false;
                                                    }
                                                    else
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "@");
                                                    }
                                                    // Cells 2 to 6 are read straight from the block: zG,
                                                    // Width, LowerLeft.x, P, and rho from the Trace of
                                                    // the block's Panel cast to WallElement. The cast is
                                                    // unconditional, so Panel must be a WallElement
                                                    // here.
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.zG); // Element base section position
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.Width); // Element base section Width / Thickness
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.LowerLeft.x); // Min X of Cutter Part
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.P); // Axial force
                                                    SetRow(ref TabCutterPart, ref cells, ref i, ((_3DMCore.WallElement)kinblk.Panel).Trace.rho); //Constraint factor


                                                    // N and e fill the first two columns of the
                                                    // five-column group.
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.N); // flipped Axial force

                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.e); // distance between bearing block center of gravity and wall base centroid

                                                    // Restraint picks the text of the next two cells: -1
                                                    // writes "r" and a dash, 0 writes two dashes, and
                                                    // any other value writes "a" followed by the
                                                    // Restraint value itself.
                                                    if (kinblk.Restraint == -1)
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "r");
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    }
                                                    else if (kinblk.Restraint == 0)
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    }
                                                    else
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "a");
                                                        SetRow(ref TabCutterPart, ref cells, ref i, kinblk.Restraint); // in wall panel height
                                                    }

                                                    // parete cappa
                                                    SetRow(ref TabCutterPart, ref cells, ref i, 1f - 2f * Math.Abs(kinblk.e) / kinblk.Width);

                                                    // A block with H not greater than zero still writes
                                                    // two dashes, so every block row has exactly 13
                                                    // cells and the row stays aligned with the header.
                                                    if (kinblk.H > 0.0f)
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, kinblk.H); //Strip Wall height
                                                        // The last cell is computed from Height, not H. For
                                                        // example, zG = 1.2 and Height = 0.8 give 1.2 + 0.4
                                                        // = 1.6.
                                                        SetRow(ref TabCutterPart, ref cells, ref i, kinblk.zG + kinblk.Height / 2); // Strip Wall height gravity center
                                                    }
                                                    else
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    }
                                                }
                                            }
                                            // The right side repeats the left side's 13-cell
                                            // sequence, with Sub("R") in place of Sub("L") in the
                                            // label.
                                            if (kGroup.KinematicsRight != null)
                                            {
                                                // A fresh flag is used here, so the right side's
                                                // first block gets its own label row even after the
                                                // left side has written rows.
                                                bool firstBlock = true;
                                                foreach (_3DMCore.kBlock kinblk in kGroup.KinematicsRight.kBlocks)
                                                {
                                                    if (firstBlock)
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, strip.UserID + Sub("R"), kGroup.KinematicsRight.kBlocks.Count);
                                                        firstBlock = false;
                                                    }
                                                    else
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "@");
                                                    }

                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.zG); // Element base section position
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.Width); // Element base section Width / Thickness
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.LowerLeft.x); // Min X of Cutter Part
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.P); // Axial force
                                                    // The same unconditional WallElement cast as on the
                                                    // left side applies; rho is read from the panel's
                                                    // Trace.
                                                    SetRow(ref TabCutterPart, ref cells, ref i, ((_3DMCore.WallElement)kinblk.Panel).Trace.rho); //Constraint factor


                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.N); // flipped Axial force

                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.e); // distance between bearing block center of gravity and wall base centroid

                                                    // The same restraint coding applies: -1 gives "r"
                                                    // and a dash, 0 gives two dashes, and any other
                                                    // value gives "a" and the value.
                                                    if (kinblk.Restraint == -1)
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "r");
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    }
                                                    else if (kinblk.Restraint == 0)
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    }
                                                    else
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "a");
                                                        SetRow(ref TabCutterPart, ref cells, ref i, kinblk.Restraint); // in wall panel height
                                                    }

                                                    // parete cappa
                                                    SetRow(ref TabCutterPart, ref cells, ref i, 1f - 2f * Math.Abs(kinblk.e) / kinblk.Width);

                                                    // The positive-H test again decides between the two
                                                    // height values and two dashes, keeping the 13-cell
                                                    // count.
                                                    if (kinblk.H > 0.0f)
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, kinblk.H); //Strip Wall height
                                                        SetRow(ref TabCutterPart, ref cells, ref i, kinblk.zG + kinblk.Height / 2); // Strip Wall height gravity center
                                                    }
                                                    else
                                                    {
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                        SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    }
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // Fallback used only when Trace has no groups. The flag is
                                        // declared once for both sides here and reset between
                                        // them.
                                        bool firstBlock = true;
                                        // Only the first entry, index 0, of KinematicsLeft is
                                        // reported. Any further entries in the list add no rows. A
                                        // null or empty list adds nothing for this side.
                                        if (KChecker.KinematicsLeft != null && KChecker.KinematicsLeft.Count > 0)
                                        {
                                            foreach (_3DMCore.kBlock kinblk in KChecker.KinematicsLeft[0].Kinematics.kBlocks)
                                            {
                                                if (firstBlock)
                                                {
                                                    // The label count is the block count of
                                                    // KinematicsLeft[0].Kinematics, the same list being
                                                    // iterated, so it matches the rows this side writes.
                                                    SetRow(ref TabCutterPart, ref cells, ref i, strip.UserID + Sub("L"), KChecker.KinematicsLeft[0].Kinematics.kBlocks.Count);
                                                    firstBlock = false;
                                                }
                                                else
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "@");
                                                }

                                                // The cell sequence is identical to the Trace-group
                                                // path, so both sources produce rows with the same
                                                // column meaning.
                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.zG); // Element base section position
                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.Width); // Element base section Width / Thickness
                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.LowerLeft.x); // Min X of Cutter Part
                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.P); // Axial force
                                                SetRow(ref TabCutterPart, ref cells, ref i, ((_3DMCore.WallElement)kinblk.Panel).Trace.rho); //Constraint factor


                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.N); // flipped Axial force

                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.e); // distance between bearing block center of gravity and wall base centroid

                                                // Same restraint coding: -1 gives "r" and a dash, 0
                                                // gives two dashes, otherwise "a" and the value.
                                                if (kinblk.Restraint == -1)
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "r");
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                }
                                                else if (kinblk.Restraint == 0)
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                }
                                                else
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "a");
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.Restraint); // in wall panel height
                                                }

                                                // parete cappa
                                                SetRow(ref TabCutterPart, ref cells, ref i, 1f - 2f * Math.Abs(kinblk.e) / kinblk.Width);

                                                // Positive H writes H and zG + Height/2; otherwise
                                                // two dashes keep the row at 13 cells.
                                                if (kinblk.H > 0.0f)
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.H); //Strip Wall height
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.zG + kinblk.Height / 2); // Strip Wall height gravity center
                                                }
                                                else
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                }
                                            }

                                        }
                                        // firstBlock is reset so the right side's first block gets its
                                        // own label row again.
                                        firstBlock = true;
                                        // Like the left side, only KinematicsRight[0] is reported,
                                        // and a null or empty list is skipped.
                                        if (KChecker.KinematicsRight != null && KChecker.KinematicsRight.Count > 0)
                                        {
                                            foreach (_3DMCore.kBlock kinblk in KChecker.KinematicsRight[0].Kinematics.kBlocks)
                                            {
                                                if (firstBlock)
                                                {
                                                    // The right label joins UserID with Sub("R") and
                                                    // passes the block count of
                                                    // KinematicsRight[0].Kinematics.
                                                    SetRow(ref TabCutterPart, ref cells, ref i, strip.UserID + Sub("R"), KChecker.KinematicsRight[0].Kinematics.kBlocks.Count);
                                                    firstBlock = false;
                                                }
                                                else
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "@");
                                                }

                                                // These are the same thirteen cells in the same
                                                // order as every other block row.
                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.zG); // Element base section position
                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.Width); // Element base section Width / Thickness
                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.LowerLeft.x); // Min X of Cutter Part
                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.P); // Axial force
                                                SetRow(ref TabCutterPart, ref cells, ref i, ((_3DMCore.WallElement)kinblk.Panel).Trace.rho); //Constraint factor


                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.N); // flipped Axial force

                                                SetRow(ref TabCutterPart, ref cells, ref i, kinblk.e); // distance between bearing block center of gravity and wall base centroid

                                                // Same restraint coding as the other three copies of
                                                // this block loop.
                                                if (kinblk.Restraint == -1)
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "r");
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                }
                                                else if (kinblk.Restraint == 0)
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                }
                                                else
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "a");
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.Restraint); // in wall panel height
                                                }

                                                // parete cappa
                                                SetRow(ref TabCutterPart, ref cells, ref i, 1f - 2f * Math.Abs(kinblk.e) / kinblk.Width);

                                                // The last height branch; every path through the
                                                // loop body writes exactly 13 cells.
                                                if (kinblk.H > 0.0f)
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.H); //Strip Wall height
                                                    SetRow(ref TabCutterPart, ref cells, ref i, kinblk.zG + kinblk.Height / 2); // Strip Wall height gravity center
                                                }
                                                else
                                                {
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                    SetRow(ref TabCutterPart, ref cells, ref i, "-");
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }

                // The table's title and legend are set only when InitArray returned a table; the
                // yield below runs either way.
                if (TabCutterPart != null)
                {
                    // The title comes from the fixed value 944, passed by value, so it does not
                    // move ww.
                    TabCutterPart.text = SetProgressiveMessagges(944);
                    // The legend starts a new message run at 928. Each `ref ww` line takes the
                    // next message, so inserting or removing a legend line shifts every later
                    // entry in the run.
                    ww = 928;
                    // Legend lines begin with rient(2) or rient(4), matching the pattern used
                    // throughout this block.
                    SetLegend(ref TabCutterPart, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(2) + SetProgressiveMessagges(ref ww));
                    // This entry is a literal string, not a message call, so ww is not moved and
                    // the next line continues the run where the previous one stopped.
                    SetLegend(ref TabCutterPart, rient(2) + "ρ: fattore laterale di vincolo;");
                    SetLegend(ref TabCutterPart, rient(2) + SetProgressiveMessagges(ref ww));
                    // From here the legend lines use rient(4) instead of rient(2).
                    SetLegend(ref TabCutterPart, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(4) + SetProgressiveMessagges(ref ww));
                    // The "-μ" and "-α" prefixes are joined in front of the message text on these
                    // two lines.
                    SetLegend(ref TabCutterPart, rient(4) + "-μ" + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(4) + "-α" + SetProgressiveMessagges(ref ww));
                    // The final legend lines come from a separate run starting at 941, reached by
                    // resetting ww rather than continuing from 928.
                    ww = 941;
                    SetLegend(ref TabCutterPart, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref TabCutterPart, rient(4) + SetProgressiveMessagges(ref ww));
                }

                // The single yield hands the table to the caller. It sits inside the selection
                // check, so an unselected report yields nothing.
                yield return TabCutterPart;
            }
        }
    }
}
