/*
 * Builds three report tables for the 3D model: modal results per vibration mode, the parameters of
 * each static analysis that passes the multimodal test, and values read from the model's wind
 * settings. Each method follows the same sequence. InitArray sizes the header and unit arrays for
 * a fixed column count and returns the table. AddMainColumn adds the header captions and AddColumn
 * adds the matching unit cells in the same column order. SetRow then writes the values, all calls
 * sharing the col counter by reference, so the number and order of SetRow calls in each row are
 * expected to match the columns. Modal and multimodal results are loaded from the output file
 * through _3DOutFile before they are read, and a localized caption is set on every non-null table
 * returned.
 */
using lang3dm;
using _3DMCore;
using System;
using ReportBase;
using BaseLyr;
using ModelManagement;
using System.Diagnostics;
using Microsoft.VisualBasic;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Lists one row per vibration mode across twelve columns: the mode number, period, angular
        /// frequency, the participating mass percentages in X, Y and Z, their running totals, and
        /// the Γ factors for X, Y and Z.
        /// </summary>
        private ReportBase.Table Table44DettagliAnalisiModale()
        {

            Int32 col = 0;
            string[] cells = null;
            string[] units = null;
            // Twelve matches the twelve AddMainColumn calls and the twelve AddColumn calls below,
            // so adding or removing a column means changing the count, the headers, the units and
            // the per-row SetRow calls together.
            ReportBase.Table Table_1 = this.InitArray(ref units, ref cells, 12);
            AUModal ModalMod = _model.Elements.AUModal;
            // This first count only decides whether the output file is read. The count is taken
            // again after GetModP, and that later value drives the row loop.
            Int32 numModes = ModalMod.GetNumModes();

            // When the modal analysis is neither executed nor incomplete, or reports no modes, no
            // columns or rows are added. The empty table is still returned and gets its caption.
            if (ModalMod.CurrentState == Analysis.anExec | ModalMod.CurrentState == Analysis.anIncomplete)
            {

                if (numModes > 0)
                {
                    _3DOutFile.GetModP(ModalMod);
                    numModes = ModalMod.GetNumModes();

                    // This test is the same as the reloaded count being zero. Only in this case
                    // does the method return null instead of a table.
                    if (numModes + 2 == 2)
                    {
                        return null;
                    }

                    {
                        this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmModalParameters", "frmModalParameters_Msg001"), 1, Alignment.Default, VerticalAlignment.Middle);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, "T", 1, Alignment.Default, VerticalAlignment.Middle);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, "w", 1, Alignment.Default, VerticalAlignment.Middle);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab320"), 1, Alignment.Default);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab321"), 1);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab322"), 1, Alignment.Default);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab323"), 1);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab324"), 1, Alignment.Default);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab325"), 1, Alignment.Default);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, "Γx", 1, Alignment.Default);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, "Γy", 1, Alignment.Default);
                        this.AddMainColumn(ref Table_1, ref cells, ref col, "Γz", 1, Alignment.Default);

                        // Unit cells follow the header order. The mode number and the three Γ
                        // columns carry no unit, the period column carries a time unit, and the
                        // frequency column carries a localized text. The six mass columns carry a
                        // percent unit.
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null, Alignment.Default, VerticalAlignment.Default);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfTime, this.UnitsKNm, null, Alignment.Default);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, Language.GetFromDictionary("frmTab", "ReportTab326"));

                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm, null);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm, null);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm, null);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm);

                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);
                        this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);

                        {
                            float sumPaMaPercX, sumPaMaPercY, sumPaMaPercZ;
                            var ForLoopTo = numModes - 1;
                            for (Int32 ii = 0; ii <= ForLoopTo; ii++)
                            {
                                // Modes are numbered from 1 while the arrays are indexed from 0,
                                // so mode 1 reads index 0.
                                this.SetRow(ref Table_1, ref cells, ref col, ii + 1, 1, 1);
                                // The period is formatted with a format string taken from the
                                // language dictionary, so its look can differ by language.
                                this.SetRow(ref Table_1, ref cells, ref col, ModalMod.T[ii].ToString(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab327")), 1, 1);
                                // Angular frequency is 2π divided by the period. For T = 0.5 this
                                // gives about 12.566.
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd((float)(2 * Math.PI) / ModalMod.T[ii], -2, showexp: false), 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(ModalMod.ParticipatingMassPercentX[ii], -3, showexp: false), 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(ModalMod.ParticipatingMassPercentY[ii], -3, showexp: false), 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(ModalMod.ParticipatingMassPercentZ[ii], -3, showexp: false), 1, 1);

                                // The running totals restart at zero on each row and add modes 0
                                // through ii again. With X percentages 60, 25 and 5, the
                                // cumulative X cells read 60, 85 and 90.
                                sumPaMaPercX = 0;
                                sumPaMaPercY = 0;
                                sumPaMaPercZ = 0;
                                var ForLoopTo1 = ii;
                                for (Int32 j = 0; j <= ForLoopTo1; j++)
                                {
                                    sumPaMaPercX = sumPaMaPercX + ModalMod.ParticipatingMassPercentX[j];
                                    sumPaMaPercY = sumPaMaPercY + ModalMod.ParticipatingMassPercentY[j];
                                    sumPaMaPercZ = sumPaMaPercZ + ModalMod.ParticipatingMassPercentZ[j];
                                }
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(sumPaMaPercX, -2, showexp: false), 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(sumPaMaPercY, -2, showexp: false), 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(sumPaMaPercZ, -2, showexp: false), 1, 1);

                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(ModalMod.GammaX[ii], -3, showexp: false), 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(ModalMod.GammaY[ii], -3, showexp: false), 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(ModalMod.GammaZ[ii], -3, showexp: false), 1, 1);
                            }
                        }
                    }
                }
            }

            // The caption is set whether or not any columns or rows were added.
            if (Table_1 != null)
                Table_1.text = lang3dm.Language.GetFromDictionary("frmTab", "ReportTab328");
            return Table_1;
        }

        /// <summary>
        /// For each static analysis that passes the multimodal test, writes its name, limit state
        /// and minimum participating mass. It then writes one row per combined mode with a, d and
        /// z, that mode's mass percentage in the analysis direction, and the running total.
        /// </summary>
        private ReportBase.Table Table45Parametrianalisimultimodali()
        {
            // Without model elements there are no analyses to list, so no table is built.
            if (TeltaZo.ReflectUti.IsNull(_model.Elements))
            {
                return null;
            }

            Int32 col = 0;
            string[] cells = null;
            string[] units = null;
            // The count starts at 2 and rises by one for each static that passes the test, so a
            // value still at 2 means none passed. The test is the same one the row loop applies
            // below, so a table is only built when at least one block of rows will follow.
            Int32 MulticaseNum = 2;

            foreach (AUStatic staticm in _model.Elements.AUStatics)
            {
                if (staticm.IsMultimodal() && staticm.CurrentState == Analysis.anExec | staticm.CurrentState == Analysis.anIncomplete)
                {
                    MulticaseNum = MulticaseNum + 1;
                }
            }
            if (MulticaseNum == 2)
            {
                return null;
            }

            // Nine columns, matching the nine AddMainColumn and nine AddColumn calls.
            var Table_1 = this.InitArray(ref units, ref cells, 9);
            {
                this.AddMainColumn(ref Table_1, ref cells, ref col, Language.GetFromDictionary("frmTab", "frmTab_Msg2062"), 1);
                this.AddMainColumn(ref Table_1, ref cells, ref col, Language.GetFromDictionary("frmTab", "frmTab_Msg2432"), 1);
                this.AddMainColumn(ref Table_1, ref cells, ref col, Language.GetFromDictionary("frmTab", "frmTab_Msg2433"), 1);
                this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmModalParameters", "frmModalParameters_Msg001"), 1);
                this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab333"), 1);
                this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab334"), 1);
                this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "frmTab_Msg836"), 1);
                this.AddMainColumn(ref Table_1, ref cells, ref col, "M", 1);
                this.AddMainColumn(ref Table_1, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab336"), 1);

                // The minimum-mass column and the last two columns take a percent unit, a takes an
                // acceleration unit and d a length unit. The name, limit state, mode number and z
                // columns have no unit.
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm);
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfAcceleration, this.UnitsKNcm);
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, this.UnitsKNcm);
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm, null);
                this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfPercent, this.UnitsNm, null);

                AUModal ModalMod;
                ModalMod = _model.Elements.AUModal;

                LimitStateDefinitionCollection LimitStateSpectraDefinition = null;
                Regulation biblio;
                biblio = reg;

                foreach (_3DMCore.AUStatic staticm in _model.Elements.AUStatics)
                {
                    if (staticm.IsMultimodal() && staticm.CurrentState == Analysis.anExec | staticm.CurrentState == Analysis.anIncomplete)
                    {
                        // Modal parameters are reloaded for each static that passes the test, and
                        // then that static's multimodal results are loaded. This is why a, d, z
                        // and nCombModes are read only after GetMultiMod.
                        _3DOutFile.GetModP(ModalMod);
                        _3DOutFile.GetMultiMod(staticm);
                        // The name, limit state and minimum-mass cells pass nCombModes where the
                        // other cells pass 1, so one entry covers the whole block of that static's
                        // rows.
                        this.SetRow(ref Table_1, ref cells, ref col, staticm.Name, staticm.nCombModes, 1);
                        // The considered limit states are worked out again for each static. The
                        // static's LimitStateSpectra picks the entry whose name is shown.
                        LimitStateSpectraDefinition = biblio.LimitStateConsidered(biblio.LimitStateDefinitions);
                        this.SetRow(ref Table_1, ref cells, ref col, LimitStateSpectraDefinition.get_LimitStateDefinitionCollection(staticm.LimitStateSpectra).Name, staticm.nCombModes, 1);

                        // The minimum participating mass is divided by 100 before it is passed, so
                        // 85 is passed as 0.85.
                        this.SetRow(ref Table_1, ref cells, ref col, staticm.MinimumPartecipatingMass / 100f, staticm.nCombModes, 1, 2);

                        float sumPaMaPer;
                        var ForLoopTo = staticm.nCombModes - 1;
                        for (Int32 ii = 0; ii <= ForLoopTo; ii++)
                        {
                            // Rows after the first write "@" in the three leading positions. Each
                            // row then still feeds nine values to SetRow in column order while the
                            // block cells above cover those positions.
                            if (ii > 0)
                            {
                                this.SetRow(ref Table_1, ref cells, ref col, "@", 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, "@", 1, 1);
                                this.SetRow(ref Table_1, ref cells, ref col, "@", 1, 1);
                            }

                            // The mode position ii indexes both the multimodal arrays of the
                            // static and the mass arrays of the modal analysis. So row ii uses the
                            // modal analysis's ii-th mode.
                            this.SetRow(ref Table_1, ref cells, ref col, ii + 1, 1, 1);
                            this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(staticm.a[ii], -3, showexp: false), 1, 1);
                            this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(staticm.d[ii], -3, showexp: false), 1, 1);
                            this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(staticm.z[ii], -3, showexp: false), 1, 1);

                            // Direction picks the mass array. Positive or negative X uses the X
                            // percentages and positive or negative Y uses the Y ones, and the
                            // running total sums that same array from mode 0 up to ii.
                            sumPaMaPer = 0;
                            if (staticm.Direction == AUStatic.DirectionType.PositiveX | staticm.Direction == AUStatic.DirectionType.NegativeX)
                            {
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(ModalMod.ParticipatingMassPercentX[ii], -2, showexp: false), 1, 1);
                                var ForLoopTo1 = ii;
                                for (Int32 jj = 0; jj <= ForLoopTo1; jj++)
                                {
                                    sumPaMaPer = sumPaMaPer + ModalMod.ParticipatingMassPercentX[jj];
                                }
                            }
                            else if (staticm.Direction == AUStatic.DirectionType.PositiveY | staticm.Direction == AUStatic.DirectionType.NegativeY)
                            {
                                this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(ModalMod.ParticipatingMassPercentY[ii], -2, showexp: false), 1, 1);
                                var ForLoopTo2 = ii;
                                for (Int32 jj = 0; jj <= ForLoopTo2; jj++)
                                {
                                    sumPaMaPer = sumPaMaPer + ModalMod.ParticipatingMassPercentY[jj];
                                }
                            }
                            else
                            {
                                // Any other direction only shows a message while a debugger is
                                // attached. sumPaMaPer stays at zero, so the running-total cell
                                // reads zero.
                                if (Debugger.IsAttached)
                                    System.Windows.Forms.MessageBox.Show(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab337"));
                            }

                            // With Y percentages 40, 30 and 10, the running totals written here
                            // are 40, 70 and 80.
                            this.SetRow(ref Table_1, ref cells, ref col, UtilBase.FormatStd(sumPaMaPer, -2, showexp: false), 1, 1);
                        }
                    }
                }
            }

            // The caption is set on any table that was built, whatever the number of rows.
            if (Table_1 != null)
                Table_1.text = lang3dm.Language.GetFromDictionary("frmTab", "ReportTab338");
            return Table_1;
        }
        /// <summary>
        /// Builds a single-row, five-column table from the model's wind settings: Vb0, Tr and
        /// alpha_r, then Vb and qb taken from zVals.
        /// </summary>
        private ReportBase.Table Table46Pressionecinetica()
        {
            Int32 col = 0;
            string[] cells = null;
            string[] units = null;
            // Five matches the five header captions and five unit cells below.
            var Table_1 = this.InitArray(ref units, ref cells, 5);

            this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab339"), 1);
            this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab340"), 1);
            this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab341"), 1);
            this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab342"), 1);
            this.AddMainColumn(ref Table_1, ref cells, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab343"), 1);

            // Columns one, four and five carry dimensions: velocity for the two speeds and force
            // per surface for the pressure. The return period and the coefficient stay
            // dimensionless.
            this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfVelocity, this.UnitsNm, null);
            this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);
            this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, null, null, null);
            this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfVelocity, this.UnitsNm, null);
            this.AddColumn(ref Table_1, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, this.UnitsNm, null);


            // There is one SetRow per column in header order. No analysis state is checked before
            // these reads, so the table is built whenever the method runs.
            this.SetRow(ref Table_1, ref cells, ref col, _model.WindSettings.Vb0, 1, 1, 2);
            this.SetRow(ref Table_1, ref cells, ref col, _model.WindSettings.Tr, 1, 1, 2);
            this.SetRow(ref Table_1, ref cells, ref col, _model.WindSettings.alpha_r, 1, 1, 2);
            this.SetRow(ref Table_1, ref cells, ref col, _model.WindSettings.zVals.Vb, 1, 1, 2);
            this.SetRow(ref Table_1, ref cells, ref col, _model.WindSettings.zVals.qb, 1, 1, 2);

            // The caption is added once the single row is written.
            if (Table_1 != null)
                Table_1.text = lang3dm.Language.GetFromDictionary("frmTab", "ReportTab344");
            return Table_1;
        }
    }
}
