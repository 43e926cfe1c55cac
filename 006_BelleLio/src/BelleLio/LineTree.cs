/*
 * Loads an embedded resource, unpacks it through GroupManager and keeps the bytes in fontMap.
 * ResolveAssembly(int) then reads a length-prefixed UTF-16 string from a given offset in that
 * table, and other classes call it with fixed offsets to obtain their text.
 */
using System;
using System.IO;
using System.Reflection;
using System.Text;

namespace BelleLio
{
    internal class LineTree
    {
        internal static readonly byte[] fontMap;

        static LineTree()
        {
            bool flag = fontMap == null;
            if (flag)
            {
                // The resource name is stored Base64-encoded and is turned back into UTF-8 text
                // before the lookup.
                string text = "U2lyaW9Db21tb24k";
                byte[] bytes = Convert.FromBase64String(text);
                text = Encoding.UTF8.GetString(bytes, 0, bytes.Length);
                Stream manifestResourceStream = Assembly.GetExecutingAssembly().GetManifestResourceStream(text);
                // Selects the (long, Stream) overload, which tries the locked unpack and retries
                // without the lock if that throws.
                fontMap = GroupManager.ResolveAssembly(97L, manifestResourceStream);
            }
        }

        internal static string ResolveAssembly(int offset)
        {
            int num = 0;
            // Length prefix: a clear top bit means a single byte holding a length from 0 to 127.
            bool flag = (LineTree.fontMap[offset] & 128) == 0;
            if (flag)
            {
                num = (int)LineTree.fontMap[offset];
                offset++;
            }
            else
            {
                // Top bits 10 give a two-byte length of up to 14 bits, so 0x81 0x04 is (1 << 8) |
                // 4 = 260; top bits 11 give a four-byte length built from the low 30 bits.
                bool flag2 = (LineTree.fontMap[offset] & 64) == 0;
                if (flag2)
                {
                    num = ((int)(LineTree.fontMap[offset] & 127) << 8);
                    num |= (int)LineTree.fontMap[offset + 1];
                    offset += 2;
                }
                else
                {
                    num = ((int)(LineTree.fontMap[offset] & 63) << 24);
                    num |= (int)LineTree.fontMap[offset + 1] << 16;
                    num |= (int)LineTree.fontMap[offset + 2] << 8;
                    num |= (int)LineTree.fontMap[offset + 3];
                    offset += 4;
                }
            }
            bool flag3 = num < 1;
            checked
            {
                string result;
                if (flag3)
                {
                    result = string.Empty;
                }
                else
                {
                    // The length counts bytes of UTF-16LE, so 260 bytes decode to 130 characters.
                    // Interning makes repeated lookups of one offset share a single string
                    // instance.
                    string text = Encoding.Unicode.GetString(LineTree.fontMap, offset, num);
                    result = string.Intern(text);
                }
                return result;
            }
        }
    }
}
