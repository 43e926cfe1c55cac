/*
 * Extension methods that fix the algorithm to Rijndael and forward to the static Encryptor and
 * Decryptor helpers, so callers pass only a stream or byte array, a target stream and a key.
 */
using System.IO;

namespace TeltaZo
{
    public static class EncryptUti
    {
        /// <summary>
        /// In every overload a null key is replaced by StringUti.Empty before forwarding.
        /// </summary>
        public static void Encrypt(this Stream source, Stream target, string Key)
        {
            Encryptor.Encrypt(source, target, EncryptionAlgorithm.Rijndael, Key ?? StringUti.Empty);
        }

        public static void Encrypt(this byte[] source, Stream target, string Key)
        {
            Encryptor.Encrypt(source, target, EncryptionAlgorithm.Rijndael, Key ?? StringUti.Empty);
        }

        public static void Decrypt(this byte[] source, Stream target, string Key)
        {
            Decryptor.Decrypt(source, target, EncryptionAlgorithm.Rijndael, Key ?? StringUti.Empty);
        }

        public static void Decrypt(this Stream source, Stream target, string Key)
        {
            Decryptor.Decrypt(source, target, EncryptionAlgorithm.Rijndael, Key ?? StringUti.Empty);
        }
    }
}
