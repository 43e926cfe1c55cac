/*
 * Extension helpers for System.Drawing images: per-pixel recolouring and effects, HSB colour
 * maths, resizing and clipping, JPEG and PNG saving, and loading from base64, streams and URLs.
 * The JPEG and PNG savers and the three loaders work on a Duplicate copy, so results own their
 * pixels and do not depend on the source's file or stream. Recolor, Glow, Multiply and
 * DisableEffect walk every pixel with GetPixel and SetPixel; Recolor returns a new bitmap while
 * the other three change the bitmap in place. The colour helpers feed each other: Multiply calls
 * ColorMultiply, which rebuilds the colour through ColorFromAhsb.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Net;
using System.Runtime.InteropServices;
using BelleLio;

namespace TeltaZo
{
    public static class ImageUti
    {
        /// <summary>
        /// Stretch and Min both scale to fit inside the box keeping the aspect ratio, and FitMin
        /// does the same but pads to the full box; Max scales to cover the box and crops the
        /// overflow.
        /// </summary>
        public enum ImageResizeType
        {
            Stretch,
            Min,
            Max,
            FitMin
        }

        public static string emptyImageString = LineTree.ResolveAssembly(13825);

        [DllImport("gdi32.dll", EntryPoint = "DeleteObject")]
        private static extern bool DeleteObject(IntPtr handle);

        /// <summary>
        /// Returns a new bitmap with each pixel scaled from NewColor by its brightness relative to
        /// the centre pixel (to full brightness when the centre is black); alpha is kept.
        /// </summary>
        public static Bitmap Recolor(this Image InputImage, Color NewColor)
        {
            // The copy is 32bpp ARGB at the source's resolution, so every pixel can be read and
            // written with GetPixel and SetPixel whatever the input format.
            Bitmap bitmap = new Bitmap(InputImage.Width, InputImage.Height, PixelFormat.Format32bppArgb);
            bitmap.SetResolution(InputImage.HorizontalResolution, InputImage.VerticalResolution);
            double baseBrightness = 0.0;
            Graphics graphics = Graphics.FromImage(bitmap);
            try
            {
                // Draws the source unscaled at the origin of the new bitmap.
                graphics.DrawImage(InputImage, 0, 0, new Rectangle(0, 0, InputImage.Width, InputImage.Height), GraphicsUnit.Pixel);
            }
            finally
            {
                if (graphics != null)
                {
                    graphics.Dispose();
                }
            }
            // The centre pixel sets the reference brightness; a black or transparent centre (0)
            // would give an infinite or NaN factor, so full brightness stands in for it.
            Color centerPixel = bitmap.GetPixel(bitmap.Width / 2, bitmap.Height / 2);
            baseBrightness = (double)centerPixel.GetBrightness();
            if (baseBrightness == 0.0)
                baseBrightness = 1.0;
            // Example: centre brightness 0.5 and pixel brightness 0.25 give factor 0.5, so a
            // NewColor red of 200 becomes 100; a pixel brighter than the centre gives a factor
            // above 1, and MathUti.Range is given 0 and 255 as bounds for each channel.
            for (int i = 0; i < bitmap.Height; i++)
            {
                for (int j = 0; j < bitmap.Width; j++)
                {
                    Color pixel = bitmap.GetPixel(j, i);
                    double factor = pixel.GetBrightness() / baseBrightness;
                    int alpha = pixel.A;
                    int red = MathUti.Range((int)(factor * (double)NewColor.R), 0, 255);
                    int green = MathUti.Range((int)(factor * (double)NewColor.G), 0, 255);
                    int blue = MathUti.Range((int)(factor * (double)NewColor.B), 0, 255);
                    bitmap.SetPixel(j, i, Color.FromArgb(alpha, red, green, blue));
                }
            }
            return bitmap;
        }

        public static Color Multiply(this Color color, float Multiply)
        {
            return ColorMultiply(color, Multiply);
        }

        public static Color ColorMultiply(Color color, float Multiply)
        {
            // Brightness is shifted by Multiply - 1 and then scaled by Multiply, keeping hue and
            // saturation. Example: brightness 0.5 with Multiply 1.2 becomes (0.5 + 0.2) * 1.2 =
            // 0.84; with Multiply 1 the brightness is unchanged.
            float brightness = color.GetBrightness() + (Multiply - 1f);
            // ColorFromAhsb returns alpha 0, so the source alpha is put back with FromArgb(A,
            // color).
            return Color.FromArgb(color.A, ColorFromAhsb(color.GetHue(), color.GetSaturation(), brightness * Multiply));
        }

        public static double Distance(this Color color1, Color color2)
        {
            return ColorDistance(color1, color2);
        }

        public static double ColorDistance(Color color1, Color color2)
        {
            // Euclidean distance in RGB with each channel scaled to 0..1, so results run from 0
            // for equal colours to about 1.732, the square root of 3, for black against white;
            // alpha is ignored.
            double red = (double)(color1.R - color2.R) / 255.0;
            double green = (double)(color1.G - color2.G) / 255.0;
            double blue = (double)(color1.B - color2.B) / 255.0;
            return Math.Sqrt(red * red + green * green + blue * blue);
        }

        public static Color ColorFromAhsb(float h, float s, float b)
        {
            // Hue is passed through MathUti.Range with bounds 0 and 360, saturation and brightness
            // with bounds 0 and 1, before any conversion.
            h = MathUti.Range(h, 0f, 360f);
            s = MathUti.Range(s, 0f, 1f);
            b = MathUti.Range(b, 0f, 1f);
            // Zero saturation gives a grey whose three channels all equal brightness times 255;
            // like every colour this method returns, its alpha is 0.
            if ((double)s == 0.0)
            {
                return Color.FromArgb(0, Convert.ToInt32(b * 255f), Convert.ToInt32(b * 255f), Convert.ToInt32(b * 255f));
            }
            float max;
            float min;
            // max and min are the largest and smallest channel values of the HSL model; above 0.5
            // brightness the spread narrows toward white. Example: b 0.5 and s 1 take the else
            // branch and give max 1 and min 0.
            if ((double)b > 0.5)
            {
                max = b - b * s + s;
                min = b + b * s - s;
            }
            else
            {
                max = b + b * s;
                min = b - b * s;
            }
            // sector is the 60-degree slice of the hue, 0 to 5, or 6 at exactly 360, which falls
            // to the default case.
            int sector = (int)Math.Floor((double)(h / 60f));
            // Hues from 300 up are moved below zero so the last slice measures from red at 0.
            if ((double)h >= 300.0)
            {
                h -= 360f;
            }
            h /= 60f;
            // h becomes the signed distance, in 60-degree units, from the nearest primary (red 0,
            // green 2, blue 4), between -1 and 1; mid then lies between min and max. Example: hue
            // 90 gives sector 1, h 1.5, minus 2 gives -0.5, and the odd branch gives mid = min +
            // 0.5 * (max - min).
            h -= 2f * (float)Math.Floor((double)(((float)sector + 1f) % 6f / 2f));
            float mid;
            if (sector % 2 == 0)
            {
                mid = h * (max - min) + min;
            }
            else
            {
                mid = min - h * (max - min);
            }
            // Convert.ToInt32 rounds half to even, so 0.5 * 255 = 127.5 becomes 128.
            int maxValue = Convert.ToInt32(max * 255f);
            int midValue = Convert.ToInt32(mid * 255f);
            int minValue = Convert.ToInt32(min * 255f);
            // Each sector places max, mid and min in a different order across R, G and B; sector 1
            // puts max in green and mid in red, so the hue 90 example gives (128, 255, 0).
            switch (sector)
            {
                case 1:
                    return Color.FromArgb(0, midValue, maxValue, minValue);
                case 2:
                    return Color.FromArgb(0, minValue, maxValue, midValue);
                case 3:
                    return Color.FromArgb(0, minValue, midValue, maxValue);
                case 4:
                    return Color.FromArgb(0, midValue, minValue, maxValue);
                case 5:
                    return Color.FromArgb(0, maxValue, minValue, midValue);
                default:
                    return Color.FromArgb(0, maxValue, midValue, minValue);
            }
        }

        public static void SavePngNoGamma(this Bitmap image, string filename)
        {
            byte[] data;
            MemoryStream memoryStream = new MemoryStream();
            try
            {
                // Encodes to PNG in memory first so the chunks can be walked and copied
                // selectively into the file.
                image.Save(memoryStream, ImageFormat.Png);
                data = memoryStream.ToArray();
            }
            finally
            {
                if (memoryStream != null)
                {
                    memoryStream.Dispose();
                }
            }
            using (FileStream fileStream = new FileStream(filename, FileMode.Create))
            {
                // Copies the 8-byte PNG signature; chunks start at offset 8.
                fileStream.Write(data, 0, 8);
                int position = 8;
                byte[] lengthBytes = ToolbarService.CreateArray(4);
                int chunkLength = 0;
                string chunkType = string.Empty;
                // Each PNG chunk is a 4-byte big-endian length, a 4-byte type, the data and a
                // 4-byte CRC, so it spans 12 + length bytes; the walk stops once 12 or fewer bytes
                // remain.
                while (position < data.LongLength - 12L)
                {
                    lengthBytes[0] = data[position];
                    lengthBytes[1] = data[position + 1];
                    lengthBytes[2] = data[position + 2];
                    lengthBytes[3] = data[position + 3];
                    // The length is stored most significant byte first, so it is reversed on
                    // little-endian machines before BitConverter reads it.
                    if (BitConverter.IsLittleEndian)
                    {
                        Array.Reverse(lengthBytes);
                    }
                    chunkLength = BitConverter.ToInt32(lengthBytes, 0);
                    chunkType = System.Text.Encoding.ASCII.GetString(data, position + 4, 4);
                    // A chunk of the first resolved type is skipped and everything after it is
                    // written unchanged, so only its first occurrence is removed; meeting either
                    // of the two other resolved types first writes the rest unchanged, leaving the
                    // file as encoded.
                    if (!(chunkType == LineTree.ResolveAssembly(13679)))
                    {
                        if (chunkType == LineTree.ResolveAssembly(13688) || chunkType == LineTree.ResolveAssembly(13697))
                        {
                            fileStream.Write(data, position, data.Length - position);
                            break;
                        }
                        // Any other chunk is copied whole, header and CRC included, and the walk
                        // moves to the next one.
                        fileStream.Write(data, position, 12 + chunkLength);
                        position += 12 + chunkLength;
                        continue;
                    }
                    position += 12 + chunkLength;
                    fileStream.Write(data, position, data.Length - position);
                    break;
                }
                fileStream.Close();
            }
        }

        public static ImageCodecInfo GetEncoderInfo(string MimeType)
        {
            // Returns the first installed encoder whose MimeType equals the argument by ordinal
            // string comparison, or null when none does.
            ImageCodecInfo[] imageEncoders = ImageCodecInfo.GetImageEncoders();
            for (int i = 0; i < imageEncoders.Length; i++)
            {
                ImageCodecInfo result = imageEncoders[i];
                if (result.MimeType == MimeType)
                {
                    return result;
                }
            }
            return null;
        }

        public static void SaveJpg(this Image image, string filename, double quality)
        {
            ImageCodecInfo encoderInfo = GetEncoderInfo(LineTree.ResolveAssembly(13706));
            EncoderParameters encoderParameters = new EncoderParameters(1);
            // Quality 0..1 is scaled to the encoder's 0..100 range and truncated by the cast, so
            // 0.5 becomes 50.
            EncoderParameter qualityParameter = new EncoderParameter(Encoder.Quality, (long)(quality * 100.0));
            encoderParameters.Param[0] = qualityParameter;
            // Saves from a Duplicate copy that is disposed afterwards, so the caller's image is
            // not the one being encoded.
            Bitmap bitmap = Duplicate(image);
            try
            {
                bitmap.Save(filename, encoderInfo, encoderParameters);
            }
            finally
            {
                if (bitmap != null)
                {
                    bitmap.Dispose();
                }
            }
        }

        /// <summary>
        /// Stream counterpart of the file overload; EncodeBase64 uses it for JPEG output.
        /// </summary>
        public static void SaveJpg(this Image image, Stream stream, double quality)
        {
            ImageCodecInfo encoderInfo = GetEncoderInfo(LineTree.ResolveAssembly(13706));
            EncoderParameters encoderParameters = new EncoderParameters(1);
            EncoderParameter qualityParameter = new EncoderParameter(Encoder.Quality, (long)(quality * 100.0));
            encoderParameters.Param[0] = qualityParameter;
            Bitmap bitmap = Duplicate(image);
            try
            {
                bitmap.Save(stream, encoderInfo, encoderParameters);
            }
            finally
            {
                if (bitmap != null)
                {
                    bitmap.Dispose();
                }
            }
        }

        public static void SavePng(this Image image, string filename)
        {
            // Writes ordinary PNG from a disposed Duplicate copy; SavePngNoGamma is the variant
            // that filters chunks.
            Bitmap bitmap = Duplicate(image);
            try
            {
                bitmap.Save(filename, ImageFormat.Png);
            }
            finally
            {
                if (bitmap != null)
                {
                    bitmap.Dispose();
                }
            }
        }

        public static void SavePng(this Image image, Stream stream)
        {
            Bitmap bitmap = Duplicate(image);
            try
            {
                bitmap.Save(stream, ImageFormat.Png);
            }
            finally
            {
                if (bitmap != null)
                {
                    bitmap.Dispose();
                }
            }
        }

        /// <summary>
        /// Coordinates outside the mask count as unset, so pixels on the edges have fewer possible
        /// neighbours.
        /// </summary>
        private static bool IsSet(bool[,] mask, int width, int height, int x, int y)
        {
            if (x < 0 || x >= width)
            {
                return false;
            }
            if (y < 0 || y >= height)
            {
                return false;
            }
            return mask[x, y];
        }

        private static bool HasDiagonalNeighbor(bool[,] mask, int width, int height, int x, int y)
        {
            // True when any of the four diagonal neighbours is set; the last one is tested only
            // after the first three are all unset.
            if (!IsSet(mask, width, height, x - 1, y - 1) && !IsSet(mask, width, height, x + 1, y - 1) && !IsSet(mask, width, height, x - 1, y + 1))
            {
                return IsSet(mask, width, height, x + 1, y + 1);
            }
            return true;
        }

        private static bool LacksDiagonalNeighbor(bool[,] mask, int width, int height, int x, int y)
        {
            if (IsSet(mask, width, height, x - 1, y - 1) && IsSet(mask, width, height, x + 1, y - 1) && IsSet(mask, width, height, x - 1, y + 1))
            {
                return !IsSet(mask, width, height, x + 1, y + 1);
            }
            return true;
        }

        public static void Glow(this Bitmap bmp, Color Color, int Radius)
        {
            int width = bmp.Width;
            int height = bmp.Height;
            // The starting mask is every pixel with alpha above 128.
            bool[,] mask = new bool[width, height];
            for (int i = 0; i < width; i++)
            {
                for (int j = 0; j < height; j++)
                {
                    mask[i, j] = bmp.GetPixel(i, j).A > 128;
                }
            }
            // Each pass grows the mask by one step through diagonal neighbours and paints the new
            // pixels; a Radius of 0 or less changes nothing.
            for (int i = 0; i < Radius; i++)
            {
                // Alpha falls from 150 on the first pass to 20 on the last with integer division:
                // Radius 5 gives 150, 117, 85, 52 and 20, and Radius 1 gives 150 alone.
                int alpha = Radius > 1 ? 20 + 130 * (Radius - i - 1) / (Radius - 1) : 150;
                Color glowColor = Color.FromArgb(alpha, Color);
                // New pixels are marked in a copy so that pixels added in this pass seed growth
                // only from the next pass on.
                bool[,] nextMask = (bool[,])mask.Clone();
                for (int k = 0; k < width; k++)
                {
                    for (int l = 0; l < height; l++)
                    {
                        if (!mask[k, l] && HasDiagonalNeighbor(mask, width, height, k, l))
                        {
                            // SetPixel replaces the pixel outright rather than blending the glow
                            // over it.
                            bmp.SetPixel(k, l, glowColor);
                            nextMask[k, l] = true;
                        }
                    }
                }
                mask = nextMask;
            }
        }

        public static void Multiply(this Bitmap bmp, double value)
        {
            int width = bmp.Width;
            int height = bmp.Height;
            for (int i = 0; i < width; i++)
            {
                for (int j = 0; j < height; j++)
                {
                    Color pixel = bmp.GetPixel(i, j);
                    // Each pixel is replaced in place by ColorUti.Multiply of itself and value.
                    bmp.SetPixel(i, j, ColorUti.Multiply(pixel, value));
                }
            }
        }

        public static void DisableEffect(this Bitmap bmp)
        {
            int width = bmp.Width;
            int height = bmp.Height;
            bool[,] mask = new bool[width, height];
            for (int i = 0; i < width; i++)
            {
                for (int j = 0; j < height; j++)
                {
                    // The mask is taken before any change; only pixels with alpha above 128 are
                    // converted by ColorUti.ToGray and then ColorUti.Contrast with 0.3, the rest
                    // are left as they are.
                    mask[i, j] = bmp.GetPixel(i, j).A > 128;
                }
            }
            for (int i = 0; i < width; i++)
            {
                for (int j = 0; j < height; j++)
                {
                    if (mask[i, j])
                    {
                        Color c = bmp.GetPixel(i, j);
                        c = ColorUti.Contrast(ColorUti.ToGray(c), 0.3);
                        bmp.SetPixel(i, j, c);
                    }
                }
            }
        }

        public static Bitmap Resize(this Bitmap src, int width, int height, ImageResizeType type = ImageResizeType.Stretch)
        {
            // FitMin also sets minMode, so it shares Min's path and choice of size and differs
            // only in canvas size and placement at draw time.
            bool fitMin = type == ImageResizeType.FitMin;
            bool minMode = type == ImageResizeType.Min || fitMin;
            bool maxMode = type == ImageResizeType.Max;
            int newWidth = src.Width;
            int newHeight = src.Height;
            // With both dimensions unset by Defs.IsNull there is nothing to scale to, so the call
            // throws.
            if (Defs.IsNull(width))
            {
                if (Defs.IsNull(height))
                {
                    throw new InvalidOperationException(LineTree.ResolveAssembly(13727));
                }
            }
            // With one dimension unset the other is scaled to keep the aspect ratio, using integer
            // division. Example: a 200x100 source with width unset and height 50 gives 200 * 50 /
            // 100 = 100 wide.
            if (Defs.IsNull(width))
            {
                newWidth = newWidth * height / newHeight;
                newHeight = height;
            }
            else if (Defs.IsNull(height))
            {
                newHeight = newHeight * width / newWidth;
                newWidth = width;
            }
            else
            {
                // Ratios of source to target size; dividing a source side by one of them scales
                // the source onto that target side.
                double widthRatio = (double)newWidth / (double)width;
                double heightRatio = (double)newHeight / (double)height;
                // Outside Max the larger ratio wins so the result fits inside the box; Max picks
                // the smaller so it covers the box. Example: 200x100 into 50x50 gives ratios 4 and
                // 2, so fitting gives 50x25 and Max gives 100x50.
                if (widthRatio < heightRatio == maxMode)
                {
                    newWidth = width;
                    newHeight = (int)((double)newHeight / widthRatio);
                }
                else
                {
                    newWidth = (int)((double)newWidth / heightRatio);
                    newHeight = height;
                }
            }
            // In Stretch mode, results with both sides 80 or less take the thumbnail path below;
            // every other case is drawn with high-quality bicubic interpolation.
            if (minMode || maxMode || newWidth > 80 || newHeight > 80)
            {
                // An unset dimension takes the computed size so the canvas for FitMin and Max has
                // both sides defined.
                if (Defs.IsNull(width))
                {
                    width = newWidth;
                }
                if (Defs.IsNull(height))
                {
                    height = newHeight;
                }
                // FitMin and Max use the requested box as the canvas, while Stretch and Min use
                // the scaled size.
                Bitmap bitmap = new Bitmap(fitMin || maxMode ? width : newWidth, (fitMin || maxMode) ? height : newHeight, PixelFormat.Format32bppArgb);
                using (Graphics graphics = Graphics.FromImage(bitmap))
                {
                    graphics.Clear(Color.Transparent);
                    graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
                    // FitMin and Max centre horizontally, but only FitMin centres vertically; Max
                    // aligns to the top, so its overflow is cut at the sides or the bottom.
                    // Example: 200x100 into 50x50 draws 50x25 at y 12 for FitMin, and 100x50 at x
                    // -25 for Max.
                    graphics.DrawImage(src, (fitMin || maxMode) ? ((width - newWidth) / 2) : 0, fitMin ? ((height - newHeight) / 2) : 0, newWidth, newHeight);
                    return bitmap;
                }
            }
            // The thumbnail is made without an abort callback and copied into a new Bitmap.
            return new Bitmap(src.GetThumbnailImage(newWidth, newHeight, null, IntPtr.Zero));
        }

        public static Bitmap Clip(this Bitmap src, int x, int y, int w, int h)
        {
            return Clip(src, new Rectangle(x, y, w, h));
        }

        public static Bitmap Clip(this Bitmap src, Rectangle bounds)
        {
            Bitmap bitmap = new Bitmap(bounds.Width, bounds.Height, PixelFormat.Format32bppArgb);
            Graphics graphics = Graphics.FromImage(bitmap);
            try
            {
                graphics.Clear(Color.Transparent);
                // Copies the bounds region of the source to the origin of a new transparent 32bpp
                // ARGB bitmap; any part of bounds outside the source stays transparent.
                graphics.DrawImage(src, 0, 0, bounds, GraphicsUnit.Pixel);
            }
            finally
            {
                if (graphics != null)
                {
                    graphics.Dispose();
                }
            }
            return bitmap;
        }

        public static bool IsTransparent(this Bitmap bmp)
        {
            // A null or zero-sized bitmap is reported as not transparent.
            if (bmp == null || bmp.Width == 0 || bmp.Height == 0)
            {
                return false;
            }
            // Only five pixels are sampled, the four corners and the centre, and any one with
            // alpha 0 counts; transparency elsewhere is not detected.
            if (bmp.GetPixel(0, 0).A == 0)
            {
                return true;
            }
            if (bmp.GetPixel(bmp.Width - 1, 0).A == 0)
            {
                return true;
            }
            if (bmp.GetPixel(bmp.Width - 1, bmp.Height - 1).A == 0)
            {
                return true;
            }
            if (bmp.GetPixel(0, bmp.Height - 1).A == 0)
            {
                return true;
            }
            if (bmp.GetPixel(bmp.Width / 2, bmp.Height / 2).A == 0)
            {
                return true;
            }
            return false;
        }

        public static string MimeType(this Image img)
        {
            // Matches an installed encoder's FormatID to the image's RawFormat; formats with no
            // encoder, such as an in-memory bitmap, get the fallback string instead.
            ImageCodecInfo imageCodecInfo = ImageCodecInfo.GetImageEncoders().FirstOrDefault((ImageCodecInfo codec) => codec.FormatID == img.RawFormat.Guid);
            if (imageCodecInfo == null)
            {
                return LineTree.ResolveAssembly(13798);
            }
            return imageCodecInfo.MimeType;
        }

        public static string EncodeBase64(this Image img)
        {
            ImageFormat format;
            // JPEG and PNG sources keep their format; anything else becomes PNG when it is 32bpp
            // ARGB, so its alpha survives, and JPEG otherwise.
            if (img.RawFormat.Equals(ImageFormat.Jpeg) || img.RawFormat.Equals(ImageFormat.Png))
            {
                format = img.RawFormat;
            }
            else if (img.PixelFormat != PixelFormat.Format32bppArgb)
            {
                format = ImageFormat.Jpeg;
            }
            else
            {
                format = ImageFormat.Png;
            }
            return EncodeBase64(img, format);
        }

        public static string EncodeBase64(this Image img, ImageFormat format, double quality = 0.95)
        {
            using (MemoryStream memoryStream = new MemoryStream())
            {
                // JPEG goes through SaveJpg so the quality applies, 0.95 by default; other formats
                // are saved from a clone that is disposed afterwards.
                if (ImageFormat.Jpeg.Equals(format))
                {
                    img.SaveJpg(memoryStream, quality);
                }
                else
                {
                    using (Image image = img.Clone() as Image)
                    {
                        image.Save(memoryStream, format);
                    }
                }
                return StringUti.EncodeBase64(memoryStream.ToArray());
            }
        }

        public static Bitmap BitmapFromBase64(this string imageText)
        {
            MemoryStream memoryStream = new MemoryStream();
            try
            {
                // Convert.FromBase64String throws FormatException on text that is not valid
                // base64, and Image.FromStream throws on bytes that are not an image; neither is
                // caught here.
                byte[] bytes = Convert.FromBase64String(imageText);
                memoryStream.Write(bytes, 0, bytes.Length);
                memoryStream.Seek(0L, SeekOrigin.Begin);
                // GDI+ needs the stream to stay open for as long as an image loaded from it is
                // used, so a Duplicate is returned before the stream is disposed.
                return Duplicate(Image.FromStream(memoryStream));
            }
            finally
            {
                if (memoryStream != null)
                {
                    memoryStream.Dispose();
                }
            }
        }

        public static bool IsImageIndexed(Image image)
        {
            PixelFormat pixelFormat = image.PixelFormat;
            // Matches the general indexed flag and the 1, 4 and 8 bit indexed formats;
            // Graphics.FromImage cannot draw into such images.
            return pixelFormat == PixelFormat.Indexed
                || pixelFormat == PixelFormat.Format1bppIndexed
                || pixelFormat == PixelFormat.Format4bppIndexed
                || pixelFormat == PixelFormat.Format8bppIndexed;
        }

        /// <summary>
        /// Any load failure returns null (NullImage.Value) instead of throwing.
        /// </summary>
        public static Image GetImageFromStream(Stream stream)
        {
            try
            {
                // The image is duplicated before it is disposed, so the result stays usable after
                // the caller closes the stream.
                using (Image image = Image.FromStream(stream))
                {
                    return Duplicate(image);
                }
            }
            catch
            {
                return NullImage.Value;
            }
        }

        /// <summary>
        /// Returns null for a null-like url and on a download or decode failure (NullImage.Value).
        /// </summary>
        public static Image GetImageFromUrl(string url)
        {
            // StringUti.IsNull decides what counts as an empty url.
            if (StringUti.IsNull(url))
            {
                return null;
            }
            try
            {
                // The whole response is downloaded into memory and decoded there; the returned
                // Duplicate does not depend on that memory stream.
                WebClient webClient = new WebClient();
                using (MemoryStream memoryStream = new MemoryStream(webClient.DownloadData(url)))
                {
                    return Duplicate(Image.FromStream(memoryStream));
                }
            }
            catch
            {
                return NullImage.Value;
            }
        }

        public static Bitmap Duplicate(this Image image)
        {
            // The copy is a new Bitmap at the source size in 32bpp ARGB, whatever the source's
            // pixel format.
            return new Bitmap(image);
        }

        public static Bitmap Adjust(this Image image, float contrast = 1f, float brightness = 1f, float gamma = 1f)
        {
            // Brightness 1 adds nothing; other values add brightness - 1 to each colour channel.
            float offset = brightness - 1f;
            // A 5x5 colour matrix: the diagonal scales R, G and B by contrast, alpha stays 1, and
            // the last row adds the offset. Example: contrast 1.2 and brightness 1.1 turn a
            // channel of 0.5 into 0.5 * 1.2 + 0.1 = 0.7.
            float[][] matrix = JaggedFloatArrays.CreateArray(5);
            float[] redRow = FloatArrays.CreateArray(5);
            redRow[0] = contrast;
            matrix[0] = redRow;
            float[] greenRow = FloatArrays.CreateArray(5);
            greenRow[1] = contrast;
            matrix[1] = greenRow;
            float[] blueRow = FloatArrays.CreateArray(5);
            blueRow[2] = contrast;
            matrix[2] = blueRow;
            float[] alphaRow = FloatArrays.CreateArray(5);
            alphaRow[3] = 1f;
            matrix[3] = alphaRow;
            float[] offsetRow = FloatArrays.CreateArray(5);
            offsetRow[0] = offset;
            offsetRow[1] = offset;
            offsetRow[2] = offset;
            offsetRow[4] = 1f;
            matrix[4] = offsetRow;
            ImageAttributes imageAttributes = new ImageAttributes();
            imageAttributes.ClearColorMatrix();
            imageAttributes.SetColorMatrix(new ColorMatrix(matrix), ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
            // The gamma argument is inverted before SetGamma, whereas Gamma below passes its value
            // unchanged.
            imageAttributes.SetGamma(1f / gamma, ColorAdjustType.Bitmap);
            // The result starts as a copy of the image, and the adjusted image is then drawn over
            // it at the same size.
            Bitmap bitmap = new Bitmap(image);
            Graphics graphics = Graphics.FromImage(bitmap);
            try
            {
                graphics.DrawImage(image, new Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, imageAttributes);
            }
            finally
            {
                if (graphics != null)
                {
                    graphics.Dispose();
                }
            }
            return bitmap;
        }

        public static Bitmap Gamma(this Image image, float value)
        {
            ImageAttributes imageAttributes = new ImageAttributes();
            imageAttributes.ClearColorMatrix();
            imageAttributes.SetGamma(value, ColorAdjustType.Bitmap);
            // The three points are the upper-left, upper-right and lower-left corners of the
            // destination, so the full source rectangle is drawn unscaled.
            Point[] destPara = PointArrays.CreateArray(3);
            destPara[0] = new Point(0, 0);
            destPara[1] = new Point(image.Width, 0);
            destPara[2] = new Point(0, image.Height);
            Rectangle srcRect = new Rectangle(0, 0, image.Width, image.Height);
            // Drawn into a new blank bitmap, which defaults to 32bpp ARGB.
            Bitmap bitmap = new Bitmap(image.Width, image.Height);
            Graphics graphics = Graphics.FromImage(bitmap);
            try
            {
                graphics.DrawImage(image, destPara, srcRect, GraphicsUnit.Pixel, imageAttributes);
            }
            finally
            {
                if (graphics != null)
                {
                    graphics.Dispose();
                }
            }
            return bitmap;
        }
    }
}
