// Stand-in for the rest of DataTool (the maker's helper library, not served by any registry) that
// 002 calls: the shared formats ModPublic, the UiCallback delegate and the String.ToInt32 extension.
using System.Text;

namespace DataTool
{
    /// <summary>Formats and encoding the program hands to the library at start.</summary>
    public static class ModPublic
    {
        public static string UserDateFormat = "yyyy-MM-dd";
        public static string UserDateTimeFormat = "yyyy-MM-dd HH:mm:ss";
        public static string UserTimeFormat = "HH:mm:ss";
        public static Encoding UserEncoding = Encoding.Default;
    }

    /// <summary>A piece of work handed to the UI thread with Control.Invoke.</summary>
    public delegate void UiCallback();

    public static class StringExtensions
    {
        /// <summary>The number the text holds; 0 for empty or non-numeric text.</summary>
        public static int ToInt32(this string text)
        {
            int value;
            return int.TryParse((text ?? string.Empty).Trim(), out value) ? value : 0;
        }
    }
}
