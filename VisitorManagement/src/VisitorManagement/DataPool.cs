/*
 * Holds process-wide state: every created form, kept for language refreshes, and the map from
 * device SN prefix to OEM code. CreateOemList rebuilds that map from an XML file and reports
 * success as a bool.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using System.Xml.Linq;

namespace VisitorManagement
{
    /// <summary>
    /// 全局数据：已创建的窗口，以及设备SN前缀到OEM号的映射
    /// </summary>
    public static class DataPool
    {
        /// <summary>
        /// 程序中创建的所有窗口，语言切换时逐个更新
        /// </summary>
        public static List<Form> Forms = new List<Form>();

        /// <summary>
        /// SN前8位 -> OEM号（1、2、4 门禁控制器；5、6 停车场控制器）
        /// </summary>
        public static Dictionary<string, string> OEMList = new Dictionary<string, string>();

        /// <summary>
        /// 从程序目录下的OEM.xml读取映射列表，格式：&lt;OEM SN="前8位" Code="OEM号"/&gt;
        /// </summary>
        public static bool CreateOemList()
        {
            try
            {
                // The path is resolved against the current working directory, not the program
                // folder, so starting the process from another directory makes it look for OEM.xml
                // elsewhere.
                string path = Path.Combine(Environment.CurrentDirectory, "OEM.xml");
                var list = new Dictionary<string, string>();
                foreach (XElement e in XDocument.Load(path).Root.Elements("OEM"))
                {
                    // A repeated SN keeps the last Code. An element without SN gives a null key,
                    // the indexer throws, and the whole load returns false.
                    list[(string)e.Attribute("SN")] = (string)e.Attribute("Code");
                }
                // The map is built aside and swapped in only at the end, so any failure leaves the
                // previous OEMList in place.
                OEMList = list;
                return true;
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
                return false;
            }
        }
    }
}
