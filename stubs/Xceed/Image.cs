// Stand-in for Xceed.Document.NET.Image and Picture: a picture file added to the package as an image part
// (DocumentFormat.OpenXml) and drawn inline as a w:drawing; sizes in points.
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using DocumentFormat.OpenXml.Packaging;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Xceed.Document.NET
{
    public class Image
    {
        internal readonly Document document;
        internal readonly string relationshipId;
        internal readonly int pixelWidth, pixelHeight;

        internal Image(Document document, string filename)
        {
            this.document = document;
            byte[] bytes = File.ReadAllBytes(filename);
            using (var ms = new MemoryStream(bytes))
            using (var bmp = System.Drawing.Image.FromStream(ms))
            {
                pixelWidth = bmp.Width;
                pixelHeight = bmp.Height;
            }
            var part = document.main.AddImagePart(PartType(filename));
            using (var ms = new MemoryStream(bytes)) part.FeedData(ms);
            relationshipId = document.main.GetIdOfPart(part);
        }

        private static PartTypeInfo PartType(string filename)
        {
            switch (Path.GetExtension(filename).ToLowerInvariant())
            {
                case ".jpg": case ".jpeg": return ImagePartType.Jpeg;
                case ".gif": return ImagePartType.Gif;
                case ".bmp": return ImagePartType.Bmp;
                case ".tif": case ".tiff": return ImagePartType.Tiff;
                case ".emf": return ImagePartType.Emf;
                case ".wmf": return ImagePartType.Wmf;
                default: return ImagePartType.Png;
            }
        }

        /// <summary>A picture of the image at one point per pixel.</summary>
        public Picture CreatePicture()
        {
            return new Picture(this) { Width = pixelWidth, Height = pixelHeight };
        }
    }

    public class Picture
    {
        internal static readonly XNamespace wp = "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing";
        internal static readonly XNamespace a = "http://schemas.openxmlformats.org/drawingml/2006/main";
        internal static readonly XNamespace pic = "http://schemas.openxmlformats.org/drawingml/2006/picture";
        internal static readonly XNamespace r = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
        internal static readonly XNamespace w = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";
        private const long emuPerPoint = 12700;
        // Ids above those a template usually holds.
        private static int lastId = 1000;

        private readonly Image image;
        private XElement xml;

        internal Picture(Image image)
        {
            this.image = image;
        }

        /// <summary>Width in points.</summary>
        public float Width { get; set; }

        /// <summary>Height in points.</summary>
        public float Height { get; set; }

        public PictureWrappingStyle WrappingStyle { get; set; } = PictureWrappingStyle.WrapInLineWithText;

        /// <summary>The w:drawing of the picture at its present size; once set, that element is what is drawn.</summary>
        public XElement Xml
        {
            get { return xml ?? Build(); }
            set { xml = value; }
        }

        private XElement Build()
        {
            int id = System.Threading.Interlocked.Increment(ref lastId);
            long cx = (long)Math.Round(Width * emuPerPoint), cy = (long)Math.Round(Height * emuPerPoint);
            string name = "Picture " + id;
            return new XElement(w + "drawing",
                new XAttribute(XNamespace.Xmlns + "w", w), new XAttribute(XNamespace.Xmlns + "wp", wp),
                new XAttribute(XNamespace.Xmlns + "a", a), new XAttribute(XNamespace.Xmlns + "pic", pic),
                new XAttribute(XNamespace.Xmlns + "r", r),
                new XElement(wp + "inline",
                    new XAttribute("distT", 0), new XAttribute("distB", 0), new XAttribute("distL", 0), new XAttribute("distR", 0),
                    new XElement(wp + "extent", new XAttribute("cx", cx), new XAttribute("cy", cy)),
                    new XElement(wp + "docPr", new XAttribute("id", id), new XAttribute("name", name)),
                    new XElement(wp + "cNvGraphicFramePr",
                        new XElement(a + "graphicFrameLocks", new XAttribute("noChangeAspect", 1))),
                    new XElement(a + "graphic",
                        new XElement(a + "graphicData", new XAttribute("uri", pic.NamespaceName),
                            new XElement(pic + "pic",
                                new XElement(pic + "nvPicPr",
                                    new XElement(pic + "cNvPr", new XAttribute("id", 0), new XAttribute("name", name)),
                                    new XElement(pic + "cNvPicPr")),
                                new XElement(pic + "blipFill",
                                    new XElement(a + "blip", new XAttribute(r + "embed", image.relationshipId)),
                                    new XElement(a + "stretch", new XElement(a + "fillRect"))),
                                new XElement(pic + "spPr",
                                    new XElement(a + "xfrm",
                                        new XElement(a + "off", new XAttribute("x", 0), new XAttribute("y", 0)),
                                        new XElement(a + "ext", new XAttribute("cx", cx), new XAttribute("cy", cy))),
                                    new XElement(a + "prstGeom", new XAttribute("prst", "rect"), new XElement(a + "avLst"))))))));
        }

        internal W.Drawing ToDrawing()
        {
            return new W.Drawing(Xml.ToString(SaveOptions.DisableFormatting));
        }
    }
}
