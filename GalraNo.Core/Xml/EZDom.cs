using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;

namespace GalraNo.Core.Xml
{
    /// <summary>
    /// An XmlDocument with path helpers. Where the document element has a namespace, unprefixed XPaths
    /// are read in it (through a prefix bound to it in NamespaceManager, DEFAULT_NAMESPACE_PREFIX if none).
    /// SetNodeValue creates the elements of a path that are missing, but not for a blank value.
    /// </summary>
    public class EZDom : XmlDocument
    {
        public const string DEFAULT_NAMESPACE_PREFIX = "ezns";

        private XmlNamespaceManager m_NamespaceManager;

        public XmlNamespaceManager NamespaceManager
        {
            get { return m_NamespaceManager ?? (m_NamespaceManager = new XmlNamespaceManager(NameTable)); }
            set { m_NamespaceManager = value; }
        }

        /// <summary>The document element.</summary>
        public EZNode Root
        {
            get { return DocumentElement == null ? null : new EZNode(DocumentElement); }
        }

        /// <summary>The XPath as it must be given to XmlNode.Select*, with the namespace manager for it.</summary>
        internal string ResolveXPath(string xpath, out XmlNamespaceManager nsm)
        {
            nsm = NamespaceManager;
            string ns = DocumentElement == null ? string.Empty : DocumentElement.NamespaceURI;
            if (string.IsNullOrEmpty(ns) || string.IsNullOrEmpty(DocumentElement.Prefix) == false)
                return xpath;
            string prefix = null;
            foreach (string p in nsm)
                if (p.Length > 0 && p != "xml" && p != "xmlns" && nsm.LookupNamespace(p) == ns)
                    prefix = p;
            if (prefix == null)
            {
                prefix = DEFAULT_NAMESPACE_PREFIX;
                nsm.AddNamespace(prefix, ns);
            }
            return XmlHelpers.TranslateXPath(xpath, prefix);
        }

        public EZNode GetNode(string xpath)
        {
            return Root == null ? null : new EZNode(this).GetNode(xpath);
        }

        public EZNodeList GetNodes(string xpath)
        {
            return new EZNode(this).GetNodes(xpath);
        }

        public string GetNodeValue(string xpath)
        {
            return new EZNode(this).GetNodeValue(xpath);
        }

        public Guid GetNodeGuid(string xpath)
        {
            return new EZNode(this).GetNodeGuid(xpath);
        }

        /// <summary>Sets the text at the path (relative to the document element unless it starts with /).</summary>
        public EZNode SetNodeValue(string xpath, string value)
        {
            return SetNodeValue(xpath, value, false);
        }

        public EZNode SetNodeValue(string xpath, string value, bool allowBlank)
        {
            if (DocumentElement == null)
                throw new InvalidOperationException("The document has no root element.");
            return new EZNode(xpath.StartsWith("/") ? (XmlNode)this : DocumentElement).SetNodeValue(xpath, value, allowBlank);
        }

        /// <summary>Adds a new element under the document element.</summary>
        public EZNode CreateNode(string name)
        {
            return CreateNode(Root, name);
        }

        public EZNode CreateNode(EZNode parent, string name)
        {
            XmlNode p = parent == null ? (XmlNode)this : parent.InnerNode;
            return new EZNode(p).CreateNode(name);
        }

        /// <summary>The child of parent (of the document when null) with that name; created when there is none.</summary>
        public EZNode QueryCreateNode(EZNode parent, string name)
        {
            XmlNode p = parent == null ? (XmlNode)this : parent.InnerNode;
            return new EZNode(p).QueryCreateNode(name);
        }

        /// <summary>Validates against the schema; a fault throws XmlSchemaValidationException.</summary>
        public void Validate(XmlSchema schema)
        {
            Schemas = new XmlSchemaSet();
            Schemas.Add(schema);
            Validate((ValidationEventHandler)null);
        }
    }

    /// <summary>An element (or document) of an XML tree with the EZDom path helpers.</summary>
    public class EZNode
    {
        public EZNode(XmlNode node)
        {
            if (node == null)
                throw new ArgumentNullException("node");
            InnerNode = node;
        }

        public XmlNode InnerNode { get; private set; }

        public string OuterXml
        {
            get { return InnerNode.OuterXml; }
        }

        public string InnerXml
        {
            get { return InnerNode.InnerXml; }
        }

        private XmlDocument Document
        {
            get { return InnerNode as XmlDocument ?? InnerNode.OwnerDocument; }
        }

        private string Resolve(string xpath, out XmlNamespaceManager nsm)
        {
            EZDom dom = Document as EZDom;
            if (dom != null)
                return dom.ResolveXPath(xpath, out nsm);
            nsm = new XmlNamespaceManager(Document.NameTable);
            return xpath;
        }

        public XmlNode SelectSingleNode(string xpath)
        {
            XmlNamespaceManager nsm;
            string path = Resolve(xpath, out nsm);
            return InnerNode.SelectSingleNode(path, nsm);
        }

        public XmlNodeList SelectNodes(string xpath)
        {
            XmlNamespaceManager nsm;
            string path = Resolve(xpath, out nsm);
            return InnerNode.SelectNodes(path, nsm);
        }

