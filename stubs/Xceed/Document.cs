// Stand-in for Xceed.Document.NET.Document: a Word document held in memory as an Open XML package
// (DocumentFormat.OpenXml), with the members 021_ReportBase calls.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Xceed.Document.NET
{
    public abstract class Document : IDisposable
    {
        internal MemoryStream stream;
        internal WordprocessingDocument package;
        /// <summary>Paragraphs emptied by RemoveText(..., removeEmptyParagraph: true); they stay as anchors
        /// while the document is filled and are dropped on save if still empty.</summary>
        internal readonly HashSet<W.Paragraph> emptied = new HashSet<W.Paragraph>();

        protected Document(byte[] content)
        {
            stream = new MemoryStream();
            stream.Write(content, 0, content.Length);
            stream.Position = 0;
            package = WordprocessingDocument.Open(stream, true);
            if (package.MainDocumentPart?.Document?.Body == null)
                throw new InvalidDataException("The file holds no Word document body");
        }

        internal MainDocumentPart main => package.MainDocumentPart;
        internal W.Body body => main.Document.Body;

        public void Dispose()
        {
            package?.Dispose();
            package = null;
            stream?.Dispose();
            stream = null;
        }

        /// <summary>Every paragraph of the body, those in tables included, in document order.</summary>
        public List<Paragraph> Paragraphs =>
            body.Descendants<W.Paragraph>().Select(p => new Paragraph(this, p)).ToList();

        /// <summary>A new table of rowCount x columnCount empty cells, single borders; it enters the
        /// document through Paragraph.InsertTableAfterSelf.</summary>
        public Table AddTable(int rowCount, int columnCount)
        {
            return new Table(this, rowCount, columnCount);
        }

        /// <summary>Adds the picture file to the package.</summary>
        public Image AddImage(string filename)
        {
            return new Image(this, filename);
        }

        /// <summary>Word updates the fields (table of contents, page numbers) when it opens the file.</summary>
        public void UpdateFields()
        {
            var settingsPart = main.DocumentSettingsPart ?? main.AddNewPart<DocumentSettingsPart>();
            if (settingsPart.Settings == null) settingsPart.Settings = new W.Settings();
            var settings = settingsPart.Settings;
            var update = settings.GetFirstChild<W.UpdateFieldsOnOpen>();
            if (update == null)
            {
                update = new W.UpdateFieldsOnOpen();
                // updateFields stands before these settings, after all others.
                var later = new HashSet<string> { "hdrShapeDefaults", "footnotePr", "endnotePr", "compat", "docVars",
                    "rsids", "mathPr", "attachedSchema", "themeFontLang", "clrSchemeMapping", "doNotIncludeSubdocsInStats",
                    "doNotAutoCompressPictures", "forceUpgrade", "captions", "readModeInkLockDown", "smartTagType",
                    "schemaLibrary", "shapeDefaults", "doNotEmbedSmartTags", "decimalSymbol", "listSeparator" };
                var before = settings.Elements().FirstOrDefault(e => later.Contains(e.LocalName));
                if (before != null) before.InsertBeforeSelf(update);
                else settings.AppendChild(update);
            }
            update.Val = true;
        }

        public void SaveAs(string filename)
        {
            // A paragraph stays where it keeps two tables apart, is its cell's only one, or ends a section.
            foreach (var p in emptied)
                if (p.Parent != null && Paragraph.IsEmpty(p) && !(p.PreviousSibling() is W.Table)
                    && !(p.Parent is W.TableCell && p.Parent.Elements<W.Paragraph>().Count() == 1)
                    && p.ParagraphProperties?.SectionProperties == null)
                    p.Remove();
            emptied.Clear();
            main.Document.Save();
            using (package.Clone(filename)) { }
        }

        /// <summary>Inserts a TOC field before the reference paragraph, under a title paragraph.</summary>
        public void InsertTableOfContents(Paragraph reference, string title, Dictionary<TableOfContentsSwitches, string> switches, string titleStyle)
        {
            string instr = " TOC";
            foreach (var s in switches)
                instr += " \\" + s.Key.ToString().ToLowerInvariant() + (string.IsNullOrEmpty(s.Value) ? "" : " \"" + s.Value + "\"");
            instr += " ";
            var heading = new W.Paragraph(new W.Run(new W.Text(title ?? "")));
            string headingStyle = GetParagraphStyleIdFromStyleName(this, titleStyle ?? "TOC Heading");
            if (!string.IsNullOrEmpty(headingStyle))
                heading.ParagraphProperties = new W.ParagraphProperties(new W.ParagraphStyleId { Val = headingStyle });
            var field = new W.Paragraph(
                new W.Run(new W.FieldChar { FieldCharType = W.FieldCharValues.Begin, Dirty = true }),
                new W.Run(new W.FieldCode(instr) { Space = SpaceProcessingModeValues.Preserve }),
                new W.Run(new W.FieldChar { FieldCharType = W.FieldCharValues.Separate }),
                new W.Run(new W.Text(" ") { Space = SpaceProcessingModeValues.Preserve }),
                new W.Run(new W.FieldChar { FieldCharType = W.FieldCharValues.End }));
            reference.Xml.InsertBeforeSelf(heading);
            reference.Xml.InsertBeforeSelf(field);
        }

        /// <summary>Copies the body of another document into this one (at its end when append, else at
        /// its start), with its pictures and other related parts, its lists and the styles this one lacks.</summary>
        public void InsertDocument(Document document, bool append, bool useSameStyles, MergingMode mergingMode)
        {
            var numbering = CopyNumbering(document);
            CopyStyles(document);
            var content = document.body.ChildElements.Where(e => !(e is W.SectionProperties))
                .Select(e => (OpenXmlElement)e.CloneNode(true)).ToList();
            foreach (var e in content)
            {
                CopyRelations(document, e);
                if (numbering.Count > 0)
                    foreach (var n in e.Descendants<W.NumberingId>())
                        if (n.Val != null && numbering.TryGetValue(n.Val.Value, out int id)) n.Val = id;
            }
            if (append)
            {
                var sect = body.GetFirstChild<W.SectionProperties>();
                foreach (var e in content)
                    if (sect != null && sect.Parent == body) sect.InsertBeforeSelf(e); else body.AppendChild(e);
            }
            else
            {
                OpenXmlElement first = body.FirstChild;
                foreach (var e in content)
                    if (first != null) first.InsertBeforeSelf(e); else body.AppendChild(e);
            }
        }

        private void CopyRelations(Document source, OpenXmlElement root)
        {
            const string rel = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
            foreach (var e in new[] { root }.Concat(root.Descendants()))
            {
                foreach (var a in e.GetAttributes().Where(a => a.NamespaceUri == rel).ToList())
                {
                    string id = a.Value;
                    string newId = null;
                    var part = source.main.Parts.FirstOrDefault(p => p.RelationshipId == id).OpenXmlPart;
                    if (part != null)
                    {
                        var added = main.AddPart(part);
                        newId = main.GetIdOfPart(added);
                    }
                    else
                    {
                        var link = source.main.HyperlinkRelationships.FirstOrDefault(h => h.Id == id);
                        if (link != null) newId = main.AddHyperlinkRelationship(link.Uri, link.IsExternal).Id;
                        else
                        {
                            var ext = source.main.ExternalRelationships.FirstOrDefault(h => h.Id == id);
                            if (ext != null) newId = main.AddExternalRelationship(ext.RelationshipType, ext.Uri).Id;
                        }
                    }
                    if (newId != null) e.SetAttribute(new OpenXmlAttribute(a.Prefix, a.LocalName, a.NamespaceUri, newId));
                }
            }
        }

        private void CopyStyles(Document source)
        {
            var from = source.main.StyleDefinitionsPart?.Styles;
            if (from == null) return;
            var part = main.StyleDefinitionsPart ?? main.AddNewPart<StyleDefinitionsPart>();
            if (part.Styles == null) part.Styles = new W.Styles();
            var ids = new HashSet<string>(part.Styles.Elements<W.Style>().Select(s => s.StyleId?.Value));
            foreach (var s in from.Elements<W.Style>())
                if (!ids.Contains(s.StyleId?.Value)) part.Styles.AppendChild(s.CloneNode(true));
        }

        /// <summary>Copies the other document's lists under new ids; gives the map from old to new list id.</summary>
        private Dictionary<int, int> CopyNumbering(Document source)
        {
            var map = new Dictionary<int, int>();
            var from = source.main.NumberingDefinitionsPart?.Numbering;
            if (from == null || !from.Elements<W.NumberingInstance>().Any()) return map;
            var part = main.NumberingDefinitionsPart ?? main.AddNewPart<NumberingDefinitionsPart>();
            if (part.Numbering == null) part.Numbering = new W.Numbering();
            var to = part.Numbering;
            int nextAbstract = to.Elements<W.AbstractNum>().Select(a => a.AbstractNumberId?.Value ?? 0).DefaultIfEmpty(-1).Max() + 1;
            int nextNum = to.Elements<W.NumberingInstance>().Select(n => n.NumberID?.Value ?? 0).DefaultIfEmpty(0).Max() + 1;
            var abstractMap = new Dictionary<int, int>();
            foreach (var a in from.Elements<W.AbstractNum>())
            {
                var copy = (W.AbstractNum)a.CloneNode(true);
                abstractMap[a.AbstractNumberId.Value] = nextAbstract;
                copy.AbstractNumberId = nextAbstract++;
                // abstractNum elements stand before every num element.
                var firstNum = to.GetFirstChild<W.NumberingInstance>();
                if (firstNum != null) firstNum.InsertBeforeSelf(copy);
                else to.AppendChild(copy);
            }
            foreach (var n in from.Elements<W.NumberingInstance>())
            {
                var copy = (W.NumberingInstance)n.CloneNode(true);
                map[n.NumberID.Value] = nextNum;
                copy.NumberID = nextNum++;
                if (copy.AbstractNumId?.Val != null && abstractMap.TryGetValue(copy.AbstractNumId.Val.Value, out int a))
                    copy.AbstractNumId.Val = a;
                to.AppendChild(copy);
            }
            return map;
        }

        /// <summary>The id of the paragraph or table style with this name, or null.</summary>
        public static string GetParagraphStyleIdFromStyleName(Document document, string styleName)
        {
            if (string.IsNullOrEmpty(styleName)) return null;
            var styles = document.main.StyleDefinitionsPart?.Styles;
            if (styles == null) return null;
            var style = styles.Elements<W.Style>().FirstOrDefault(s =>
                string.Equals(s.StyleName?.Val?.Value, styleName, StringComparison.OrdinalIgnoreCase));
            if (style == null)
                style = styles.Elements<W.Style>().FirstOrDefault(s => s.StyleId?.Value == styleName);
            return style?.StyleId?.Value;
        }
    }
}
