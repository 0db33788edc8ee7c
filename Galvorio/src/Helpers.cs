/*
 * Hashes text with SHA-256, turns the hash into lowercase hex and Base64-encodes that hex text as
 * UTF-8. The hex and Base64 helpers can also be called on their own.
 */
using System;
using System.Security.Cryptography;
using System.Text;

namespace Galvorio
{
    public static class Helpers
    {
        /// <summary>
        /// Hash SHA256 en hexadecimal (minúsculas), codificado en Base64
        /// </summary>
        public static string SHA256andBase64(string text)
        {
            SHA256 sha256 = SHA256.Create();
            byte[] data = System.Text.Encoding.UTF8.GetBytes(text);
            byte[] result = sha256.ComputeHash(data);
            sha256.Dispose();
            string encShaString = ByteArrayToString(result).ToLower(); //Convert the byte array into a lowercase hex string.

            // Base64 is taken over the 64 hex characters, not the 32 raw hash bytes, so the result
            // is always 88 characters long.
            return Base64Encode(encShaString);
        }

        public static string Base64Encode(byte[] plainText)
        {
            return Convert.ToBase64String(plainText);
        }

        public static string Base64Encode(string plainText)
        {
            var plainTextBytes = System.Text.Encoding.UTF8.GetBytes(plainText);
            return Convert.ToBase64String(plainTextBytes);
        }

        public static string ByteArrayToString(byte[] ba)
        {
            // BitConverter gives uppercase pairs joined by dashes, so {0x0A, 0xFF} becomes
            // "0A-FF", and removing the dashes leaves "0AFF".
            string hex = BitConverter.ToString(ba);
            return hex.Replace("-", "");
        }
    }
}
