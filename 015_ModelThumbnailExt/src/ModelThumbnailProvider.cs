/*
 * Returns the JPEG stored at the end of a .tdm file as its Explorer thumbnail. The file must end
 * with the JPEG bytes, then a 4-byte length, then the ASCII mark THMB. Any mismatch or exception
 * gives null, which means no thumbnail.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using SharpShell.Attributes;
using SharpShell.SharpThumbnailHandler;

namespace ModelThumbnailExt
{
    [ComVisible(true)]
    [Guid("a51de2f3-11b2-4d57-9d7a-1fc057c3e597")]
    [COMServerAssociation(AssociationType.Class, ".tdm")]
    public class ModelThumbnailProvider : SharpThumbnailHandler
    {
        protected override Bitmap GetThumbnailImage(uint width)
        {
            try
            {
                var stream = SelectedItemStream;
                // Eight bytes is the minimum, enough for the length field plus the mark.
                if (stream == null || stream.Length < 8)
                    return null;

                stream.Seek(-4, SeekOrigin.End);
                byte[] markBytes = new byte[4];
                stream.Read(markBytes, 0, 4);
                string mark = Encoding.ASCII.GetString(markBytes);
                if (mark != "THMB")
                    return null;

                stream.Seek(-8, SeekOrigin.End);
                byte[] lenBytes = new byte[4];
                stream.Read(lenBytes, 0, 4);
                // The length is read in the machine's byte order.
                int jpegLen = BitConverter.ToInt32(lenBytes, 0);
                if (jpegLen <= 0 || jpegLen > stream.Length)
                    return null;

                // A length of 1000, for example, puts the JPEG 1008 bytes before the end.
                stream.Seek(-8 - jpegLen, SeekOrigin.End);
                byte[] jpegBytes = new byte[jpegLen];
                stream.Read(jpegBytes, 0, jpegLen);

                Bitmap result;
                using (var ms = new MemoryStream(jpegBytes))
                using (var orig = new System.Drawing.Bitmap(ms))
                {
                    // Copying frees the bitmap from the memory stream, which GDI+ otherwise needs
                    // to keep open.
                    result = new System.Drawing.Bitmap(orig);
                }
                return result;
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
