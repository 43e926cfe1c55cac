/*
 * Encrypts strings to bytes and decrypts bytes back to strings, using a key made by hashing the
 * passphrase given at construction. Each direction builds its ICryptoTransform on first use from a
 * fresh SolutionSet result, that key and the static IV, then reuses it on later calls. The
 * string-in and string-out wrappers hand this instance and converted input to further helpers.
 */
using BaseLibNet2020;
using System.Security.Cryptography;

namespace TeltaZo
{
    public class Crypto
    {
        private ICryptoTransform encryptor;
        private ICryptoTransform decryptor;

        private static readonly byte[] iv = {
            0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00,
            0x00, 0x00, 0x00, 0x00
        };

        private string passphrase;

        public Crypto(string passphrase)
        {
            this.passphrase = passphrase;
        }

        public string Decrypt(byte[] encryptedData)
        {
            // Built once per instance and cached; the passphrase is hashed again only the first
            // time each direction is used, so both transforms get the same key.
            if (decryptor == null)
            {
                var key = HashPassphrase(passphrase);
                var rijndael = SolutionSet.NavigateCondition();
                decryptor = PageService.NavigateCondition(rijndael, key, iv);
            }

            // The whole array is transformed in one call, with the offset from QueueInfo and the
            // length from ActivatorTree on the same array.
            var decrypted = VectorEventArgs.NavigateCondition(decryptor, encryptedData, QueueInfo.NavigateCondition(7008),
                (int)ActivatorTree.NavigateCondition(encryptedData));

            return ActivityScope.NavigateCondition(CommandSettings.NavigateCondition(), decrypted);
        }

        public string DecryptFromBase64(string encryptedBase64)
        {
            return ToolbarSerializer.NavigateCondition(this, FunctionStream.NavigateCondition(encryptedBase64));
        }

        private byte[] HashPassphrase(string text)
        {
            var hasher = DatabaseScope.NavigateCondition();
            var bytes = SymbolLoader.NavigateCondition(CommandSettings.NavigateCondition(), text);
            return BuilderFactory.NavigateCondition(hasher, bytes);
        }

        public byte[] Crypt(string decryptedString)
        {
            if (encryptor == null)
            {
                var key = HashPassphrase(passphrase);
                var rijndael = SolutionSet.NavigateCondition();
                encryptor = ReferenceStack.NavigateCondition(rijndael, key, iv);
            }

            var plain = SymbolLoader.NavigateCondition(CommandSettings.NavigateCondition(), decryptedString);
            return VectorEventArgs.NavigateCondition(encryptor, plain, QueueInfo.NavigateCondition(7012),
                (int)ActivatorTree.NavigateCondition(plain));
        }

        public string CryptToBase64(string decryptedData)
        {
            return ResourceSerializer.NavigateCondition(ContextInvoker.NavigateCondition(this, decryptedData));
        }
    }
}
