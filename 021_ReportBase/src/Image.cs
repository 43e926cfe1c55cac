/*
 * Loads a picture from a file, an application resource or a bitmap, then places it in a report
 * paragraph at a size given in centimetres. Bitmaps and resources are first saved to a temporary
 * PNG file that Dispose deletes, so an image must be disposed only after Insert has run. Insert
 * fills in whichever of width and height is unset from the pixel aspect ratio, converts to points,
 * and for Word2007 output strips positioning data from the picture XML so it sits inline.
 */
using TeltaZo;
using System;
using System.Linq;
using System.IO;
using System.Windows.Media.Imaging;
using System.Xml.Linq;
using Xceed.Document.NET;
using System.Drawing;

namespace ReportBase
{
    /// <summary>
    /// Image class
    /// </summary>
    public class Image : IDisposable
    {
        internal ReportBase report;
        public Image(ReportBase report)
        {
            this.report = report;
        }

        public Image(ReportBase report, string filename) : this(report)
        {
            this.LoadFromFile(filename);
        }

        public Image(ReportBase report, string assembly, string resource) : this(report)
        {
            this.LoadFromAssembly(assembly, resource);
        }

        public Image(ReportBase report, Bitmap bitmap) : this(report)
        {
            this.LoadFromImage(bitmap);
        }

        public void Dispose()
        {
            if (!StringUti.IsNull(tmpFilename) &&
                File.Exists(tmpFilename))
                File.Delete(tmpFilename);
            tmpFilename = null;
        }

        public string text { get; set; }

        /// <summary>
        /// Width and height are in centimetres; Defs.Null marks them as unset until Insert fills
        /// them in.
        /// </summary>
        public double width { get; set; } = Defs.Null;

        public double height { get; set; } = Defs.Null;

        private string TempFilename(string extension)
        {
            string temp = Path.GetTempPath();
            string filename = Guid.NewGuid().ToString() + extension;
            return Path.Combine(temp, filename);
        }

        public void LoadFromImage(Bitmap bmp)
        {
            // The file gets a fresh GUID name in the system temp folder, and its path is kept so
            // Dispose can delete it.
            tmpFilename = TempFilename(".png");
            bmp.Save(tmpFilename);
            this.wImage = bmp.Width;
            this.hImage = bmp.Height;
            this.image = report.document.AddImage(tmpFilename);
        }

        public void LoadFromFile(string filename)
        {
            using (var image = System.Drawing.Image.FromFile(filename))
            {
                this.wImage = image.Width;
                this.hImage = image.Height;
            }
            this.image = report.document.AddImage(filename);
        }

        public void LoadFromAssembly(string assembly, string resource)
        {
            // Reads a resource from the Images folder of the named assembly through a WPF pack
            // URI, re-encodes it to PNG in memory and passes it on as a Bitmap.
            var b = new BitmapImage(new Uri("pack://application:,,,/" + assembly + ";component/Images/" + resource, UriKind.Absolute));
            var e = new PngBitmapEncoder();
            e.Frames.Add(BitmapFrame.Create(b));
            using (var stream = new MemoryStream())
            {
                e.Save(stream);
                stream.Flush();
                // Rewinds so the Bitmap reads the PNG from its start.
                stream.Position = 0;
                using (var bitmap = new Bitmap(stream))
                {
                    LoadFromImage(bitmap);
                }
            }
        }

        internal void Insert(ReportBase report, Xceed.Document.NET.Paragraph p, bool isMulti)
        {
            this.report = report;
            if (image == null) throw new Exception("No image loaded");
            // The ratio comes from pixel size: an 800×400 picture gives 2, so a width of 10 cm and
            // no height yields a height of 5 cm; with neither size set the width defaults to 10
            // cm.
            double ratio = (double)wImage / hImage;
            if (Defs.IsNull(width) && Defs.IsNull(height))
                width = 10.0;
            if (!Defs.IsNull(width) && Defs.IsNull(height)) height = width / ratio;
            if (Defs.IsNull(width) && !Defs.IsNull(height)) width = height * ratio;
            var picture = image.CreatePicture();
            // Centimetres to points, rounded: 10 cm gives 10 / 2.54 × 72 + 0.5 = 283.96, truncated
            // to 283.
            picture.Width = (float)(int)(width / 2.54 * 72.0 + 0.5);
            picture.Height = (float)(int)(height / 2.54 * 72.0 + 0.5);
            if (report.outputType == ReportBase.OutputType.Word2007)
            {
                picture.WrappingStyle = PictureWrappingStyle.WrapInLineWithText;
                var xml = picture.Xml;
                {
                    // For Word2007, the inline element keeps only its dist* attributes, and the
                    // simplePos, positionH, positionV and wrapNone children are removed before the
                    // XML is written back.
                    var a = xml.Descendants(XName.Get("inline", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"))?.FirstOrDefault();
                    if (a != null)
                    {
                        foreach (var attr in a.Attributes().ToList())
                            if (!attr.Name.LocalName.StartsWith("dist"))
                                attr.Remove();
                        xml.Descendants(XName.Get("simplePos", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"))?.FirstOrDefault()?.Remove();
                        xml.Descendants(XName.Get("positionH", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"))?.FirstOrDefault()?.Remove();
                        xml.Descendants(XName.Get("positionV", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"))?.FirstOrDefault()?.Remove();
                        xml.Descendants(XName.Get("positionV", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"))?.FirstOrDefault()?.Remove();
                        xml.Descendants(XName.Get("wrapNone", "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"))?.FirstOrDefault()?.Remove();
                    }
                    picture.Xml = xml;
                }
                p.AppendPicture(picture);
            }
            else
            {
                picture.WrappingStyle = PictureWrappingStyle.WrapInLineWithText;
                p.AppendPicture(picture);
            }
            // A caption takes the title formatting and goes on a new line after the picture.
            if (!StringUti.IsNull(text))
            {
                report.SetTitle(p);
                p.AppendLine(text);
            }
            // Several pictures in one paragraph get an extra line break between them.
            if (isMulti) p.AppendLine("\n");
        }

        private Xceed.Document.NET.Image image;
        private string tmpFilename;
        private int wImage;
        private int hImage;
    }
}
