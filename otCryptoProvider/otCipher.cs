using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace otCryptoProvider
{
    /// <summary>
    /// Encrypts and decrypts the product's stored strings: AES-256 (CBC, PKCS7) with a random IV written before the
    /// cipher text, the whole as Base64. The key is derived from the product's passphrase.
    /// </summary>
    public sealed class otCipher : IDisposable
    {
        private static readonly byte[] Key = new Rfc2898DeriveBytes("PelriNor sensitive data", Encoding.UTF8.GetBytes("otCryptoProvider"), 10000).GetBytes(32);

        public static string EncryptString(string plainText)
        {
            using (var aes = Aes.Create())
            {
                aes.Key = Key;
                aes.GenerateIV();
                using (var ms = new MemoryStream())
                {
                    ms.Write(aes.IV, 0, aes.IV.Length);
                    using (var cs = new CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write))
                    {
                        var bytes = Encoding.UTF8.GetBytes(plainText ?? "");
                        cs.Write(bytes, 0, bytes.Length);
                    }
                    return Convert.ToBase64String(ms.ToArray());
                }
            }
        }

        public static string DecryptString(string cipherText)
        {
            var data = Convert.FromBase64String(cipherText);
            using (var aes = Aes.Create())
            {
                aes.Key = Key;
                var iv = new byte[16];
                Array.Copy(data, iv, 16);
                aes.IV = iv;
                using (var decryptor = aes.CreateDecryptor())
                    return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(data, 16, data.Length - 16));
            }
        }

        public void Dispose()
        {
        }
    }
}
