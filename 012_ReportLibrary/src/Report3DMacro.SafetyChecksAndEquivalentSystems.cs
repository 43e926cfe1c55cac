/*
 * Builds four report tables from the model: a summary of safety checks per push set, the list of
 * load conditions, and the equivalent reduced and bilinear systems of each push set. Each builder
 * returns null when there is nothing to list. Otherwise it sizes the table with InitArray and
 * writes a header row with AddMainColumn and a sub-header row with AddColumn, where units are
 * attached. It then writes each data cell with SetRow, in strict column order. The local col,
 * cells and units are threaded by reference through every helper call, so the calls must stay in
 * that order. The finished table gets its caption text from the language dictionary.
 */
using BaseLyr;
using ReportBase;
using System;
using System.Linq;
using _3DMCore;
using lang3dm;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {

        #region "Table 21: Sintesi delle verifiche di sicurezza"
        /// <summary>
        /// Summarises safety checks per user push set, with a layout chosen by the regulation type:
        /// a single limit state for ITA08, or two limit-state groups for ITA18. It returns null for
        /// irregular structures, for any other regulation, or when there are no user push sets.
        /// </summary>
        private Table Table21Verifichedisicurezza()
        {
            // col, cells and units are passed by reference to every table helper below, so each
            // AddMainColumn, AddColumn and SetRow call sees the state left by the call before it.
            int col = 0;
            string[] cells = null;
            string[] units = null;
            // Irregular structures skip both branches and fall through to the final return null.
            if (_model.BuildingStructure != Model.BuildingStructureType.Irregular)
            {
                // NTC2008  
                if (reg.Type() == Regulation.RegulationType.ITA08)
                {
                    int n = 2;
                    ModelPostProcessor nPP = _model.PostProcessor;
                    // The test reduces to UserPushSets.Count == 0. For example, with no push sets
                    // 2 + 0 == 2 and no table is built, while one push set gives 3 and the table
                    // is built.
                    if (n + nPP.UserPushSets.Count == 2) { return null; }
                    // Five columns: the five one-span headers below fill them exactly, and each
                    // push set then writes exactly five cells.
                    Table nTable = InitArray(ref units, ref cells, 5);
                    AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg001"), 1);
                    AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg002"), 1);
                    AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg003"), 1);
                    AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg004") + Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg005"), 1);
                    AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg009"), 1);
                    // In the sub-header row, only the second and third columns carry force units
                    // in the kN-cm system; the name, force-ratio and RF columns have no unit.
                    AddColumn(ref nTable, ref cells, ref col, "", ref units);
                    AddColumn(ref nTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNcm, null);
                    AddColumn(ref nTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNcm, null);
                    AddColumn(ref nTable, ref cells, ref col, "", ref units);
                    AddColumn(ref nTable, ref cells, ref col, "", ref units);
                    // This branch is entered only for ITA08, so the ITA18 (DCPM2020) test just below
                    // never succeeds and the threshold stays 3 here.
                    int nMinForceRatio = 3;
                    if (reg.Type() == Regulation.RegulationType.ITA18)
                    {
                        nMinForceRatio = 4;
                    }
                    // One row per push set, written as five SetRow calls in header order: name,
                    // BilinearVbmax, bilinear Fy, force ratio against the threshold, RF.
                    foreach (PushSet ps in nPP.UserPushSets)
                    {
                        // GetHigherOrder picks a single limit state from the push set's
                        // collection, using the active regulation; all of this row's limit-state
                        // values come from it.
                        LimitState ls = ps.LimitStates.GetHigherOrder(reg);
                        SetRow(ref nTable, ref cells, ref col, ps.Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        SetRow(ref nTable, ref cells, ref col, ls.BilinearVbmax, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                        // A missing bilinear curve still writes a "-" cell, so the row keeps its
                        // five cells and later values do not shift into the wrong column.
                        if (!(ps.Bilinear == null))
                            SetRow(ref nTable, ref cells, ref col, ps.Bilinear.Fy, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                        else
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        // The relational symbols are written as HTML entities so the report
                        // renders them as text. For example, a ForceRatio of 2.5 prints as "2.5
                        // &lt; 3".
                        if (ls.ForceRatio < nMinForceRatio)
                            SetRow(ref nTable, ref cells, ref col, (ls.ForceRatio.ToString() + " &lt; " + nMinForceRatio.ToString()), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        else if (ls.ForceRatio > nMinForceRatio)
                            SetRow(ref nTable, ref cells, ref col, ls.ForceRatio.ToString() + " &gt; " + nMinForceRatio.ToString(), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        else
                            SetRow(ref nTable, ref cells, ref col, ls.ForceRatio.ToString() + " = " + nMinForceRatio.ToString(), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        // RF is the fifth and last cell, which closes the row before the next push
                        // set starts.
                        SetRow(ref nTable, ref cells, ref col, ls.RF, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                    }
                    // The caption is set only after all rows are written; the same
                    // check-and-caption step ends each builder in this file.
                    if (!(nTable == null))
                        nTable.text = Language.GetFromDictionary("frmTab", "ReportTab136");
                    return nTable;
                }
                // DCPM2020
                if (reg.Type() == Regulation.RegulationType.ITA18)
                {
                    // Same empty test as the ITA08 branch, with 3 in place of 2: 3 + Count == 3
                    // holds only when there are no user push sets.
                    int n = 3;
                    ModelPostProcessor nPP = _model.PostProcessor;
                    if (n + nPP.UserPushSets.Count == 3) { return null; }
                    // Nine columns = 1 (name) + 4 + 4, matching the spans of the three headers
                    // below. Every push set writes nine cells on every path.
                    Table nTable = InitArray(ref units, ref cells, 9);
                    AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg001"), 1);
                    AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab137"), 4);
                    AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab138"), 4);
                    // The sub-header repeats the same four headings (BilinearVbmax, Fy, force
                    // ratio, RF) under each limit-state group. The first sub-column under the name
                    // header has no heading.
                    AddColumn(ref nTable, ref cells, ref col, "", ref units);
                    AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg002"), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNcm, null);
                    AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg003"), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNcm, null);
                    AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg004") + Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg005"), ref units);
                    AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg009"), ref units);
                    AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg002"), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNcm, null);
                    AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg003"), ref units, DimensionalFiguresLibrary.dfForce, UnitsKNcm, null);
                    AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg004") + Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg005"), ref units);
                    AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg009"), ref units);
                    // The threshold is reassigned on each pass of the inner loop: 3 for the first
                    // group and 4 for the second.
                    int nMinForceRatio = 0;
                    foreach (PushSet ps in nPP.UserPushSets)
                    {
                        SetRow(ref nTable, ref cells, ref col, ps.Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        // A push set without a limit-state collection gets eight "-" cells in the
                        // else branch, filling both groups.
                        if (!(ps.LimitStates == null))
                        {
                            // Pass li = 0 fills the first group of four columns and li = 1 the
                            // second, in the same order as the headers.
                            for (int li = 0; li <= 1; li++)
                            {
                                // ls stays null when the regulation says this limit state is not
                                // to be considered; the group is then filled with dashes.
                                LimitState ls = null;
                                if (li == 0)
                                {
                                    // The regulation's definition is looked up by one dictionary
                                    // entry, and the push set's own limit state by another entry
                                    // via FindIndex. The push set's value is fetched only when the
                                    // definition returns ToBeConsidered.
                                    if (reg.LimitStateDefinitions.FindLimitState(Language.GetFromDictionary("frmTab", "ReportTab139")).MustBeConsideredForAssessment() == LimitState.LDToBeConsidered.ToBeConsidered)
                                    {
                                        ls = ps.LimitStates.get_LimitStateCollection(ps.LimitStates.FindIndex(Language.GetFromDictionary("frmTab", "ReportTab140")));
                                    }
                                    // The threshold is set whether or not ls was found, but it is
                                    // only read when ls is non-null.
                                    nMinForceRatio = 3;
                                }
                                if (li == 1)
                                {
                                    if (reg.LimitStateDefinitions.FindLimitState(Language.GetFromDictionary("frmTab", "ReportTab141")).MustBeConsideredForAssessment() == LimitState.LDToBeConsidered.ToBeConsidered)
                                    {
                                        ls = ps.LimitStates.get_LimitStateCollection(ps.LimitStates.FindIndex(Language.GetFromDictionary("frmTab", "ReportTab142")));
                                    }
                                    nMinForceRatio = 4;
                                }
                                // A found limit state gives four cells: BilinearVbmax, Fy or "-",
                                // the force ratio compared with the threshold for this group, and
                                // RF. For example, a ratio of 4 prints with "=" in the first group
                                // and with "&gt;" against 3 there.
                                if (!(ls == null))
                                {
                                    SetRow(ref nTable, ref cells, ref col, ls.BilinearVbmax, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                    if (!(ps.Bilinear == null))
                                        SetRow(ref nTable, ref cells, ref col, ps.Bilinear.Fy, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                    else
                                        SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                    if (ls.ForceRatio < nMinForceRatio)
                                        SetRow(ref nTable, ref cells, ref col, ls.ForceRatio.ToString() + " &lt; " + nMinForceRatio.ToString(), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                    else if (ls.ForceRatio > nMinForceRatio)
                                        SetRow(ref nTable, ref cells, ref col, ls.ForceRatio.ToString() + " &gt; " + nMinForceRatio.ToString(), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                    else
                                        SetRow(ref nTable, ref cells, ref col, ls.ForceRatio.ToString() + " = " + nMinForceRatio.ToString(), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                    SetRow(ref nTable, ref cells, ref col, ls.RF, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                                }
                                else
                                {
                                    // Four dashes fill one skipped group, so the next group or
                                    // push set still starts in its own column.
                                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                                }
                            }
                        }
                        else
                        {
                            // Eight dashes cover both four-column groups when the push set has no
                            // limit states at all.
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                            SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                        }
                    }
                    if (!(nTable == null))
                        nTable.text = Language.GetFromDictionary("frmTab", "ReportTab143");
                    return nTable;
                }
            }
            // Reached for irregular structures and for regulations other than ITA08 and ITA18;
            // callers must accept a null table.
            return null;
        }
        #endregion

        #region "Table 22: Definizione delle condizioni di carico"
        /// <summary>
        /// Lists every load condition of the model with its name, type and three yes/no flags, each
        /// shown as "X" or an empty cell. It returns null when the model has no load conditions.
        /// </summary>
        private Table Table22Condizionidicarico()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            // The test reduces to LoadConditions.Count == 0: with one condition 1 + 1 == 2 and the
            // table is built.
            if ((1 + _model.Elements.LoadConditions.Count) == 1) { return null; }
            // Five one-span headers and no sub-header row. Each load condition writes exactly five
            // cells.
            Table nTable = InitArray(ref units, ref cells, 5);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab144"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab145"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab146"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab147"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab148"), 1);
            // Rows follow the enumeration order of the model's LoadConditions collection.
            foreach (LoadCondition lc in _model.Elements.LoadConditions)
            {
                SetRow(ref nTable, ref cells, ref col, lc.Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                SetRow(ref nTable, ref cells, ref col, lc.TypeToString(), 1, 1, Alignment.Center, VerticalAlignment.Middle);
                // The three flag columns write an empty string rather than skipping the cell when
                // the flag is false. This keeps every row at five cells.
                if (lc.IsFavourable == true)
                    SetRow(ref nTable, ref cells, ref col, "X", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                else
                    SetRow(ref nTable, ref cells, ref col, "", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                if (lc.IsUnfavourable == true)
                    SetRow(ref nTable, ref cells, ref col, "X", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                else
                    SetRow(ref nTable, ref cells, ref col, "", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                if (lc.AlternatePrincipalInCombinations == true)
                    SetRow(ref nTable, ref cells, ref col, "X", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                else
                    SetRow(ref nTable, ref cells, ref col, "", 1, 1, Alignment.Center, VerticalAlignment.Middle);
            }
            // The caption for the load-condition table comes from the same dictionary section as
            // its headers.
            if (!(nTable == null))
                nTable.text = Language.GetFromDictionary("frmTab", "ReportTab149");
            return nTable;
        }
        #endregion

        #region "Table 24: Sistemi ridotti equivalenti"
        /// <summary>
        /// Tabulates, per push set, the mass, the base-shear-to-weight ratio and displacement taken
        /// from the control-point curve, the Gamma value, and the same quantities for the reduced
        /// system. It returns null when there are no user push sets.
        /// </summary>
        private Table Table24Sistemaridotto()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            int n = 3;
            ModelPostProcessor nPP = _model.PostProcessor;
            // Equivalent to UserPushSets.Count == 0: 3 + 0 == 3 returns null.
            if (n + nPP.UserPushSets.Count == 3) { return null; }
            // Eight columns = 1 + 3 + 1 + 3, matching the spans of the four headers: push set
            // name, control-point group, Γ, reduced-system group.
            Table nTable = InitArray(ref units, ref cells, 8);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg020"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg021"), 3);
            // Γ spans a single column, and its sub-header below is left empty, like the name
            // column's.
            AddMainColumn(ref nTable, ref cells, ref col, "Γ", 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg022"), 3);
            // The sub-header repeats mass, ratio and displacement for both three-column groups.
            // Mass uses mass units and the displacements use length units in the kN-cm system.
            AddColumn(ref nTable, ref cells, ref col, "", ref units);
            AddColumn(ref nTable, ref cells, ref col, "m", ref units, DimensionalFiguresLibrary.dfMass, UnitsKNcm, null);
            AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg023"), ref units);
            AddColumn(ref nTable, ref cells, ref col, "δ" + Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg024"), ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm, null);
            AddColumn(ref nTable, ref cells, ref col, "", ref units);
            AddColumn(ref nTable, ref cells, ref col, "m", ref units, DimensionalFiguresLibrary.dfMass, UnitsKNcm, null);
            AddColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg025"), ref units);
            AddColumn(ref nTable, ref cells, ref col, "δ" + Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg026"), ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm, null);
            // Each push set writes eight cells: name, mass, two control-point values or dashes,
            // Gamma, and three reduced-system values or dashes.
            foreach (PushSet ps in nPP.UserPushSets)
            {
                // The weight is read once and reused as the divisor for the mass and for both
                // shear ratios. It is a float, so a zero weight gives infinity or NaN in these
                // cells rather than an exception.
                float nWeight = ps.GetWeight();
                SetRow(ref nTable, ref cells, ref col, ps.Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                // Mass is the weight divided by 980.7. For example, a weight of 1961.4 gives 2.00
                // in the mass column.
                SetRow(ref nTable, ref cells, ref col, nWeight / 980.7f, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                // Without a control-point curve both of its cells become "-". Gamma still follows
                // in the fifth column.
                if (!(ps.CPDispl == null))
                {
                    // The same GetLastValid index of CPDispl is used for Vb and for CPDispl, so
                    // the ratio and the displacement come from the same step. For example, Vb =
                    // 500 at that step with weight 2000 prints 0.250, using 3 where other values
                    // use 2.
                    SetRow(ref nTable, ref cells, ref col, ps.Vb.Data[ps.CPDispl.GetLastValid()] / nWeight, 1, 1, 3, "", Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, ps.CPDispl.Data[ps.CPDispl.GetLastValid()], 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                }
                else
                {
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                }
                // Gamma is written unconditionally, between the two groups.
                SetRow(ref nTable, ref cells, ref col, ps.Gamma, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                // The reduced-system cells are written only when a bilinear curve exists, although
                // only the mass comes from Bilinear; the shear and displacement come from
                // ps.Reduced.
                if (!(ps.Bilinear == null))
                {
                    SetRow(ref nTable, ref cells, ref col, ps.Bilinear.m, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                    // The reduced shear uses the index of its largest value (DataMaxIndex), while
                    // the displacement uses the last valid index. The two cells can therefore come
                    // from different steps.
                    SetRow(ref nTable, ref cells, ref col, ps.Reduced.Vb.Data[ps.Reduced.Vb.DataMaxIndex()] / nWeight, 1, 1, 3, "", Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, ps.Reduced.Displ.Data[ps.Reduced.Displ.GetLastValid()], 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                }
                else
                {
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                }
            }
            // The caption is applied after the last push-set row.
            if (!(nTable == null))
                nTable.text = Language.GetFromDictionary("frmTab", "ReportTab150");
            return nTable;
        }
        #endregion

        #region "Table 25: Sistema bilineare equivalente"
        /// <summary>
        /// Lists the bilinear-curve parameters of each user push set: k, T, Fy, uy, uc, mu and q.
        /// It returns null when there are no user push sets.
        /// </summary>
        private Table Table25Sistemabilineare()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            ModelPostProcessor nPP = _model.PostProcessor;
            // Equivalent to UserPushSets.Count == 0, the same check as the other push-set tables.
            if ((2 + nPP.UserPushSets.Count) == 2) { return null; }
            // Eight one-span headers; the rows that follow always write eight cells per push set.
            Table nTable = InitArray(ref units, ref cells, 8);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg029"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab151"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab152"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg030"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, "δ" + Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg031"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, "δ" + Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg032"), 1);
            AddMainColumn(ref nTable, ref cells, ref col, "μ*", 1);
            AddMainColumn(ref nTable, ref cells, ref col, "q", 1);
            // Stiffness, period and force use kN-m units, while the two displacement columns use
            // kN-cm units; mu and q carry no unit.
            AddColumn(ref nTable, ref cells, ref col, "", ref units);
            AddColumn(ref nTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfStiffness, UnitsKNm, null);
            AddColumn(ref nTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTime, UnitsKNm, null);
            AddColumn(ref nTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm, null);
            AddColumn(ref nTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm, null);
            AddColumn(ref nTable, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKNcm, null);
            AddColumn(ref nTable, ref cells, ref col, "", ref units);
            AddColumn(ref nTable, ref cells, ref col, "", ref units);
            // Row order follows UserPushSets, the same order as in the other push-set tables.
            foreach (PushSet ps in nPP.UserPushSets)
            {
                SetRow(ref nTable, ref cells, ref col, ps.Name, 1, 1, Alignment.Center, VerticalAlignment.Middle);
                // The seven parameters are written in header order: k, T, Fy, uy, uc, mu, q.
                if (!(ps.Bilinear == null))
                {
                    SetRow(ref nTable, ref cells, ref col, ps.Bilinear.k, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, ps.Bilinear.T, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, ps.Bilinear.Fy, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, ps.Bilinear.uy, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, ps.Bilinear.uc, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, ps.Bilinear.mu, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, ps.Bilinear.q, 1, 1, 2, "", Alignment.Center, VerticalAlignment.Middle);
                }
                else
                {
                    // Seven dashes replace the seven bilinear values, keeping the row at eight
                    // cells when the push set has no bilinear curve.
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                    SetRow(ref nTable, ref cells, ref col, "-", 1, 1, Alignment.Center, VerticalAlignment.Middle);
                }
            }
            // The caption is set only when a table object exists; the table is returned either
            // way.
            if (!(nTable == null))
                nTable.text = Language.GetFromDictionary("frmTab", "ReportTab153");
            return nTable;
        }
        #endregion

    }

}
