using System;
using System.Drawing;

namespace TeltaZo
{
    public static class ColorUti
    {
        /// <summary>Color.Empty is the color that holds no value.</summary>
        public static bool IsNull(Color c)
        {
            return c.IsEmpty;
        }

        /// <summary>"#RRGGBB", or "#AARRGGBB" when the color is not opaque.</summary>
        public static string ToHtml(Color c)
        {
            if (c.A == 255)
                return string.Format("#{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B);
            return string.Format("#{0:X2}{1:X2}{2:X2}{3:X2}", c.A, c.R, c.G, c.B);
        }

        /// <summary>The same text as ToHtml, for a color stored in a text column.</summary>
        public static string ToHtmlHex(this Color c)
        {
            return ToHtml(c);
        }

        /// <summary>Reads "#RRGGBB", "#AARRGGBB" or a color name; empty text gives Color.Empty.</summary>
        public static Color FromHtml(string html)
        {
            if (StringUti.IsNull(html))
                return Color.Empty;
            if (html.StartsWith("#") && html.Length == 9)
                return Color.FromArgb(Convert.ToInt32(html.Substring(1), 16));
            return ColorTranslator.FromHtml(html);
        }

        /// <summary>The grey of the same luminance (0.299 R + 0.587 G + 0.114 B); alpha is kept.</summary>
        public static Color ToGray(Color c)
        {
            int g = (int)Math.Round(0.299 * c.R + 0.587 * c.G + 0.114 * c.B);
            return Color.FromArgb(c.A, g, g, g);
        }

        /// <summary>Scales R, G and B by value, clamped to 0-255; alpha is kept.</summary>
        public static Color Multiply(Color c, double value)
        {
            return Color.FromArgb(c.A, Clamp(c.R * value), Clamp(c.G * value), Clamp(c.B * value));
        }

        /// <summary>Moves each channel towards mid grey (128) by factor: 1 keeps the color, 0 gives grey.</summary>
        public static Color Contrast(Color c, double factor)
        {
            return Color.FromArgb(c.A, Clamp(128 + (c.R - 128) * factor), Clamp(128 + (c.G - 128) * factor), Clamp(128 + (c.B - 128) * factor));
        }

        static int Clamp(double v)
        {
            return (int)Math.Max(0, Math.Min(255, Math.Round(v)));
        }
    }
}
