// Stand-in for FCARD.Common.MyXML (maker's helper library, not served by any registry): a settings
// file whose values are the root element's child elements.
using System.IO;
using System.Xml.Linq;

namespace FCARD.Common
{
    public class MyXML
    {
        private readonly XDocument mDoc;

        public MyXML(string path)
        {
            mDoc = File.Exists(path) ? XDocument.Load(path) : new XDocument(new XElement("Setting"));
        }

        /// <summary>The value of the root's child element name, or defaultValue when it is missing.</summary>
        public string GetElementValue(string name, string defaultValue)
        {
            XElement e = mDoc.Root.Element(name);
            return e == null ? defaultValue : e.Value;
        }

        /// <summary>Sets the root's child element name, adding it when missing.</summary>
        public void SetElementValue(string name, string value)
        {
            mDoc.Root.SetElementValue(name, value ?? string.Empty);
        }

        public void Save(string path)
        {
            mDoc.Save(path);
        }
    }
}
