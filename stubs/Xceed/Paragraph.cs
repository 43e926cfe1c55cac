// Stand-in for Xceed.Document.NET.Paragraph: a w:p of the Open XML body (DocumentFormat.OpenXml) whose text is
// read and edited by character offset across its runs, with the members 021_ReportBase calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DocumentFormat.OpenXml;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Xceed.Document.NET
{
    public class Paragraph
    {
        internal readonly Document document;
        internal readonly W.Paragraph Xml;
        private List<Table> removedFollowingTables;

        internal Paragraph(Document document, W.Paragraph xml)
        {
            this.document = document;
            Xml = xml;
        }

        // ---------------------------------------------------------------- text by offset
        /// <summary>One character source of the text: a w:t (its text), a w:tab ("\t") or a line break ("\n").</summary>
        private class Piece
        {
            internal OpenXmlElement element;
            internal string text;
            internal int start;
            internal W.Run run => (W.Run)element.Parent;
        }

        private IEnumerable<W.Run> Runs =>
            Xml.Descendants<W.Run>().Where(r => r.Ancestors<W.Paragraph>().First() == Xml);

        private List<Piece> Pieces()
        {
            var list = new List<Piece>();
            int offset = 0;
            foreach (var run in Runs)
                foreach (var e in run.ChildElements)
                {
                    string t = null;
                    if (e is W.Text text) t = text.Text ?? "";
                    else if (e is W.TabChar) t = "\t";
                    else if (e is W.Break br && (br.Type == null || br.Type.Value == W.BreakValues.TextWrapping)) t = "\n";
                    else if (e is W.CarriageReturn) t = "\n";
                    if (t == null || t.Length == 0) continue;
                    list.Add(new Piece { element = e, text = t, start = offset });
                    offset += t.Length;
                }
            return list;
        }

        public string Text => string.Concat(Pieces().Select(p => p.text));

        internal static bool IsEmpty(W.Paragraph p)
        {
            return !p.Descendants<W.Run>().Any(r => r.ChildElements.Any(e => !(e is W.RunProperties)
                && !(e is W.Text t && string.IsNullOrEmpty(t.Text))));
        }

        public void RemoveText(int index, int count, bool trackChanges, bool removeEmptyParagraph)
        {
            if (index < 0 || count < 0 || index + count > Text.Length)
                throw new ArgumentOutOfRangeException(nameof(index));
            int end = index + count;
            foreach (var p in Pieces())
            {
                int a = Math.Max(index, p.start), b = Math.Min(end, p.start + p.text.Length);
                if (a >= b) continue;
                if (p.element is W.Text t)
                {
                    string s = t.Text.Remove(a - p.start, b - a);
                    if (s.Length == 0) t.Remove();
                    else { t.Text = s; t.Space = SpaceProcessingModeValues.Preserve; }
                }
                else p.element.Remove();
            }
            foreach (var run in Runs.ToList())
                if (run.ChildElements.All(e => e is W.RunProperties)) run.Remove();
            if (removeEmptyParagraph && IsEmpty(Xml)) document.emptied.Add(Xml);
        }

        /// <summary>Inserts text at a character offset, in a run of its own: with the given formatting, or
        /// with the formatting of the text it lands in.</summary>
        public void InsertText(int index, string value, bool trackChanges, Formatting formatting)
        {
            if (index < 0 || index > Text.Length) throw new ArgumentOutOfRangeException(nameof(index));
            W.RunProperties props = formatting != null ? ToRunProperties(formatting) : RunPropertiesAt(index);
            InsertRun(index, MakeRun(value, props));
        }

        /// <summary>Replaces every occurrence of searchValue, keeping the formatting of the text replaced.</summary>
        public void ReplaceText(string searchValue, string newValue)
        {
            if (string.IsNullOrEmpty(searchValue)) return;
            newValue = newValue ?? "";
            int from = 0;
            while (true)
            {
                int i = Text.IndexOf(searchValue, from, StringComparison.Ordinal);
                if (i < 0) break;
                var props = RunPropertiesAt(i);
                RemoveText(i, searchValue.Length, false, false);
                if (newValue.Length > 0) InsertRun(i, MakeRun(newValue, props));
                from = i + newValue.Length;
            }
        }

        private W.RunProperties RunPropertiesAt(int index)
        {
            var pieces = Pieces();
            var p = pieces.FirstOrDefault(x => index >= x.start && index < x.start + x.text.Length) ?? pieces.LastOrDefault();
            var rPr = p?.run.RunProperties;
            return rPr == null ? null : (W.RunProperties)rPr.CloneNode(true);
        }

        /// <summary>Puts the run so that its text starts at the offset, splitting the run found there.</summary>
        private void InsertRun(int index, W.Run newRun)
        {
            var pieces = Pieces();
            var p = pieces.FirstOrDefault(x => index >= x.start && index < x.start + x.text.Length);
            if (p == null)
            {
                var last = pieces.LastOrDefault();
                if (last != null) last.run.InsertAfterSelf(newRun);
                else AppendRun(newRun);
                return;
            }
            OpenXmlElement at = p.element;
            int k = index - p.start;
            if (k > 0)
            {
                var t = (W.Text)p.element;
                var after = new W.Text(t.Text.Substring(k)) { Space = SpaceProcessingModeValues.Preserve };
                t.Text = t.Text.Substring(0, k);
                t.Space = SpaceProcessingModeValues.Preserve;
                t.InsertAfterSelf(after);
                at = after;
            }
            SplitRunBefore(at).InsertBeforeSelf(newRun);
        }

        /// <summary>Moves child and what follows it in its run into a new run after it; gives the run that
        /// starts with child.</summary>
        private static W.Run SplitRunBefore(OpenXmlElement child)
        {
            var run = (W.Run)child.Parent;
            if (child.PreviousSibling() == null || child.PreviousSibling() is W.RunProperties) return run;
            var second = new W.Run();
            if (run.RunProperties != null) second.AppendChild(run.RunProperties.CloneNode(true));
            var move = new List<OpenXmlElement>();
            for (var e = child; e != null; e = e.NextSibling()) move.Add(e);
            foreach (var e in move) { e.Remove(); second.AppendChild(e); }
            run.InsertAfterSelf(second);
            return second;
        }

        /// <summary>A run of the text; "\n" becomes a line break and "\t" a tab.</summary>
        internal static W.Run MakeRun(string value, W.RunProperties props)
        {
            var run = new W.Run();
            if (props != null) run.AppendChild(props);
            var sb = new System.Text.StringBuilder();
            void Flush()
            {
                if (sb.Length == 0) return;
                run.AppendChild(new W.Text(sb.ToString()) { Space = SpaceProcessingModeValues.Preserve });
                sb.Clear();
            }
            foreach (char c in value ?? "")
            {
                if (c == '\n') { Flush(); run.AppendChild(new W.Break()); }
                else if (c == '\t') { Flush(); run.AppendChild(new W.TabChar()); }
                else if (c != '\r') sb.Append(c);
            }
            Flush();
            return run;
        }

        internal static W.RunProperties ToRunProperties(Formatting f)
        {
            var rPr = new W.RunProperties();
            if (f.Bold.HasValue) rPr.Bold = new W.Bold { Val = f.Bold.Value };
            if (f.Italic.HasValue) rPr.Italic = new W.Italic { Val = f.Italic.Value };
            if (f.FontColor.HasValue) rPr.Color = new W.Color { Val = Hex(f.FontColor.Value) };
            if (f.Script.HasValue)
                rPr.VerticalTextAlignment = new W.VerticalTextAlignment
                {
                    Val = f.Script.Value == Script.superscript ? W.VerticalPositionValues.Superscript
                        : f.Script.Value == Script.subscript ? W.VerticalPositionValues.Subscript
                        : W.VerticalPositionValues.Baseline
                };
            return rPr;
        }

        internal static string Hex(Color c)
        {
            return c.A == 0 ? "auto" : (c.R.ToString("X2") + c.G.ToString("X2") + c.B.ToString("X2"));
        }

        private void AppendRun(W.Run run)
        {
            Xml.AppendChild(run);
        }

        // ---------------------------------------------------------------- appending
        public Paragraph Append(string text)
        {
            AppendRun(MakeRun(text, null));
            return this;
        }

        public Paragraph Append(string text, Formatting formatting)
        {
            AppendRun(MakeRun(text, formatting != null ? ToRunProperties(formatting) : null));
            return this;
        }

        /// <summary>Starts a new line and appends the text on it.</summary>
        public Paragraph AppendLine(string text)
        {
            return Append("\n" + text);
        }

        public Paragraph AppendPicture(Picture picture)
        {
            AppendRun(new W.Run(picture.ToDrawing()));
            return this;
        }

        // ---------------------------------------------------------------- formatting
        private W.ParagraphProperties Properties => Xml.ParagraphProperties ?? (Xml.ParagraphProperties = new W.ParagraphProperties());

        public Alignment Alignment
        {
            get
            {
                var jc = Xml.ParagraphProperties?.Justification?.Val;
                if (jc == null) return Alignment.left;
                if (jc.Value == W.JustificationValues.Center) return Alignment.center;
                if (jc.Value == W.JustificationValues.Right || jc.Value == W.JustificationValues.End) return Alignment.right;
                if (jc.Value == W.JustificationValues.Both || jc.Value == W.JustificationValues.Distribute) return Alignment.both;
                return Alignment.left;
            }
            set
            {
                Properties.Justification = new W.Justification { Val = ToJustification(value) };
            }
        }

        internal static W.JustificationValues ToJustification(Alignment value)
        {
            switch (value)
            {
                case Alignment.center: return W.JustificationValues.Center;
                case Alignment.right: return W.JustificationValues.Right;
                case Alignment.both: return W.JustificationValues.Both;
                default: return W.JustificationValues.Left;
            }
        }

        /// <summary>The paragraph style id; null or empty removes it.</summary>
        public string StyleId
        {
            get { return Xml.ParagraphProperties?.ParagraphStyleId?.Val?.Value; }
            set
            {
                if (string.IsNullOrEmpty(value))
                {
                    if (Xml.ParagraphProperties != null) Xml.ParagraphProperties.ParagraphStyleId = null;
                }
                else Properties.ParagraphStyleId = new W.ParagraphStyleId { Val = value };
            }
        }

        /// <summary>Sets the font of all the paragraph's text and of its paragraph mark.</summary>
        public Paragraph Font(string fontName)
        {
            foreach (var rPr in RunPropertiesAll())
                SetRunChild(rPr, new W.RunFonts { Ascii = fontName, HighAnsi = fontName, ComplexScript = fontName, EastAsia = fontName });
            return this;
        }

        /// <summary>Sets the size, in points, of all the paragraph's text and of its paragraph mark.</summary>
        public Paragraph FontSize(double fontSize)
        {
            string half = Math.Max(1, (int)Math.Round(fontSize * 2)).ToString();
            foreach (var rPr in RunPropertiesAll())
            {
                SetRunChild(rPr, new W.FontSize { Val = half });
                SetRunChild(rPr, new W.FontSizeComplexScript { Val = half });
            }
            return this;
        }

        private IEnumerable<OpenXmlCompositeElement> RunPropertiesAll()
        {
            foreach (var run in Runs.ToList())
                yield return run.RunProperties ?? (run.RunProperties = new W.RunProperties());
            var pPr = Properties;
            yield return pPr.ParagraphMarkRunProperties ?? (pPr.ParagraphMarkRunProperties = new W.ParagraphMarkRunProperties());
        }

        /// <summary>Order of the run properties in the schema; a child is put before the first that follows it.</summary>
        private static readonly string[] runOrder = {
            "ins", "del", "moveFrom", "moveTo", "rStyle", "rFonts", "b", "bCs", "i", "iCs", "caps", "smallCaps", "strike",
            "dstrike", "outline", "shadow", "emboss", "imprint", "noProof", "snapToGrid", "vanish", "webHidden", "color",
            "spacing", "w", "kern", "position", "sz", "szCs", "highlight", "u", "effect", "bdr", "shd", "fitText",
            "vertAlign", "rtl", "cs", "em", "lang", "eastAsianLayout", "specVanish", "oMath" };

        private static void SetRunChild(OpenXmlCompositeElement rPr, OpenXmlElement child)
        {
            foreach (var old in rPr.ChildElements.Where(e => e.LocalName == child.LocalName).ToList()) old.Remove();
            int rank = Array.IndexOf(runOrder, child.LocalName);
            var next = rPr.ChildElements.FirstOrDefault(e => Array.IndexOf(runOrder, e.LocalName) > rank);
            if (next != null) next.InsertBeforeSelf(child);
            else rPr.AppendChild(child);
        }

        public void KeepWithNextParagraph(bool keepWithNext)
        {
            Properties.KeepNext = keepWithNext ? new W.KeepNext() : null;
        }

        // ---------------------------------------------------------------- structure
        public Paragraph InsertParagraphAfterSelf(string text)
        {
            var p = new W.Paragraph();
            if (!string.IsNullOrEmpty(text)) p.AppendChild(MakeRun(text, null));
            Xml.InsertAfterSelf(p);
            return new Paragraph(document, p);
        }

        public void InsertPageBreakAfterSelf()
        {
            Xml.InsertAfterSelf(new W.Paragraph(new W.Run(new W.Break { Type = W.BreakValues.Page })));
        }

        public Table InsertTableAfterSelf(Table table)
        {
            if (table.Xml.Parent != null) table = new Table(document, (W.Table)table.Xml.CloneNode(true));
            Xml.InsertAfterSelf(table.Xml);
            return table;
        }

        /// <summary>The tables that follow this paragraph before the next paragraph; for a removed
        /// paragraph, those that followed it when it was removed.</summary>
        public List<Table> FollowingTables
        {
            get
            {
                if (Xml.Parent == null) return removedFollowingTables;
                var list = new List<Table>();
                for (var e = Xml.NextSibling(); e != null && !(e is W.Paragraph); e = e.NextSibling())
                    if (e is W.Table t) list.Add(new Table(document, t));
                return list.Count > 0 ? list : null;
            }
        }

        public void Remove(bool trackChanges)
        {
            if (Xml.Parent == null) return;
            removedFollowingTables = FollowingTables;
            // A table cell keeps at least one paragraph.
            if (Xml.Parent is W.TableCell cell && cell.Elements<W.Paragraph>().Count() == 1)
            {
                foreach (var e in Xml.ChildElements.Where(e => !(e is W.ParagraphProperties)).ToList()) e.Remove();
                return;
            }
            Xml.Remove();
        }
    }
}
