namespace GalraNo.Hie.Discrete.Parsing.Utils.Xml
{
    using System.Xml;

    /// <summary>
    /// Loads an XML document for the generated binding classes and creates new root elements. Each
    /// schema's document class declares the namespace prefixes that its new roots carry.
    /// </summary>
    public abstract class Document
    {
        /// <summary>
        /// Declares on a new root element the namespaces that the schema's elements use.
        /// </summary>
        protected internal abstract void DeclareNamespaces(Node node);

        /// <summary>
        /// Adds xmlns:prefix="URI" (or xmlns="URI" for an empty prefix) to the node's element.
        /// </summary>
        protected internal void DeclareNamespace(Node node, string prefix, string URI)
        {
            XmlElement element = (XmlElement)node.domNode;
            string name = string.IsNullOrEmpty(prefix) ? "xmlns" : "xmlns:" + prefix;
            element.SetAttribute(name, "http://www.w3.org/2000/xmlns/", URI);
        }

        /// <summary>
        /// Reads the whole document from the reader; the result goes to the root type's
        /// constructor, which wraps its document element.
        /// </summary>
        public XmlDocument Load(XmlReader reader)
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(reader);
            return doc;
        }

        /// <summary>
        /// A new document whose only content is the root element; the namespaces are declared once
        /// the node that wraps it exists.
        /// </summary>
        internal XmlElement CreateRootElement(string namespaceURI, string prefix, string name)
        {
            XmlDocument doc = new XmlDocument();
            XmlElement root = doc.CreateElement(prefix ?? "", name, namespaceURI ?? "");
            doc.AppendChild(root);
            return root;
        }
    }
}
