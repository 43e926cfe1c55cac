// Stand-in for NotesFor.HtmlToOpenXml (its HtmlConverter is not served on NuGet): the members DocxMaker
// calls. The html is read with HtmlAgilityPack and written as Open XML paragraphs, tables and pictures with
// DocumentFormat.OpenXml. It knows paragraphs and divs, headings, lists, line breaks, bold/italic/underline,
// sub/superscript, preformatted text, tables (th, colspan, border), horizontal rules and images given as
// data: URIs or local files (images on the web are not downloaded).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;
using HtmlAgilityPack;
using A = DocumentFormat.OpenXml.Drawing;
using DW = DocumentFormat.OpenXml.Drawing.Wordprocessing;
using PIC = DocumentFormat.OpenXml.Drawing.Pictures;

namespace NotesFor.HtmlToOpenXml
{
    public enum ImageProcessing
    {
        AutomaticDownload
    }

    /// <summary>Settings shared by every conversion in the process.</summary>
    public static class DefaultSettings
    {
        /// <summary>Set by DocxMaker for listings (".$" sources). What the converter did differently for them
        /// is not known from its callers: this stand-in converts both kinds alike.</summary>
        public static bool IsTabulatiContext { get; set; }
    }

    public class HtmlConverter
    {
        private const long MaxImageWidth = 5760000; // 16 cm in EMU: wider images are scaled down to it
        private readonly MainDocumentPart mainPart;
        private uint pictureId;

        public HtmlConverter(MainDocumentPart mainPart)
        {
            this.mainPart = mainPart;
        }

        public ImageProcessing ImageProcessing { get; set; }

        /// <summary>Base of relative image paths; when null they are read from the current folder.</summary>
        public Uri BaseImageUrl { get; set; }

        /// <summary>The body of the html (or the whole text when it has no body) as block elements.</summary>
        public IList<OpenXmlCompositeElement> Parse(string html)
        {
            var doc = new HtmlDocument();
            doc.LoadHtml(html ?? "");
            HtmlNode root = doc.DocumentNode.SelectSingleNode("//body") ?? doc.DocumentNode;
            var blocks = new List<OpenXmlCompositeElement>();
            Walk(root, new Flow(blocks), new Style());
            return blocks;
        }

        // Where inline content goes: the open paragraph, started on the first run.
        private sealed class Flow
        {
            private readonly IList<OpenXmlCompositeElement> blocks;
            private Paragraph para;
            public ParagraphProperties Next;

            public Flow(IList<OpenXmlCompositeElement> blocks) { this.blocks = blocks; }

            public bool Open { get { return para != null; } }

            public Paragraph Para
            {
                get
                {
                    if (para == null)
                    {
                        para = new Paragraph();
                        if (Next != null) para.Append(Next.CloneNode(true));
                        blocks.Add(para);
                    }
                    return para;
                }
            }

            public void Close() { para = null; }

            public void Block(OpenXmlCompositeElement e) { para = null; blocks.Add(e); }
        }

        private sealed class Style
        {
            public bool Bold, Italic, Underline, Pre;
            public string Size; // half-points
            public VerticalPositionValues? Vert;

            public Style With(Action<Style> set)
            {
                var s = (Style)MemberwiseClone();
                set(s);
                return s;
            }

            public RunProperties Props()
            {
                var rp = new RunProperties();
                if (Bold) rp.Append(new Bold());
                if (Italic) rp.Append(new Italic());
                if (Size != null) rp.Append(new FontSize { Val = Size });
                if (Underline) rp.Append(new Underline { Val = UnderlineValues.Single });
                if (Vert != null) rp.Append(new VerticalTextAlignment { Val = Vert.Value });
                return rp;
            }
        }

        private static readonly string[] HeadingSize = { "32", "28", "26", "24", "22", "22" };

