// Stand-in for FCARD.Common.Cryptography.DES_C (maker's helper library, not served by any registry):
// Triple DES of a text under a key and IV given as text; the result is Base64.
using System;
using System.Security.Cryptography;
using System.Text;

namespace FCARD.Common.Cryptography
{
    public class DES_C
    {
        public string EncryptText3Des(string text, string key, string iv)
        {
            using (var des = Create(key, iv))
            using (var t = des.CreateEncryptor())
            {
                byte[] b = Encoding.UTF8.GetBytes(text ?? string.Empty);
                return Convert.ToBase64String(t.TransformFinalBlock(b, 0, b.Length));
            }
        }

        public string DecryptText3Des(string text, string key, string iv)
        {
            using (var des = Create(key, iv))
            using (var t = des.CreateDecryptor())
            {
                byte[] b = Convert.FromBase64String(text);
                return Encoding.UTF8.GetString(t.TransformFinalBlock(b, 0, b.Length));
            }
        }

        // The text key is hashed to the 16 bytes of a two-key Triple DES; the IV takes the first 8 bytes.
        private static TripleDES Create(string key, string iv)
        {
            var des = TripleDES.Create();
            using (var md5 = MD5.Create())
                des.Key = md5.ComputeHash(Encoding.UTF8.GetBytes(key));
            byte[] v = new byte[8];
            Array.Copy(Encoding.UTF8.GetBytes(iv), v, Math.Min(8, Encoding.UTF8.GetByteCount(iv)));
            des.IV = v;
            return des;
        }
    }
}
