/*
 * Builds four report tables from the geotechnical model in _ModelGeo: one row of settlement input
 * parameters per soil layer, then one row per result for three families of foundation checks.
 * Every builder runs the same sequence: InitArray with the column count, one AddMainColumn header
 * per column, one AddColumn sub-header per column (optionally with a unit), and then SetRow calls
 * that supply one cell at a time. The table, cells and col variables are passed by ref through
 * every call, so each call's effect depends on the calls made before it. The column count, the
 * header calls, the AddColumn calls and the SetRow calls per row must stay equal, or later values
 * land under the wrong heading.
 */
using BaseLyr;
using ReportBase;
using _3DMGeoCore;
using lang3dm;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {

        /// <summary>
        /// Lists each soil layer's parameters for two settlement methods. A block of six cells is
        /// chosen by the drained method, and a block of five cells by the undrained method. Each
        /// row is the layer name plus both blocks, 1 + 6 + 5 = 12, which matches the InitArray
        /// count. Cells that the selected method does not use are filled with the literal "ND".
        /// </summary>
        private Table TableGeo6004()
        {
            // Running column index shared by reference with every Add and SetRow call in this
            // method.
            int col = 0;

            string[] units = null;
            string[] cells = null;

            // units and cells start null and are passed by ref, so InitArray and the later column
            // calls can replace them. The 12 here must equal the number of AddMainColumn and
            // AddColumn calls below.
            Table table = InitArray(ref units, ref cells, 12);

            // Header order fixes where each value goes. E, ν and OCR come first, followed by three
            // more drained-block columns and then the five undrained-block columns, with "A"
            // fourth among those five.
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg987"));
            AddMainColumn(ref table, ref cells, ref col, "E");
            AddMainColumn(ref table, ref cells, ref col, "ν");
            AddMainColumn(ref table, ref cells, ref col, "OCR");
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg988"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg989"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg990"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg991"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg992"));
            AddMainColumn(ref table, ref cells, ref col, "A");
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg993"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg994"));

            // The AddColumn calls match the main headers by position. Only columns 2, 8 and 9
            // carry force-per-surface units in N and mm; the others have no unit.
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref  units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref  units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
            AddColumn(ref table, ref cells, ref col, "", ref  units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);

            // Each layer yields exactly one row. A layer list with no entries gives a table with
            // headers and no data rows.
            foreach (Terreno terreno in _ModelGeo.Terreni)
            {
                // The first cell of every row is the layer name, so the two parameter blocks start
                // at the second column.
                SetRow(ref table, ref cells, ref col, terreno.Name);

                // The drained block always writes six cells. If CD_SLE is false, all six are "ND"
                // (the else branch below). Otherwise the method is read from the layer's own
                // modelGeo reference rather than from _ModelGeo.
                if (terreno.CD_SLE)
                {
                    switch (terreno.modelGeo.CalcoloCedCD)
                    {
                        // Schmertmann fills the E, ν and OCR columns and leaves the remaining
                        // three drained columns as "ND".
                        case ModelGeo.CalcoloCedCDEnum.Schmertmann:

                            SetRow(ref table, ref cells, ref col, terreno.E);
                            SetRow(ref table, ref cells, ref col, terreno.Poisson);
                            // The non-short-circuit & on two bools is true only when both flags
                            // are set. For example, CalcolaE true with CalcolaE_by_OCR false
                            // writes "ND" in the OCR column instead of the value.
                            if (terreno.CalcolaE & terreno.CalcolaE_by_OCR)
                            {
                                SetRow(ref table, ref cells, ref col, terreno.OCR);
                            }
                            else
                            {
                                SetRow(ref table, ref cells, ref col, "ND");
                            }
                            // These three placeholders cover the drained columns used only by
                            // Burland-Burbidge, keeping the count at six.
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            break;
                        // Burland-Burbidge is the mirror image of Schmertmann. The first three
                        // drained columns get "ND", and the last three get Nspt and two localized
                        // yes/no style labels.
                        case ModelGeo.CalcoloCedCDEnum.BurlandBurbidge:
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            // Nspt sits in the fourth drained column, right after OCR.
                            SetRow(ref table, ref cells, ref col, terreno.Nspt);
                            // Each flag picks one of two dictionary strings, so the column always
                            // receives text and never "ND".
                            if (terreno.BB_Sabbia)
                            {
                                SetRow(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg999"));
                            }
                            else
                            {
                                SetRow(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1000"));
                            }
                            if (terreno.BB_Ghiaia)
                            {
                                SetRow(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1001"));
                            }
                            else
                            {
                                SetRow(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1002"));
                            }
                            break;
                    }
                }
                else
                {
                    // Six placeholders stand in for the whole drained block, matching the six
                    // cells written by either method case.
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                }
                // The undrained block always writes five cells, using the same pattern as the
                // drained block.
                if (terreno.CND_SLE)
                {
                    switch (terreno.modelGeo.CalcoloCedCND)
                    {
                        // Every undrained method puts Eed in the first cell of this block. That
                        // column, like the next one, was given a force-per-surface unit in N and
                        // mm above.
                        case ModelGeo.CalcoloCedCNDEnum.Edometrico:
                            SetRow(ref table, ref cells, ref col, terreno.Eed);
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            break;
                        // Skempton-Bjerrum adds Eu and the coefficient Askempton in the second and
                        // third cells, under the unit-bearing column and the "A" header
                        // respectively.
                        case ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum:
                            SetRow(ref table, ref cells, ref col, terreno.Eed);
                            SetRow(ref table, ref cells, ref col, terreno.Eu);
                            SetRow(ref table, ref cells, ref col, terreno.Askempton);
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            break;
                        // Padfield-Sharrock skips the Eu and A cells and fills the last two
                        // columns with its initial and consolidation settlement values.
                        case ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock:
                            SetRow(ref table, ref cells, ref col, terreno.Eed);
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, "ND");
                            SetRow(ref table, ref cells, ref col, terreno.PSCedIniziale);
                            SetRow(ref table, ref cells, ref col, terreno.PSCedConsolidamento);
                            break;
                    }
                }
                else
                {
                    // Five placeholders replace the undrained block when CND_SLE is false.
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                    SetRow(ref table, ref cells, ref col, "ND");
                }
            }
            return table;
        }

        /// <summary>
        /// Lists the results in _ModelGeo.ReportsSLUgeoA as one nine-cell row each: foundation
        /// name, combination, safety coefficient, condition, acting and resisting values, failure
        /// type, FS and outcome.
        /// </summary>
        private Table TableGeo1010()
        {
            int col = 0;

            string[] units = null;
            string[] cells = null;

            // Nine columns. The count must match the nine header calls, the nine AddColumn calls
            // and the nine SetRow calls per row.
            Table table = InitArray(ref units, ref cells, 9);

            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg001"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1026"));
            AddMainColumn(ref table, ref cells, ref col, "Coeff.Sic.");
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1027"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1028"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1029"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1030"));
            AddMainColumn(ref table, ref cells, ref col, "FS");
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1031"));

            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            // Only the fifth and sixth columns carry a force unit in kN and m. They receive Nsd
            // and Nrd respectively.
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);

            // The rows follow the list order of ReportsSLUgeoA.
            foreach (ReportSLUgeoA i in _ModelGeo.ReportsSLUgeoA)
            {
                // Entries whose IsNotError is false are left out completely, so no partial row is
                // started. The table can therefore have fewer rows than the list has entries.
                if (i.IsNotError)
                {
                    SetRow(ref table, ref cells, ref col, i.NomeFondazione);
                    SetRow(ref table, ref cells, ref col, i.IdCombinazione);
                    SetRow(ref table, ref cells, ref col, i.CoeffSic);
                    SetRow(ref table, ref cells, ref col, i.Condizione);
                    SetRow(ref table, ref cells, ref col, i.Nsd);
                    SetRow(ref table, ref cells, ref col, i.Nrd);
                    SetRow(ref table, ref cells, ref col, i.TipoRottura);
                    SetRow(ref table, ref cells, ref col, i.Fs);
                    SetRow(ref table, ref cells, ref col, i.Verifica);
                }
            }

            return table;
        }

        /// <summary>
        /// Same nine-column layout and filtering as TableGeo1010, but it reads ReportsSLUgeoB and
        /// uses its own header texts.
        /// </summary>
        private Table TableGeo1020()
        {
            int col = 0;

            string[] units = null;
            string[] cells = null;

            Table table = InitArray(ref units, ref cells, 9);

            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg001"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1032"));
            AddMainColumn(ref table, ref cells, ref col, "Coeff.Sic.");
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1033"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1034"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1035"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1036"));
            AddMainColumn(ref table, ref cells, ref col, "FS");
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1037"));

            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            // The force columns here hold Vsd and Vrd in place of Nsd and Nrd.
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);

            // Iterates over ReportsSLUgeoB. As in the other check tables, an entry with IsNotError
            // false produces no row.
            foreach (ReportSLUgeoB i in _ModelGeo.ReportsSLUgeoB)
            {
                if (i.IsNotError)
                {
                    SetRow(ref table, ref cells, ref col, i.NomeFondazione);
                    SetRow(ref table, ref cells, ref col, i.IdCombinazione);
                    SetRow(ref table, ref cells, ref col, i.CoeffSic);
                    SetRow(ref table, ref cells, ref col, i.Condizione);
                    SetRow(ref table, ref cells, ref col, i.Vsd);
                    SetRow(ref table, ref cells, ref col, i.Vrd);
                    SetRow(ref table, ref cells, ref col, i.TipoRottura);
                    SetRow(ref table, ref cells, ref col, i.Fs);
                    SetRow(ref table, ref cells, ref col, i.Verifica);
                }
            }

            return table;
        }

        /// <summary>
        /// Lists the results in _ModelGeo.ReportsSLE as one eight-cell row each. Compared with the
        /// two tables above, the safety-coefficient column is dropped and a method column is added,
        /// while FS and the outcome stay in the last two places.
        /// </summary>
        private Table TableGeo1030()
        {
            int col = 0;

            string[] units = null;
            string[] cells = null;

            // Eight columns, matching the eight headers, the eight AddColumn calls and the eight
            // SetRow calls per row.
            Table table = InitArray(ref units, ref cells, 8);

            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg001"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1039"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1040"));
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1041"));
            AddMainColumn(ref table, ref cells, ref col, "w");
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1042"));
            AddMainColumn(ref table, ref cells, ref col, "FS");
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("ModelGeo", "ModelGeo_Msg1044"));

            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            // The fifth and sixth columns are lengths expressed with UnitsKgcm. They receive W and
            // Wamm in that order, with the "w" header over W.
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKgcm);
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsKgcm);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);

            // Only entries with IsNotError true are written. Each written entry contributes
            // exactly eight cells, keeping rows aligned with the headers.
            foreach (ReportSLE i in _ModelGeo.ReportsSLE)
            {
                if (i.IsNotError)
                {
                    SetRow(ref table, ref cells, ref col, i.NomeFondazione);
                    SetRow(ref table, ref cells, ref col, i.IdCombinazione);
                    SetRow(ref table, ref cells, ref col, i.Condizione);
                    SetRow(ref table, ref cells, ref col, i.Metodo);
                    SetRow(ref table, ref cells, ref col, i.W);
                    SetRow(ref table, ref cells, ref col, i.Wamm);
                    SetRow(ref table, ref cells, ref col, i.Fs);
                    SetRow(ref table, ref cells, ref col, i.Verifica);
                }
            }

            return table;
        }

    }
}
