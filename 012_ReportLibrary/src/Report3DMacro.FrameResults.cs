/*
 * Builds the frame result tables of a structural report from the model and its current analysis
 * step, and hands them out one at a time as a lazy sequence of Table objects. For each selected
 * group, Execute sizes a table with InitArray and declares grouped headers with AddMainColumn and
 * subheaders, with units where given, through AddColumn. It then fills cells left to right and top
 * to bottom with SetRow, and sets a caption and legend before yielding. Every helper takes res,
 * cells, col and, for headers, units by reference, so header and cell calls must stay in exact
 * column order or every later cell shifts. SetMinChecker and SetShearChecker serve only the shear
 * check group: the first keeps one checker per frame and the second writes one checker's row.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows.Forms;

using BaseLyr;
using lang3dm;
using _3DMCore;
using ReportBase;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Iterator that yields up to five finished report tables, one per selected group, built
        /// lazily as the caller enumerates. The locals res, cells, units and col are shared
        /// by every table, and each table restarts them through InitArray. Each table is yielded
        /// only after its caption and legend are set.
        /// </summary>
        public IEnumerable<Table> Execute()
        {
            // The table and its buffers live for the whole enumeration, because iterator locals
            // survive each yield; each group overwrites res with a fresh table from InitArray
            // before adding any column.
            Table res;
            string[] cells = null;
            string[] units = null;
            // col is never passed to InitArray; only AddMainColumn, AddColumn and SetRow receive
            // it by reference, so those calls are the only ones in this method that can move it.
            int col = 0;

            // The first group needs both its flag in tableselected and a positive FrameCount; when
            // either fails, nothing is yielded for it and control falls through to the shear check
            // group.
            if (tableselected.Contains(ReportTableEnum.DispAndForceNodeBeams) && (this.FrameCount > 0))
            {
                // 14 is the column count and must agree three ways: the main headers span
                // 1+1+1+5+5+1 = 14, fourteen subheaders follow, and each row writes fourteen cells
                // (id or "@", node id, format name, five displacement cells, five force cells,
                // hinge text).
                res = InitArray(ref units, ref cells, 14);
                #region Columns configuration
                // ww is passed by reference to SetProgressiveMessagges, so each call can move it
                // on; setting it here fixes where this run of header texts starts, and adding or
                // removing a call changes the text every later call gets.
                ww = 1158;
                AddMainColumn(ref res, ref cells, ref col, "Id", 1);

                // The order of these calls matters because each one reads ww after the previous
                // call has had the chance to change it.
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 5);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 5);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab01"), 1);

                // These three blank subheaders sit under the three single-span main headers; the
                // next five sit under the first five-span header, the five after those under the
                // second, and the last blank under the final single-span header.
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                // Displacement and rotation columns take their unit from UnitsNmm, while the force
                // and moment columns below take theirs from UnitsKNm.
                AddColumn(ref res, ref cells, ref col, "u", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "v", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "w", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfPermill, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "φ" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfPermill, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "N", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "V" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "V" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "M" + SetProgressiveMessagges(ref ww), ref units, DimensionalFiguresLibrary.dfMoment, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                #endregion
                #region Insert data
                // Rows follow the order of walls in the model and of frames inside each wall, so
                // reordering those collections reorders the table.
                foreach (Surface item in _model.Elements.Walls)
                {
                    // One vector instance is created per wall and passed to both
                    // CreatePlasticHinge calls of every frame in it.
                    Vector3F vZero = new Vector3F();
                    PlasticHinge pl;
                    foreach (Frame item2 in item.Elements.Frames)
                    {
                        // Frames flagged as FoundationBeam are skipped, so they produce no rows in
                        // this table.
                        if (!item2.FoundationBeam)
                        {
                            // Each frame gives exactly two rows, one per end: i is used both as
                            // the index into ComputationalNode and as the argument to every
                            // Current...External call.
                            for (int i = 0; i <= 1; i++)
                            {
                                if (i == 0)
                                {
                                    // The first end reads the hinge at segment 0 and the second
                                    // end at segment nSegment - 1; with nSegment = 10 that is
                                    // segments 0 and 9.
                                    pl = item2.CreatePlasticHinge(0, vZero);
                                    // Only the first row of a frame carries its id, and it passes
                                    // 2 where the other cells pass 1; the second row writes "@" in
                                    // that column instead.
                                    SetRow(ref res, ref cells, ref col, ((StructuralElement)item2).Id, 2, 1);
                                }
                                else
                                {
                                    pl = item2.CreatePlasticHinge(item2.nSegment - 1, vZero);
                                    SetRow(ref res, ref cells, ref col, "@", 1, 1);
                                }
                                // The node id is read through the WallElement view of the frame,
                                // so row i shows the id of ComputationalNode[i].
                                SetRow(ref res, ref cells, ref col, ((StructuralElement)((WallElement)item2).ComputationalNode[i]).Id, 1, 1);
                              
                                // A frame without a Format still fills the column with "-" so the
                                // row keeps fourteen cells.
                                if (item2.Format == null)
                                    SetRow(ref res, ref cells, ref col, "-", 1, 1);
                                else
                                    SetRow(ref res, ref cells, ref col, ((PastableFormat)item2.Format).Name, 1, 1);

                                // Behaviour 3 writes all five displacement values under u, v, w
                                // and the two φ columns, then all five force values under N, the
                                // two V and the two M columns.
                                if (item2.GetBehaviour() == 3)
                                {
                                    SetRow(ref res, ref cells, ref col, item2.CurrentXAxialExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentYShearingExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentZShearingExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentYBendingExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentZBendingExternal(i), 1, 1, 2, "");
                                 
                                    SetRow(ref res, ref cells, ref col, item2.CurrentForceXAxialExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentForceYShearingExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentForceZShearingExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentMomentYBendingExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentMomentZBendingExternal(i), 1, 1, 2, "");

                                    // A missing hinge is written as "0", not left empty, so the
                                    // last column always has a value.
                                    if (pl != null)                                 
                                        SetRow(ref res, ref cells, ref col, pl.GetString(), 1, 1);
                                    else
                                        SetRow(ref res, ref cells, ref col, "0", 1, 1);
                                }
                                else
                                {
                                    // For any other behaviour, the Z shearing and Y bending cells,
                                    // and likewise the Z shear force and Y bending moment, are
                                    // written as "-". This keeps the remaining values under the
                                    // same headers as in the behaviour 3 branch.
                                    SetRow(ref res, ref cells, ref col, item2.CurrentXAxialExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentYShearingExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, "-", 1, 1);
                                    SetRow(ref res, ref cells, ref col, "-", 1, 1);
                                    SetRow(ref res, ref cells, ref col, item2.CurrentZBendingExternal(i), 1, 1, 2, "");

                                    SetRow(ref res, ref cells, ref col, item2.CurrentForceXAxialExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, item2.CurrentForceYShearingExternal(i), 1, 1, 2, "");
                                    SetRow(ref res, ref cells, ref col, "-", 1, 1);
                                    SetRow(ref res, ref cells, ref col, "-", 1, 1);
                                    SetRow(ref res, ref cells, ref col, item2.CurrentMomentZBendingExternal(i), 1, 1, 2, "");

                                    if (pl != null)
                                        SetRow(ref res, ref cells, ref col, pl.GetString(), 1, 1);
                                    else
                                        SetRow(ref res, ref cells, ref col, "0", 1, 1);
                                }
                            }
                        }
                    }
                }
                #endregion
                #region Table Note
                // The caption, legend and images are added only when res is not null, but the
                // yield below runs either way.
                if (res != null)
                {
                    #region Table Note
                    // This overload takes the number by value, so it cannot change ww; the legend
                    // runs below set ww themselves.
                    res.text = SetProgressiveMessagges(1157);
                    ww = 1139;
                    // The legend text comes from three runs starting at 1139, 1142 and 1151. Each
                    // entry built with ref ww uses the number left by the entry before it, so the
                    // entries of a run must stay in this order.
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    ww = 1142;
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    // Entries passed null and true are each followed by a block of rient(4)
                    // entries; the plain entries use rient(2).
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + "-φ" + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + "-φ" + SetProgressiveMessagges(ref ww));
                    ww = 1151;
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww), null, true);
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    // The closing legend entries use fixed dictionary keys, not the ww sequence,
                    // so they are unaffected by how many progressive calls precede them.
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab02"));
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab03"));
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab04"));
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab05"));
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab06"));
                    #endregion
                    // Both images are attached after the legend entries, under fixed file names.
                    xPrintImage2(ref res, "frame_displ.jpg", -1, 2);
                    xPrintImage2(ref res, "frame_force.jpg", -1, 2);
                }
                #endregion
                // Execution pauses here until the caller asks for the next table; nothing below
                // runs if the caller stops enumerating after the first table.
                yield return res;
            }

            // Besides its flag and FrameCount, this group needs GetCheckerAnalisys to accept the
            // current analysis; otherwise no shear table is yielded.
            if (tableselected.Contains(ReportTableEnum.ShearChecks) && (this.FrameCount > 0) && GetCheckerAnalisys(_model.CurrentAn.An))
            {
                // Twelve columns: the main headers span 1+2+1×9 = 12, and SetShearChecker writes
                // twelve cells per row.
                res = InitArray(ref units, ref cells, 12);

                #region Columns configuration

                // From 1187, ww feeds ten main headers and then the two "n" subheaders, twelve
                // calls in all, in this order.
                ww = 1187;
                AddMainColumn(ref res, ref cells, ref col, "Id", 1);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 2);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, "V" + SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, "V" + SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, "V" + SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, "V" + SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);
                AddMainColumn(ref res, ref cells, ref col, SetProgressiveMessagges(ref ww), 1);


                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "n" + SetProgressiveMessagges(ref ww), ref units);
                AddColumn(ref res, ref cells, ref col, "n" + SetProgressiveMessagges(ref ww), ref units);
                // Unlike the first table, the length columns here use UnitsKNm.
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);

                #endregion

                #region Insert data
                // SaveOnlyMinShearChecks chooses between one row per frame, for its weakest
                // matching checker, and one row for every matching checker.
                if (_model.SaveOnlyMinShearChecks)
                {
                    // The chosen checkers are collected first and written only after all walls and
                    // frames have been scanned, so rows keep the wall and frame order.
                    List<Checker> checkers = new List<Checker>();
                    float min;

                    #region internal loads
                    foreach (Surface item in _model.Elements.Walls)
                    {
                        foreach (Frame item3 in item.Elements.Frames)
                        {
                            if (item3.Checkers != null)
                            {
                                // min and cmin restart for each frame. For example, with matching
                                // checkers whose ratios are 0.8, 0.6 and 0.7, cmin ends as the
                                // second one.
                                min = float.PositiveInfinity;
                                Checker cmin = null;
                                for (int jj = 0; jj < item3.Checkers.Count; jj++)
                                {
                                    Checker ch = item3.Checkers[jj];
                                    if (ch.LimitState != null)
                                    {
                                        // The step type is Capacity only when the checker's step
                                        // equals its limit state's nStepCapacity. With
                                        // nStepCapacity = 7, a checker at step 7 is tested as
                                        // Capacity and one at step 5 as Demand.
                                        AnalysisLimitStateStep.AnalysisLimitStateStepType d = AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand;
                                        if (ch.nStep == ch.LimitState.nStepCapacity)
                                            d = AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity;
                                        // A checker with a limit state matches when its analysis
                                        // is the ParentPush of the current analysis, read as a
                                        // StaticAnalysis, and the current analysis is at that
                                        // limit state with the chosen step type. The single &
                                        // evaluates both operands.
                                        if ((((_model.CurrentAn.An as StaticAnalysis).ParentPush == ch.Analysis) & (_model.CurrentAn.IsLimitState(ch.LimitState, d))))
                                        { SetMinChecker(item3, ch, ref cmin, ref min); }
                                    }
                                    else
                                    {
                                        // In both branches a checker without a limit state matches
                                        // when its analysis is the ParentPush of the current
                                        // analysis and its nStep equals the current AUStaticStep.
                                        if (ch.Analysis.AUAnalysisType == Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
                                        {
                                            if (((_model.CurrentAn.An as StaticAnalysis).ParentPush == ch.Analysis) && (_model.CurrentAn.AUStaticStep == ch.nStep))
                                            { SetMinChecker(item3, ch, ref cmin, ref min); }
                                        }
                                        else
                                        {
                                            if (((_model.CurrentAn.An as StaticAnalysis).ParentPush == ch.Analysis) && (_model.CurrentAn.AUStaticStep == ch.nStep))
                                            { SetMinChecker(item3, ch, ref cmin, ref min); }
                                        }
                                    }
                                }
                                // A frame with no matching checker leaves cmin null and adds no
                                // row.
                                if (cmin != null)
                                    checkers.Add(cmin);
                            }
                        }
                    }
                    foreach (Checker item3 in checkers)
                    {
                        // The frame is taken from the checker itself here, while the other branch
                        // passes the frame being iterated.
                        SetShearChecker(ref res, ref cells, ref col, item3.Frame, item3);
                    }
                    #endregion
                }
                else
                {
                    #region internal loads
                    // Without the minimum filter, every matching checker writes its own row
                    // immediately, so one frame can produce several rows.
                    foreach (Surface item in _model.Elements.Walls)
                    {
                        foreach (Frame item3 in item.Elements.Frames)
                        {
                            if (item3.Checkers != null)
                            {
                                for (int jj = 0; jj < item3.Checkers.Count; jj++)
                                {
                                    Checker ch = item3.Checkers[jj];
                                    if (ch.LimitState != null)
                                    {
                                        AnalysisLimitStateStep.AnalysisLimitStateStepType d = AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand;
                                        if (ch.nStep == ch.LimitState.nStepCapacity)
                                            d = AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity;
                                        if ((((_model.CurrentAn.An as StaticAnalysis).ParentPush == ch.Analysis) & (_model.CurrentAn.IsLimitState(ch.LimitState, d))))
                                        { SetShearChecker(ref res, ref cells, ref col, item3, ch); }
                                    }
                                    else
                                    {
                                        if (ch.Analysis.AUAnalysisType == Analysis.AUAnalysisTypeEnum.SeismicOrDynamic)
                                        {
                                            if (((_model.CurrentAn.An as StaticAnalysis).ParentPush == ch.Analysis) && (_model.CurrentAn.AUStaticStep == ch.nStep))
                                            { SetShearChecker(ref res, ref cells, ref col, item3, ch); }
                                        }
                                        else
                                        {
                                            if (((_model.CurrentAn.An as StaticAnalysis).ParentPush == ch.Analysis) && (_model.CurrentAn.AUStaticStep == ch.nStep))
                                            { SetShearChecker(ref res, ref cells, ref col, item3, ch); }
                                        }
                                    }
                                }
                            }
                        }
                    }
                    #endregion
                }
                #endregion
                #region Table Note
                if (res != null)
                {
                    #region Table Note
                    // The caption uses the by-value overload; the fifteen legend entries then read
                    // ww from 1171 onward, in order.
                    res.text = SetProgressiveMessagges(1186);
                    ww = 1171;
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(2) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    SetLegend(ref res, rient(4) + SetProgressiveMessagges(ref ww));
                    #endregion
                }
                #endregion
                yield return res;
            }
            #region table nodecheck
            // One flag yields three tables, for joint stresses, node strength and anchors with
            // FRP. The gate counts FrameCheckNodes with LINQ and, unlike the groups above, does
            // not look at FrameCount.
            if (tableselected.Contains(ReportTableEnum.NodeChecks) && (_model.Elements.FrameCheckNodes.Count() > 0))
            {
                // Seventeen columns: the main headers span 1+1+1+9+5 = 17, and each row writes
                // three identity cells, nine geometry and load cells, and five reinforcement
                // cells.
                res = InitArray(ref units, ref cells, 17);

                #region Columns configuration

                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab07"), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab08"), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab09"), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab10"), 9);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab11"), 5);

                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                // Header symbols are built as a letter plus a Sub(...) suffix, and the legend
                // below repeats the same pairs, so a change to one should be matched in the other.
                AddColumn(ref res, ref cells, ref col, "h" + Sub("c"), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "b" + Sub("c"), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "h" + Sub("b"), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "b" + Sub("b"), ref units, DimensionalFiguresLibrary.dfLen, UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "h" + Sub("jc"), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "b" + Sub("j"), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "A" + Sub("j"), ref units, DimensionalFiguresLibrary.dfArea, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "N", ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, "V" + Sub("j"), ref units, DimensionalFiguresLibrary.dfForce, this.UnitsKNm);
                AddColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab12"), ref units);

                AddColumn(ref res, ref cells, ref col, "A" + Sub("f"), ref units, DimensionalFiguresLibrary.dfArea, this.UnitsNmm);
                // This column has no dimensional figure and uses a literal "°" unit, matching the
                // radian-to-degree conversion applied to theta below.
                AddColumn(ref res, ref cells, ref col, "θ", ref units, null, null, "°");
                AddColumn(ref res, ref cells, ref col, "ε" + Sub("fd"), ref units);
                AddColumn(ref res, ref cells, ref col, "p" + Sub("tf"), ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
                #endregion
                #region Insert data
                // The current parent analysis and step are read once and reused by all three node
                // tables, because iterator locals persist across the yields in between.
                AUStatic ga = (_model.CurrentAn.An as StaticAnalysis).ParentPush;
                int gb = _model.CurrentAn.AUStaticStep;
                foreach (FrameCheckNodo item3 in _model.Elements.FrameCheckNodes)
                {
                    // Only node checks recorded for that analysis and that step are listed; other
                    // entries in FrameCheckNodes are skipped.
                    if (item3.Analysis == ga && item3.CurrentStep == gb)
                    {
                        SetRow(ref res, ref cells, ref col, Node.GetCompleteName(item3.Nodo), 1, 1);

                        // Internal nodes are marked "I" and all others "E".
                        SetRow(ref res, ref cells, ref col, (item3.InternalNode) ? "I" : "E", 1, 1);
                        SetRow(ref res, ref cells, ref col, item3.GetDirection(), 1, 1);

                        SetRow(ref res, ref cells, ref col, item3.hc, 1, 1, 2, "");
                        SetRow(ref res, ref cells, ref col, item3.bc, 1, 1, 2, "");
                        SetRow(ref res, ref cells, ref col, item3.hb, 1, 1, 2, "");
                        SetRow(ref res, ref cells, ref col, item3.bb, 1, 1, 2, "");
                        SetRow(ref res, ref cells, ref col, item3.hjc, 1, 1, 2, "");
                        SetRow(ref res, ref cells, ref col, item3.bj, 1, 1, 2, "");
                        // The area column is computed here, not read: with bj = 300 and hjc = 400
                        // it shows 120000.
                        SetRow(ref res, ref cells, ref col, item3.bj * item3.hjc, 1, 1, 2, "");
                        SetRow(ref res, ref cells, ref col, item3.N, 1, 1, 2, "");
                        SetRow(ref res, ref cells, ref col, item3.Vj, 1, 1, 2, "");

                        // Whether a node is reinforced is decided per direction through DirIndex.
                        // An unreinforced node gets five "-" cells so every row still fills
                        // seventeen columns.
                        if (item3.Nodo.AppliedReinforcementNode(item3.DirIndex))
                        {
                            SetRow(ref res, ref cells, ref col, ((PastableFormat)item3.ReinforcementNode).Name, 1, 1);
                            SetRow(ref res, ref cells, ref col, item3.ReinforcementNode.Af, 1, 1, 2, "");
                            // theta is converted from radians to degrees for the "°" column:
                            // 0.7854 rad gives about 45.
                            SetRow(ref res, ref cells, ref col, item3.ReinforcementNode.theta * 180.0f / Math.PI, 1, 1, 2, "");
                            SetRow(ref res, ref cells, ref col, item3.ReinforcementNode.eps_fd, 1, 1, 3, "");
                            SetRow(ref res, ref cells, ref col, item3.ptf, 1, 1, 2, "");
                        }
                        else
                        {
                            SetRow(ref res, ref cells, ref col, "-", 1, 1);
                            SetRow(ref res, ref cells, ref col, "-", 1, 1);
                            SetRow(ref res, ref cells, ref col, "-", 1, 1);
                            SetRow(ref res, ref cells, ref col, "-", 1, 1);
                            SetRow(ref res, ref cells, ref col, "-", 1, 1);
                        }
                    }
                }
                #endregion
                #region Table Note
                // Caption and legend are plain dictionary entries; no ww state is involved in this
                // table.
                if (res != null)
                {
                    #region Table Note
                    res.text = Language.GetFromDictionary("frmTab", "OutputTab13");
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab14"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab15"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab16"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab17"), null, true);
                    SetLegend(ref res, rient(4) + "h" + Sub("c") + Language.GetFromDictionary("frmTab", "OutputTab18"));
                    SetLegend(ref res, rient(4) + "b" + Sub("c") + Language.GetFromDictionary("frmTab", "OutputTab19"));
                    SetLegend(ref res, rient(4) + "h" + Sub("b") + Language.GetFromDictionary("frmTab", "OutputTab20"));
                    SetLegend(ref res, rient(4) + "b" + Sub("b") + Language.GetFromDictionary("frmTab", "OutputTab21"));
                    SetLegend(ref res, rient(4) + "h" + Sub(Language.GetFromDictionary("frmTab", "OutputTab22")) + Language.GetFromDictionary("frmTab", "OutputTab23"));
                    SetLegend(ref res, rient(4) + "b" + Sub("j") + Language.GetFromDictionary("frmTab", "OutputTab24"));
                    SetLegend(ref res, rient(4) + "A" + Sub("j") + Language.GetFromDictionary("frmTab", "OutputTab25") + "h" + Sub(Language.GetFromDictionary("frmTab", "OutputTab26")) + Language.GetFromDictionary("frmTab", "OutputTab27") + Sub("j") + ");");
                    SetLegend(ref res, rient(4) + "N" + Language.GetFromDictionary("frmTab", "OutputTab28"));
                    SetLegend(ref res, rient(4) + "V" + Sub("j") + Language.GetFromDictionary("frmTab", "OutputTab29"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab30"), null, true);
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab31"));
                    SetLegend(ref res, rient(4) + "A" + Sub("f") + Language.GetFromDictionary("frmTab", "OutputTab32"));
                    SetLegend(ref res, rient(4) + "θ" + Language.GetFromDictionary("frmTab", "OutputTab33") + "h" + Sub("b") + Language.GetFromDictionary("frmTab", "OutputTab34") + Sub("c") + "));");
                    SetLegend(ref res, rient(4) + "ε" + Sub(Language.GetFromDictionary("frmTab", "OutputTab35")) + Language.GetFromDictionary("frmTab", "OutputTab36"));
                    SetLegend(ref res, rient(4) + "p" + Sub(Language.GetFromDictionary("frmTab", "OutputTab37")) + Language.GetFromDictionary("frmTab", "OutputTab38"));

                    #endregion
                }
                #endregion
                // After this yield, the second node table is built with the same ga and gb filter.
                yield return res;

                // Twelve columns: the main headers span 1+1+1+1+1+4+2+1 = 12, and each row writes
                // nine cells before the three reinforcement cells.
                res = InitArray(ref units, ref cells, 12);

                #region Columns configuration

                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab39"), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab40"), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab41"), 1);
                AddMainColumn(ref res, ref cells, ref col, "σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab42")), 1);
                AddMainColumn(ref res, ref cells, ref col, "σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab43")), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab44"), 4);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab45"), 2);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab46"), 1);

                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "σ" + Sub("jt,Rd"), ref units, DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "σ" + Sub("jc,Rd"), ref units, DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "FS" + Sub("t"), ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "FS" + Sub("c"), ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "σ" + Sub("jt,Rd"), ref units, DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "FS" + Sub("t"), ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNmm);
                #endregion
                #region Insert data
                foreach (FrameCheckNodo item4 in _model.Elements.FrameCheckNodes)
                {
                    if (item4.Analysis == ga && item4.CurrentStep == gb)
                    {
                        SetRow(ref res, ref cells, ref col, Node.GetCompleteName(item4.Nodo), 1, 1);
                        SetRow(ref res, ref cells, ref col, (item4.InternalNode) ? "I" : "E", 1, 1);
                        SetRow(ref res, ref cells, ref col, item4.GetDirection(), 1, 1);

                        SetRow(ref res, ref cells, ref col, item4.Sigma_jt, 1, 1, 3, "");
                        // The cast to object gives both branches of the conditional one type,
                        // float or "-". Each node's own model decides through
                        // CheckCompressionNodeCheck whether the compression values are shown.
                        SetRow(ref res, ref cells, ref col, item4.model.CheckCompressionNodeCheck ? (object)item4.Sigma_jc : "-", 1, 1, 3, "");
                        SetRow(ref res, ref cells, ref col, item4.Sigma_jt_Rd, 1, 1, 3, "");
                        SetRow(ref res, ref cells, ref col, item4.model.CheckCompressionNodeCheck ? (object)item4.Sigma_jc_Rd : "-", 1, 1, 3, "");
                        // The unreinforced tensile ratio is always written; only the compression
                        // values depend on the model flag.
                        SetRow(ref res, ref cells, ref col, item4.SigmaNT_SafetyRatioUnReinf(), 1, 1, 2, "");
                        SetRow(ref res, ref cells, ref col, item4.model.CheckCompressionNodeCheck ? (object)item4.SigmaNC_SafetyRatio() : "-", 1, 1, 2, "");

                        // The last three cells depend on reinforcement in this node's direction,
                        // otherwise "-" keeps the row at twelve cells.
                        if (item4.Nodo.AppliedReinforcementNode(item4.DirIndex))
                        {
                            // The reinforced tensile resistance is the unreinforced one plus ptf:
                            // 1.20 + 0.45 gives 1.65.
                            SetRow(ref res, ref cells, ref col, item4.Sigma_jt_Rd + item4.ptf, 1, 1, 3, "");
                            SetRow(ref res, ref cells, ref col, item4.SigmaNT_SafetyRatioFRP(), 1, 1, 2, "");
                            // The value from ComputeCapacityIncrease is divided by 100 before
                            // writing, so a returned 35 is shown as 0.35 in the percent column.
                            SetRow(ref res, ref cells, ref col, item4.ComputeCapacityIncrease() / 100f, 1, 1, 2, "");
                        }
                        else
                        {
                            SetRow(ref res, ref cells, ref col, "-", 1, 1);
                            SetRow(ref res, ref cells, ref col, "-", 1, 1);
                            SetRow(ref res, ref cells, ref col, "-", 1, 1);
                        }
                    }
                }
                #endregion
                #region Table Note
                if (res != null)
                {
                    res.text = Language.GetFromDictionary("frmTab", "OutputTab47");
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab48"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab49"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab50"));
                    SetLegend(ref res, rient(2) + "σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab51")) + Language.GetFromDictionary("frmTab", "OutputTab52"));
                    SetLegend(ref res, rient(2) + "σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab53")) + Language.GetFromDictionary("frmTab", "OutputTab54"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab55"), null, true);
                    SetLegend(ref res, rient(4) + "σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab56")) + Language.GetFromDictionary("frmTab", "OutputTab57"));
                    SetLegend(ref res, rient(4) + "σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab58")) + Language.GetFromDictionary("frmTab", "OutputTab59"));
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab60") + Sub("t") + Language.GetFromDictionary("frmTab", "OutputTab61") + "σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab62")) + "/σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab63")) + ");");
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab64") + Sub("c") + Language.GetFromDictionary("frmTab", "OutputTab65") + "σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab66")) + "/σ" + Sub(Language.GetFromDictionary("frmTab", "OutputTab67")) + ");");
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab68"));
                }
                #endregion
                yield return res;

                // Eight columns: the main headers span 1+1+1+2+3 = 8, matching three identity
                // cells, two anchor cells and three FRP cells.
                res = InitArray(ref units, ref cells, 8);

                #region Columns configuration

                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab69"), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab70"), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab71"), 1);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab72"), 2);
                AddMainColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab73"), 3);

                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, "", ref units);
                AddColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab74"), ref units);
                AddColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab75"), ref units);
                AddColumn(ref res, ref cells, ref col, "W" + Sub(Language.GetFromDictionary("frmTab", "OutputTab76")), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, "W" + Sub(Language.GetFromDictionary("frmTab", "OutputTab77")), ref units, DimensionalFiguresLibrary.dfLen, this.UnitsNmm);
                AddColumn(ref res, ref cells, ref col, Language.GetFromDictionary("frmTab", "OutputTab78"), ref units);
                #endregion
                #region Insert data
                // Same analysis and step filter as the two tables before.
                foreach (FrameCheckNodo item5 in _model.Elements.FrameCheckNodes)
                {
                    if (item5.Analysis == ga && item5.CurrentStep == gb)
                    {
                        // The short-circuit && tests ReinforcementNode for null before
                        // FiocchiSettings is read.
                        bool anchors = item5.ReinforcementNode != null && item5.ReinforcementNode.FiocchiSettings != null;
                        // Nodes with neither anchors nor FRP in this direction produce no row, so
                        // this table can list fewer nodes than the previous two.
                        if (anchors || item5.Nodo.AppliedFRPOnNodeInteracting(item5.DirIndex))
                        {
                            SetRow(ref res, ref cells, ref col, Node.GetCompleteName(item5.Nodo), 1, 1);
                            SetRow(ref res, ref cells, ref col, (item5.InternalNode) ? "I" : "E", 1, 1);
                            SetRow(ref res, ref cells, ref col, item5.GetDirection(), 1, 1);

                            // Anchor counts for the b and c sides are written only when settings
                            // exist; otherwise two "-" cells keep the column positions.
                            if (anchors)
                            {
                                SetRow(ref res, ref cells, ref col, item5.Num_anc_b, 1, 1);
                                SetRow(ref res, ref cells, ref col, item5.Num_anc_c, 1, 1);
                            }
                            else
                            {
                                SetRow(ref res, ref cells, ref col, "-", 1, 1);
                                SetRow(ref res, ref cells, ref col, "-", 1, 1);
                            }

                            // The FRP cells hold w_FRP, w_max and the text from GetTampChecker, or
                            // three "-" when no FRP interacts in this direction.
                            if (item5.Nodo.AppliedFRPOnNodeInteracting(item5.DirIndex))
                            {
                                SetRow(ref res, ref cells, ref col, item5.w_FRP, 1, 1, 2, "");
                                SetRow(ref res, ref cells, ref col, item5.w_max, 1, 1, 2, "");
                                SetRow(ref res, ref cells, ref col, item5.GetTampChecker(), 1, 1);
                            }
                            else
                            {
                                SetRow(ref res, ref cells, ref col, "-", 1, 1);
                                SetRow(ref res, ref cells, ref col, "-", 1, 1);
                                SetRow(ref res, ref cells, ref col, "-", 1, 1);
                            }
                        }
                    }
                }
                #endregion
                #region Table Note
                if (res != null)
                {
                    res.text = Language.GetFromDictionary("frmTab", "OutputTab79");
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab80"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab81"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab82"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab83"), null, true);
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab84"));
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab85"));
                    SetLegend(ref res, rient(2) + Language.GetFromDictionary("frmTab", "OutputTab86"), null, true);
                    SetLegend(ref res, rient(4) + "W" + Sub(Language.GetFromDictionary("frmTab", "OutputTab87")) + Language.GetFromDictionary("frmTab", "OutputTab88"));
                    SetLegend(ref res, rient(4) + "W" + Sub(Language.GetFromDictionary("frmTab", "OutputTab89")) + Language.GetFromDictionary("frmTab", "OutputTab90"));
                    SetLegend(ref res, rient(4) + Language.GetFromDictionary("frmTab", "OutputTab91") + "W" + Sub(Language.GetFromDictionary("frmTab", "OutputTab92")) + "≤W" + Sub(Language.GetFromDictionary("frmTab", "OutputTab93")) + ").");
                }
                #endregion
                // Last yield: after the caller takes this table, the enumeration ends.
                yield return res;
            }
            #endregion 
        }

        /// <summary>
        /// Keeps in cmin the checker of frame with the lowest safety factor, as frmChecks reads it:
        /// the y-direction ratio for a plane beam, the lower of the two ratios for a space frame
        /// (behaviour 3). The strict comparison keeps the earlier checker on a tie.
        /// </summary>
        private void SetMinChecker(Frame frame, Checker ch, ref Checker cmin, ref float min)
        {
            // For a space frame with ratios 1.4 and 0.9 the ratio is 0.9. Any other behaviour uses
            // SafetyRatio2 alone, even if SafetyRatio3 is lower.
            float ratio = frame.GetBehaviour() == (int)FrameTemplate.BehaviourType.F3D ? Math.Min(ch.SafetyRatio2, ch.SafetyRatio3) : ch.SafetyRatio2;
            // Since min starts at positive infinity, the first checker with a finite ratio always
            // becomes cmin.
            if (min > ratio)
            {
                min = ratio;
                cmin = ch;
            }
        }

        /// <summary>
        /// One row (twelve cells) of the shear check table: frame id, its two end nodes, the
        /// abscissa of the check and the shear span Lv, the ductility demand, the acting shear
        /// Vsd, the resisting shears Vrsd (reinforcement), Vrcd (concrete) and Vrd, the safety
        /// ratio and the outcome. A space frame (behaviour 3) reports the direction with the lower
        /// ratio, direction 3 on a tie, as the envelope table does.
        /// </summary>
        private void SetShearChecker(ref Table res, ref string[] cells, ref int col, Frame frame, Checker ch)
        {
            // dir2 picks which set of values fills the row. A space frame with SafetyRatio2 = 1.2
            // and SafetyRatio3 = 0.8 gets dir2 false and reports Lv3, Duct3, Vsd3 and the rest.
            bool dir2 = frame.GetBehaviour() != (int)FrameTemplate.BehaviourType.F3D || ch.SafetyRatio2 < ch.SafetyRatio3;
            // The id and both end node ids use the SetRow overload without span arguments, unlike
            // the rows written in Execute.
            SetRow(ref res, ref cells, ref col, ((StructuralElement)frame).Id);
            // Nodes 0 and 1 of ComputationalNode give the two ends of the frame.
            SetRow(ref res, ref cells, ref col, ((StructuralElement)((WallElement)frame).ComputationalNode[0]).Id);
            SetRow(ref res, ref cells, ref col, ((StructuralElement)((WallElement)frame).ComputationalNode[1]).Id);
            SetRow(ref res, ref cells, ref col, ch.FrameAbscissa, 1, 1, 2);
            SetRow(ref res, ref cells, ref col, dir2 ? ch.Lv2 : ch.Lv3, 1, 1, 2);
            SetRow(ref res, ref cells, ref col, dir2 ? ch.Duct2 : ch.Duct3, 1, 1, 2);
            SetRow(ref res, ref cells, ref col, dir2 ? ch.Vsd2 : ch.Vsd3, 1, 1, 2);
            SetRow(ref res, ref cells, ref col, dir2 ? ch.Vrsd2 : ch.Vrsd3, 1, 1, 2);
            SetRow(ref res, ref cells, ref col, dir2 ? ch.Vrcd2 : ch.Vrcd3, 1, 1, 2);
            SetRow(ref res, ref cells, ref col, dir2 ? ch.Vrd2 : ch.Vrd3, 1, 1, 2);
            SetRow(ref res, ref cells, ref col, dir2 ? ch.SafetyRatio2 : ch.SafetyRatio3, 1, 1, 3);
            // The outcome comes from the same direction as the ratio beside it: check2 or check3
            // becomes "OK" or "NO".
            SetRow(ref res, ref cells, ref col, (dir2 ? ch.check2 : ch.check3) ? "OK" : "NO");
        }
    }
}
