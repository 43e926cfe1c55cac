/*
 * Turns a password into a Base64 PBKDF2 record, and checks a password against such a record.
 * HashPassword derives 24 key bytes from a random 24-byte salt over 10101 iterations and packs
 * them into 49 bytes. VerifyHashedPassword unpacks that layout, derives again with the stored
 * salt, and compares with ByteArraysEqual.
 */
using System;
using System.Security.Cryptography;

namespace TeltaZo
{
    //
    // Hash a string and return the hashed string.
    //
    public static class PasswordHasher
    {
        const int _saltSize = 0x18;
        const int _derivedKeyLength = 24;

        private const int _iterCount = 10101;

        public static string HashPassword(string password)
        {
            if (password == null)
                throw new ArgumentNullException("password");

            byte[] salt, subkey;

            using (var deriveBytes = new Rfc2898DeriveBytes(password, _saltSize, _iterCount))
            {
                salt = deriveBytes.Salt;
                subkey = deriveBytes.GetBytes(_derivedKeyLength);
            }
            // The layout is byte 0 left zero as a format marker, the salt at 1 to 24 and the key
            // at 25 to 48. That is 1 + 24 + 24 = 49 bytes, or 68 Base64 characters. The key copy
            // uses _saltSize, which equals _derivedKeyLength.
            byte[] outputBytes = new byte[0x31];
            Buffer.BlockCopy(salt, 0, outputBytes, 1, _saltSize);
            Buffer.BlockCopy(subkey, 0, outputBytes, 1 + _saltSize, _saltSize);
            return Convert.ToBase64String(outputBytes);
        }

        //--------------------------------------------------------------------------------------

        public static bool VerifyHashedPassword(string hashedPassword, string password)
        {
            const int PBKDF2HashSizeInBytesLength = 0x31; // 49
            if (hashedPassword == null)
            {
                return false;
            }
            if (password == null)
            {
                throw new ArgumentNullException("password");
            }

            // Malformed Base64 makes FromBase64String throw rather than return false; a wrong
            // length or a nonzero first byte returns false.
            byte[] numArray = Convert.FromBase64String(hashedPassword);
            if ((numArray.Length != PBKDF2HashSizeInBytesLength) || (numArray[0] != 0))
            {
                return false;
            }
            byte[] buffer = new byte[_saltSize];
            Buffer.BlockCopy(numArray, 1, buffer, 0, _saltSize);
            byte[] buffer2 = new byte[_derivedKeyLength];
            Buffer.BlockCopy(numArray, 1 + _saltSize, buffer2, 0, _saltSize);
            byte[] buffer3;
            // This literal iteration count must stay equal to _iterCount, or no stored hash
            // verifies.
            using (var bytes = new Rfc2898DeriveBytes(password, buffer, 10101))
            {
                buffer3 = bytes.GetBytes(_derivedKeyLength);
            }
            return ByteArraysEqual(buffer2, buffer3);
        }

        // Compares two byte arrays for equality, always walking the common length.
        private static bool ByteArraysEqual(byte[] a, byte[] b)
        {
            int diff;
            if (a.Length <= b.Length)
            {
                // Both branches give the same XOR, which is zero only for equal lengths. Lengths
                // 24 and 20 give 12, so unequal arrays fail even when their shared bytes all
                // match.
                diff = a.Length ^ b.Length;
            }
            else
            {
                diff = b.Length ^ a.Length;
            }

            int i, len = a.Length <= b.Length ? a.Length : b.Length;
            for (i = 0; i < len; i++)
            {
                diff |= (int)(a[i] ^ b[i]);
            }
            return diff == 0;
        }
    }
}
