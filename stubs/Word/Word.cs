// Stand-in for Word automation: New Word.Application() and CreateObject("Word.Application") make the
// Application below. Documents.Open reads an HTML file as paragraphs of plain text (tags dropped,
// entities decoded); footer text added through Sections(i).Footers(...).Range is kept; SaveAs writes a
// real .docx with DocumentFormat.OpenXml. Fields, pictures and the Word window do not exist here.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Microsoft.Office.Interop.Word
{
    public enum WdSaveFormat { wdFormatDocument = 0, wdFormatPDF = 17, wdFormatXMLDocument = 12 }
    public enum WdSaveOptions { wdDoNotSaveChanges = 0 }
    public enum WdHeaderFooterIndex { wdHeaderFooterPrimary = 1, wdHeaderFooterFirstPage = 2, wdHeaderFooterEvenPages = 3 }
    public enum WdFieldType { wdFieldPage = 33 }
    public enum WdParagraphAlignment { wdAlignParagraphLeft = 0, wdAlignParagraphCenter = 1, wdAlignParagraphRight = 2 }

    [ComVisible(true)]
    [ProgId("Word.Application")]
    public class Application
    {
        public Documents Documents { get; } = new Documents();
        public bool Visible { get; set; }
        public void Quit(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null) { }
    }

    public class Documents
    {
        private readonly List<Document> list = new List<Document>();
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        { var d = new Document(); list.Add(d); return d; }

        /// <summary>Opens an HTML (or text) file as a document of paragraphs.</summary>
        public Document Open(object FileName, object ConfirmConversions = null, object ReadOnly = null, object AddToRecentFiles = null,
            object PasswordDocument = null, object PasswordTemplate = null, object Revert = null, object WritePasswordDocument = null,
            object WritePasswordTemplate = null, object Format = null, object Encoding = null, object Visible = null,
            object OpenAndRepair = null, object DocumentDirection = null, object NoEncodingDialog = null, object XMLTransform = null)
        {
            var d = new Document();
            d.Paragraphs.AddRange(HtmlParagraphs(File.ReadAllText(Convert.ToString(FileName))));
            list.Add(d);
            return d;
        }

        internal static IEnumerable<string> HtmlParagraphs(string html)
        {
            html = Regex.Replace(html, @"<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"<(br|/p|/h[1-6]|/li|/tr|/div|/title)[^>]*>", "\n", RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"</t[dh]>", "\t", RegexOptions.IgnoreCase);
            html = Regex.Replace(html, @"<[^>]+>", "");
            return html.Split('\n').Select(l => WebUtility.HtmlDecode(l).Trim()).Where(l => l.Length > 0);
        }
    }

    public class Document
    {
        internal readonly List<string> Paragraphs = new List<string>();
        private readonly Section section = new Section();
        public List<Section> Sections => new List<Section> { section };
        public InlineShapes InlineShapes { get; } = new InlineShapes();

        /// <summary>Writes the paragraphs, and the footer lines, as a .docx.</summary>
        public void SaveAs(object FileName, object FileFormat = null)
        {
            using (var doc = WordprocessingDocument.Create(Convert.ToString(FileName), WordprocessingDocumentType.Document))
            {
                var main = doc.AddMainDocumentPart();
                var body = new W.Body(Paragraphs.Select(p => new W.Paragraph(new W.Run(new W.Text(p) { Space = SpaceProcessingModeValues.Preserve }))));
                var footerLines = section.Footers(WdHeaderFooterIndex.wdHeaderFooterPrimary).Range.Lines;
                if (footerLines.Count > 0)
                {
                    var fp = main.AddNewPart<FooterPart>();
                    fp.Footer = new W.Footer(footerLines.Select(l => new W.Paragraph(new W.Run(new W.Text(l)))));
                    body.Append(new W.SectionProperties(new W.FooterReference { Type = W.HeaderFooterValues.Default, Id = main.GetIdOfPart(fp) }));
                }
                main.Document = new W.Document(body);
            }
        }

        public void Close(object SaveChanges = null, object OriginalFormat = null, object RouteDocument = null) { }
    }

    public class Section
    {
        private readonly Dictionary<WdHeaderFooterIndex, HeaderFooter> footers = new Dictionary<WdHeaderFooterIndex, HeaderFooter>();
        public HeaderFooter Footers(WdHeaderFooterIndex Index)
        {
            if (!footers.TryGetValue(Index, out var f)) footers[Index] = f = new HeaderFooter();
            return f;
        }
    }

    public class HeaderFooter { public Range Range { get; } = new Range(); }

    /// <summary>Text of a footer, one entry per paragraph.</summary>
    public class Range
    {
        internal readonly List<string> Lines = new List<string>();
        private readonly Range owner;
        internal Range(Range o = null) { owner = o; }
        private Range Root => owner ?? this;
        public Font Font { get; } = new Font();
        public ParagraphFormat ParagraphFormat { get; } = new ParagraphFormat();
        public Fields Fields => new Fields();
        public Characters Characters => new Characters(Root);
        public Paragraphs Paragraphs => new Paragraphs(Root);
        public InlineShapes InlineShapes { get; } = new InlineShapes();
        public void InsertParagraphAfter() => Root.Lines.Add("");
        public void InsertAfter(string Text)
        {
            if (Root.Lines.Count == 0) Root.Lines.Add("");
            Root.Lines[Root.Lines.Count - 1] += Text;
        }
    }

    public class Characters { private readonly Range r; internal Characters(Range x) { r = x; } public Range Last => r; }
    public class Paragraphs { private readonly Range r; internal Paragraphs(Range x) { r = x; } public Paragraph Last => new Paragraph(r); }
    public class Paragraph { internal Paragraph(Range x) { Range = x; } public Range Range { get; } }
    public class Font { public float Size { get; set; } = 11; }
    public class ParagraphFormat { public WdParagraphAlignment Alignment { get; set; } }
    public class Fields { public object Add(Range Range, object Type = null, object Text = null, object PreserveFormatting = null) => null; }

    public class InlineShapes
    {
        public int Count => 0;
        public InlineShape this[int Index] => null;
        public InlineShape AddHorizontalLineStandard(object Range = null) => new InlineShape();
    }

    public class InlineShape { public LinkFormat LinkFormat { get; } = new LinkFormat(); }
    public class LinkFormat { public bool SavePictureWithDocument { get; set; } }
}
