// Stand-in for the Crypter library that encrypts and decrypts the licence, request and status files.
// Its key and algorithm can't be had: Encrypt and Decrypt both hand back an empty text, so no
// licence file ever decrypts and AlternativeLicMain finds no licence.
namespace Crypter
{
    public static class SecurityUtil
    {
        public static string Encrypt(string text)
        {
            return string.Empty;
        }

        public static string Decrypt(string text)
        {
            return string.Empty;
        }
    }
}
