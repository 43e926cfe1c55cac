/*
 * Builds report tables for the model's risk indicators, its non-seismic load combinations and its
 * wind action. The two risk-indicator tables open a risk-index form, prepare it for the model with
 * mode 0 or 1, and copy the visible rows of its grid into a Table, dropping two grid columns. Both
 * apply only to the ITA08, ITA18 and EU regulations. The combination tables are yielded lazily,
 * one for each material library that some member uses, while the wind tables read WindSettings
 * into single-row tables. Every table follows the same sequence: InitArray sizes it, AddMainColumn
 * adds headers, AddColumn adds unit columns and SetRow fills cells in header order, with col,
 * cells and units passed by ref through each call.
 */
using _3DMCore;
using BaseLyr;
using lang3dm;
using ReportBase;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace ReportLibrary
{
    /// <summary>
    /// "MACRO" Report sul modello
    /// </summary>
    partial class Report3DMacro : ReportBase.ReportBase
    {
        #region Precompilato

        /// <summary>
        /// Copies the risk-index grid prepared with mode 0 into a table. Returns null for other
        /// regulations, when the form gives no grid, or when the grid has no rows.
        /// </summary>
        private Table Table30IndicatoridirischioPGA()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            string NonCalcolatoTag = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041");
            string MolleTag = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021");
            // Only these three regulations get the table; any other regulation falls through to
            // the final return null. Here reg is the class-level one, not a local.
            if (reg is RegulationITA08 || reg is RegulationITA18 || reg is RegulationEU)
            {
                _3DMCore.frmRiskIndex frm = new _3DMCore.frmRiskIndex();
                // The second argument selects how the form fills its grid. Table31 passes 1 to the
                // same form and then skips and cleans different grid columns than this method
                // does.
                frm.Prepare(this._model, 0, false);
                DataGridView dt = null;
                dt = frm.GetDataGridviewRisckIndex(); ;
                if (dt != null)
                {
                    // RowCount + 2 == 2 holds exactly when RowCount is 0, so an empty grid
                    // produces no table.
                    if ((dt.RowCount + 2) == 2) return null;

                    // The table has two fewer columns than the grid because the row loop skips
                    // grid columns 2 and 4. For example, an 11-column grid fills 9 cells per row,
                    // matching the 9 headers added below outside EU (1 + 2 + 4 + 2). Under EU
                    // there are 8 headers (1 + 2 + 3 + 2), which a 10-column grid fills.
                    Table table = InitArray(ref units, ref cells, dt.ColumnCount - 2);
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab188"), 1);//"Stato limite" 
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab189") + Sub("C"), 1);//"Categoria di" + Sub("C"
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab189") + Sub("D"), 1);//"Categoria di" + Sub("D")
                    // EU gets three ζ headers and the other regulations get four, so the header
                    // count depends on the regulation and must stay equal to the grid's column
                    // count minus two.
                    if (reg is RegulationEU)
                    {
                        AddMainColumn(ref table, ref cells, ref col, "ζ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab190")), 1);//"ζ" + Sub("Fmax")
                        AddMainColumn(ref table, ref cells, ref col, "ζ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab191")), 1);//"ζ" + Sub("Ecr")
                        AddMainColumn(ref table, ref cells, ref col, "ζ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab192")), 1);//"ζ" + Sub("d")
                    }
                    else
                    {
                        AddMainColumn(ref table, ref cells, ref col, "ζ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab193")), 1);//"ζ" + Sub("error")
                        AddMainColumn(ref table, ref cells, ref col, "ζ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab198")), 1);//"ζ" + Sub("Ecr")
                        AddMainColumn(ref table, ref cells, ref col, "ζ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab203")), 1);//"ζ" + Sub("VEd")
                        AddMainColumn(ref table, ref cells, ref col, "ζ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab208")), 1);//"ζ" + Sub("d")
                    }
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab213"), 1);// Vita nominale [non + utilizzato]
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab214"), 1);// Classe d'uso [non + utilizzato]

                    // Unit columns are added in header order: none for the limit state, g for the
                    // two category columns, and none for the rest. The extra unit column exists
                    // only outside EU, matching the fourth ζ header there.
                    AddColumn(ref table, ref cells, ref col, "", ref units, null, null, null);//"Stato limite"
                    AddColumn(ref table, ref cells, ref col, "", ref units, null, null, "g");//"Categoria di" + Sub("C"
                    AddColumn(ref table, ref cells, ref col, "", ref units, null, null, "g");//"Categoria di" + Sub("D"
                    if (!(reg is RegulationEU)) AddColumn(ref table, ref cells, ref col, "", ref units);//"ζ" + Sub("error
                    AddColumn(ref table, ref cells, ref col, "", ref units);//"ζ" + Sub("Ecr")
                    AddColumn(ref table, ref cells, ref col, "", ref units);//"ζ" + Sub("VEd/VRd")
                    AddColumn(ref table, ref cells, ref col, "", ref units);//"ζ" + Sub("d")
                    AddColumn(ref table, ref cells, ref col, "", ref units);//Vita nominale
                    AddColumn(ref table, ref cells, ref col, "", ref units);//Classe d'uso

                    // Hidden grid rows are left out of the report. Every visible row writes one
                    // cell per kept grid column, in grid order, so its cells line up with the
                    // headers.
                    for (int i = 0; i <= dt.RowCount - 1; i++)
                    {
                        if (dt.Rows[i].Visible)
                        {
                            for (int j = 0; j <= dt.ColumnCount - 1; j++)
                            {
                                // Grid columns 2 and 4 are never copied; this is why the table is
                                // two columns narrower than the grid.
                                if (!(j == 2 || j == 4))
                                {
                                    // A null cell still writes an empty string, so the row keeps
                                    // its width and later values do not shift into the wrong
                                    // column.
                                    if (dt[j, i].Value != null)
                                    {
                                        // Float values go through the numeric SetRow overload with
                                        // the arguments 1, 1, 3. Every other value is written as
                                        // text.
                                        if (dt[j, i].Value is float)
                                            SetRow(ref table, ref cells, ref col, Convert.ToSingle(dt[j, i].Value), 1, 1, 3);
                                        else
                                        {
                                            // In columns 1 and 3, any text other than the MolleTag
                                            // message has every "g" removed, so "0.25g" becomes
                                            // "0.25"; the g unit is already shown in those
                                            // columns' unit row. The MolleTag message itself is
                                            // written unchanged.
                                            if (j == 1 || j == 3)
                                                SetRow(ref table, ref cells, ref col, dt[j, i].Value.ToString() != MolleTag ? dt[j, i].Value.ToString().Replace("g","") : MolleTag);
                                            if (!(j == 1 || j == 3))
                                                SetRow(ref table, ref cells, ref col, dt[j, i].Value.ToString());
                                        }
                                    }
                                    else
                                        SetRow(ref table, ref cells, ref col, "");
                                }
                            }
                        }
                    }
                    // The caption is set only after all rows are written, so an exception during
                    // filling leaves no captioned table.
                    if (table != null) table.text = Language.GetFromDictionary("frmTab", "ReportTab215");//"Valori caratteristici del'azione del terremoto - SLV e SLD"
                    return table;
                }
                // Reached only when the form returns a null grid, since a non-null grid returns
                // above.
                frm.Dispose();
                frm = null;
            }
            return null;
        }

        /// <summary>
        /// Same layout as Table30, but the form is prepared with mode 1. Here grid columns 1 and 3
        /// are skipped, and the NonCalcolatoTag message is removed from the text in columns 2 and
        /// 4.
        /// </summary>
        private Table Table31IndicatoridirischioTr()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            string NonCalcolatoTag = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg041");
            string MolleTag = Language.GetFromDictionary("frmRiskIndex", "frmRiskIndex_Msg021");
            if (reg is RegulationITA08 || reg is RegulationITA18 || reg is RegulationEU)
            {
                _3DMCore.frmRiskIndex frm = new _3DMCore.frmRiskIndex();
                frm.Prepare(this._model, 1, false);
                DataGridView dt = null;
                dt = frm.GetDataGridviewRisckIndex(); ;
                if (dt != null)
                {
                    // As in Table30, a grid with zero rows yields no table.
                    if ((dt.RowCount + 2) == 2) return null;

                    // Two grid columns are again dropped, now 1 and 3, so the table width is the
                    // grid's column count minus two and must match the headers added below.
                    Table table = InitArray(ref units, ref cells, dt.ColumnCount - 2);//Tr
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab216"), 1);//Stato limite" 
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab217") + Sub("C"), 1);//Tipo" + Sub("C"
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab217") + Sub("D"), 1);//Tipo" + Sub("D"
                    // Each composite header joins localized text, a subscript, more text, another
                    // subscript, a closing parenthesis and a superscript a. EU gets three of them
                    // and the other regulations four.
                    if (reg is RegulationEU)
                    {
                        AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab218") + Sub(Language.GetFromDictionary("frmTab", "ReportTab219")) + Language.GetFromDictionary("frmTab", "ReportTab220") + Sub(Language.GetFromDictionary("frmTab", "ReportTab221")) + ")" + Sup("a"), 1);// << Tipo" + Sub("SLU" << "ζ" + Sub("Fmax" << "VR durata prevista + a"
                        AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab222") + Sub(Language.GetFromDictionary("frmTab", "ReportTab223")) + Language.GetFromDictionary("frmTab", "ReportTab224") + Sub(Language.GetFromDictionary("frmTab", "ReportTab225")) + ")" + Sup("a"), 1);// << Tipo" + Sub("SLE" << "ζ" + Sub("Ecr" << VR durata prevista + a"
                        AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab226") + Sub(Language.GetFromDictionary("frmTab", "ReportTab227")) + Language.GetFromDictionary("frmTab", "ReportTab228") + Sub(Language.GetFromDictionary("frmTab", "ReportTab229")) + ")" + Sup("a"), 1);// << Tipo" + Sub("DLE" << ζ" + Sub("d" << VR durata prevista + Sup("a"
                    }
                    else
                    {
                        AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab230") + Sub(Language.GetFromDictionary("frmTab", "ReportTab231")) + Language.GetFromDictionary("frmTab", "ReportTab232") + Sub(Language.GetFromDictionary("frmTab", "ReportTab233")) + ")" + Sup("a"), 1);// << Tipo" + Sub("SLU" << ζ" + Sub("error" << VR durata prevista + Sup("a"
                        AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab234") + Sub(Language.GetFromDictionary("frmTab", "ReportTab235")) + Language.GetFromDictionary("frmTab", "ReportTab236") + Sub(Language.GetFromDictionary("frmTab", "ReportTab237")) + ")" + Sup("a"), 1);// << Tipo" + Sub("SLE" << ζ" + Sub("Ecr" << VR durata prevista + Sup("a"
                        AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab238") + Sub(Language.GetFromDictionary("frmTab", "ReportTab239")) + Language.GetFromDictionary("frmTab", "ReportTab240") + Sub(Language.GetFromDictionary("frmTab", "ReportTab241")) + ")" + Sup("a"), 1);// << Tipo" + Sub("SLE" << ζ" + Sub("VEd/VRd" << VR durata prevista + Sup("a"
                        AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab242") + Sub(Language.GetFromDictionary("frmTab", "ReportTab243")) + Language.GetFromDictionary("frmTab", "ReportTab244") + Sub(Language.GetFromDictionary("frmTab", "ReportTab245")) + ")" + Sup("a"), 1);// << Tipo" + Sub("SLE" << ζ" + Sub("d" << VR durata prevista + Sup("a"
                    }
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab246"), 1);//Vita nominale
                    AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab247"), 1);//Classe d'uso

                    AddColumn(ref table, ref cells, ref col, "", ref units, null, null, null);//Stato limite
                    // The two type columns take their unit from the ReportTab248 dictionary entry
                    // instead of the g used in Table30.
                    AddColumn(ref table, ref cells, ref col, "", ref units, null, null, Language.GetFromDictionary("frmTab", "ReportTab248"));//Tipo" + Sub("C"
                    AddColumn(ref table, ref cells, ref col, "", ref units, null, null, Language.GetFromDictionary("frmTab", "ReportTab248"));//Tipo" + Sub("D"
                    // As in Table30, the extra unit column exists only outside EU, keeping units
                    // aligned with the four non-EU headers.
                    if (!(reg is RegulationEU)) AddColumn(ref table, ref cells, ref col, "", ref units);//"ζ" + Sub("error
                    AddColumn(ref table, ref cells, ref col, "", ref units);//"ζ" + Sub("Ecr")
                    AddColumn(ref table, ref cells, ref col, "", ref units);//"ζ" + Sub("VEd/VRd")
                    AddColumn(ref table, ref cells, ref col, "", ref units);//"ζ" + Sub("d")
                    AddColumn(ref table, ref cells, ref col, "", ref units);//Vita nominale
                    AddColumn(ref table, ref cells, ref col, "", ref units);//Classe d'uso

                    for (int i = 0; i <= dt.RowCount - 1; i++)
                    {
                        if (dt.Rows[i].Visible)
                        {
                            for (int j = 0; j <= dt.ColumnCount - 1; j++)
                            {
                                // Grid columns 1 and 3 are never copied, which keeps each row at
                                // the grid's column count minus two.
                                if (!(j == 1 || j == 3))
                                {
                                    if (dt[j, i].Value != null)
                                    {
                                        if (dt[j, i].Value is float)
                                            SetRow(ref table, ref cells, ref col, Convert.ToSingle(dt[j, i].Value), 1, 1, 3);
                                        else
                                        {
                                            // In columns 2 and 4, every occurrence of the
                                            // NonCalcolatoTag message is removed. A cell that
                                            // holds only that message becomes empty, while any
                                            // other text is kept.
                                            if (j == 2 || j == 4)
                                                SetRow(ref table, ref cells, ref col, dt[j, i].Value.ToString().Replace(NonCalcolatoTag, ""));

                                            if (!(j == 2 || j == 4))
                                                SetRow(ref table, ref cells, ref col, dt[j, i].Value.ToString());
                                        }
                                    }
                                    else
                                        SetRow(ref table, ref cells, ref col, "");
                                }
                            }
                        }
                    }
                    // Caption for the table, set after all rows are written.
                    if (table != null) table.text = Language.GetFromDictionary("frmTab", "ReportTab249");//Valori caratteristici del'azione del vento - SLU e SLE
                    return table;
                }
                frm.Dispose();
                frm = null;
            }
            return null;
        }

        /// <summary>
        /// Lazy iterator: nothing runs until the caller enumerates it. For each library id from 1
        /// to 999 that at least one member uses, it yields that library's combination table,
        /// skipping null results.
        /// </summary>
        private IEnumerable<Table> Tables32Combinazioninonsismiche()
        {
            // This local regulation hides the class-level reg that Table30 and Table31 use.
            Regulation reg = _model.GetCurrentRegulation();
            if (reg is RegulationITA08 || reg is RegulationITA18 || reg is RegulationEU)
            {
                Int32 libreriaMAX = 999;
                for (Int32 l = 1; l <= libreriaMAX; l++)
                {
                    // Members with no material are skipped by the null-conditional access, because
                    // a null id never equals l.
                    if (_model.aste.Where(x => x.materiale?.IdLibreria == l).Any())
                    {
                        Table table = Tables_Combinazioninonsismiche(l);
                        if (table != null) yield return table;
                    }

                }
            }
        }

        /// <summary>
        /// The non-seismic combinations that the members of material library l (concrete, steel:
        /// SectionMaterial.IdLibreria) are checked with: one row per load condition of each
        /// non-seismic analysis, with its combination type and coefficient; the legend lists the
        /// members. Null when the model has no non-seismic analysis.
        /// </summary>
        private Table Tables_Combinazioninonsismiche(int l)
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;
            // Only non-seismic static analyses with a load combination are listed. The filter does
            // not depend on l, so every library's table has the same rows and differs only in its
            // caption and legend.
            List<AUStatic> analyses = _model.Elements.AUStatics.Cast<AUStatic>().Where(a => a.AUAnalysisType == Analysis.AUAnalysisTypeEnum.NotSeismic && a.LoadCombination != null).ToList();
            if (analyses.Count == 0) return null;

            // Four columns: analysis name, combination, load condition and coefficient, each
            // filled in that order per row.
            Table table = InitArray(ref units, ref cells, 4);
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab95"), 1);
            // The captions of the load combination table: combination type, condition, coefficient.
            AddMainColumn(ref table, ref cells, ref col, SetProgressiveMessagges(854), 1);
            AddMainColumn(ref table, ref cells, ref col, SetProgressiveMessagges(855), 1);
            AddMainColumn(ref table, ref cells, ref col, SetProgressiveMessagges(856), 1);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            foreach (AUStatic a in analyses)
            {
                // Writes one row per combination item. An analysis with three items therefore
                // appears on three rows, each repeating the analysis name and the combination
                // text.
                foreach (LoadCombinationItem item in a.LoadCombination.Items)
                {
                    SetRow(ref table, ref cells, ref col, a.Name);
                    SetRow(ref table, ref cells, ref col, a.LoadCombination.ToString());
                    // A combination item with no condition shows "-" instead of a name.
                    SetRow(ref table, ref cells, ref col, item.Condition != null ? item.Condition.Name : "-");
                    SetRow(ref table, ref cells, ref col, item.Coefficient, 1, 1, 2);
                }
            }
            // The library id is cast to SectionMaterialType for the caption. An id with no
            // matching enum member prints as its number.
            table.text = Language.GetFromDictionary("frmTab", "ReportTab114") + " - " + ((SectionMaterial.SectionMaterialType)l).ToString();
            // The legend lists the ids of every member made with library l, separated by commas.
            // When called from Tables32, the same filter guarantees at least one id.
            SetLegend(ref table, rient(2) + string.Join(", ", _model.aste.Where(x => x.materiale?.IdLibreria == l).Select(x => ((StructuralElement)x).Id.ToString())));
            return table;
        }

        /// <summary>
        /// Builds a one-row table of wind site data: zone, roughness class, distance from the sea,
        /// altitude and exposure category.
        /// </summary>
        private Table Table33Categoriadiesposizione()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;

            Table table = InitArray(ref units, ref cells, 5);
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab258"), 1);//La costruzione si trova ubicata in un -Dato- del territorio italiano per il quale - Dato - definita in Normativa Tecnica
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab262"), 1);//Data la categoria di rugosità dedotta
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab259"), 1);//Distanza dal mare
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab260"), 1);//Altitudine
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab261"), 1);//Scelta la categoria di esposizione

            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units, null, null, Language.GetFromDictionary("frmTab", "ReportTab263"));//"km"
            AddColumn(ref table, ref cells, ref col, "", ref units, null, null, "m");
            AddColumn(ref table, ref cells, ref col, "", ref units);

            //zona
            switch (_model.WindSettings.Zone)
            {
                // Each switch writes exactly one cell for its listed values. The five writes in
                // this method must keep the order of the five headers, with zones written as the
                // digits 1 to 9.
                case WindSettings.ZoneEnum.Zone1:
                    SetRow(ref table, ref cells, ref col, "1");
                    break;
                case WindSettings.ZoneEnum.Zone2:
                    SetRow(ref table, ref cells, ref col, "2");
                    break;
                case WindSettings.ZoneEnum.Zone3:
                    SetRow(ref table, ref cells, ref col, "3");
                    break;
                case WindSettings.ZoneEnum.Zone4:
                    SetRow(ref table, ref cells, ref col, "4");
                    break;
                case WindSettings.ZoneEnum.Zone5:
                    SetRow(ref table, ref cells, ref col, "5");
                    break;
                case WindSettings.ZoneEnum.Zone6:
                    SetRow(ref table, ref cells, ref col, "6");
                    break;
                case WindSettings.ZoneEnum.Zone7:
                    SetRow(ref table, ref cells, ref col, "7");
                    break;
                case WindSettings.ZoneEnum.Zone8:
                    SetRow(ref table, ref cells, ref col, "8");
                    break;
                case WindSettings.ZoneEnum.Zone9:
                    SetRow(ref table, ref cells, ref col, "9");
                    break;
            }

            //Categoria di rugosità
            switch (_model.WindSettings.Roughness)
            {
                // Roughness classes A to D are written as their letters.
                case WindSettings.RoughnessEnum.ClassA:
                    SetRow(ref table, ref cells, ref col, "A");
                    break;
                case WindSettings.RoughnessEnum.ClassB:
                    SetRow(ref table, ref cells, ref col, "B");
                    break;
                case WindSettings.RoughnessEnum.ClassC:
                    SetRow(ref table, ref cells, ref col, "C");
                    break;
                case WindSettings.RoughnessEnum.ClassD:
                    SetRow(ref table, ref cells, ref col, "D");
                    break;
            }

            // Shore distance and altitude use the numeric SetRow overload. Their units, taken from
            // ReportTab263 and "m", were set in the unit row above without a dimension conversion.
            SetRow(ref table, ref cells, ref col, _model.WindSettings.ShoreDistance);
            SetRow(ref table, ref cells, ref col, _model.WindSettings.Altitude);

            //Categoria di Esposizione
            switch (_model.WindSettings.Exposition)
            {
                case WindSettings.ExpositionEnum.CatI:
                    SetRow(ref table, ref cells, ref col, "I");
                    break;
                case WindSettings.ExpositionEnum.CatII:
                    SetRow(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab264")); //"II significativa (sovrastanti ostacoli di ridotte dimensioni)"
                    break;
                case WindSettings.ExpositionEnum.CatIII:
                    SetRow(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab265")); //"III ordinaria"
                    break;
                case WindSettings.ExpositionEnum.CatIV:
                    SetRow(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab266")); // "IV Aree urbane industriali e silvestri circondati ostacoli di grandi dimensioni"
                    break;
                case WindSettings.ExpositionEnum.CatV:
                    SetRow(ref table, ref cells, ref col, "V");
                    break;
            }

            // Caption set once the single row is complete.
            if (table != null) table.text = Language.GetFromDictionary("frmTab", "ReportTab267");//Definizione dell'Azione del Vento
            return table;
        }

        /// <summary>
        /// Builds a one-row table of the reference kinetic pressure data. The velocities and qb are
        /// converted through the dimensional units given to their unit columns.
        /// </summary>
        private Table Table34Pressionecinetica()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;

            Table table = InitArray(ref units, ref cells, 5);
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab268"), 1);//La pressione cinetica di riferimento -Descrizione- calcolata a partire dalla velocità base di riferimento
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab269"), 1);//definita assumendo
            AddMainColumn(ref table, ref cells, ref col, "α" + Sub("r"), 1);//in Tab.3.3.II della Normativa Tecnica, con - Descrizione -
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab270"), 1);//è pari a
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab271"), 1);//è dedotto dall'equazione (Enum.21)

            // Base velocity and reference velocity both use velocity units, while qb is shown as
            // force per surface in the current units.
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfVelocity, UnitsNm);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfVelocity, UnitsNm);
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNm);

            // Values follow header order: base velocity Vb0, Tr, alpha_r, then Vb and qb from
            // zVals. Reordering these calls would put values under the wrong headers and units.
            SetRow(ref table, ref cells, ref col, _model.WindSettings.Vb0);
            SetRow(ref table, ref cells, ref col, _model.WindSettings.Tr);
            SetRow(ref table, ref cells, ref col, _model.WindSettings.alpha_r);
            SetRow(ref table, ref cells, ref col, _model.WindSettings.zVals.Vb);
            SetRow(ref table, ref cells, ref col, _model.WindSettings.zVals.qb);

            if (table != null) table.text = Language.GetFromDictionary("frmTab", "ReportTab272");//Determinazione della pressione cinetica di riferimento
            return table;
        }

        /// <summary>
        /// Builds a one-row table of wind pressure: reference height Z in length units, the
        /// exposure coefficient, and the pressure p as force per surface.
        /// </summary>
        private Table Table35Pressionedelvento()
        {
            int col = 0;
            string[] cells = null;
            string[] units = null;

            Table table = InitArray(ref units, ref cells, 3);
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab273"), 1);//Assunta la quota di riferimento Z pari a -Dato-,
            AddMainColumn(ref table, ref cells, ref col, "c" + Sub("e"), 1);//in tab.3.3.III della Normativa Tecnica,
            AddMainColumn(ref table, ref cells, ref col, Language.GetFromDictionary("frmTab", "ReportTab274"), 1);//si ricava equazione (Enum.24)

            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNm);
            AddColumn(ref table, ref cells, ref col, "", ref units);
            // Wind pressure is shown as force per surface, like qb in the kinetic-pressure
            // table.
            AddColumn(ref table, ref cells, ref col, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNm);

            // CurrentZ, Ce and p are read from zVals, the same WindSettings object that supplies
            // Vb and qb to Table34.
            SetRow(ref table, ref cells, ref col, _model.WindSettings.zVals.CurrentZ);
            SetRow(ref table, ref cells, ref col, _model.WindSettings.zVals.Ce);
            SetRow(ref table, ref cells, ref col, _model.WindSettings.zVals.p);

            // Caption for the wind pressure table, set after its single row.
            if (table != null) table.text = Language.GetFromDictionary("frmTab", "ReportTab275");//Determinazione Della pressione Del Vento
            return table;
        }
        #endregion
    }
}
