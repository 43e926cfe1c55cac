using System;
using System.Drawing;
using System.IO;
using Xunit;

namespace ModelThumbnailExt.Tests
{
    public class ThumbnailTests
    {
        // A model saved by 020's DataFile.xSaveToFile: model blocks, the preview tag, then the
        // view's preview image, its length as Int32 and "THMB".
        static MemoryStream ModelFile(bool withPreview)
        {
            var b = File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(typeof(ThumbnailTests).Assembly.Location), "data", "casa.tdm"));
            int cut = withPreview ? 0 : BitConverter.ToInt32(b, b.Length - 8) + 8;   // as saved when the view gives no image
            var ms = new MemoryStream();
            ms.Write(b, 0, b.Length - cut);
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
                Assert.Equal(256, Math.Max(bmp.Width, bmp.Height));   // the view's preview: longer side 256 px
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
