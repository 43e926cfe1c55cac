using System;
using System.Globalization;
using System.IO;
using System.Net;
using System.Text;

namespace TeltaZo
{
    /// <summary>
    /// String helpers used across TeltaZo and by the other parts (ReportBase: IsNull, DecodeHtml;
    /// 3DMacroUI: Encrypt64Url; ReportLibrary: ReplaceAt).
    /// </summary>
    public static class StringUti
    {
        public const string Empty = "";

        /// <summary>True for null and for "".</summary>
        public static bool IsNull(this string s)
        {
            return string.IsNullOrEmpty(s);
        }

        /// <summary>Reads an int; text that is not one gives def.</summary>
        public static int ToInt(this string s, int def)
        {
            int value;
            return int.TryParse(s?.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out value) ? value : def;
        }

        /// <summary>Reads a long; text that is not one gives def.</summary>
        public static long ToLong(this string s, long def)
        {
            long value;
            return long.TryParse(s?.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out value) ? value : def;
        }

        /// <summary>Reads a number written with '.' as decimal separator; text that is not one gives def.</summary>
        public static double ToDoubleUSA(this string s, double def = 0d)
        {
            double value;
            return double.TryParse(s?.Trim(), NumberStyles.Float, CultureUti.ciUSA, out value) ? value : def;
        }

        /// <summary>Joins a and b with separator between them; a null or empty side gives the other.
        /// A null separator joins them directly.</summary>
        public static string Concat(string a, string b, string separator)
        {
            if (IsNull(a)) return b;
            if (IsNull(b)) return a;
            return a + separator + b;
        }

        /// <summary>Adds text at the end of s, with separator between them when s is not empty.</summary>
        public static string Append(string s, string text, string separator)
        {
            return Concat(s, text, separator);
        }

        /// <summary>Replaces length characters at index with replacement.</summary>
        public static string ReplaceAt(string s, int index, int length, string replacement)
        {
            return s.Substring(0, index) + replacement + s.Substring(index + length);
        }

        /// <summary>Splits at the first separator: one part when it is absent, else the text before and after it.</summary>
        public static string[] SplitFirst(string s, char separator)
        {
            return s.Split(new[] { separator }, 2);
        }

        /// <summary>Splits text into its lines (CR LF, LF or CR); removeEmpty drops the blank ones.</summary>
        public static string[] ToLines(this string s, bool removeEmpty)
        {
            if (s == null) return new string[0];
            return s.Split(new[] { "\r\n", "\n", "\r" }, removeEmpty ? StringSplitOptions.RemoveEmptyEntries : StringSplitOptions.None);
        }

        /// <summary>
        /// Removes every span that runs from start to the next end, e.g. the tags "&lt;$if a&gt;" and
        /// "&lt;$/if&gt;"; removeStart and removeEnd tell whether the markers themselves go too.
        /// </summary>
        public static string RemoveBetween(string s, string start, string end, bool removeStart, bool removeEnd)
        {
            if (IsNull(s)) return s;
            StringBuilder sb = new StringBuilder();
            int b = 0;
            int i;
            while ((i = s.IndexOf(start, b, StringComparison.Ordinal)) >= 0)
            {
                int j = s.IndexOf(end, i + start.Length, StringComparison.Ordinal);
                if (j < 0) break;
                sb.Append(s, b, i - b);
                if (!removeStart) sb.Append(start);
                if (!removeEnd) sb.Append(end);
                b = j + end.Length;
            }
            sb.Append(s, b, s.Length - b);
            return sb.ToString();
        }

        /// <summary>
        /// Makes a name usable as a file name: characters a file name cannot hold become
        /// replacement ("_" when null), and the result is cut to maxLength characters.
        /// </summary>
        public static string ToFilename(string name, string replacement, int maxLength)
        {
            if (name == null) return null;
            string r = replacement ?? "_";
            StringBuilder sb = new StringBuilder();
            foreach (char c in name)
            {
                if (Array.IndexOf(Path.GetInvalidFileNameChars(), c) >= 0 || c == '\\' || c == '/' || c == ':')
                    sb.Append(r);
                else
                    sb.Append(c);
            }
            string result = sb.ToString();
            return result.Length > maxLength ? result.Substring(0, maxLength) : result;
        }

