/*
 * Flushes the in-memory log buffer LogText to log\Msg.log under the current directory, keeping the
 * file near 50000 lines. New text is placed ahead of the retained old lines and stamped with the
 * current time. The buffer is cleared only after a successful write.
 */
using System;
using System.Text;
using System.IO;
using TalvaRa.Utility;

namespace AccessUploadOfChina.Utility
{
    public class CommonFunction
    {
        /// <summary>
        /// Shared buffer that callers append to between saves; SaveLog empties it only when the
        /// write succeeds.
        /// </summary>
        public static StringBuilder LogText = new StringBuilder();

        public static bool SaveLog()
        {
            //需要保存的数据行数
            int lineCount = 50000;
            //日志路径
            string logPath = Path.Combine(Environment.CurrentDirectory, @"log\Msg.log");

            string saveData = LogText.ToString();
            //将要保存的字符串转为数组，则增加的行数为数组个数+1
            int add_lineCount = System.Text.RegularExpressions.Regex.Matches(saveData, "\r\n").Count + 1;
            //要保存的数据达到上限，则直接删除历史数据将要保存的数据进行保存
            if (add_lineCount > lineCount - 1)
            {
                File.Delete(logPath);
            }
            else
            {
                //记录文件所有行
                string[] allLine = new string[] { };
                if (File.Exists(logPath))
                {
                    allLine = File.ReadAllLines(logPath, Encoding.UTF8);
                }
                //计算原有记录需要裁掉的行数
                int needCutLineCreount = allLine.Length - (lineCount - add_lineCount);
                StringBuilder sb = new StringBuilder();
                if (needCutLineCreount > 0)
                {
                    // Keeps the newest lines at the top of the file and drops the oldest tail.
                    for (int i = 0; i < allLine.Length - needCutLineCreount; i++)
                    {
                        sb.AppendLine(allLine[i]);
                    }
                    saveData += sb.ToString();
                }
                else
                {
                    for (int i = 0; i < allLine.Length; i++)
                    {
                        sb.AppendLine(allLine[i]);
                    }
                    saveData += sb.ToString();
                }
            }
            try
            {
                //保存日志
                if (!string.IsNullOrEmpty(saveData))
                {
                    // Any exception from the write returns false and leaves LogText intact, so its
                    // text is kept for a later call. An empty saveData skips writing but still
                    // returns true.
                    IoOper.FileWrite(logPath, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + saveData + "\r\n", true);
                    LogText.Clear();
                }
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
