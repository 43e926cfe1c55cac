using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Xunit;

namespace ModelThumbnailExt.Tests
{
    public class ThumbnailTests
    {
        // The end of a model file as 020's serializer writes it: model blocks, the preview tag,
        // then (when the view gave an image) the JPEG, its length as Int32 and "THMB".
        static MemoryStream ModelFile(bool withPreview)
        {
            var ms = new MemoryStream();
            var body = new byte[300];
            new Random(1).NextBytes(body);
            ms.Write(body, 0, body.Length);
            if (withPreview)
            {
                var jpeg = new MemoryStream();
                using (var bmp = new Bitmap(40, 30))
                {
                    using (var g = Graphics.FromImage(bmp)) g.Clear(Color.SteelBlue);
                    bmp.Save(jpeg, ImageFormat.Jpeg);
                }
                ms.Write(jpeg.ToArray(), 0, (int)jpeg.Length);
                ms.Write(BitConverter.GetBytes((int)jpeg.Length), 0, 4);
                ms.Write(System.Text.Encoding.ASCII.GetBytes("THMB"), 0, 4);
            }
            ms.Position = 0;
            return ms;
        }

        static Bitmap Thumbnail(Stream file)
        {
            var provider = new ModelThumbnailProvider();
            provider.Initialize(file);
            return provider.GetThumbnail(256);
        }

        [Fact]
        public void SavedModelGivesItsPreview()
        {
            using (var bmp = Thumbnail(ModelFile(true)))
            {
                Assert.NotNull(bmp);
                Assert.Equal(new Size(40, 30), bmp.Size);
            }
        }

        [Fact]
        public void NoThumbnailWithoutPreviewOrWithBadLength()
        {
            Assert.Null(Thumbnail(ModelFile(false)));
            var bad = ModelFile(true);
            bad.Seek(-8, SeekOrigin.End);
            bad.Write(BitConverter.GetBytes((int)bad.Length - 4), 0, 4);   // reaches before the file start
            Assert.Null(Thumbnail(bad));
        }
    }
}
