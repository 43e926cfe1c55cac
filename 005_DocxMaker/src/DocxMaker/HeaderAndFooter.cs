// The header and footer of the finished document; its one caller, MainWindow.Run,
// puts "user (Licenza: serial)" in the header of the finished document.
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Wordprocessing;

namespace DocxMaker
{
    public class HeaderAndFooter
    {
        /// <summary>
        /// Gives every section of the document one header line, in place of the template's headers: the
        /// left, centre and right texts on a centre and a right tab stop.
        /// </summary>
        public void ChangeHeader(WordprocessingDocument doc, string left, string center, string right)
        {
            MainDocumentPart main = doc.MainDocumentPart;
            main.DeleteParts(main.HeaderParts.ToList());
            HeaderPart part = main.AddNewPart<HeaderPart>();
            new Header(new Paragraph(
                new ParagraphProperties(new Tabs(
                    new TabStop { Val = TabStopValues.Center, Position = 4680 },
                    new TabStop { Val = TabStopValues.Right, Position = 9360 })),
                new Run(
                    new Text(left) { Space = SpaceProcessingModeValues.Preserve }, new TabChar(),
                    new Text(center) { Space = SpaceProcessingModeValues.Preserve }, new TabChar(),
                    new Text(right) { Space = SpaceProcessingModeValues.Preserve }))).Save(part);
            string id = main.GetIdOfPart(part);

            Body body = main.Document.Body;
            var sections = body.Descendants<SectionProperties>().ToList();
            if (sections.Count == 0) sections.Add(body.AppendChild(new SectionProperties()));
            foreach (SectionProperties sp in sections)
            {
                sp.RemoveAllChildren<HeaderReference>();
                sp.PrependChild(new HeaderReference { Type = HeaderFooterValues.Default, Id = id });
            }
        }
    }
}
