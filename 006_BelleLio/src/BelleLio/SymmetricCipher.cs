using System.Security.Cryptography;
using System.Text;
using TeltaZo;

namespace BelleLio
{
    /// <summary>
    /// The symmetric algorithm that Encryptor and Decryptor share for one algorithm and key string.
    /// Key and IV come from the key string alone (its SHA-256 and MD5 hashes, cut to the sizes the
    /// algorithm takes), so the same key string always encrypts and decrypts alike.
    /// </summary>
    internal class SymmetricCipher
    {
        internal readonly SymmetricAlgorithm algorithm;

        internal SymmetricCipher(EncryptionAlgorithm algID, string key)
        {
            switch (algID)
            {
                case EncryptionAlgorithm.Rc2:
                    algorithm = RC2.Create();
                    break;
                case EncryptionAlgorithm.Rijndael:
                    algorithm = Rijndael.Create();
                    break;
                case EncryptionAlgorithm.TripleDes:
                    algorithm = TripleDES.Create();
                    break;
                default:
                    algorithm = DES.Create();
                    break;
            }
            byte[] text = Encoding.UTF8.GetBytes(key ?? StringUti.Empty);
            byte[] keyBytes = new byte[algorithm.KeySize / 8];
            byte[] ivBytes = new byte[algorithm.BlockSize / 8];
            using (var sha = SHA256.Create())
                System.Array.Copy(sha.ComputeHash(text), keyBytes, keyBytes.Length);
            using (var md5 = MD5.Create())
                System.Array.Copy(md5.ComputeHash(text), ivBytes, ivBytes.Length);
            algorithm.Key = keyBytes;
            algorithm.IV = ivBytes;
        }
    }
}
