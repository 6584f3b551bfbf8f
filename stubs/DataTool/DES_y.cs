// Stand-in for DataTool.DES_y (the maker's helper library, not served by any registry): the 3DES
// encoding that 002 keeps its database settings and saved password in, written from its callers.
// The text is UTF-8, the result Base64; the key is the MD5 of the first key text and the IV the
// first 8 bytes of the MD5 of the second.
using System;
using System.Security.Cryptography;
using System.Text;

namespace DataTool
{
    public class DES_y
    {
        static TripleDES Create(string key1, string key2)
        {
            var des = TripleDES.Create();
            using (var md5 = MD5.Create())
            {
                des.Key = md5.ComputeHash(Encoding.UTF8.GetBytes(key1 ?? string.Empty));
                var iv = new byte[8];
                Array.Copy(md5.ComputeHash(Encoding.UTF8.GetBytes(key2 ?? string.Empty)), iv, 8);
                des.IV = iv;
            }
            des.Mode = CipherMode.CBC;
            des.Padding = PaddingMode.PKCS7;
            return des;
        }

        public string EncryptText3Des(string text, string key1, string key2)
        {
            using (var des = Create(key1, key2))
            using (var encryptor = des.CreateEncryptor())
            {
                var data = Encoding.UTF8.GetBytes(text ?? string.Empty);
                return Convert.ToBase64String(encryptor.TransformFinalBlock(data, 0, data.Length));
            }
        }

        /// <summary>Gives an empty string for text that is not Base64 3DES data of these keys.</summary>
        public string DecryptText3Des(string text, string key1, string key2)
        {
            try
            {
                using (var des = Create(key1, key2))
                using (var decryptor = des.CreateDecryptor())
                {
                    var data = Convert.FromBase64String(text ?? string.Empty);
                    return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(data, 0, data.Length));
                }
            }
            catch (FormatException) { return string.Empty; }
            catch (CryptographicException) { return string.Empty; }
        }
    }
}
