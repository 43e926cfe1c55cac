/*
 * Builds the report tables that list terrain thrust templates, point loads, the seismic settings
 * of the EU regulation object `reg`, per-limit-state spectral values, an amplification coefficient
 * and a modal analysis header. Each method uses the same sequence. InitArray sizes the `names` and
 * `units` arrays for a given column count, AddMainColumn adds the top headings with their spans,
 * AddColumn adds the sub-headings with an optional dimensional figure and unit system, SetRow
 * writes the cells in column order, and a localized caption goes into `t.text`. The running index
 * `i` is passed by reference to every one of these calls, so the calls have to run in exactly this
 * order.
 */
using BaseLyr;
using _3DMCore;
using ReportBase;
using lang3dm;

namespace ReportLibrary
{
    //classe di stampa macro 
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Lists every terrain thrust template as one row of seven cells: name, gamma, phi, h0, h,
        /// hw and a fixed localized text. The seven header columns and the seven sub-columns match
        /// the seven SetRow calls made for each template.
        /// </summary>
        private Table Table36Spintadelleterre()
        {
            // `i` is the shared cursor that the helpers advance through header and cell slots.
            // Together with `names` and `units`, it is filled only through the ref parameters.
            int i = 0;
            string[] names = null;
            string[] units = null;

            // The 7 passed here is the column count. It must equal the sum of the spans in
            // AddMainColumn, which is 7 × 1 here.
            Table t = InitArray(
                        ref units
                        ,ref names 
                        , 7);

            // With no templates, no columns or rows are added. The table from InitArray is still
            // captioned and returned rather than null, unlike Table37.
            if (_model.Elements.TerrainThrustTemplates.Count > 0)
            {
                //intestazione
                this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab276"), 1);
                this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab277"), 1);
                this.AddMainColumn(ref t, ref names, ref i, "φ", 1);
                this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab278"), 1);
                this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab279"), 1);
                this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab280"), 1);
                this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab281"), 1);

                // The sub-column list runs in the same order as the main columns. The first and
                // third sub-columns, name and φ, get no dimensional figure, while density, the
                // three lengths and the force per surface are tagged with the Nm unit system.
                this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
                this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfDensity, UnitsNm, null);
                this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
                this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNm, null);
                this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNm, null);
                this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfLen, UnitsNm, null);
                this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNm, null);

                //riempimento 
                foreach (TerrainThrustTemplate T in _model.Elements.TerrainThrustTemplates)
                {
                    // Each SetRow call that carries the extra `2, ""` arguments writes a numeric
                    // value. The calls without them write text, as the name does here.
                    this.SetRow(ref t, ref names, ref i, T.Name, 1, 1);
                    this.SetRow(ref t, ref names, ref i, T.Gamma, 1, 1, 2, "");
                    this.SetRow(ref t, ref names, ref i, T.Phi, 1, 1, 2, "");
                    this.SetRow(ref t, ref names, ref i, T.h0, 1, 1, 2, "");
                    this.SetRow(ref t, ref names, ref i, T.h, 1, 1, 2, "");
                    this.SetRow(ref t, ref names, ref i, T.hw, 1, 1, 2, "");
                    // The last cell is the same localized string for every template row. No value
                    // is read from the template for it.
                    this.SetRow(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab282"), 1, 1);
                }
            }

            // The caption is set only when InitArray returned a table.
            if (t!=null)
            t.text = Language.GetFromDictionary("frmTab", "ReportTab283");

            return t;
        }

        /// <summary>
        /// Writes one row for each item of each load point. A row holds the point name, the item
        /// name, the load condition, the force value, the destination and four ψ coefficient cells.
        /// The method returns null when no load point has any items.
        /// </summary>
        private Table Table37Carichidipunto()
        {
            int i = 0;
            string[] names = null;
            string[] units = null;

            // verifica se ci sono carichi di punto
            int numPunti = 3;
            // `numPunti` starts at 3 and grows by one per item. It therefore stays at 3 only when
            // the total item count is zero. For example, two points with 0 and 2 items give 5, and
            // a table is built.
            foreach (LoadPoint l in _model.Elements.LoadPoints)
            {
                foreach (LoadPointItem li in l.Items)
                {
                    numPunti++;
                }
            }
            // Returns before InitArray is called, so an empty model yields null instead of an
            // empty table.
            if (numPunti == 3)
                return null;

            // There are nine columns: five single-span headings plus the last heading spanning
            // four. The nine AddColumn calls below fill those slots.
            Table t = InitArray(
                        ref units  
                        , ref names 
                        , 9);

            //intestazione
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab284"), 1);
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab285"), 1);
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab286"), 1);
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab287"), 1);
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab288"), 1);
            // This heading spans the four ψ sub-columns. SetPhiCells has to write exactly four
            // cells to keep each row aligned.
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab289"), 4);

            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfForce, UnitsKNm, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            // The ψ labels are built with Sub, which puts the index text after the ψ symbol. The
            // fourth label uses a localized index instead of a digit.
            this.AddColumn(ref t, ref names, ref i, "ψ" + Sub("0"), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "ψ" + Sub("1"), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "ψ" + Sub("2"), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "ψ" + Sub(Language.GetFromDictionary("frmTab", "ReportTab290")), ref units, null, null, null);

            //riempimento 
            foreach (LoadPoint p in _model.Elements.LoadPoints)
            {
                foreach (LoadPointItem li in p.Items)
                {
                    // Cells are written item by item, so one load point with three items produces
                    // three rows that repeat `p.Name`.
                    this.SetRow(ref t, ref names, ref i, p.Name, 1, 1);
                    this.SetRow(ref t, ref names, ref i, li.Name, 1, 1);
                    this.SetRow(ref t, ref names, ref i, li.Condition.Name, 1, 1);
                    this.SetRow(ref t, ref names, ref i, li.Value, 1, 1, 2, "");
                    // When an item has no destination, a "-" placeholder is written. This keeps
                    // the fifth cell present, so the following ψ cells do not shift left.
                    if (li.Destination != null)
                    {
                        this.SetRow(ref t, ref names, ref i, li.Destination.Description, 1, 1);
                    }
                    else
                    {
                        this.SetRow(ref t, ref names, ref i, "-", 1, 1);
                    }
                    // SetPhiCells receives the same cursor and arrays, and it continues the row
                    // from the sixth column.
                    this.SetPhiCells(ref t, ref names, ref i, li);
                }
            }
            if (t != null)
                t.text = Language.GetFromDictionary("frmTab", "ReportTab291");

            return t;
        }
        /// <summary>
        /// Prints a single row with a localized label, the spectrum type and the three `ag_NC`,
        /// `ag_SD` and `ag_DL` values under a three-column group heading.
        /// </summary>
        private Table Table38Zonaralsalix()
        {
            int i = 0;
            string[] names = null;
            string[] units = null;

            // `reg` must be a RegulationEU here. The direct cast throws InvalidCastException for
            // any other type, whereas Table42 and Table43 test the type and return null instead.
            // The same holds for Table39 to Table41.
            RegulationEU R = (RegulationEU)reg;

            Table t = InitArray(
                          ref units
                          , ref names
                          , 5);

            //intestazione
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab292"), 1);
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab293"), 1);
            // The spans 1 + 1 + 3 add up to the 5 columns passed to InitArray. The three ag values
            // sit under this grouped heading.
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab294"), 3);

            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab295"), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab296"), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab297"), ref units, null, null, null);

            // The first cell is a fixed localized text, not a model value.
            this.SetRow(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab298"), 1, 1);
            this.SetRow(ref t, ref names, ref i, R.SpectrumType, 1, 1);
            this.SetRow(ref t, ref names, ref i, R.ag_NC, 1, 1, 2, "");
            this.SetRow(ref t, ref names, ref i, R.ag_SD, 1, 1, 2, "");
            this.SetRow(ref t, ref names, ref i, R.ag_DL, 1, 1, 2, "");
        
            if (t != null)
                t.text = Language.GetFromDictionary("frmTab", "ReportTab299");

            return t;
        }

        /// <summary>
        /// Produces a two-cell row: the importance factor type text from GetImportanceFactorType
        /// and the numeric `Importance` value. Only main columns are added, with no sub-columns.
        /// </summary>
        private Table Table39Tipologiastruttura()
        {
            int i = 0;
            string[] names = null;
            string[] units = null;

            RegulationEU R = (RegulationEU)reg;

            Table t = InitArray(
                          ref units
                          , ref names
                          , 2);

            //intestazione
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab300"), 1);
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab301"), 1);

            // The two SetRow calls match the two single-span main columns, one cell each.
            this.SetRow(ref t, ref names, ref i, R.GetImportanceFactorType(), 1, 1);
            this.SetRow(ref t, ref names, ref i, R.Importance, 1, 1, 2, "");

            if (t != null)
                t.text = Language.GetFromDictionary("frmTab", "ReportTab302");

            return t;
        }
        /// <summary>
        /// Describes the soil and topography in one row of five cells: the soil string, the
        /// topographic string, the two heights H and H_opera, and St.
        /// </summary>
        private Table Table40Caratterizzazionesuolo()
        {
            int i = 0;
            string[] names = null;
            string[] units = null;

            RegulationEU R = (RegulationEU)reg;

            Table t = InitArray(
                          ref units
                          , ref names
                          , 5);

            //intestazione
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab303"), 1);
            // The second heading spans four sub-columns: topographic category, the two heights and
            // St.
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab304"), 4);

            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab305"), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "H" + Sub(Language.GetFromDictionary("frmTab", "ReportTab306")), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "H" + Sub(Language.GetFromDictionary("frmTab", "ReportTab307")), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab308"), ref units, null, null, null);

            this.SetRow(ref t, ref names, ref i, R.GetSoilString(), 1, 1);
            this.SetRow(ref t, ref names, ref i, R.GetTopographicString(), 1, 1);
            // Under topographic condition T1, the two height cells get "-" instead of `R.H` and
            // `R.H_opera`. Both branches write exactly two cells, so the St cell always lands in
            // the fifth column.
            if (R.TopographicCondition == RegulationEU.TopographicConditionType.T1)
            {
                this.SetRow(ref t, ref names, ref i, "-", 1, 1);
                this.SetRow(ref t, ref names, ref i, "-", 1, 1);
            }
            else
            {
                this.SetRow(ref t, ref names, ref i, R.H, 1, 1, 2, "");
                this.SetRow(ref t, ref names, ref i, R.H_opera, 1, 1, 2, "");
            }
            // St is written on every path after the branch, so each row of this table has five
            // cells.
            this.SetRow(ref t, ref names, ref i, R.St, 1, 1, 2, "");

            if (t != null)
                t.text = Language.GetFromDictionary("frmTab", "ReportTab309");

            return t;
        }
        /// <summary>
        /// Prints the damping ξ and the factor η from the regulation in one two-cell row.
        /// </summary>
        private Table Table41Smorzamento()
        {
            int i = 0;
            string[] names = null;
            string[] units = null;

            RegulationEU R = (RegulationEU)reg;

            Table t = InitArray(
                          ref units
                          , ref names
                          , 2);

            //intestazione
            this.AddMainColumn(ref t, ref names, ref i, "ξ", 1);
            this.AddMainColumn(ref t, ref names, ref i, "μ", 1);

            // The ξ column is tagged as a percent dimensional figure, and η has no unit.
            this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfPercent, UnitsNm, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);

            // `csi` is divided by 100 before it is written into the percent column. For example, a
            // stored 5 is passed as 0.05.
            this.SetRow(ref t, ref names, ref i, R.csi / 100, 1, 1, 2, "");
            this.SetRow(ref t, ref names, ref i, R.eta, 1, 1, 2, "");

            if (t != null)
                t.text = Language.GetFromDictionary("frmTab", "ReportTab310");

            return t;
        }

        /// <summary>
        /// Writes one row of ten values for each limit state definition of an EU regulation. It
        /// returns null when the regulation is of another type or has no limit states.
        /// </summary>
        private Table Table42Parametrispettrali()
        {
            // The type test guards the cast further down, so a non-EU regulation gives no table
            // instead of an exception.
            if (!(reg is RegulationEU))
                return null;

            int i = 0;
            string[] names = null;
            string[] units = null;

            // `3 + Count == 3` holds only when `Count` is 0, so a regulation without limit states
            // skips the table.
            if (3 + reg.LimitStateDefinitions.Count == 3)
                return null;

            // The spans 1 + 1 + 3 + 1 + 1 + 1 + 1 + 1 equal the 10 columns. The five AddColumn
            // calls under the grouped headings and the five single-column headings add up to the
            // ten sub-columns.
            Table t = InitArray(
                          ref units
                          , ref names 
                          , 10);

            //intestazione
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab311"), 1);
            this.AddMainColumn(ref t, ref names, ref i, "T" + Sub("r"), 1);
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab312"), 3);
            this.AddMainColumn(ref t, ref names, ref i, "η", 1);
            this.AddMainColumn(ref t, ref names, ref i, "S", 1);

            this.AddMainColumn(ref t, ref names, ref i, "T" + Sub("B"), 1);
            this.AddMainColumn(ref t, ref names, ref i, "T" + Sub("C"), 1);
            this.AddMainColumn(ref t, ref names, ref i, "T" + Sub("D"), 1);

            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            // The group's first label joins the γ with subscript I, a localized text, the
            // subscript g and another localized text into one heading. It is followed by F0* and
            // by Tc*, which is tagged as time.
            this.AddColumn(ref t, ref names, ref i, "γ" + Sub("I") + Language.GetFromDictionary("frmTab", "ReportTab313") + Sub("g") + Language.GetFromDictionary("frmTab", "ReportTab314"), ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "F" + Sub("0") + "*", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "T" + Sub("C") + "*", ref units, DimensionalFiguresLibrary.dfTime, UnitsKNm, null);

            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, null, null, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfTime, UnitsKNm, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfTime, UnitsKNm, null);
            this.AddColumn(ref t, ref names, ref i, "", ref units, DimensionalFiguresLibrary.dfTime, UnitsKNm, null);

            RegulationEU R = (RegulationEU)reg;
            // The cell order inside the loop has to follow the headings: name, Tr, then the three
            // grouped values ag, F0 and T_c, then η, S, TB, TC and TD.
            foreach (LimitStateDefinition LS in reg.LimitStateDefinitions)
            {
                this.SetRow(ref t, ref names, ref i, LS.Name, 1, 1);                         // Limitestate
                this.SetRow(ref t, ref names, ref i, LS.Tr, 1, 1, 2, "");                    // Tr
                this.SetRow(ref t, ref names, ref i, LS.ag, 1, 1, 2, "");                    // ag
                this.SetRow(ref t, ref names, ref i, LS.F0, 1, 1, 2, "");                    // F0
                this.SetRow(ref t, ref names, ref i, LS.T_c, 1, 1, 2, "");                   // T_c
                // η comes from the regulation itself, not from the limit state, so every row
                // repeats the same value.
                this.SetRow(ref t, ref names, ref i, R.eta, 1, 1, 2, "");                    // eta
                this.SetRow(ref t, ref names, ref i, LS.S, 1, 1, 2, "");                     // S
                this.SetRow(ref t, ref names, ref i, LS.TB, 1, 1, 2, "");                    // TB
                this.SetRow(ref t, ref names, ref i, LS.TC, 1, 1, 2, "");                    // TC
                this.SetRow(ref t, ref names, ref i, LS.TD, 1, 1, 2, "");                    // TD
            }

            if (t != null)
                t.text = Language.GetFromDictionary("frmTab", "ReportTab315");

            return t;
        }
        /// <summary>
        /// Prints the consequences label, the coefficient returned by `R.Kf` and the accompanying
        /// text that `Kf` passes back by reference. It returns null when `reg` is not an EU
        /// regulation.
        /// </summary>
        private Table Table43Coefficienteamplificativo()
        {
            if (!(reg is RegulationEU))
                return null;

            int i = 0;
            string[] names = null;
            string[] units = null;

            RegulationEU R = (RegulationEU)reg;
            Table t = InitArray(
                          ref units
                          , ref names
                          , 3);

            //intestazione
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab316"), 1);
            this.AddMainColumn(ref t, ref names, ref i, "k" + Sub("F"), 1);
            this.AddMainColumn(ref t, ref names, ref i, Language.GetFromDictionary("frmTab", "ReportTab317"), 1);

            // The label ends with 3 minus the consequences class. For example, class 1 gives the
            // digit 2 and class 2 gives 1.
            string strNorma = Language.GetFromDictionary("frmTab", "ReportTab318") + (3 - R.ConsequencesClass).ToString();
            string strNormaNTC = "";

            this.SetRow(ref t, ref names, ref i, strNorma, 1, 1);
            // `Kf` writes `strNormaNTC` through its ref parameter. This call has to run before the
            // next SetRow, which prints that string; before the call it is empty.
            this.SetRow(ref t, ref names, ref i, R.Kf(R.ConsequencesClass, ref strNormaNTC), 1, 1, 2, "");
            // The third cell is the text set by `Kf`, placed under the third heading.
            this.SetRow(ref t, ref names, ref i, strNormaNTC, 1, 1);

            if (t != null)
                t.text = Language.GetFromDictionary("frmTab", "ReportTab319");

            return t;
        }
        /// <summary>
        /// Prepares a 15-column table from the modal analysis object. It adds only the header row,
        /// and no cells or caption.
        /// </summary>
        private Table TablePushSetTable44_test()
        {
            int i = 0;
            string[] names = null;
            string[] units = null;

            //obtain the table object
            Table t = InitArray(
                        ref units
                        , ref names
                        , 15);

            // The modal analysis object is read directly from the model elements, with no null
            // test.
            AUModal a = _model.Elements.AUModal;

            // The mode count is read before the state check, but it is used only inside it.
            int nm = a.GetNumModes();
            // The 15 empty headings are added only when the analysis state is `anExec` or
            // `anIncomplete` and at least one mode exists. In any other case the table from
            // InitArray comes back without columns.
            if (a.CurrentState == Analysis.anExec || a.CurrentState == Analysis.anIncomplete)
            {
                if (nm > 0)
                {
                    // Each of the fifteen headings has an empty label and a span of 1, so together
                    // they fill the 15 columns passed to InitArray.
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                    this.AddMainColumn(ref t, ref names, ref i, "", 1);
                }
            }

            // No caption is assigned here, unlike the other tables in this class.
            return t;
        }
    }
}