        private void Walk(HtmlNode node, Flow flow, Style st)
        {
            foreach (HtmlNode n in node.ChildNodes)
            {
                if (n.NodeType == HtmlNodeType.Text) { Text(((HtmlTextNode)n).Text, flow, st); continue; }
                if (n.NodeType != HtmlNodeType.Element) continue;
                switch (n.Name)
                {
                    case "script": case "style": case "head": case "title": case "meta": case "link":
                        break;
                    case "br":
                        flow.Para.Append(new Run(new Break()));
                        break;
                    case "b": case "strong":
                        Walk(n, flow, st.With(s => s.Bold = true));
                        break;
                    case "i": case "em":
                        Walk(n, flow, st.With(s => s.Italic = true));
                        break;
                    case "u":
                        Walk(n, flow, st.With(s => s.Underline = true));
                        break;
                    case "sub":
                        Walk(n, flow, st.With(s => s.Vert = VerticalPositionValues.Subscript));
                        break;
                    case "sup":
                        Walk(n, flow, st.With(s => s.Vert = VerticalPositionValues.Superscript));
                        break;
                    case "img":
                        Picture(n, flow);
                        break;
                    case "table":
                        flow.Block(Table(n, st));
                        break;
                    case "hr":
                        flow.Block(new Paragraph(new ParagraphProperties(new ParagraphBorders(
                            new BottomBorder { Val = BorderValues.Single, Size = 6 }))));
                        break;
                    case "h1": case "h2": case "h3": case "h4": case "h5": case "h6":
                        string size = HeadingSize[n.Name[1] - '1'];
                        Block(n, flow, st.With(s => { s.Bold = true; s.Size = size; }), null);
                        break;
                    case "li":
                        Block(n, flow, st, "\u2022 ");
                        break;
                    case "pre":
                        Block(n, flow, st.With(s => s.Pre = true), null);
                        break;
                    case "p": case "div": case "center": case "blockquote": case "caption": case "ul": case "ol":
                        Block(n, flow, st, null);
                        break;
                    default:
                        Walk(n, flow, st);
                        break;
                }
            }
        }

        // A block element starts and ends a paragraph; its alignment goes to the paragraphs it opens.
        private void Block(HtmlNode n, Flow flow, Style st, string prefix)
        {
            flow.Close();
            ParagraphProperties saved = flow.Next;
            JustificationValues? just = Alignment(n);
            if (just != null) flow.Next = new ParagraphProperties(new Justification { Val = just.Value });
            if (prefix != null) flow.Para.Append(new Run(st.Props(), new Text(prefix) { Space = SpaceProcessingModeValues.Preserve }));
            Walk(n, flow, st);
            flow.Close();
            flow.Next = saved;
        }

        private static JustificationValues? Alignment(HtmlNode n)
        {
            string align = n.Name == "center" ? "center" : n.GetAttributeValue("align", "");
            Match m = Regex.Match(n.GetAttributeValue("style", ""), @"text-align\s*:\s*(\w+)", RegexOptions.IgnoreCase);
            if (m.Success) align = m.Groups[1].Value;
            switch (align.ToLowerInvariant())
            {
                case "center": return JustificationValues.Center;
                case "right": return JustificationValues.Right;
                case "justify": return JustificationValues.Both;
                case "left": return JustificationValues.Left;
                default: return null;
            }
        }

        private static void Text(string raw, Flow flow, Style st)
        {
            string text = HtmlEntity.DeEntitize(raw);
            if (st.Pre)
            {
                string[] lines = text.Replace("\r", "").Split('\n');
                for (int i = 0; i < lines.Length; i++)
                {
                    if (i > 0) flow.Para.Append(new Run(new Break()));
                    if (lines[i].Length > 0) flow.Para.Append(new Run(st.Props(), new Text(lines[i]) { Space = SpaceProcessingModeValues.Preserve }));
                }
                return;
            }
            // Runs of spaces and line ends count as one space, as a browser shows them; &nbsp; stays.
            text = Regex.Replace(text, @"[ \t\r\n]+", " ");
            if (!flow.Open) text = text.TrimStart(' ');
            if (text.Length == 0) return;
            flow.Para.Append(new Run(st.Props(), new Text(text) { Space = SpaceProcessingModeValues.Preserve }));
        }

        private static IEnumerable<HtmlNode> Cells(HtmlNode row)
        {
            return row.ChildNodes.Where(c => c.Name == "td" || c.Name == "th");
        }

        private static int Span(HtmlNode cell)
        {
            return Math.Max(1, cell.GetAttributeValue("colspan", 1));
        }

