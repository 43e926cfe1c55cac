/*
 * Builds the envelope table of restraint reactions for the report. It writes ten column headers,
 * then steps the model through each limit state and result case in EnvelopeList so that
 * TabRestraints can fill a nine-column data table. It then walks walls, restraints and restrained
 * frames and copies that data row by row into the report table. Each report row holds one label
 * cell plus nine value cells, with dashes or "@" filling the columns a row leaves empty. A running
 * index ties each emitted row to a row of the data table, so the traversal order here must match
 * the order in which the data table was filled.
 */
using System;

using _3DMCore;

using ReportBase;

using BaseLyr;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Returns the table produced by InitArray even when the table is not selected, there are
        /// no restraints or EnvelopeList is null; in that case no headers, rows, legends or image
        /// are added.
        /// </summary>
        private Table TableDischargeOutputEnvelop()
        {
            int cellIndex = 0;
            string[] cells = null;
            string[] units = null;
            // Ten columns: one label column followed by the nine values N, V, M, three F and three
            // M components.
            Table t = InitArray(ref units, ref cells, 10);

            if (tableselected.Contains(ReportTableEnum.DischargesConstraintsEnv) && RestraintCount > 0 && EnvelopeList != null)
            {
                // ww is passed by reference to every SetProgressiveMessagges call in the header
                // and column calls, so the order of these calls fixes which message each header
                // gets; reordering them shifts every later caption.
                ww = 1311;
                AddMainColumn(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 3);
                AddMainColumn(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(ref ww), 6);
                // The first plain column has an empty caption and no unit because it holds the row
                // labels.
                AddColumn(ref t, ref cells, ref cellIndex, String.Empty, ref units);
                AddColumn(ref t, ref cells, ref cellIndex, "N", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref t, ref cells, ref cellIndex, "V", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref t, ref cells, ref cellIndex, "M", ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                AddColumn(ref t, ref cells, ref cellIndex, "F" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref t, ref cells, ref cellIndex, "F" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref t, ref cells, ref cellIndex, "F" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
                AddColumn(ref t, ref cells, ref cellIndex, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                AddColumn(ref t, ref cells, ref cellIndex, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);
                AddColumn(ref t, ref cells, ref cellIndex, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, UnitsKNm);

                // Nine columns, one per value column after the label. dTab is passed by reference
                // through every loop pass, so whatever TabRestraints leaves there carries from one
                // limit state to the next, while tabRetsraints is reset to null on each pass.
                DataTable dTab = new DataTable(9);
                OutParameterFilter filter = new OutParameterFilter();
                filter.SetAll();
                // The last entry of EnvelopeList is the envelope's label, not a limit state, so
                // the loop stops at Count - 1; each pass sets the model to one limit state and
                // result case, then refreshes dTab.
                for (int i = 0; i < EnvelopeList.Count - 1; i++)
                {
                    object[] row1 = EnvelopeList[i];

                    AUStatic Aus = ((LimitState)row1[0]).POvr.AUStatic;
                    int resLc = (int)row1[1];

                    // Entry 0 of the row is cast to LimitState and entry 1 to the result case
                    // index; the analysis is moved to that state with a filter that has every
                    // output parameter set, before the restraint data is read.
                    new AnStep(_model).SetTo((Analysis)Aus.ForceAnalysis, resLc, filter, true);

                    Table tabRetsraints = null;
                    TabRestraints(ref tabRetsraints, ref cells, ref cellIndex, ref dTab);
                }

                // Set when any frame of Walls[0] has no afferent walls; only then is the block of
                // free columns written in the branch for walls whose ModelIndex is not above zero.
                bool freeFrames = false;
                foreach (Frame oFrame in _model.Elements.Walls[0].Elements.Frames)
                {
                    if (oFrame.GeometryFrame.AfferenceWalls == null || oFrame.GeometryFrame.AfferenceWalls.Count == 0)
                    {
                        freeFrames = true;
                        break;
                    }
                }

                // Index of the next dTab row to print. The row read is chosen only by this
                // counter, so every row emitted below advances it once, except the final model
                // total, which reads the current row without advancing.
                int index = 0;
                foreach (Wall oWall in _model.Elements.Walls)
                {
                    // Walls with ModelIndex above zero get their own section: their restraints,
                    // then the restrained vertical frames attached to them, then a wall total row.
                    if (oWall.ModelIndex > 0)
                    {
                        if (oWall.Elements.Restraints.Count > 0)
                        {
                            WriteFill(ref t, oWall.ElementName(false));
                            foreach (Restraint oRestraint in oWall.Elements.Restraints)
                            {
                                // Line restraints fill all nine value columns; other restraints
                                // leave N, V and M as dashes and show only columns 3 to 8.
                                if (oRestraint.RestraintType == Restraint.ResType.Line)
                                {
                                    // When the element found with true has Type 1, the label takes
                                    // the Id of the element found with false; otherwise it uses
                                    // the Id of the one found with true.
                                    if (((Element)oRestraint.FindElement(true)).Type == 1)
                                        SetRow(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(1822) + ((StructuralElement)oRestraint.FindElement(false)).Id.ToString(), 1, 1);
                                    else
                                        SetRow(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(1823) + ((StructuralElement)oRestraint.FindElement(true)).Id.ToString(), 1, 1);

                                    for (int col = 0; col < 9; col++)
                                        SetRow(ref t, ref cells, ref cellIndex, dTab[index, col], 1, 1, 2, "");
                                }
                                else
                                {
                                    // The label uses the frame found at the restraint's first
                                    // node. The row then holds 1 label + 3 dashes + 6 values = 10
                                    // cells, matching the ten columns.
                                    SetRow(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(1824) + ((Frame)_model.Finder.FindFrame(((WallElement)oRestraint).Node[0], false)).Id, 1, 1);
                                    SetRow(ref t, ref cells, ref cellIndex, "-");
                                    SetRow(ref t, ref cells, ref cellIndex, "-");
                                    SetRow(ref t, ref cells, ref cellIndex, "-");
                                    for (int col = 3; col < 9; col++)
                                        SetRow(ref t, ref cells, ref cellIndex, dTab[index, col], 1, 1, 2, "");
                                }
                                index++;
                            }

                            // Only frames of Walls[0] that are vertical within a 0.01 tolerance,
                            // list this wall among their afferent walls and have at least one
                            // restrained end node get a row; each such row consumes one dTab row.
                            foreach (Frame oFrame in _model.Elements.Walls[0].Elements.Frames)
                            {
                                if (oFrame.GeometryFrame != null && oFrame.GeometryFrame.IsVertical(0.01f) && oFrame.GeometryFrame.AfferenceWalls != null && oFrame.GeometryFrame.AfferenceWalls.Contains(oWall))
                                {
                                    if (oFrame.NodeRestrained[0] || oFrame.NodeRestrained[1])
                                    {
                                        SetRow(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(1817) + oFrame.Id.ToString(), 1, 1);
                                        SetRow(ref t, ref cells, ref cellIndex, "-");
                                        SetRow(ref t, ref cells, ref cellIndex, "-");
                                        SetRow(ref t, ref cells, ref cellIndex, "-");
                                        for (int col = 3; col < 9; col++)
                                            SetRow(ref t, ref cells, ref cellIndex, dTab[index, col], 1, 1, 2, "");
                                        index++;
                                    }
                                }
                            }

                            // Wall total row, labelled with the wall Id and its force centre; the
                            // three "@" cells take the N, V, M positions and columns 3 to 8 come
                            // from dTab, again ten cells in all.
                            SetRow(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(1826) + oWall.Id.ToString().Trim() + ", Gw = " + oWall.ForceCentre.GetAsString(), 1, 4);
                            SetRow(ref t, ref cells, ref cellIndex, "@");
                            SetRow(ref t, ref cells, ref cellIndex, "@");
                            SetRow(ref t, ref cells, ref cellIndex, "@");
                            for (int col = 3; col < 9; col++)
                                SetRow(ref t, ref cells, ref cellIndex, dTab[index, col], 1, 1, 2, "");
                            index++;
                        }
                    }
                    else if (oWall.Elements.Restraints.Count > 0 && freeFrames)
                    {
                        // This section lists the columns of Walls[0] that have no afferent wall,
                        // each restrained one taking a dTab row, followed by a total row.
                        WriteFill(ref t, SetProgressiveMessagges(1806));
                        foreach (Frame oFrame in _model.Elements.Walls[0].Elements.Frames)
                        {
                            // This reads as Column && (AfferenceWalls == null ||
                            // AfferenceWalls.Count == 0).
                            if (oFrame.Column && (oFrame.GeometryFrame.AfferenceWalls == null || oFrame.GeometryFrame.AfferenceWalls.Count == 0))
                            {
                                if (oFrame.NodeRestrained[0] || oFrame.NodeRestrained[1])
                                {
                                    SetRow(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(1817) + oFrame.Id.ToString(), 1, 1);
                                    SetRow(ref t, ref cells, ref cellIndex, "-");
                                    SetRow(ref t, ref cells, ref cellIndex, "-");
                                    SetRow(ref t, ref cells, ref cellIndex, "-");
                                    for (int col = 3; col < 9; col++)
                                        SetRow(ref t, ref cells, ref cellIndex, dTab[index, col], 1, 1, 2, "");
                                    index++;
                                }
                            }
                        }
                        // Total row for the free columns, built like the wall total with three "@"
                        // cells and six dTab values; it consumes one more dTab row.
                        SetRow(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(1819), 1, 4);
                        SetRow(ref t, ref cells, ref cellIndex, "@");
                        SetRow(ref t, ref cells, ref cellIndex, "@");
                        SetRow(ref t, ref cells, ref cellIndex, "@");
                        for (int col = 3; col < 9; col++)
                            SetRow(ref t, ref cells, ref cellIndex, dTab[index, col], 1, 1, 2, "");
                        index++;
                    }
                }
                // Model-wide total, labelled with the model force centre. It reads dTab at the
                // index left after the last increment, so dTab must hold a row at that position.
                WriteFill(ref t, SetProgressiveMessagges(1827));
                SetRow(ref t, ref cells, ref cellIndex, SetProgressiveMessagges(1828) + _model.ForceCentre.GetAsString(), 1, 4);
                SetRow(ref t, ref cells, ref cellIndex, "@");
                SetRow(ref t, ref cells, ref cellIndex, "@");
                SetRow(ref t, ref cells, ref cellIndex, "@");
                for (int col = 3; col < 9; col++)
                    SetRow(ref t, ref cells, ref cellIndex, dTab[index, col], 1, 1, 2, "");

                // The caption, legends and image are added only when t is not null.
                if (t != null)
                {
                    t.text = SetProgressiveMessagges(1310);
                    // ww restarts at 1296 for the legend, and the SetLegend calls take their
                    // captions through the shared counter in call order, so inserting or moving a
                    // call changes every caption after it.
                    ww = 1296;
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww), null, true);

                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));

                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref t, rient(2) + SetProgressiveMessagges(ref ww));

                    // The image is attached last, after the legend and inside the same null check.
                    xPrintImage2(ref t, "ConvScarichi.JPG", 5, -1);
                }
            }
            // When the selection test fails, t is returned exactly as InitArray built it.
            return t;
        }
    }
}
