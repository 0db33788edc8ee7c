// Stand-in for the outside Encriptar_DesEncriptar library (CCryptorEngine): fixed-key AES, Base64 output.
using System;
using System.Security.Cryptography;
using System.Text;

namespace Encriptar_DesEncriptar
{
    public class CCryptorEngine
    {
        private static readonly byte[] Key = Encoding.ASCII.GetBytes("Control.Encriptar.Clave.Fija.256");
        private static readonly byte[] IV = Encoding.ASCII.GetBytes("Control.Vector16");

        public string Encriptar(string texto)
        {
            byte[] datos = Encoding.UTF8.GetBytes(texto ?? string.Empty);
            using (Aes aes = Aes.Create())
            using (ICryptoTransform cifrador = aes.CreateEncryptor(Key, IV))
            {
                return Convert.ToBase64String(cifrador.TransformFinalBlock(datos, 0, datos.Length));
            }
        }
    }
}
