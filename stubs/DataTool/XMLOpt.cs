// Stand-in for DataTool.XMLOpt (the maker's helper library, not served by any registry): reads and
// writes settings kept as <Root><Section><Key>value</Key></Section></Root>, written from its callers.
using System;
using System.IO;
using System.Xml;

namespace DataTool
{
    public class XMLOpt
    {
        XmlDocument document = new XmlDocument();
        XmlElement root;
        XmlElement element;

        public XMLOpt() { }

        /// <summary>Loads the file; a missing or broken file gives an empty document.</summary>
        public XMLOpt(string path) { LoadXMLOnFile(path); }

        public bool LoadXMLOnFile(string path)
        {
            return Load(d => d.Load(path));
        }

        public bool LoadXMLOnString(string xml)
        {
            return Load(d => d.LoadXml(xml));
        }

        bool Load(Action<XmlDocument> load)
        {
            try
            {
                document = new XmlDocument();
                load(document);
                return true;
            }
            catch (Exception)
            {
                document = new XmlDocument();
                return false;
            }
        }

        /// <summary>Makes the document element, created when missing, the one whose sections SelectElement picks.</summary>
        public void SelectDocumentElement(string name)
        {
            root = document.DocumentElement;
            if (root == null) root = (XmlElement)document.AppendChild(document.CreateElement(name));
            element = root;
        }

        /// <summary>Selects the section of that name under the document element, created when missing.</summary>
        public void SelectElement(string name)
        {
            if (root == null) SelectDocumentElement(name);
            element = root[name] ?? (XmlElement)root.AppendChild(document.CreateElement(name));
        }

        public string GetValue(string name, string defaultValue)
        {
            var value = element == null ? null : element[name];
            return value == null ? defaultValue : value.InnerText;
        }

        public void SetValue(string name, string value)
        {
            var node = element[name] ?? (XmlElement)element.AppendChild(document.CreateElement(name));
            node.InnerText = value ?? string.Empty;
        }

        public void Save(string path)
        {
            var folder = Path.GetDirectoryName(Path.GetFullPath(path));
            Directory.CreateDirectory(folder);
            document.Save(path);
        }
    }
}
