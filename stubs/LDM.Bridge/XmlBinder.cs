// Stand-in for the LDM bridge client's XML helper (LDM.Bridge.XmlBinder): reads a value of a bridge answer.
using System.Xml;

namespace LDM.Bridge
{
    public static class XmlBinder
    {
        /// <summary>
        /// The text of what the path names under the node (a child element, an attribute or any XPath), or null
        /// where there is nothing.
        /// </summary>
        public static string Eval(XmlNode node, string path)
        {
            if (node == null || string.IsNullOrEmpty(path))
                return null;
            XmlNode found = node.SelectSingleNode(path);
            if (found == null && node.Attributes != null)
                found = node.Attributes[path];
            return found == null ? null : (found is XmlAttribute ? found.Value : found.InnerText);
        }
    }
}