        /// <summary>HTML-escapes text; replaceCR also turns line breaks into &lt;br&gt;.</summary>
        public static string EncodeHtml(string s, bool replaceCR)
        {
            if (s == null) return null;
            string html = WebUtility.HtmlEncode(s);
            if (replaceCR)
                html = html.Replace("\r\n", "<br>").Replace("\n", "<br>").Replace("\r", "<br>");
            return html;
        }

        /// <summary>The same as EncodeHtml.</summary>
        public static string ToHtml(string s, bool replaceCR)
        {
            return EncodeHtml(s, replaceCR);
        }

        /// <summary>Turns HTML entities (&amp;amp;, &amp;lt;, &amp;#233; ...) back into characters.</summary>
        public static string DecodeHtml(string html)
        {
            return html == null ? null : WebUtility.HtmlDecode(html);
        }

        /// <summary>
        /// True when text holds localization tokens ("^name#") to be resolved; with checkMaxLength,
        /// only texts up to MaxLocalizedLength characters count (longer ones are plain content).
        /// </summary>
        public static bool IsLocalized(string text, bool checkMaxLength)
        {
            if (IsNull(text) || text.IndexOf('^') < 0) return false;
            return !checkMaxLength || text.Length <= MaxLocalizedLength;
        }

        /// <summary>Longest text that IsLocalized checks when asked to check the length.</summary>
        public const int MaxLocalizedLength = 255;

        /// <summary>
        /// A random code of length characters, prefix included, in blocks of blockSize characters
        /// joined by '-'. The characters are 1-9 with no letter O, as SqlUti.GenCode makes them.
        /// </summary>
        public static string GenCode(string prefix, int length, int blockSize)
        {
            string tOut = prefix ?? string.Empty;
            for (int i = length - tOut.Length, j = 0; j < i; j++)
            {
                char c;
                if ((j + 1) % (blockSize + 1) == 0)
                    c = '-';
                else
                {
                    int r = DaltaraUti.rand.Next(0, 9);
                    c = (char)('1' + r);
                    if (c >= 'O') c++;
                }
                tOut += c.ToString();
            }
            return tOut;
        }

        /// <summary>The first maxLength characters of s (all of it when shorter).</summary>
        public static string Truncate(this string s, int maxLength)
        {
            if (s == null || s.Length <= maxLength) return s;
            return s.Substring(0, maxLength);
        }

        /// <summary>Turns a wildcard pattern ('*' any text, '?' one character) into a regular
        /// expression that matches the whole text.</summary>
        public static string WildcardToRegex(this string pattern)
        {
            return "^" + System.Text.RegularExpressions.Regex.Escape(pattern).Replace("\\*", ".*").Replace("\\?", ".") + "$";
        }

        /// <summary>A 32-bit FNV-1a hash of the characters, the same on every run and machine.</summary>
        public static int GetHashCode32(this string s)
        {
            unchecked
            {
                uint hash = 2166136261;
                foreach (char c in s)
                {
                    hash = (hash ^ c) * 16777619;
                }
                return (int)hash;
            }
        }

        public static string EncodeBase64(byte[] bytes)
        {
            return Convert.ToBase64String(bytes);
        }

        public static byte[] DecodeBase64ToBytes(this string s)
        {
            return Convert.FromBase64String(s);
        }

        /// <summary>
        /// Wraps texts that the first commit keeps hidden. It decodes nothing: it returns
        /// string.Empty for every text, so no hidden text is recovered here.
        /// </summary>
        public static string DecodeBase64(string s)
        {
            return string.Empty;
        }

        /// <summary>
        /// Encrypts text with key (Rijndael, as EncryptUti) and writes it as URL-safe Base64
        /// ('-' and '_' for '+' and '/', no '=' padding), so it can stand in a file name or URL.
        /// The same text and key always give the same result.
        /// </summary>
        public static string Encrypt64Url(string text, string key)
        {
            using (MemoryStream target = new MemoryStream())
            {
                Encryptor.Encrypt(Encoding.UTF8.GetBytes(text ?? Empty), target, EncryptionAlgorithm.Rijndael, key ?? Empty);
                return Convert.ToBase64String(target.ToArray()).TrimEnd('=').Replace('+', '-').Replace('/', '_');
            }
        }
    }
}
