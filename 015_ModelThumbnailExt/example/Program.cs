// Example: does Explorer's part for the thumbnail plug-in (Explorer itself can't be had here).
// usage: ThumbnailHost.exe MODEL.tdm OUT.png [width]
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace ThumbnailHost
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length < 2) { Console.Error.WriteLine("usage: ThumbnailHost MODEL.tdm OUT.png [width]"); return 2; }
            uint width = args.Length > 2 ? uint.Parse(args[2]) : 256;
            using (var file = File.OpenRead(args[0]))
            {
                var provider = new ModelThumbnailExt.ModelThumbnailProvider();
                provider.Initialize(file);
                using (Bitmap bmp = provider.GetThumbnail(width))
                {
                    if (bmp == null) { Console.Error.WriteLine("no thumbnail in " + args[0]); return 1; }
                    bmp.Save(args[1], ImageFormat.Png);
                    Console.WriteLine(args[1] + ": " + bmp.Width + "x" + bmp.Height);
                }
            }
            return 0;
        }
    }
}