        public EZNode GetNode(string xpath)
        {
            XmlNode n = SelectSingleNode(xpath);
            return n == null ? null : new EZNode(n);
        }

        public EZNodeList GetNodes(string xpath)
        {
            return new EZNodeList(SelectNodes(xpath));
        }

        /// <summary>The text of the first node at the path, or an empty string when there is none.</summary>
        public string GetNodeValue(string xpath)
        {
            XmlNode n = SelectSingleNode(xpath);
            return n == null ? string.Empty : n.InnerText;
        }

        public Guid GetNodeGuid(string xpath)
        {
            return new NGValue(GetNodeValue(xpath)).GetSysGuidSafe();
        }

        public string GetAttributeValue(string name)
        {
            return GetAttributeValue(name, string.Empty);
        }

        public string GetAttributeValue(string name, string defaultValue)
        {
            XmlAttribute a = InnerNode.Attributes == null ? null : InnerNode.Attributes[name];
            return a == null ? defaultValue : a.Value;
        }

        public void SetAttribute(string name, string value)
        {
            XmlElement e = InnerNode as XmlElement;
            if (e == null)
                throw new InvalidOperationException("Only an element has attributes.");
            e.SetAttribute(name, value);
        }

        /// <summary>The node's text.</summary>
        public string InnerText
        {
            get { return InnerNode.InnerText; }
        }

        /// <summary>Sets the node's text to the id (its "D" form).</summary>
        public EZNode SetNodeValue(string xpath, Guid value)
        {
            return SetNodeValue(xpath, value.ToString(), false);
        }

        public EZNode SetNodeValue(string xpath, string value)
        {
            return SetNodeValue(xpath, value, false);
        }

        /// <summary>
        /// Sets the text of the node at the path, creating the missing elements of the path (an @name last
        /// step is an attribute). A blank value creates nothing unless allowBlank.
        /// </summary>
        public EZNode SetNodeValue(string xpath, string value, bool allowBlank)
        {
            XmlNode n = SelectSingleNode(xpath);
            if (n == null)
            {
                if (string.IsNullOrEmpty(value) && !allowBlank)
                    return null;
                n = CreatePath(xpath);
            }
            n.InnerText = value ?? string.Empty;
            return new EZNode(n);
        }

        private XmlNode CreatePath(string xpath)
        {
            XmlNode current = InnerNode;
            string[] steps = xpath.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            int i = 0;
            if (xpath.StartsWith("/"))
            {
                current = Document;
                if (Document.DocumentElement != null && steps.Length > 0 && steps[0] == Document.DocumentElement.LocalName)
                {
                    current = Document.DocumentElement;
                    i = 1;
                }
            }
            for (; i < steps.Length; i++)
            {
                string step = steps[i];
                if (step.StartsWith("@"))
                {
                    XmlAttribute a = Document.CreateAttribute(step.Substring(1));
                    current.Attributes.Append(a);
                    return a;
                }
                current = new EZNode(current).QueryCreateNode(step).InnerNode;
            }
            return current;
        }

        /// <summary>Adds a new child element, in this element's namespace (a path: the last step, under the others found or made).</summary>
        public EZNode CreateNode(string name)
        {
            int slash = name.LastIndexOf('/');
            if (slash > 0)
                return QueryCreateNode(name.Substring(0, slash)).CreateNode(name.Substring(slash + 1));
            string ns = InnerNode is XmlDocument ? string.Empty : InnerNode.NamespaceURI;
            XmlElement e = Document.CreateElement(name, ns);
            InnerNode.AppendChild(e);
            return new EZNode(e);
        }

        public EZNode AddChild(string name)
        {
            return CreateNode(name);
        }

        public EZNode AddChild(string name, string value)
        {
            EZNode n = CreateNode(name);
            n.InnerNode.InnerText = value ?? string.Empty;
            return n;
        }

        /// <summary>The first child element with the name (the node at the path), created when there is none.</summary>
        public EZNode QueryCreateNode(string name)
        {
            if (name.IndexOf('/') >= 0)
                return new EZNode(SelectSingleNode(name) ?? CreatePath(name));
            foreach (XmlNode child in InnerNode.ChildNodes)
                if (child.NodeType == XmlNodeType.Element && (child.Name == name || child.LocalName == name))
                    return new EZNode(child);
            return CreateNode(name);
        }

        public XmlNode AppendChild(XmlNode node)
        {
            return InnerNode.AppendChild(node);
        }

        public override string ToString()
        {
            return InnerNode.OuterXml;
        }
    }

    /// <summary>The nodes an XPath selected.</summary>
    public class EZNodeList : IEnumerable<EZNode>
    {
        public XmlNodeList nodeList;

        public EZNodeList(XmlNodeList nodes)
        {
            nodeList = nodes;
        }

        public int Count
        {
            get { return nodeList == null ? 0 : nodeList.Count; }
        }

        public EZNode this[int index]
        {
            get { return new EZNode(nodeList[index]); }
        }

        public IEnumerator<EZNode> GetEnumerator()
        {
            for (int i = 0; i < Count; i++)
                yield return this[i];
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }
}
