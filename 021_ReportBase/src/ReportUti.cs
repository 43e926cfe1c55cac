/*
 * Converts the report's alignment values to and from Xceed's, and to HTML text-align words. It
 * also strips HTML from text, measures the one-line width of text, and writes a small subset of
 * HTML into an Xceed paragraph. InsertHtml walks the parsed elements recursively and shares one
 * ParagraphData holding the current bold, italic, superscript and subscript flags. Each formatting
 * tag saves a copy of those flags, sets its own flag, renders its children and then restores the
 * copy. Text and line breaks either go at a running insert position or are appended, depending on
 * the index argument.
 */
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using TeltaZo;
using Xceed.Document.NET;
using Xceed.Words.NET;

namespace ReportBase
{
    internal static class ReportUti
    {
        public static Alignment ToReport(this Xceed.Document.NET.Alignment alignment)
        {
            // Any value without a case here falls back to Left.
            switch (alignment)
            {
                case Xceed.Document.NET.Alignment.left   : return Alignment.Left;
                case Xceed.Document.NET.Alignment.center : return Alignment.Center;
                case Xceed.Document.NET.Alignment.right  : return Alignment.Right;
                case Xceed.Document.NET.Alignment.both   : return Alignment.Both;
                default: return Alignment.Left;
            }
        }
        public static Xceed.Document.NET.Alignment ToXceed(this Alignment alignment)
        {
            // Default, and any value not listed, map to Xceed's left, so an unset alignment
            // renders left-aligned.
            switch (alignment)
            {
                case Alignment.Left   : return Xceed.Document.NET.Alignment.left;
                case Alignment.Center : return Xceed.Document.NET.Alignment.center;
                case Alignment.Right  : return Xceed.Document.NET.Alignment.right;
                case Alignment.Both   : return Xceed.Document.NET.Alignment.both;
                default: return Xceed.Document.NET.Alignment.left;
            }
        }
        public static Xceed.Document.NET.VerticalAlignment ToXceed(this VerticalAlignment vAlignment)
        {
            switch (vAlignment)
            {
                case VerticalAlignment.Top   : return Xceed.Document.NET.VerticalAlignment.Top;
                // Middle maps to Xceed's Center, and Default maps to Top.
                case VerticalAlignment.Middle: return Xceed.Document.NET.VerticalAlignment.Center;
                case VerticalAlignment.Bottom: return Xceed.Document.NET.VerticalAlignment.Bottom;
                default: return Xceed.Document.NET.VerticalAlignment.Top;
            }
        }
        public static string ToHtml(this Alignment alignment)
        {
            switch (alignment)
            {
                case Alignment.Left  : return "left";
                case Alignment.Center: return "center";
                case Alignment.Right : return "right";
                // Both means justified text, which HTML calls justify.
                case Alignment.Both  : return "justify";
                default: return "left";
            }
        }
        /// <summary>
        /// The text without its HTML tags, entities decoded: "a<sub>x</sub> &amp; b" gives "ax & b".
        /// </summary>
        public static string RemoveHtmlTags(this string html)
        {
            // A null input is treated as empty. Tags are removed before entities are decoded, so
            // an encoded "&lt;b&gt;" survives as the literal text "<b>" instead of being stripped
            // as a tag.
            return StringUti.DecodeHtml(Regex.Replace(html ?? "", "<[^>]*>", ""));
        }
        /// <summary>
        /// Size of the text on one line in the named font, for sizing table columns.
        /// </summary>
        public static SizeF Size(this string text, string fontName, float fontSize)
        {
            // The font is created for this one measurement and disposed when the call returns.
            using (var font = new Font(fontName, fontSize))
                return Formula.MeasureDisplayString(text, font);
        }
        /// <summary>
        /// An index of zero or more inserts at that character position and then moves forward past
        /// each piece written, so pieces keep their source order. A negative index appends at the
        /// end instead.
        /// </summary>
        public static void InsertHtml(this Xceed.Document.NET.Paragraph p, string html, int index = -1)
        {
            ParagraphData Clone(ParagraphData source)
            {
                // Copies only the four flags; the copy's cached formatting stays null, so it is
                // rebuilt from the flags the first time it is read.
                return new ParagraphData { isBold = source.isBold, isItalic = source.isItalic, isSup = source.isSup, isSub = source.isSub };
            }
            HtmlDocument document = new HtmlDocument(html);
            // Starts as plain text; this instance is replaced by a saved copy each time a
            // formatting tag is left.
            ParagraphData pd = new ParagraphData { isBold = false, isItalic = false, isSub = false, isSup = false };

            void Add(HtmlElement e)
            {
                { HtmlLiteral l = e as HtmlLiteral;
                    if (l != null)
                    {
                        // Entities in literal text are decoded before insertion, so "&amp;" lands
                        // in the paragraph as "&".
                        string text = StringUti.DecodeHtml(l.html);
                        if (index >= 0)
                        {   p.InsertText(index, text, false, pd.formatting);
                            index += text.Length;
                        }
                        else
                        {   p.Append(text, pd.formatting);
                        }
                        return;
                    }
                }
                { HtmlTag s = e as HtmlTag;
                    if (s != null)
                    {
                        // Only these five tag names are handled. Any other tag is skipped together
                        // with all the text inside it.
                        switch (s.name)
                        {
                            case "sup":
                            {
                                // A self-closing sup has no content, so nothing is written.
                                if (s.autoClosing) return;
                                ParagraphData save = Clone(pd);
                                // Clear drops the cached formatting so it is rebuilt from the new
                                // flags. Bold and italic set by an outer tag stay on, and sup
                                // replaces any outer sub.
                                pd.Clear(); pd.isSup = true; pd.isSub = false;
                                foreach (HtmlElement it in s) Add(it);
                                // Restoring the saved copy ends the superscript for text after the
                                // closing tag.
                                pd = save;
                                return;
                            }
                            case "sub":
                            {
                                if (s.autoClosing) return;
                                ParagraphData save = Clone(pd);
                                // Mirrors sup: subscript replaces any outer superscript.
                                pd.Clear(); pd.isSup = false; pd.isSub = true;
                                foreach (HtmlElement it in s) Add(it);
                                pd = save;
                                return;
                            }
                            case "b":
                            {
                                if (s.autoClosing) return;
                                ParagraphData save = Clone(pd);
                                // Only isBold changes, so "<i><b>x</b></i>" writes x both bold and
                                // italic.
                                pd.Clear();  pd.isBold = true;
                                foreach (HtmlElement it in s) Add(it);
                                pd = save;
                                return;
                            }
                            case "i":
                            {
                                if (s.autoClosing) return;
                                ParagraphData save = Clone(pd);
                                pd.Clear(); pd.isItalic = true;
                                foreach (HtmlElement it in s) Add(it);
                                pd = save;
                                return;
                            }
                            case "br":
                            {
                                // A line break advances the insert position by one character, like
                                // any other text.
                                if (index >= 0)
                                {   p.InsertText(index, "\n", false, pd.formatting);
                                    index += 1;
                                }
                                else
                                {   p.Append("\n", pd.formatting);
                                }
                                return;
                            }
                        }
                    }
                }
            }
            foreach (HtmlElement e in document) Add(e);
        }

        /// <summary>
        /// Formatting state for InsertHtml: four flags plus a Formatting object built lazily from
        /// them.
        /// </summary>
        private class ParagraphData
        {
            internal bool          isSup;
            internal bool          isSub;
            internal bool          isBold;
            internal bool          isItalic;
            private  Formatting    _formatting;

            internal Formatting formatting
            {
                get
                {
                    // Built once on first read and then cached. After the flags change, Clear must
                    // be called, or the old formatting keeps being returned.
                    if (_formatting == null)
                    {   _formatting = new Formatting();
                        // If both sub and sup are set, subscript takes precedence.
                        if (isSub)
                            _formatting.Script = Script.subscript;
                        else if (isSup)
                            _formatting.Script = Script.superscript;
                        else
                            _formatting.Script = Script.none;
                        _formatting.Bold = isBold;
                        _formatting.Italic = isItalic;
                    }
                    return _formatting;
                }
            }

            internal void Clear()
            {   _formatting = null;
            }
        }
    }
}
