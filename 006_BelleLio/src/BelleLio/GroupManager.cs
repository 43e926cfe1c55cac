/*
 * Unpacks a byte payload read from a stream: after a short header, a flag byte chooses whether the
 * rest is DES-decrypted, Deflate-inflated, both in that order, or returned as read. The
 * one-argument stream overload serialises callers on a shared lock, because the decrypt and
 * inflate work goes through two static MemoryStreams kept for reuse across calls. The
 * long-and-stream overload tries that locked path and, if it throws, runs the unpacking once more
 * without the lock. When every stored key byte is zero, the key is taken from the public key token
 * in the executing assembly's full name.
 */
using System;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Threading;

namespace BelleLio
{
    internal class GroupManager
    {
        /// <summary>
        /// Lock taken by ResolveAssembly(Stream) so that only one thread at a time works with the
        /// shared static buffers.
        /// </summary>
        private static readonly object syncRoot;

        private static readonly int decryptCapacity;

        private static readonly int inflateCapacity;

        /// <summary>
        /// Reused output of the DES step; it also serves as the inflate input and, when no
        /// inflation follows, as the source of the returned bytes.
        /// </summary>
        private static MemoryStream decryptBuffer;

        /// <summary>
        /// Reused output of the Deflate step; when inflation runs, its contents become the result.
        /// </summary>
        private static MemoryStream inflateBuffer;

        private static readonly byte marker;

        /// <summary>
        /// The buffers first take PathTree.Value and are then replaced by new empty streams, so
        /// after this runs both buffer fields hold MemoryStream instances.
        /// </summary>
        static GroupManager()
        {
            GroupManager.decryptBuffer = PathTree.Value;
            GroupManager.inflateBuffer = PathTree.Value;
            GroupManager.decryptCapacity = int.MaxValue;
            GroupManager.inflateCapacity = int.MinValue;
            GroupManager.decryptBuffer = new MemoryStream(0);
            GroupManager.inflateBuffer = new MemoryStream(0);
            GroupManager.syncRoot = new object();
        }

        /// <summary>
        /// Returns the simple name, the text before the first comma of the full name: for "Alpha,
        /// Culture=neutral" that is "Alpha". A name with no comma comes back whole.
        /// </summary>
        private static string ResolveAssembly(Assembly assembly)
        {
            string fullName = assembly.FullName;
            int num = fullName.IndexOf(',');
            bool flag = num >= 0;
            if (flag)
            {
                fullName = fullName.Substring(0, num);
            }
            return fullName;
        }

        /// <summary>
        /// Turns the 16 hex digits after the token prefix into 8 bytes in written order. Example:
        /// "0123456789abcdef" gives 01 23 45 67 89 AB CD EF. If the name has no token or its token
        /// is "null", PaneOptions.Value is returned. Any parse failure, such as fewer than 16
        /// characters, returns null.
        /// </summary>
        private static byte[] GetPublicKeyToken(Assembly assembly)
        {
            string text;
            try
            {
                checked
                {
                    text = assembly.FullName;
                    int num = text.IndexOf("PublicKeyToken=");
                    bool flag = num < 0;
                    if (flag)
                    {
                        num = text.IndexOf("publickeytoken=");
                    }
                    bool flag3 = num < 0;
                    if (flag3)
                    {
                        return PaneOptions.Value;
                    }
                    // Skips the 15 characters of the matched prefix, so num points at the first
                    // character of the token itself.
                    num += 15;
                    // A token written as "null" starts with n or N, while a real token is hex
                    // digits, which never include n.
                    bool flag4 = text[num] == 'n' || text[num] == 'N';
                    if (flag4)
                    {
                        return PaneOptions.Value;
                    }
                    string value = text.Substring(num, 16);
                    long num2 = long.Parse(value, NumberStyles.HexNumber);
                    // BitConverter yields the bytes in machine order, lowest first on
                    // little-endian hardware, so reversing restores the order in which the digits
                    // were written.
                    byte[] bytes = BitConverter.GetBytes(num2);
                    Array.Reverse(bytes);
                    return bytes;
                }
            }
            catch
            {
            }
            return null;
        }

        internal static byte[] ResolveAssembly(Stream stream)
        {
            object obj;
            // The lock covers the whole unpack because the static buffers are shared by every
            // call.
            Monitor.Enter(obj = GroupManager.syncRoot);
            byte[] result;
            try
            {
                // The object cast selects the (long, object) overload; with a plain Stream
                // argument the compiler would pick ResolveAssembly(long, Stream), which calls back
                // into this method.
                result = GroupManager.ResolveAssembly(97L, (object)stream);
            }
            finally
            {
                Monitor.Exit(obj);
            }
            return result;
        }

        internal static byte[] ResolveAssembly(long key, Stream stream)
        {
            byte[] result;
            try
            {
                // The first attempt goes through the locked overload; any exception falls through
                // to an unlocked retry on the same stream below.
                result = GroupManager.ResolveAssembly(stream);
                return result;
            }
            catch
            {
            }
            result = GroupManager.ResolveAssembly(97L, (object)stream);
            return result;
        }

