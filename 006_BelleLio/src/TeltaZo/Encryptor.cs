using System;
using System.IO;
using System.Security.Cryptography;
using BelleLio;

namespace TeltaZo
{
    /// <summary>
    /// Encrypts what Decryptor decrypts: the same algorithm and key string give back the data.
    /// </summary>
    public class Encryptor : IDisposable
    {
        private SymmetricCipher transformer;

        public Encryptor(EncryptionAlgorithm algID, string key)
        {
            transformer = new SymmetricCipher(algID, key);
        }

        /// <summary>Writes the encrypted source to target; target stays open.</summary>
        public void Encrypt(Stream source, Stream target)
        {
            using (var c = new CryptoStream(target, transformer.algorithm.CreateEncryptor(), CryptoStreamMode.Write, true))
                source.CopyTo(c);
        }

        public void Dispose()
        {
        }

        public static void Encrypt(Stream source, Stream target, EncryptionAlgorithm algID, string EncryptionKey)
        {
            using (var en = new Encryptor(algID, EncryptionKey))
            {
                en.Encrypt(source, target);
            }
        }

        public static void Encrypt(byte[] source, Stream target, EncryptionAlgorithm algID, string encryptionKey)
        {
            using (var si = new MemoryStream(source))
            {
                Encrypt(si, target, algID, encryptionKey);
            }
        }
    }
}
