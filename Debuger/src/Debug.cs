/*
 * Static helpers that turn objects into JSON with Newtonsoft.Json and append text to files,
 * reporting failure with a null or false result instead of throwing. The three-argument FileWrite
 * can add a line break and timestamp, then hands off to the two-argument one, which creates the
 * folder if needed and appends the bytes.
 */
using Newtonsoft.Json;
using System;
using System.Linq;
using System.Text;
using System.IO;

namespace Debuger
{
    /// <summary>
    /// 调试类
    /// </summary>
    public class Debug : IDebug
    {
        /// <summary>
        /// 对象转json
        /// </summary>
        /// <param name="obj">要转换的对象</param>
        /// <returns></returns>
        public static string ToJson(object obj)
        {
            // Any serialization exception, such as a reference loop, is swallowed, so callers only
            // see null.
            try
            {
                return JsonConvert.SerializeObject(obj);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// 对象转json
        /// </summary>
        /// <param name="obj">要转换的对象</param>
        /// <param name="errMsg">返回错误信息</param>
        /// <returns></returns>
        public static string ToJson(object obj, out string errMsg)
        {
            try
            {
                // An empty errMsg means success; the out parameter is assigned on both paths.
                errMsg = string.Empty;
                return JsonConvert.SerializeObject(obj);
            }
            catch (Exception ex)
            {
                errMsg = ex.Message;
                return null;
            }
        }

        /// <summary>
        /// 写文件
        /// </summary>
        /// <param name="path"></param>
        /// <param name="text"></param>
        /// <param name="wrap"></param>
        public static bool FileWrite(string path, string text, bool wrap)
        {
            // With wrap, each entry starts on a new line with a "yyyy-MM-dd HH:mm:ss" stamp and a
            // tab, and nothing is added after the text.
            if(wrap)
                return FileWrite(path, "\r\n" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "\t" + text);
            else
                return FileWrite(path, text);
        }

        /// <summary>
        /// 写文件
        /// </summary>
        /// <param name="path"></param>
        /// <param name="text"></param>
        public static bool FileWrite(string path, string text)
        {
            try
            {
                // Only backslashes count as separators: "logs\\a.txt" gives "logs\\", while
                // "a.txt" gives -1 + 1 = 0, so an empty folder and no creation.
                var resultPath = path.Substring(0, path.LastIndexOf('\\') + 1);
                if (resultPath.Length > 0 && !Directory.Exists(resultPath))
                {
                    Directory.CreateDirectory(resultPath);
                }

                // Append creates a missing file and writes at its end, keeping earlier content.
                using (var str = new FileStream(path, FileMode.Append))
                {
                    // The platform default encoding is used, so the file's bytes depend on the
                    // machine.
                    var bytes = Encoding.Default.GetBytes(text);
                    str.Write(bytes, 0, bytes.Length);
                    str.Flush();
                }
                return true;
            }
            catch (Exception)
            {
                // A null path, denied access or a locked file all end here as false.
                return false;
            }
        }
    }
}
