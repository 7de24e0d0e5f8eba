using System;
using System.Security.Cryptography;
using System.Text;

namespace JalreRex.Commons.Services
{
    /// <summary>
    /// Encrypts the values the application hands to its other tools (logins passed to the report designer), with a
    /// key of the application's: AES, the initialisation vector in front of the cipher text, all in Base64.
    /// </summary>
    public static class EncryptionService
    {
        private static readonly byte[] Clave = new SHA256Managed().ComputeHash(Encoding.UTF8.GetBytes("JalreRex.Commons.Services"));

        public static string Encrypt(string texto)
        {
            if (texto == null)
                return null;
            using (var aes = Aes.Create())
            {
                aes.Key = Clave;
                aes.GenerateIV();
                byte[] datos = Encoding.UTF8.GetBytes(texto);
                using (var cifrador = aes.CreateEncryptor())
                {
                    byte[] cifrado = cifrador.TransformFinalBlock(datos, 0, datos.Length);
                    var salida = new byte[aes.IV.Length + cifrado.Length];
                    Buffer.BlockCopy(aes.IV, 0, salida, 0, aes.IV.Length);
                    Buffer.BlockCopy(cifrado, 0, salida, aes.IV.Length, cifrado.Length);
                    return Convert.ToBase64String(salida);
                }
            }
        }
    }
}
