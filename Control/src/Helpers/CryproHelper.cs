/*
 * ComputeHash appends the salt to the UTF-8 bytes of the text, hashes that with SHA-512, and
 * stores the 64-byte digest followed by the same salt. Confirm relies on that layout: it takes
 * every byte after the first 64 as the salt and rehashes the text with it.
 */
using System;
using System.Security.Cryptography;
using System.Text;

namespace Control.Helpers
{
    // Salted SHA-512 hashes of passwords and tokens: Base64 of the hash bytes followed by the salt bytes.
    public static class CryproHelper
    {
        public enum Supported_HA
        {
            SHA512
        }

        public static string ComputeHash(string plainText, Supported_HA hash, byte[] salt)
        {
            if (salt == null)
            {
                // Without a given salt, 4 to 8 nonzero random bytes are drawn, since Next's upper
                // bound of 9 is exclusive.
                salt = new byte[new Random().Next(4, 9)];
                using (RNGCryptoServiceProvider rng = new RNGCryptoServiceProvider())
                {
                    rng.GetNonZeroBytes(salt);
                }
            }

            byte[] plain = Encoding.UTF8.GetBytes(plainText);
            byte[] plainWithSalt = new byte[plain.Length + salt.Length];
            Buffer.BlockCopy(plain, 0, plainWithSalt, 0, plain.Length);
            Buffer.BlockCopy(salt, 0, plainWithSalt, plain.Length, salt.Length);

            byte[] hashBytes;
            using (HashAlgorithm algorithm = SHA512.Create())
            {
                hashBytes = algorithm.ComputeHash(plainWithSalt);
            }

            byte[] hashWithSalt = new byte[hashBytes.Length + salt.Length];
            Buffer.BlockCopy(hashBytes, 0, hashWithSalt, 0, hashBytes.Length);
            Buffer.BlockCopy(salt, 0, hashWithSalt, hashBytes.Length, salt.Length);
            return Convert.ToBase64String(hashWithSalt);
        }

        public static bool Confirm(string plainText, string hashValue, Supported_HA hash)
        {
            byte[] hashWithSalt;
            try
            {
                // A null stored value becomes empty, decodes to zero bytes and fails the length
                // check below.
                hashWithSalt = Convert.FromBase64String(hashValue ?? string.Empty);
            }
            catch (FormatException)
            {
                return false;
            }

            // A 6-byte salt makes a 70-byte value, so bytes 64 to 69 are the salt; a value of 64
            // bytes or fewer holds no salt.
            const int hashSize = 64;
            if (hashWithSalt.Length <= hashSize)
                return false;

            byte[] salt = new byte[hashWithSalt.Length - hashSize];
            Buffer.BlockCopy(hashWithSalt, hashSize, salt, 0, salt.Length);
            return ComputeHash(plainText, hash, salt) == hashValue;
        }
    }
}
