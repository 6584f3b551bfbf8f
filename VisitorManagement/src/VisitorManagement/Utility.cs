/*
 * Reads resources embedded in the running assembly by manifest name, either as raw bytes or as
 * decoded text. The text readers build on the byte reader and pass on its null result for a
 * missing resource.
 */
using System.IO;
using System.Reflection;
using System.Text;

namespace VisitorManagement
{
    /// <summary>
    /// 读取程序内置的资源文件
    /// </summary>
    public static class Utility
    {
        /// <summary>
        /// The name must be the full manifest resource name; a name with no match gives false.
        /// </summary>
        public static bool ExistsEmbedResource(string resourceName)
        {
            return Assembly.GetExecutingAssembly().GetManifestResourceInfo(resourceName) != null;
        }

        /// <summary>
        /// 资源不存在时返回null
        /// </summary>
        public static byte[] ReadEmbedResource(string resourceName)
        {
            using (Stream s = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName))
            {
                if (s == null) return null;
                // The buffer is sized to the whole stream length and filled with one Read call.
                byte[] data = new byte[s.Length];
                s.Read(data, 0, data.Length);
                return data;
            }
        }

        public static string ReadEmbedTextFile(string resourceName, Encoding encoding)
        {
            byte[] data = ReadEmbedResource(resourceName);
            if (data == null) return null;
            // Byte order mark detection is on, so a BOM at the start of the data overrides the
            // encoding argument.
            using (var reader = new StreamReader(new MemoryStream(data), encoding, true))
            {
                return reader.ReadToEnd();
            }
        }

        public static string ReadEmbedTextFile(string resourceName)
        {
            // Decodes as UTF-8 unless the data begins with a different BOM.
            return ReadEmbedTextFile(resourceName, Encoding.UTF8);
        }
    }
}
