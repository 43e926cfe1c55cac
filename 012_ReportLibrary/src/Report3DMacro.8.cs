using _3DMCore;
using System;
using System.Linq;

using Microsoft.VisualBasic;
using BaseLyr;

namespace ReportLibrary
{
    partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Builds the per-limit-state vulnerability table. It returns null when no limit state of
        /// any user push set is marked to be considered for assessment.
        /// </summary>
        private ReportBase.Table Table26Stimavulnerabilita()
        {
            int k = 0;
            string[] wid = null;
            string[] hei = null;
            ModelPostProcessor post = (ModelPostProcessor)_model.PostProcessor;
            // The count starts at 2 and is only compared against 2 afterwards, so it acts as a "no
            // rows found" test and never sizes the table.
            int count = 2;
            foreach (PushSet ps in post.UserPushSets)
            {
                if (!(ps.LimitStates == null))
                {
                    foreach (LimitState lsi in ps.LimitStates)
                    {
                        // This filter must stay identical to the one in the row loop below.
                        // Otherwise the empty-table test and the rows written would disagree.
                        if ((int)LimitState.LDToBeConsidered.ToBeConsidered == (int)lsi.MustBeConsideredForAssessment())
                                count += 1; 
                    }
                }
            }
            if (count == 2) { return null; }
            // There are 12 columns. The header spans below add up to 1+1+6+3+1 = 12, and each data
            // row must write exactly 12 cells in this order.
            ReportBase.Table tb = (ReportBase.Table)this.InitArray(ref hei, ref wid, 12);
                     
            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg035"), 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg036"), 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg037"), 6, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg038"), 3, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, "α", 1, 0, ReportBase.VerticalAlignment.Middle);

            AddColumn(ref tb, ref wid, ref k, "", ref hei);
            AddColumn(ref tb, ref wid, ref k, "", ref hei);
            AddColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab154"), ref hei);
            AddColumn(ref tb, ref wid, ref k, "S", ref hei);
            AddColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab155"), ref hei);
            AddColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg040"), ref hei);
            AddColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg041"), ref hei);
            AddColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg042"), ref hei);
            AddColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab156"), ref hei);
            AddColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab157") + Sub(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab158")), ref hei);
            AddColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg043"), ref hei);
            AddColumn(ref tb, ref wid, ref k, "", ref hei);

            foreach (PushSet ps in post.UserPushSets)
            {
                if (!(ps.LimitStates == null)){
                    foreach (LimitState lsi in ps.LimitStates){
                        if ((int)LimitState.LDToBeConsidered.ToBeConsidered == (int)lsi.MustBeConsideredForAssessment()){
                            float dis = 0;
                            SetRow(ref tb, ref wid, ref k, ps.Name);
                            SetRow(ref tb, ref wid, ref k, lsi.Name);
                            SetRow(ref tb, ref wid, ref k, lsi.ag, 1, 1, 3, "");
                            SetRow(ref tb, ref wid, ref k, lsi.LSD.S, 1, 1, 3, "");
                            SetRow(ref tb, ref wid, ref k, lsi.qr, 1, 1, 3, "");
                            SetRow(ref tb, ref wid, ref k, lsi.deMax, 1, 1, 3, "");
                            SetRow(ref tb, ref wid, ref k, lsi.dMax, 1, 1, 3, "");
                            // The Gamma-scaled values are the dMax and limit displacement
                            // multiplied by the push set's Gamma. For example, 0.050 with Gamma
                            // 1.300 gives 0.065.
                            SetRow(ref tb, ref wid, ref k, lsi.dMax * ps.Gamma, 1, 1, 3, "");
                            bool fnd = false;
                            // Directions 0, 1 and 2 map to the X, Y and custom-direction capacity
                            // spectra. Only the first point's Y value of the matching spectrum is
                            // shown.
                            for (int Dir = 0; Dir <= 2; Dir += 1)
                            {
                                if (lsi.LSD.CapacityAnalysisName[Dir] != null)
                                {
                                    // The push set name has one localized substring replaced
                                    // before matching, so the comparison is against the renamed
                                    // form, not the raw name.
                                    if (lsi.LSD.CapacityAnalysisName[Dir].Contains(Strings.Replace(ps.Name, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab159"), lang3dm.Language.GetFromDictionary("frmTab", "ReportTab160")))) 
                                    {
                                        if (Dir == 0)
                                        {
                                            if (lsi.LSD.CapacityXSpectrumData != null) { SetRow(ref tb, ref wid, ref k, lsi.LSD.CapacityXSpectrumData[0].Y, 1, 1, 3, ""); fnd = true; }
                                        }
                                        else if (Dir == 1)
                                        {
                                            if (lsi.LSD.CapacityYSpectrumData != null) { SetRow(ref tb, ref wid, ref k, lsi.LSD.CapacityYSpectrumData[0].Y, 1, 1, 3, ""); fnd = true; }
                                        }
                                        else
                                        {
                                            if (lsi.LSD.CapacityCustomDirSpectrumData != null) { SetRow(ref tb, ref wid, ref k, lsi.LSD.CapacityCustomDirSpectrumData[0].Y, 1, 1, 3, ""); fnd = true; }
                                        }
                                        // The search stops at the first direction whose analysis
                                        // name matches, even if that direction's spectrum data is
                                        // null. In that case fnd stays false and the fallback
                                        // below is used.
                                        break;
                                    }
                                }
                            }
                            // Exactly one cell must be written for this column, either from a
                            // spectrum above or from this fallback. Otherwise the row shifts by
                            // one cell. The dis value filled by reference is not used.
                            if (!fnd) { SetRow(ref tb, ref wid, ref k, lsi.Displacement_ag(Convert.ToSingle(lsi.LimitDisplacement), ref dis) * lsi.LSD.S, 1, 1, 3, ""); }
                            SetRow(ref tb, ref wid, ref k, lsi.LimitDisplacement, 1, 1, 3, "");
                            SetRow(ref tb, ref wid, ref k, lsi.LimitDisplacement * ps.Gamma, 1, 1, 3, "");
                            // This is float division, so a zero dMax gives infinity or NaN instead
                            // of throwing.
                            SetRow(ref tb, ref wid, ref k, lsi.LimitDisplacement / Convert.ToSingle(lsi.dMax), 1, 1, 3, "");
                        }
                    }
                    
                }
            }
            // This sets the localized table caption after all rows are filled.
            if (tb != null) { tb.text = lang3dm.Language.GetFromDictionary("frmTab", "ReportTab161"); }
            return tb;
        }
        /// <summary>
        /// Builds the control point table, with one row per model point across all user push sets.
        /// It returns null when no push set has any points.
        /// </summary>
        private ReportBase.Table Table27Puntidicontrollo()
        {
            int k = 0;
            string[] wid = null;
            string[] hei = null; 
            ModelPostProcessor post = (ModelPostProcessor)_model.PostProcessor;
            // The count starts at 3 and serves only as the empty test against 3.
            int count = 3;

            foreach (PushSet ps in post.UserPushSets)
            {
                if (!(ps.ModelPoints == null))
                {
                    count += ps.ModelPoints.Count;
                }
            }
            if (count == 3) { return null; }
            // There are 6 columns, matching header spans of 1+1+3+1. The three coordinate columns
            // are grouped under one header.
            ReportBase.Table tb = (ReportBase.Table)this.InitArray(ref hei, ref wid, 6);

            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg045"), 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg046"), 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("ModelPostProcessor", "ModelPostProcessor_Msg047"), 3, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab162"), 1, 0, ReportBase.VerticalAlignment.Middle);

            AddColumn(ref tb, ref wid, ref k, "", ref hei);
            AddColumn(ref tb, ref wid, ref k, "", ref hei);
            // Coordinates are shown with length units from UnitsKNm, while the mass column uses
            // UnitsKNcm.
            AddColumn(ref tb, ref wid, ref k, "x", ref hei, DimensionalFiguresLibrary.dfLen, UnitsKNm);            
            AddColumn(ref tb, ref wid, ref k, "y", ref hei, DimensionalFiguresLibrary.dfLen, UnitsKNm);
            AddColumn(ref tb, ref wid, ref k, "z", ref hei, DimensionalFiguresLibrary.dfLen, UnitsKNm);
            AddColumn(ref tb, ref wid, ref k, "", ref hei, DimensionalFiguresLibrary.dfMass, UnitsKNcm);

            foreach (PushSet ps in post.UserPushSets)
            {
                if (!(ps.ModelPoints == null))
                {
                    foreach (ModelPoint mod in ps.ModelPoints)
                    {
                        SetRow(ref tb, ref wid, ref k, ps.Name);
                        SetRow(ref tb, ref wid, ref k, mod.Name);
                        // When a point has no MJ, three "-" cells are written so that the row
                        // still holds 6 cells and the mass lands in its own column.
                        if (!(mod.MJ == null))
                        {
                            SetRow(ref tb, ref wid, ref k, mod.MJ.GetX(), 1, 1, 2, "");
                            SetRow(ref tb, ref wid, ref k, mod.MJ.GetY(), 1, 1, 2, "");
                            SetRow(ref tb, ref wid, ref k, mod.MJ.GetZ(), 1, 1, 2, "");
                        }
                        else
                        {
                            SetRow(ref tb, ref wid, ref k, "-");
                            SetRow(ref tb, ref wid, ref k, "-");
                            SetRow(ref tb, ref wid, ref k, "-");
                        }
                        SetRow(ref tb, ref wid, ref k, mod.Mass, 1, 1, 2, "");
                    }
                }
            }
            if (tb != null) { tb.text = lang3dm.Language.GetFromDictionary("frmTab", "ReportTab163"); }
            return tb;
        }
        /// <summary>
        /// Builds the spectral parameter table, with one row per limit state definition of the
        /// current regulation. It returns null when there are none.
        /// </summary>
        private ReportBase.Table Table28Parametrispettrali()
        {
            int k = 0;
            string[] wid = null;
            string[] hei = null;
            Regulation reg = this.reg;

            // This is true only when LimitStateDefinitions is empty.
            if (2 + reg.LimitStateDefinitions.Count == 2) { return null; }
            // There are 10 columns, with header spans of 1+1+3+1+1+1+1+1. A full row is name, Tr,
            // ag, F0, T_c, eta, S, TB, TC and TD.
            ReportBase.Table tb = (ReportBase.Table)this.InitArray(ref hei, ref wid, 10);

            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab164"), 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, "T" + Sub("r"), 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab165"), 3, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, "η", 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, "S", 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, "T" + Sub("B"), 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, "T" + Sub("C"), 1, 0, ReportBase.VerticalAlignment.Middle);
            AddMainColumn(ref tb, ref wid, ref k, "T" + Sub("D"), 1, 0, ReportBase.VerticalAlignment.Middle);

            AddColumn(ref tb, ref wid, ref k, "", ref hei);
            AddColumn(ref tb, ref wid, ref k, "", ref hei);
            AddColumn(ref tb, ref wid, ref k, "a" + Sub("g") + lang3dm.Language.GetFromDictionary("frmTab", "ReportTab166"), ref hei);
            AddColumn(ref tb, ref wid, ref k, "F" + Sub("0"), ref hei);
            // The T_C* and the TB, TC, TD columns carry time units, while ag, F0, eta and S are
            // shown unitless.
            AddColumn(ref tb, ref wid, ref k, "T" + Sub("C") + "*", ref hei, DimensionalFiguresLibrary.dfTime, UnitsKNm);
            AddColumn(ref tb, ref wid, ref k, "", ref hei);
            AddColumn(ref tb, ref wid, ref k, "", ref hei);
            AddColumn(ref tb, ref wid, ref k, "", ref hei, DimensionalFiguresLibrary.dfTime, UnitsKNm);
            AddColumn(ref tb, ref wid, ref k, "", ref hei, DimensionalFiguresLibrary.dfTime, UnitsKNm);
            AddColumn(ref tb, ref wid, ref k, "", ref hei, DimensionalFiguresLibrary.dfTime, UnitsKNm);

            foreach (LimitStateDefinition ls in reg.LimitStateDefinitions)
            {
                SetRow(ref tb, ref wid, ref k, ls.Name);
                SetRow(ref tb, ref wid, ref k, ls.Tr, 1, 1, 2, "");
                SetRow(ref tb, ref wid, ref k, ls.ag, 1, 1, 2, "");
                SetRow(ref tb, ref wid, ref k, ls.F0, 1, 1, 2, "");
                SetRow(ref tb, ref wid, ref k, ls.T_c, 1, 1, 2, "");
                // The eta cell is written only for ITA08 or ITA18, and reg is cast to the matching
                // regulation type to read it. For any other regulation the row holds 9 cells.
                if (_model.CurrentRegulation == (int)Regulation.RegulationType.ITA08)
                {
                    SetRow(ref tb, ref wid, ref k, ((RegulationITA08)reg).eta, 1, 1, 2, "");
                }
                if (_model.CurrentRegulation == (int)Regulation.RegulationType.ITA18)
                {
                    SetRow(ref tb, ref wid, ref k, ((RegulationITA18)reg).eta, 1, 1, 2, "");
                }
                SetRow(ref tb, ref wid, ref k, ls.S, 1, 1, 2, "");
                SetRow(ref tb, ref wid, ref k, ls.TB, 1, 1, 2, "");
                SetRow(ref tb, ref wid, ref k, ls.TC, 1, 1, 2, "");
                SetRow(ref tb, ref wid, ref k, ls.TD, 1, 1, 2, "");
            }
            if (tb != null) { tb.text = lang3dm.Language.GetFromDictionary("frmTab", "ReportTab167"); }
            return tb;
        }
    }     
}
