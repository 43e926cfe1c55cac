// Stand-in for Managed DirectX 9 device resources (Texture, Surface, SurfaceLoader, GraphicsStream) and the
// Direct3DX text and line helpers (Font, Line): nothing is drawn; each object keeps what it was made from,
// and a back-buffer surface saves as a bitmap of its last clear colour.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace Microsoft.DirectX.Direct3D
{
    [Flags] public enum Usage { None = 0 }
    public enum Pool { Managed = 1 }
    public enum ImageFileFormat { Bmp = 0 }
    [Flags] public enum DrawTextFormat { Right = 0x2, Bottom = 0x8 }

    public class Texture : IDisposable
    {
        private Texture(Size size) { Size = size; }
        internal Size Size { get; private set; }

        /// <summary>A texture of the bitmap's size; the pixels stay with the caller's bitmap.</summary>
        public static Texture FromBitmap(Device device, Bitmap image, Usage usage, Pool pool)
        {
            return new Texture(image.Size);
        }

        public void Dispose() { }
    }

    public class Surface : IDisposable
    {
        internal Surface(int width, int height, Color color) { Width = width; Height = height; Color = color; }
        internal int Width { get; private set; }
        internal int Height { get; private set; }
        internal Color Color { get; private set; }
        public void Dispose() { }
    }

    public class GraphicsStream : MemoryStream
    {
        internal GraphicsStream(byte[] data) : base(data) { }
    }

    public static class SurfaceLoader
    {
        /// <summary>The rectangle of the surface as a bitmap file in a stream, positioned at its start.</summary>
        public static GraphicsStream SaveToStream(ImageFileFormat format, Surface surface, Rectangle rect)
        {
            using (var bmp = new Bitmap(rect.Width, rect.Height))
            using (var ms = new MemoryStream())
            {
                using (Graphics g = Graphics.FromImage(bmp)) g.Clear(surface.Color);
                bmp.Save(ms, ImageFormat.Bmp);
                return new GraphicsStream(ms.ToArray());
            }
        }
    }

    public class Font : IDisposable
    {
        public Font(Device device, System.Drawing.Font font) { Description = font; }
        internal System.Drawing.Font Description { get; private set; }

        /// <summary>Draws nothing; returns the text height in pixels, as the real call does.</summary>
        public int DrawText(object sprite, string text, int x, int y, Color color) { return Description.Height; }

        public int DrawText(object sprite, string text, Rectangle rect, DrawTextFormat format, Color color) { return Description.Height; }

        public void Dispose() { }
    }

    public class Line : IDisposable
    {
        public Line(Device device) { Width = 1; }
        public float Width { get; set; }
        public void Draw(Vector2[] vertexList, Color color) { }
        public void Dispose() { }
    }
}
