/*
 * Translates UI and report strings. The language code is read once from I18N.xml and cached. The
 * first lookup loads Language\<code>.xml from the working directory: root children named Report
 * fill the report table, and all others fill the text table, keyed by their Key attribute. If that
 * file is missing, both tables stay empty and every lookup returns its input.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Linq;
using FCARD.Common;

namespace VisitorManagement.TOOL
{
    /// <summary>
    /// 多语言：I18N.xml 记录当前语言（Language，默认CHS）和各窗口的导出目录；
    /// Language\&lt;语言&gt;.xml 是语言文件，Text 为界面文字，Report 为报表文字。
    /// 未翻译的文字原样返回。
    /// </summary>
    public static class I18N
    {
        private static Dictionary<string, string> mTexts;
        private static Dictionary<string, string> mReports;
        private static string mLanguage;

        /// <summary>
        /// 多语言设置文件的路径
        /// </summary>
        public static string XMLSettingPath
        {
            get { return Path.Combine(Environment.CurrentDirectory, "I18N.xml"); }
        }

        /// <summary>
        /// 当前语言的简称，如 CHS
        /// </summary>
        public static string areaLanguageShortName
        {
            get
            {
                // This is read only once, so a later change to I18N.xml takes effect only after a
                // restart.
                if (mLanguage == null)
                {
                    mLanguage = GetSettingXML().GetElementValue("Language", "CHS");
                }
                return mLanguage;
            }
        }

        public static MyXML GetSettingXML()
        {
            return new MyXML(XMLSettingPath);
        }

        public static string GetString(string text)
        {
            Load();
            return Find(mTexts, text);
        }

        public static string GetReportString(string text)
        {
            Load();
            return Find(mReports, text);
        }

        private static string Find(Dictionary<string, string> list, string text)
        {
            string value;
            // A null text returns null before the lookup, because TryGetValue throws on a null
            // key.
            if (text != null && list.TryGetValue(text, out value))
            {
                return value;
            }
            return text;
        }

        private static void Load()
        {
            if (mTexts != null) return;
            var texts = new Dictionary<string, string>();
            var reports = new Dictionary<string, string>();
            string file = Path.Combine(Environment.CurrentDirectory, "Language", areaLanguageShortName + ".xml");
            if (File.Exists(file))
            {
                foreach (XElement e in XDocument.Load(file).Root.Elements())
                {
                    var list = e.Name.LocalName == "Report" ? reports : texts;
                    // A repeated Key overwrites the earlier entry. An element with no Key
                    // attribute gives a null key, and the indexer throws.
                    list[(string)e.Attribute("Key")] = e.Value;
                }
            }
            mReports = reports;
            // mTexts is set last because it is the loaded flag tested at the top of Load. Once it
            // is non-null, mReports has already been assigned.
            mTexts = texts;
        }
    }
}
