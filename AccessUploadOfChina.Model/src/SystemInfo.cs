/*
 * Key/value setting row plus helpers for a marker-prefixed byte layout: GetBytesValue writes 0x00
 * then the ASCII bytes, GetBinaryValue reads a 0x00 or 0xFF form back to text, and GetEncoderValue
 * round-trips SystemValue through both.
 */
using Dapper;
using System.Collections.Generic;
using System.Text;

namespace AccessUploadOfChina.Model
{
    public class SystemInfo
    {
        [Key, Required]
        public string SystemKey { get; set; }
        public string SystemValue { get; set; }

        public string GetEncoderValue()
        {
            return GetBinaryValue(GetBytesValue(SystemValue));
        }

        /// <summary>
        /// 获取编码后字符
        /// </summary>
        public static string GetBinaryValue(byte[] v)
        {
            if (v[0] == 0x00)
            {
                if (v.Length == 1) return string.Empty;
                // {0x00,'A','B'} gives "AB"; {0x00,'A',0x00,'B'} gives "A"; a zero right after the
                // marker gives empty.
                int ZeroIndex = System.Array.IndexOf(v, (byte)0x00, 1);
                byte[] NewSrc;
                int NewLen = ZeroIndex - 1;
                if (ZeroIndex == -1)
                    NewLen = v.Length - 1;
                else if (NewLen == 0)
                    return string.Empty;
                NewSrc = new byte[NewLen];
                System.Array.Copy(v, 1, NewSrc, 0, NewLen);
                return Encoding.ASCII.GetString(NewSrc);
            }
            if (v[0] == 0xFF)
            {
                var newV = new List<byte>(200);
                // Scans at most bytes 1 to 199, drops zeros, and stops at a zero followed by a
                // space.
                for (var i = 1; i < 200; i++)
                {
                    if (v[i] == 0x00 && v[i + 1] == 0x20) break;
                    if (v[i] != 0x00) newV.Add(v[i]);
                }
                return Encoding.Default.GetString(newV.ToArray());
            }
            return string.Empty;


        }

        public static byte[] GetBytesValue(string v)
        {
            var list = new List<byte>(200) { 0x00 };
            // Non-ASCII characters become '?'.
            list.AddRange(Encoding.ASCII.GetBytes(v));
            return list.ToArray();
        }
    }
}
