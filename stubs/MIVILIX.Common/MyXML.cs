// Stand-in for MIVILIX.Common.MyXML (helper library not served by any registry): a settings file
// whose values are the root element's child elements.
using System.IO;
using System.Xml.Linq;

namespace MIVILIX.Common
{
    public class MyXML
    {
        private readonly XDocument mDoc;

        public MyXML(string path)
        {
            mDoc = File.Exists(path) ? XDocument.Load(path) : new XDocument(new XElement("Setting"));
        }

        public string GetElementValue(string name, string defaultValue)
        {
            XElement e = mDoc.Root.Element(name);
            return e == null ? defaultValue : e.Value;
        }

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

namespace MIVILIX.BLL
{
    /// <summary>Marks the namespace, which the callers import.</summary>
    internal static class NamespaceMarker { }
}