        private Table Table(HtmlNode node, Style st)
        {
            List<HtmlNode> rows = (node.SelectNodes("./tr|./thead/tr|./tbody/tr|./tfoot/tr") ?? Enumerable.Empty<HtmlNode>()).ToList();
            var props = new TableProperties(new TableWidth { Type = TableWidthUnitValues.Pct, Width = "5000" });
            if (node.GetAttributeValue("border", "0") != "0")
                props.Append(new TableBorders(
                    new TopBorder { Val = BorderValues.Single, Size = 4 }, new LeftBorder { Val = BorderValues.Single, Size = 4 },
                    new BottomBorder { Val = BorderValues.Single, Size = 4 }, new RightBorder { Val = BorderValues.Single, Size = 4 },
                    new InsideHorizontalBorder { Val = BorderValues.Single, Size = 4 }, new InsideVerticalBorder { Val = BorderValues.Single, Size = 4 }));
            var table = new Table(props);
            int cols = rows.Count == 0 ? 0 : rows.Max(r => Cells(r).Sum(Span));
            var grid = new TableGrid();
            for (int i = 0; i < cols; i++) grid.Append(new GridColumn { Width = (9000 / cols).ToString() });
            table.Append(grid);
            foreach (HtmlNode r in rows)
            {
                var row = new TableRow();
                foreach (HtmlNode c in Cells(r))
                {
                    var cell = new TableCell();
                    if (Span(c) > 1) cell.Append(new TableCellProperties(new GridSpan { Val = Span(c) }));
                    var content = new List<OpenXmlCompositeElement>();
                    Walk(c, new Flow(content), c.Name == "th" ? st.With(s => s.Bold = true) : st);
                    // a cell must end with a paragraph
                    if (!(content.LastOrDefault() is Paragraph)) content.Add(new Paragraph());
                    cell.Append(content);
                    row.Append(cell);
                }
                if (row.HasChildren) table.Append(row);
            }
            return table;
        }

        private byte[] ImageData(string src)
        {
            if (src.StartsWith("data:", StringComparison.OrdinalIgnoreCase))
            {
                int comma = src.IndexOf(',');
                if (comma < 0 || !src.Substring(0, comma).EndsWith(";base64", StringComparison.OrdinalIgnoreCase)) return null;
                try { return Convert.FromBase64String(src.Substring(comma + 1)); }
                catch (FormatException) { return null; }
            }
            Uri uri;
            if (Uri.TryCreate(src, UriKind.Absolute, out uri) || (BaseImageUrl != null && Uri.TryCreate(BaseImageUrl, src, out uri)))
            {
                if (!uri.IsFile) return null;
                src = uri.LocalPath;
            }
            return File.Exists(src) ? File.ReadAllBytes(src) : null;
        }

        // An image that can't be read is left out.
        private void Picture(HtmlNode n, Flow flow)
        {
            byte[] data = ImageData(HtmlEntity.DeEntitize(n.GetAttributeValue("src", "")));
            if (data == null) return;
            long cx, cy;
            PartTypeInfo type;
            try
            {
                using (var ms = new MemoryStream(data))
                using (var img = System.Drawing.Image.FromStream(ms))
                {
                    cx = n.GetAttributeValue("width", img.Width) * 9525L;
                    cy = n.GetAttributeValue("height", img.Height) * 9525L;
                    var f = img.RawFormat;
                    type = f.Equals(System.Drawing.Imaging.ImageFormat.Jpeg) ? ImagePartType.Jpeg
                        : f.Equals(System.Drawing.Imaging.ImageFormat.Gif) ? ImagePartType.Gif
                        : f.Equals(System.Drawing.Imaging.ImageFormat.Bmp) ? ImagePartType.Bmp : ImagePartType.Png;
                }
            }
            catch (ArgumentException) { return; }
            if (cx > MaxImageWidth) { cy = cy * MaxImageWidth / cx; cx = MaxImageWidth; }
            ImagePart part = mainPart.AddImagePart(type);
            using (var ms = new MemoryStream(data)) part.FeedData(ms);
            uint id = ++pictureId;
            var inline = new DW.Inline(
                new DW.Extent { Cx = cx, Cy = cy },
                new DW.DocProperties { Id = id, Name = "Picture " + id },
                new A.Graphic(new A.GraphicData(
                    new PIC.Picture(
                        new PIC.NonVisualPictureProperties(new PIC.NonVisualDrawingProperties { Id = id, Name = "image" + id }, new PIC.NonVisualPictureDrawingProperties()),
                        new PIC.BlipFill(new A.Blip { Embed = mainPart.GetIdOfPart(part) }, new A.Stretch(new A.FillRectangle())),
                        new PIC.ShapeProperties(
                            new A.Transform2D(new A.Offset { X = 0L, Y = 0L }, new A.Extents { Cx = cx, Cy = cy }),
                            new A.PresetGeometry(new A.AdjustValueList()) { Preset = A.ShapeTypeValues.Rectangle })))
                { Uri = "http://schemas.openxmlformats.org/drawingml/2006/picture" }))
            { DistanceFromTop = 0U, DistanceFromBottom = 0U, DistanceFromLeft = 0U, DistanceFromRight = 0U };
            flow.Para.Append(new Run(new Drawing(inline)));
        }
    }
}
