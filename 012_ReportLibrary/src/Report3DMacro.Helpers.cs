// Members the Report3DMacro pieces call and no piece held: the column cursor and buffers of the
// template tables, the legend lines, the fill rows and pictures of a table, and the escaping of
// cell text (cells are written as HTML by ReportBase).
using System.Linq;
using System.Text.RegularExpressions;

namespace ReportLibrary
{
    internal partial class Report3DMacro : ReportBase.ReportBase
    {
        /// <summary>
        /// Column cursor, header buffer and units buffer that GetComputedTableSet hands to
        /// InitArray, AddMainColumn, AddColumn and SetRow for every table it builds.
        /// </summary>
        private int col;
        private string[] cells;
        private string[] units;

        /// <summary>
        /// Indent of a legend line: n non-breaking spaces, so rient(4) sits under rient(2).
        /// </summary>
        private string rient(int n)
        {
            return string.Concat(Enumerable.Repeat("&nbsp;", n));
        }

        /// <summary>
        /// Adds one line to the legend under table t: the text, and after a colon the description
        /// when one is given. A hidden line is left out (its caption number is still used up by
        /// the caller).
        /// </summary>
        private void SetLegend(ref ReportBase.Table t, string text, string description = null, bool hide = false)
        {
            if (!hide)
                t.legend.AddField(text, description);
        }

        /// <summary>
        /// A row across all the columns of t holding one text, such as the name of the wall whose
        /// rows follow. It is written between rows, when the SetRow cursor is back at column 0.
        /// </summary>
        private void WriteFill(ref ReportBase.Table t, string text)
        {
            var riga = t.AppendRow();
            riga[0].text = ReplacesAngleBrackets(text);
            riga[0].colspan = t.columnCount;
        }

        /// <summary>
        /// A header cell spanning colSpan columns in a further header row of t, starting at column
        /// col; col moves past it.
        /// </summary>
        private void SetMainColumn(ref ReportBase.Table t, ref int col, string value, int colSpan = 1, ReportBase.Alignment Halign = ReportBase.Alignment.Left, ReportBase.VerticalAlignment Valign = ReportBase.VerticalAlignment.Top)
        {
            var header = t.AppendHeader();
            header[col].text = ReplacesAngleBrackets(value);
            header[col].colspan = colSpan;
            header[col].alignment = Halign;
            header[col].verticalAlignment = Valign;
            col += colSpan;
        }

        /// <summary>
        /// Puts the picture filename of the report temp folder under table t, after its legend.
        /// A size of -1 is left to follow the other side (width 10 cm when both are -1). A
        /// picture that was not written is left out.
        /// </summary>
        private void xPrintImage2(ref ReportBase.Table t, string filename, float _width = -1f, float _height = -1f)
        {
            string path = BaseLyr.BaseMain.ReportTempFolder + filename;
            if (!System.IO.File.Exists(path))
                return;
            var image = new ReportBase.Image(this, path);
            if (_width != -1f) image.width = _width;
            if (_height != -1f) image.height = _height;
            t.legend.AddImage(image);
        }

        /// <summary>
        /// Entry i of messages, which the caller filled with captions (CalcCheckFondation1).
        /// </summary>
        public string SetProgressiveMessagges(ref string[] messages, int i)
        {
            return messages[i];
        }

        /// <summary>
        /// Text for an HTML cell: the tags the report writes (sub, sup, b, i, br) stay, any other
        /// angle bracket is escaped, so "S/a &lt; 1" is printed and not read as a tag.
        /// </summary>
        private string ReplacesAngleBrackets(string text)
        {
            if (text == null) return null;
            return tagOrBracket.Replace(text, m => m.Groups[1].Success ? m.Value : (m.Value == "<" ? "&lt;" : "&gt;"));
        }
        private static readonly Regex tagOrBracket = new Regex(@"(</?(?:sub|sup|b|i|br)\s*/?>)|<|>", RegexOptions.IgnoreCase);
    }
}