        /// <summary>
        /// Layout: 3 ignored header bytes, then the inverted flag byte. When decrypting, an 8-byte
        /// IV and an 8-byte key follow, then the payload. If neither step runs and PathTree.Value
        /// is null, the remaining bytes are returned as read.
        /// </summary>
        internal static byte[] ResolveAssembly(long key, object source)
        {
            checked
            {
                Stream stream = source as Stream;
                Stream stream2 = stream;
                // memoryStream marks where the result is taken from; it starts as PathTree.Value
                // and moves to each buffer that a later step fills.
                MemoryStream memoryStream = PathTree.Value;
                // Starting at 1 and stopping once num reaches 4 gives exactly three reads.
                int num = 1;
                do
                {
                    int num2 = stream.ReadByte();
                    num++;
                }
                while (num < 4);
                ushort num3 = (ushort)stream.ReadByte();
                // Bit value 2 of the inverted flag asks for DES decryption and bit value 8 for
                // Deflate inflation; either, both or neither may be set.
                num3 = (ushort)~num3;
                bool flag = (num3 & 2) > 0;
                if (flag)
                {
                    DESCryptoServiceProvider dESCryptoServiceProvider = new DESCryptoServiceProvider();
                    byte[] array = ToolbarService.CreateArray(8);
                    int ivLength = stream.Read(array, 0, 8);
                    dESCryptoServiceProvider.IV = array;
                    array = ToolbarService.CreateArray(8);
                    int num4 = stream.Read(array, 0, 8);
                    bool flag2 = true;
                    byte[] array2 = array;
                    // A single non-zero byte keeps the key as read; otherwise the executing
                    // assembly's public key token replaces it.
                    for (int num5 = 0; num5 < array2.Length; num5++)
                    {
                        byte b = array2[num5];
                        bool flag3 = b > 0;
                        if (flag3)
                        {
                            flag2 = false;
                            break;
                        }
                    }
                    bool flag4 = flag2;
                    if (flag4)
                    {
                        array = GroupManager.GetPublicKeyToken(Assembly.GetExecutingAssembly());
                    }
                    dESCryptoServiceProvider.Key = array;
                    bool flag5 = GroupManager.decryptBuffer == null;
                    if (flag5)
                    {
                        bool flag6 = GroupManager.decryptCapacity == int.MaxValue;
                        if (flag6)
                        {
                            GroupManager.decryptBuffer.Capacity = (int)stream.Length;
                        }
                        else
                        {
                            GroupManager.decryptBuffer.Capacity = GroupManager.decryptCapacity;
                        }
                    }
                    GroupManager.decryptBuffer.Position = 0L;
                    ICryptoTransform cryptoTransform = dESCryptoServiceProvider.CreateDecryptor();
                    int inputBlockSize = cryptoTransform.InputBlockSize;
                    int outputBlockSize = cryptoTransform.OutputBlockSize;
                    byte[] array3 = ToolbarService.CreateArray(cryptoTransform.OutputBlockSize);
                    byte[] array4 = ToolbarService.CreateArray(cryptoTransform.InputBlockSize);
                    // num6 is the stream offset of the first ciphertext byte, 20 when the header,
                    // flag, IV and key were all read in full.
                    int num6 = (int)stream.Position;
                    // The strict < leaves the last block for TransformFinalBlock, which removes
                    // the padding. With 8-byte blocks and a 44-byte stream, the blocks at 20 and
                    // 28 go through TransformBlock and bytes 36 to 43 go to the final call.
                    while (num6 + inputBlockSize < stream.Length)
                    {
                        int num7 = stream.Read(array4, 0, inputBlockSize);
                        int num8 = cryptoTransform.TransformBlock(array4, 0, inputBlockSize, array3, 0);
                        GroupManager.decryptBuffer.Write(array3, 0, num8);
                        num6 += inputBlockSize;
                    }
                    int num9 = stream.Read(array4, 0, (int)(stream.Length - (long)num6));
                    byte[] array5 = cryptoTransform.TransformFinalBlock(array4, 0, (int)(stream.Length - (long)num6));
                    GroupManager.decryptBuffer.Write(array5, 0, array5.Length);
                    // Points the inflate step at the decrypted bytes, rewound so that
                    // DeflateStream reads them from the start.
                    stream2 = GroupManager.decryptBuffer;
                    stream2.Position = 0L;
                    memoryStream = GroupManager.decryptBuffer;
                }
                bool flag7 = (num3 & 8) > 0;
                if (flag7)
                {
                    bool flag8 = GroupManager.inflateBuffer == null;
                    if (flag8)
                    {
                        bool flag9 = GroupManager.inflateCapacity == int.MinValue;
                        if (flag9)
                        {
                            GroupManager.inflateBuffer.Capacity = (int)stream2.Length * 2;
                        }
                        else
                        {
                            GroupManager.inflateBuffer.Capacity = GroupManager.inflateCapacity;
                        }
                    }
                    GroupManager.inflateBuffer.Position = 0L;
                    // Without decryption, stream2 is still the source stream, positioned just
                    // after the flag byte, so the raw remainder is inflated.
                    DeflateStream deflateStream = new DeflateStream(stream2, CompressionMode.Decompress);
                    int num10 = 1000;
                    byte[] array6 = ToolbarService.CreateArray(num10);
                    int num11;
                    // Copies in 1000-byte chunks; the loop ends on the first read that returns
                    // fewer than 1000 bytes.
                    do
                    {
                        num11 = deflateStream.Read(array6, 0, num10);
                        bool flag10 = num11 > 0;
                        if (flag10)
                        {
                            GroupManager.inflateBuffer.Write(array6, 0, num11);
                        }
                    }
                    while (num11 >= num10);
                    // Inflated data replaces any decrypted data as the result.
                    memoryStream = GroupManager.inflateBuffer;
                }
                bool flag11 = memoryStream != null;
                byte[] result;
                if (flag11)
                {
                    // ToArray copies the buffer contents, up to its length, into a new array.
                    result = memoryStream.ToArray();
                }
                else
                {
                    // Reads everything from the current position to the end of the source stream
                    // into an array of exactly that size.
                    byte[] array7 = ToolbarService.CreateArray((int)(stream.Length - stream.Position));
                    int num11 = stream.Read(array7, 0, array7.Length);
                    result = array7;
                }
                return result;
            }
        }
    }
}
