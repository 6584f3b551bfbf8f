// Stand-in for FCARD.Common.Extensions (maker's helper library, not served by any registry): the
// conversions 006 calls on strings and byte arrays.
using System;
using System.Globalization;

namespace FCARD.Common.Extensions
{
    public static class StringExtensions
    {
        /// <summary>The decimal number in s, or 0 when s is not one.</summary>
        public static int ToInt32(this string s)
        {
            int i;
            return int.TryParse((s ?? string.Empty).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out i) ? i : 0;
        }

        /// <summary>True when s is a non-empty string of hexadecimal digits.</summary>
        public static bool IsHex(this string s)
        {
            if (string.IsNullOrEmpty(s)) return false;
            foreach (char c in s)
                if (!Uri.IsHexDigit(c)) return false;
            return true;
        }
    }

    public static class ByteArrayExtensions
    {
        /// <summary>The bytes read as one big-endian number (up to four bytes).</summary>
        public static uint ToInt32(this byte[] b)
        {
            uint v = 0;
            foreach (byte x in b) v = (v << 8) | x;
            return v;
        }
    }

    public static class ArrayExtensions
    {
        /// <summary>count bytes of source from index.</summary>
        public static byte[] Copy(byte[] source, int index, int count)
        {
            byte[] r = new byte[count];
            Array.Copy(source, index, r, 0, count);
            return r;
        }
    }
}

namespace FCARD.Win
{
    /// <summary>Marks the namespace, which the callers import.</summary>
    internal static class NamespaceMarker { }
}

namespace FCARD.CommonOp
{
    /// <summary>Marks the namespace, which the callers import.</summary>
    internal static class NamespaceMarker { }
}
