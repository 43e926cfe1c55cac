/*
 * Builds report tables cell by cell through a shared column cursor. InitArray sizes the per-row
 * buffers. AddMainColumn fills the top header row and creates the table once the last column is
 * reached. AddColumn adds a title row and a units row and records each column's unit factor. The
 * SetRow overloads buffer one cell per call and append a data row when the cursor hits the last
 * column. The cursor col and the buffer colArray travel by ref and are reset to 0 and a fresh
 * array after each completed row, while RowSpan and ColSpan are class fields shared by every
 * SetRow overload. The calls must come in that order, because AddColumn and SetRow read t.columns,
 * which exists only after the main header row is complete.
 */
using System.Linq;
using _3DMCore;
using BaseLyr;



namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Builds an 18-column table with one row per FrameCheckNodes entry whose IsMinimum is set.
        /// The 18 passed to InitArray must equal three things: the sum of the spans given to
        /// AddMainColumn (six single columns plus 4, 3, 2 and 3), the number of AddColumn calls,
        /// and the number of cells written per node.
        /// </summary>
        private ReportBase.Table Table47VerficheNodiInviluppo()
        {
            var col = 0;
            string[] colArray = null;
            string[] UnitsArray = null;
            // InitArray returns null; _table is assigned only inside the AddMainColumn call that
            // fills the last column.
            var _table = InitArray(ref UnitsArray, ref colArray, 18);
            AddMainColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab345"), Halign: ReportBase.Alignment.Center);
            AddMainColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab346"), Halign: ReportBase.Alignment.Center);
            AddMainColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab347"), Halign: ReportBase.Alignment.Center);
            AddMainColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab348"), Halign: ReportBase.Alignment.Center);
            AddMainColumn(ref _table, ref colArray, ref col, "σ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab349")), Halign: ReportBase.Alignment.Center);
            AddMainColumn(ref _table, ref colArray, ref col, "σ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab350")), Halign: ReportBase.Alignment.Center);
            // Span 4 makes this header cover columns 6 to 9, and the cursor jumps from 6 to 10
            // inside AddMainColumn.
            AddMainColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab351"), 4, ReportBase.Alignment.Center);
            AddMainColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab352"), 3, ReportBase.Alignment.Center);
            AddMainColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab353"), 2, ReportBase.Alignment.Center);
            // This call fills columns 15 to 17 and reaches the last index, so it creates the table
            // and appends the main header row.
            AddMainColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab354"), 3, ReportBase.Alignment.Center);
            // Second header pass: each empty title makes the first-row cell above it take rowspan
            // 2, so that main header also covers the title row.
            AddColumn(ref _table, ref colArray, ref col, "", ref UnitsArray, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "", ref UnitsArray, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "", ref UnitsArray, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "", ref UnitsArray, Halign: ReportBase.Alignment.Center);
            // Passing UnitsNmm stores the column's unit factor, which the numeric SetRow overloads
            // later multiply into every value of this column, and it puts the unit text into the
            // units row.
            AddColumn(ref _table, ref colArray, ref col, "", ref UnitsArray, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "", ref UnitsArray, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "σ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab355")), ref UnitsArray, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "σ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab356")), ref UnitsArray, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm, Halign: ReportBase.Alignment.Center);
            // For dfPercent the units row shows the percent sign instead of whatever unit text the
            // library returns.
            AddColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab357") + Sub("t"), ref UnitsArray, DimensionalFiguresLibrary.dfPercent, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab358") + Sub("c"), ref UnitsArray, DimensionalFiguresLibrary.dfPercent, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "σ" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab359")), ref UnitsArray, DimensionalFiguresLibrary.dfForcePerSurface, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab360") + Sub("t"), ref UnitsArray, DimensionalFiguresLibrary.dfPercent, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab361"), ref UnitsArray, DimensionalFiguresLibrary.dfPercent, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab362"), ref UnitsArray, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab363"), ref UnitsArray, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "W" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab364")), ref UnitsArray, DimensionalFiguresLibrary.dfLen, UnitsNmm, Halign: ReportBase.Alignment.Center);
            AddColumn(ref _table, ref colArray, ref col, "W" + Sub(lang3dm.Language.GetFromDictionary("frmTab", "ReportTab365")), ref UnitsArray, DimensionalFiguresLibrary.dfLen, UnitsNmm, Halign: ReportBase.Alignment.Center);
            // The eighteenth AddColumn call appends the title row and the units row and resets the
            // cursor for the data rows.
            AddColumn(ref _table, ref colArray, ref col, lang3dm.Language.GetFromDictionary("frmTab", "ReportTab366"), ref UnitsArray, Halign: ReportBase.Alignment.Center);

            // Each node must write exactly 18 cells, and both branches of every if below write the
            // same count, so the next node starts again at column 0.
            foreach (var frameCheckNodo in _model.Elements.FrameCheckNodes)
                if (frameCheckNodo.IsMinimum)
                {
                    SetRow(ref _table, ref colArray, ref col, Node.GetCompleteName(frameCheckNodo.Nodo), Halign: ReportBase.Alignment.Center);
                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.InternalNode ? "I" : "E", Halign: ReportBase.Alignment.Center);
                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.GetDirection(), Halign: ReportBase.Alignment.Center);
                    // The check label joins the analysis, a dictionary text and StepMin, then a
                    // closing parenthesis.
                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.Analysis.ToString() + lang3dm.Language.GetFromDictionary("frmTab", "ReportTab367") + frameCheckNodo.StepMin + ")", Halign: ReportBase.Alignment.Center);

                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.Sigma_jt, nd: 3, Halign: ReportBase.Alignment.Center);
                    // Casting to object lets the ternary mix a number with the dash placeholder;
                    // the object overload dispatches on the runtime type, so nd: 3 only matters
                    // when the number is written.
                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.model.CheckCompressionNodeCheck ? (object)frameCheckNodo.Sigma_jc : "-", nd: 3, Halign: ReportBase.Alignment.Center);

                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.Sigma_jt_Rd, nd: 3, Halign: ReportBase.Alignment.Center);
                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.model.CheckCompressionNodeCheck ? (object)frameCheckNodo.Sigma_jc_Rd : "-", nd: 3, Halign: ReportBase.Alignment.Center);

                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.SigmaNT_SafetyRatioUnReinf(), Halign: ReportBase.Alignment.Center);
                    SetRow(ref _table, ref colArray, ref col, frameCheckNodo.model.CheckCompressionNodeCheck ? (object)frameCheckNodo.SigmaNC_SafetyRatio() : "-", Halign: ReportBase.Alignment.Center);

                    // Reinforced nodes show the resistance as Sigma_jt_Rd plus ptf, then the
                    // reinforced safety ratio and the capacity increase, in columns 10 to 12.
                    if (frameCheckNodo.Nodo.AppliedReinforcementNode(frameCheckNodo.DirIndex))
                    {
                        SetRow(ref _table, ref colArray, ref col, frameCheckNodo.Sigma_jt_Rd + frameCheckNodo.ptf, nd: 3, Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, frameCheckNodo.SigmaNT_SafetyRatioFRP(), Halign: ReportBase.Alignment.Center);
                        // The capacity increase is divided by 100 here, and the percent unit
                        // factor of column 12 is applied afterwards in the numeric overload; for
                        // example, a return of 25 is written as 0.25 times that factor.
                        SetRow(ref _table, ref colArray, ref col, frameCheckNodo.ComputeCapacityIncrease() / 100f, Halign: ReportBase.Alignment.Center);
                    }
                    else
                    {
                        SetRow(ref _table, ref colArray, ref col, "-", Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, "-", Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, "-", Halign: ReportBase.Alignment.Center);
                    }

                    // Anchor counts go into columns 13 and 14, which AddColumn gave no unit, so
                    // they are written without scaling.
                    if (frameCheckNodo.ReinforcementNode != null && frameCheckNodo.ReinforcementNode.FiocchiSettings != null)
                    {
                        SetRow(ref _table, ref colArray, ref col, frameCheckNodo.Num_anc_b, Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, frameCheckNodo.Num_anc_c, Halign: ReportBase.Alignment.Center);
                    }
                    else
                    {
                        SetRow(ref _table, ref colArray, ref col, "-", Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, "-", Halign: ReportBase.Alignment.Center);
                    }

                    // w_FRP and w_max fill the two columns set up with dfLen, so a float or double
                    // value there is multiplied by that column's unit factor.
                    if (frameCheckNodo.Nodo.AppliedFRPOnNodeInteracting(frameCheckNodo.DirIndex))
                    {
                        SetRow(ref _table, ref colArray, ref col, frameCheckNodo.w_FRP, Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, frameCheckNodo.w_max, Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, frameCheckNodo.GetTampChecker(), Halign: ReportBase.Alignment.Center);
                    }
                    else
                    {
                        SetRow(ref _table, ref colArray, ref col, "-", Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, "-", Halign: ReportBase.Alignment.Center);
                        SetRow(ref _table, ref colArray, ref col, "-", Halign: ReportBase.Alignment.Center);
                    }
                }

            // The caption is set after all rows; _table stays null only if the main header never
            // reached the last column.
            if (_table != null)
                _table.text = lang3dm.Language.GetFromDictionary("frmTab", "ReportTab368");
            return _table;
        }

        /// <summary>
        /// Allocates the per-row buffers of width c and the shared RowSpan and ColSpan fields. It
        /// must run before the other helpers, because they all index these arrays by the cursor. It
        /// returns null so the caller has a table variable to pass by ref until AddMainColumn
        /// creates the table.
        /// </summary>
        private ReportBase.Table InitArray(ref string[] UnitsArray, ref string[] colArray, int c)
        {
            colArray = new string[c];
            UnitsArray = new string[c];
            RowSpan = new int[c];
            ColSpan = new int[c];
            return null;
        }

        /// <summary>
        /// Writes one top-header cell at the cursor and, when colSpan is greater than 1, reserves
        /// the following slots as empty strings. Nothing is added to a table until the cursor
        /// reaches the last index; that call creates the table with one Column per slot and appends
        /// the buffered row. A span that runs past the array end throws IndexOutOfRangeException,
        /// and spans summing to less than the width leave t null.
        /// </summary>
        private void AddMainColumn(ref ReportBase.Table t, ref string[] colArray, ref int col, string value, int colSpan = 1, ReportBase.Alignment Halign = ReportBase.Alignment.Left, ReportBase.VerticalAlignment Valign = ReportBase.VerticalAlignment.Top)
        {
            colArray[col] = ReplacesAngleBrackets(value);
            if (colSpan > 1)
                for (var cs = 1; cs < colSpan; cs++)
                {
                    // Each extra spanned slot is stored as an empty string, which is how the merge
                    // loop below finds the span.
                    col = col + 1;
                    colArray[col] = "";
                }

            if (col == colArray.Count() - 1)
            {
                var columns = new ReportBase.Column[col + 1];
                for (var i = 0; i < columns.Count(); i++) columns[i] = new ReportBase.Column();
                t = new ReportBase.Table(this, columns);
                var header = t.AppendHeader(colArray);
                // Finds each run of empty strings that follows a non-empty cell and sets that
                // cell's colspan on the first row. With width 18, a title at 6 and empties at 7 to
                // 9 give i = 7; the scan stops at ii = 10, so colspan is 10 - 7 + 1 = 4. A title
                // at 15 with empties at 16 and 17 ends at ii = 17, giving 17 - 16 + 2 = 3.
                for (var i = 1; i < colArray.Count(); i++)
                {
                    if (colArray[i] == "" && colArray[i - 1] != "")
                    {
                        if (i == colArray.Count() - 1)
                        {
                            // A single empty slot at the very end means the previous cell spans
                            // two columns.
                            t[0][i - 1].colspan = 2;

                        }
                        else
                            for (var ii = i + 1; ii < colArray.Count(); ii++)
                            {
                                if (colArray[ii] != "")
                                {
                                    t[0][i - 1].colspan = ii - i + 1;
                                    break;
                                }
                                else if (ii == colArray.Count() - 1)
                                {
                                    t[0][i - 1].colspan = ii - i + 2;
                                    break;
                                }

                            }
                    }
                    // Alignment goes to cell i - 1 on each pass, so indices 0 to width - 2 receive
                    // it here.
                    header[i - 1].alignment = Halign;
                    header[i - 1].verticalAlignment = Valign;
                }
                // Resets the cursor and buffer so the next helper starts at column 0; the new
                // array holds nulls, not empty strings.
                col = 0;
                colArray = new string[colArray.Count()];
                t.style = "StileTab";
            }
            else col += 1;
        }

        /// <summary>
        /// Fills one slot of the title row and of the units row. When UnitsSystem is given, it also
        /// stores on the column the factor that converts 1 base unit, which the numeric SetRow
        /// overloads multiply into the values. It needs the table from AddMainColumn, since it
        /// reads t.columns at the cursor, and both rows are appended only when the cursor reaches
        /// the last index.
        /// </summary>
        private void AddColumn(ref ReportBase.Table t, ref string[] colArray, ref int col, string title, ref string[] UnitsArray, DimensionalFigure df = null, UnitSet UnitsSystem = null, string text = null, ReportBase.Alignment Halign = ReportBase.Alignment.Left, ReportBase.VerticalAlignment Valign = ReportBase.VerticalAlignment.Top)
        {
            var column = t.columns[col];
            if (UnitsSystem != null)
                column.unit = UnitsSystem.ConvertFromBase(1, df);
            colArray[col] = ReplacesAngleBrackets(title);
            if (df != null)
            {
                // The unit text comes from the dimensional figure, but percent and per-mille get
                // fixed symbols instead.
                var uText = df.UnitText(UnitsSystem, true).Trim();
                if (df == DimensionalFiguresLibrary.dfPercent) uText = "%";
                if (df == DimensionalFiguresLibrary.dfPermill) uText = "‰";
                UnitsArray[col] = uText;
            }
            else if (text != null)
            {
                // Without a dimensional figure, an explicit text becomes the unit label; otherwise
                // the slot holds an empty string.
                UnitsArray[col] = text;
            }
            else UnitsArray[col] = "";

            if (col == colArray.Count() - 1)
            {
                // The title row is skipped when every title is an empty string.
                var isEmptyArray = true;
                foreach (var c in colArray)
                    if (c != "")
                    {
                        isEmptyArray = false;
                        break;
                    }
                if (!isEmptyArray)
                {
                    var headerColonne = t.AppendHeader();
                    for (var i = 0; i < headerColonne.count; i++)
                    {
                        headerColonne[i].text = colArray[i];
                        // An empty title lets the first header row's cell at this index extend
                        // down over the title row through rowspan 2.
                        if (colArray[i] == "") t.rows.First()[i].rowspan = 2;
                        headerColonne[i].alignment = Halign;
                        headerColonne[i].verticalAlignment = Valign;
                    }
                }
                // Likewise, the units row is added only when at least one unit label is not empty.
                isEmptyArray = true;
                foreach (var CC in UnitsArray)
                    if (CC != "")
                    {
                        isEmptyArray = false;
                        break;
                    }
                if (!isEmptyArray)
                {
                    var headerUnitaMisura = t.AppendHeader();
                    for (var i = 0; i < headerUnitaMisura.count; i++)
                    {
                        headerUnitaMisura[i].text = UnitsArray[i];
                        headerUnitaMisura[i].alignment = Halign;
                        headerUnitaMisura[i].verticalAlignment = Valign;
                    }
                }
                // Resets the cursor and both buffers for the data rows.
                col = 0;
                colArray = new string[colArray.Count()];
                UnitsArray = new string[UnitsArray.Count()];
            }
            else col += 1;
        }

        /// <summary>
        /// Buffers a text cell and its spans at the cursor; the literal @ is stored as an empty
        /// string. On the last column it appends a row, copying text and the RowSpan and ColSpan
        /// fields into every cell. The alignment of this final call applies to the whole row.
        /// </summary>
        private void SetRow(ref ReportBase.Table t, ref string[] colArray, ref int col, string value, int _RowSpan = 1, int _ColSpan = 1, ReportBase.Alignment Halign = ReportBase.Alignment.Left, ReportBase.VerticalAlignment Valign = ReportBase.VerticalAlignment.Top)
        {
            if (value == "@") value = "";
            colArray[col] = ReplacesAngleBrackets(value);
            RowSpan[col] = _RowSpan;
            ColSpan[col] = _ColSpan;
            if (col == colArray.Count() - 1)
            {
                var riga = t.AppendRow();
                for (var i = 0; i < riga.count; i++)
                {
                    riga[i].text = colArray[i];
                    riga[i].rowspan = RowSpan[i];
                    riga[i].colspan = ColSpan[i];
                    riga[i].alignment = Halign;
                    riga[i].verticalAlignment = Valign;
                    // A cell whose text contains img becomes an image cell, and its text is
                    // cleared.
                    if (riga[i].text.Contains("img"))
                    {
                        riga[i].image = AddImage(value);
                        riga[i].text = "";
                    }
                }

                col = 0;
                colArray = new string[colArray.Count()];
            }
            else col += 1;
        }

        /// <summary>
        /// When the column has a unit factor, the value is multiplied by it before formatting with
        /// nd decimals, then AddString is appended. For example, a factor of 0.001 and a value of
        /// 2500 give 2.5 before formatting. The finished row is written to each cell's value, not
        /// its text.
        /// </summary>
        private void SetRow(ref ReportBase.Table t, ref string[] colArray, ref int col, float value, int _RowSpan = 1, int _ColSpan = 1, int nd = 2, string AddString = "", ReportBase.Alignment Halign = ReportBase.Alignment.Left, ReportBase.VerticalAlignment Valign = ReportBase.VerticalAlignment.Top)
        {
            if (t.columns[col].unit != null)
                colArray[col] = UtilBase.FormatTab(value * (float)t.columns[col].unit, nd, true) + AddString;
            else colArray[col] = UtilBase.FormatTab(value, nd, true) + AddString;
            RowSpan[col] = _RowSpan;
            ColSpan[col] = _ColSpan;
            if (col == colArray.Count() - 1)
            {
                var riga = t.AppendRow();
                for (var i = 0; i < riga.count; i++)
                {
                    riga[i].value = colArray[i];
                    riga[i].rowspan = RowSpan[i];
                    riga[i].colspan = ColSpan[i];
                    riga[i].alignment = Halign;
                    riga[i].verticalAlignment = Valign;
                }

                col = 0;
                colArray = new string[colArray.Count()];
            }
            else col += 1;
        }

        /// <summary>
        /// Works like the float overload, but for double; the unit factor is cast to float before
        /// the multiplication.
        /// </summary>
        private void SetRow(ref ReportBase.Table t, ref string[] colArray, ref int col, double value, int _RowSpan = 1, int _ColSpan = 1, int nd = 2, string AddString = "", ReportBase.Alignment Halign = ReportBase.Alignment.Left, ReportBase.VerticalAlignment Valign = ReportBase.VerticalAlignment.Top)
        {
            if (t.columns[col].unit != null)
                colArray[col] = UtilBase.FormatTab(value * (float)t.columns[col].unit, nd, true) + AddString;
            else colArray[col] = UtilBase.FormatTab(value, nd, true) + AddString;
            RowSpan[col] = _RowSpan;
            ColSpan[col] = _ColSpan;
            if (col == colArray.Count() - 1)
            {
                var riga = t.AppendRow();
                for (var i = 0; i < riga.count; i++)
                {
                    riga[i].value = colArray[i];
                    riga[i].rowspan = RowSpan[i];
                    riga[i].colspan = ColSpan[i];
                    riga[i].alignment = Halign;
                    riga[i].verticalAlignment = Valign;
                }

                col = 0;
                colArray = new string[colArray.Count()];
            }
            else col += 1;
        }

        /// <summary>
        /// Writes an integer cell with ToString; no unit factor or decimal count applies.
        /// </summary>
        private void SetRow(ref ReportBase.Table t, ref string[] colArray, ref int col, int value, int _RowSpan = 1, int _ColSpan = 1, ReportBase.Alignment Halign = ReportBase.Alignment.Left, ReportBase.VerticalAlignment Valign = ReportBase.VerticalAlignment.Top)
        {
            colArray[col] = value.ToString();
            RowSpan[col] = _RowSpan;
            ColSpan[col] = _ColSpan;
            if (col == colArray.Count() - 1)
            {
                var riga = t.AppendRow();
                for (var i = 0; i < riga.count; i++)
                {
                    riga[i].value = colArray[i];
                    riga[i].rowspan = RowSpan[i];
                    riga[i].colspan = ColSpan[i];
                    riga[i].alignment = Halign;
                    riga[i].verticalAlignment = Valign;
                }

                col = 0;
                colArray = new string[colArray.Count()];
            }
            else col += 1;
        }

        /// <summary>
        /// Dispatches on the runtime type to the double, float, string or int overload, passing nd
        /// and AddString only to the numeric ones. For any other type, including null, nothing is
        /// written and the cursor does not advance, so later values of the row move one column
        /// left.
        /// </summary>
        private void SetRow(ref ReportBase.Table t, ref string[] colArray, ref int col, object value, int _RowSpan = 1, int _ColSpan = 1, int nd = 2, string AddString = "", ReportBase.Alignment Halign = ReportBase.Alignment.Left, ReportBase.VerticalAlignment Valign = ReportBase.VerticalAlignment.Top)
        {
            if (value is double)
            {
                double temp = (double)value;
                SetRow(ref t, ref colArray, ref col, temp, _RowSpan, _ColSpan, nd, AddString, Halign, Valign);
            }
            else if (value is float)
            {
                var temp = (float)value;
                SetRow(ref t, ref colArray, ref col, temp, _RowSpan, _ColSpan, nd, AddString, Halign, Valign);
            }
            else if (value is string)
            {
                var temp = (string)value;
                SetRow(ref t, ref colArray, ref col, temp, _RowSpan, _ColSpan, Halign, Valign);
            }
            else if (value is int)
            {
                var temp = (int)value;
                SetRow(ref t, ref colArray, ref col, temp, _RowSpan, _ColSpan, Halign, Valign);
            }
        }

        /// <summary>
        /// Writes four cells, Psi0, Psi1, Psi2 and Psi2seismic, casting loaditem.Combination to the
        /// rule type of the active regulation. If Combination is not of that type, the cast throws
        /// InvalidCastException. A regulation type not listed writes no cells and leaves the cursor
        /// where it was.
        /// </summary>
        private void SetPhiCells(ref ReportBase.Table _t, ref string[] colArray, ref int col, LoadItemBase loaditem)
        {
            switch (reg.Type())
            {
                case Regulation.RegulationType.ITA03:
                    var it03 = (RegITA03_LoadCombinationRule)loaditem.Combination;
                    SetRow(ref _t, ref colArray, ref col, it03.Psi0);
                    SetRow(ref _t, ref colArray, ref col, it03.Psi1);
                    SetRow(ref _t, ref colArray, ref col, it03.Psi2);
                    SetRow(ref _t, ref colArray, ref col, it03.Psi2seismic);
                    break;

                case Regulation.RegulationType.ITA05:
                    var it05 = (RegITA05_LoadCombinationRule)loaditem.Combination;
                    SetRow(ref _t, ref colArray, ref col, it05.Psi0);
                    SetRow(ref _t, ref colArray, ref col, it05.Psi1);
                    SetRow(ref _t, ref colArray, ref col, it05.Psi2);
                    SetRow(ref _t, ref colArray, ref col, it05.Psi2seismic);
                    break;

                case Regulation.RegulationType.ITA08:
                    var it08 = (RegITA08_LoadCombinationRule)loaditem.Combination;
                    SetRow(ref _t, ref colArray, ref col, it08.Psi0);
                    SetRow(ref _t, ref colArray, ref col, it08.Psi1);
                    SetRow(ref _t, ref colArray, ref col, it08.Psi2);
                    SetRow(ref _t, ref colArray, ref col, it08.Psi2seismic);
                    break;

                case Regulation.RegulationType.ITA18:
                    var it18 = (RegITA18_LoadCombinationRule)loaditem.Combination;
                    SetRow(ref _t, ref colArray, ref col, it18.Psi0);
                    SetRow(ref _t, ref colArray, ref col, it18.Psi1);
                    SetRow(ref _t, ref colArray, ref col, it18.Psi2);
                    SetRow(ref _t, ref colArray, ref col, it18.Psi2seismic);
                    break;

                case Regulation.RegulationType.EU:
                    var itEu = (RegEU_LoadCombinationRule)loaditem.Combination;
                    SetRow(ref _t, ref colArray, ref col, itEu.Psi0);
                    SetRow(ref _t, ref colArray, ref col, itEu.Psi1);
                    SetRow(ref _t, ref colArray, ref col, itEu.Psi2);
                    SetRow(ref _t, ref colArray, ref col, itEu.Psi2seismic);
                    break;
            }
        }
    }
}
