/*
 * Turns Base64 ciphertext or encrypted streams back into plaintext, using a SymmetricCipher that
 * the constructor builds once from an algorithm ID and a key. The string path decodes Base64,
 * reads the result through a decrypting CryptoStream as text, and trims one trailing line ending.
 * The stream path copies the decrypted bytes straight into a target stream. The static overloads
 * build a short-lived Decryptor for each call, and the byte-array overload wraps its input in a
 * MemoryStream before taking the stream path.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using BelleLio;

namespace TeltaZo
{
    /// <summary>
    ///     主数据解密类
    /// </summary>
    public class Decryptor : IDisposable
    {
        public Decryptor(EncryptionAlgorithm algID, string key)
        {
            transformer = new SymmetricCipher(algID, key);
        }

        /// <summary>
        /// Whitespace around the input is trimmed before Base64 decoding, so padded input is
        /// accepted; the plaintext is decoded with StreamReader's default encoding detection.
        /// </summary>
        public string Decrypt(string MainString)
        {
            using (var msMain = new MemoryStream(Convert.FromBase64String(MainString.Trim())))
            {
                using (var csDecrypt = new CryptoStream(msMain, transformer.algorithm.CreateDecryptor(), CryptoStreamMode.Read))
                {
                    using (var sr = new StreamReader(csDecrypt))
                    {
                        var resultDecrypt = sr.ReadToEnd();

                        // Only one line ending is removed: "abc\r\n" becomes "abc", while
                        // "abc\n\n" becomes "abc\n".
                        if (resultDecrypt.EndsWith("\r\n"))
                        {
                            resultDecrypt = resultDecrypt.Substring(0, resultDecrypt.Length - 2);
                        }
                        else if (resultDecrypt.EndsWith("\n"))
                        {
                            resultDecrypt = resultDecrypt.Substring(0, resultDecrypt.Length - 1);
                        }

                        // Close the streams.
                        sr.Close();
                        csDecrypt.Close();
                        msMain.Close();

                        return resultDecrypt;
                    }
                }
            }
        }

        public void Decrypt(Stream source, Stream target)
        {
            // The CryptoStream pulls and decrypts bytes from source on demand, starting at its
            // current position; disposing it in finally also closes source.
            var c = new CryptoStream(source, transformer.algorithm.CreateDecryptor(), CryptoStreamMode.Read);
            try
            {
                c.CopyTo(target);
            }
            finally
            {
                if (c != null)
                {
                    ((IDisposable) c).Dispose();
                }
            }
        }

        #region "IDisposable Support"

        private SymmetricCipher transformer;

        public void Dispose()
        {
        }

        #endregion

        #region 两个方便静态方法

        /// <summary>
        /// Each static call builds a new cipher from the key, so repeated calls do not share one.
        /// </summary>
        public static string Decrypt(string MainString, EncryptionAlgorithm algID, string EncryptionKey)
            {
                using (var de = new Decryptor(algID, EncryptionKey))
                {
                    return de.Decrypt(MainString);
                }
            }

        public static void Decrypt(Stream source, Stream target, EncryptionAlgorithm algID, string EncryptionKey)
        {
            using (var de = new Decryptor(algID, EncryptionKey))
            {
                de.Decrypt(source, target);
            }
        }

        public static void Decrypt(byte[] source, Stream target, EncryptionAlgorithm algID, string encryptionKey)
        {
            using (var si = new MemoryStream(source))
            {
                Decrypt(si, target, algID, encryptionKey);
            }
        }

        #endregion
    }
}
