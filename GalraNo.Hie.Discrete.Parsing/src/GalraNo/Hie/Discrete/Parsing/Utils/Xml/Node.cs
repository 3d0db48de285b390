namespace GalraNo.Hie.Discrete.Parsing.Utils.Xml
{
    using System;
    using System.Xml;

    /// <summary>
    /// Base of every generated binding class: wraps one DOM node (an element) and reads and writes
    /// its attributes and child elements by namespace and local name. Nothing is cached; every
    /// call goes to the DOM, so all wrappers over one node see the same data. Disposing a wrapper
    /// lets go of its node; the document and the other wrappers over that node are not touched.
    /// </summary>
    public abstract class Node : IDisposable
    {
        /// <summary>
        /// The kinds of child a generated accessor asks for.
        /// </summary>
        public enum NodeType
        {
            Attribute,
            Element,
            Text,
            CData,
            Comment,
            ProcessingInstruction
        }

        /// <summary>
        /// The wrapped node; AppendDomElement and its siblings repoint it to the element they add.
        /// </summary>
        protected internal XmlNode domNode;

        #region Constructors

        /// <summary>
        /// Wraps the document's root element.
        /// </summary>
        protected Node(XmlDocument doc)
        {
            domNode = doc.DocumentElement;
        }

        protected Node(XmlNode node)
        {
            domNode = node;
        }

        protected Node(Node node)
        {
            domNode = node.domNode;
        }

        /// <summary>
        /// Creates a new document whose root is this element and declares the schema's
        /// namespaces on it.
        /// </summary>
        protected Node(Document doc, string namespaceURI, string prefix, string name)
        {
            domNode = doc.CreateRootElement(namespaceURI, prefix, name);
            doc.DeclareNamespaces(this);
        }

        #endregion

        public XmlNode getDOMNode()
        {
            return domNode;
        }

        public void Dispose()
        {
            domNode = null;
        }

        /// <summary>
        /// Gives this element's children the prefixes declared for their namespaces in scope.
        /// </summary>
        internal abstract void AdjustPrefix();

        #region Static helpers

        /// <summary>
        /// The text of an attribute, or the text content of an element; null for a node that is
        /// not there.
        /// </summary>
        protected internal static string GetDomNodeValue(XmlNode node)
        {
            if (node == null)
                return null;
            if (node is XmlAttribute || node is XmlCharacterData)
                return node.Value;
            return node.InnerText;
        }

        /// <summary>
        /// Sets an attribute's value, or replaces an element's text while keeping its child
        /// elements.
        /// </summary>
        protected internal static void SetDomNodeValue(XmlNode node, string value)
        {
            if (node is XmlAttribute || node is XmlCharacterData)
            {
                node.Value = value;
                return;
            }
            XmlNode child = node.FirstChild;
            while (child != null)
            {
                XmlNode next = child.NextSibling;
                if (child is XmlText || child is XmlCDataSection || child is XmlWhitespace || child is XmlSignificantWhitespace)
                    node.RemoveChild(child);
                child = next;
            }
            if (!string.IsNullOrEmpty(value))
                node.PrependChild(node.OwnerDocument.CreateTextNode(value));
        }

        /// <summary>
        /// Gives a node the prefix bound to its namespace where it stands (chgDefault true, for
        /// qualified nodes: elements). Unqualified nodes (attributes in no namespace, passed false)
        /// are left as they are.
        /// </summary>
        protected internal static void InternalAdjustPrefix(XmlNode node, bool chgDefault)
        {
            if (node == null || !chgDefault || string.IsNullOrEmpty(node.NamespaceURI))
                return;
            XmlNode scope = node is XmlAttribute ? ((XmlAttribute)node).OwnerElement : (node.ParentNode as XmlElement ?? node);
            if (scope == null)
                return;
            string prefix = scope.GetPrefixOfNamespace(node.NamespaceURI);
            // An attribute in a namespace needs a prefix; the default namespace is no use to it.
            if (node is XmlAttribute && prefix.Length == 0)
                return;
            if (node.Prefix != prefix)
                node.Prefix = prefix;
        }

        private static bool IsMatch(XmlNode node, NodeType type, string namespaceURI, string localName)
        {
            switch (type)
            {
                case NodeType.Element:
                case NodeType.Attribute:
                    return node.LocalName == localName && node.NamespaceURI == (namespaceURI ?? "") &&
                           (type == NodeType.Element ? node.NodeType == XmlNodeType.Element : node.NodeType == XmlNodeType.Attribute);
                case NodeType.Text:
                    return node.NodeType == XmlNodeType.Text;
                case NodeType.CData:
                    return node.NodeType == XmlNodeType.CDATA;
                case NodeType.Comment:
                    return node.NodeType == XmlNodeType.Comment;
                default:
                    return node.NodeType == XmlNodeType.ProcessingInstruction && node.Name == localName;
            }
        }

        #endregion

        #region Reading children

        /// <summary>
        /// The first attribute or child of that kind and name, or null.
        /// </summary>
        protected internal XmlNode GetDomFirstChild(NodeType type, string namespaceURI, string localName)
        {
            if (type == NodeType.Attribute)
            {
                if (domNode.Attributes == null)
                    return null;
                return domNode.Attributes.GetNamedItem(localName, namespaceURI ?? "");
            }
            for (XmlNode child = domNode.FirstChild; child != null; child = child.NextSibling)
            {
                if (IsMatch(child, type, namespaceURI, localName))
                    return child;
            }
            return null;
        }

        /// <summary>
        /// The next sibling of that kind and name after curNode, or null. An attribute has no
        /// next one.
        /// </summary>
        protected internal XmlNode GetDomNextChild(NodeType type, string namespaceURI, string localName, XmlNode curNode)
        {
            if (type == NodeType.Attribute || curNode == null)
                return null;
            for (XmlNode child = curNode.NextSibling; child != null; child = child.NextSibling)
            {
                if (IsMatch(child, type, namespaceURI, localName))
                    return child;
            }
            return null;
        }

        protected internal int DomChildCount(NodeType type, string namespaceURI, string localName)
        {
            int count = 0;
            for (XmlNode node = GetDomFirstChild(type, namespaceURI, localName); node != null; node = GetDomNextChild(type, namespaceURI, localName, node))
                count++;
            return count;
        }

        protected internal bool HasDomChild(NodeType type, string namespaceURI, string localName)
        {
            return GetDomFirstChild(type, namespaceURI, localName) != null;
        }

        /// <summary>
        /// The index-th attribute or child of that kind and name; an index past the last one
        /// throws XmlException.
        /// </summary>
        protected internal XmlNode GetDomChildAt(NodeType type, string namespaceURI, string localName, int index)
        {
            XmlNode node = index < 0 ? null : GetDomFirstChild(type, namespaceURI, localName);
            for (int i = 0; node != null && i < index; i++)
                node = GetDomNextChild(type, namespaceURI, localName, node);
            if (node == null)
                throw new XmlException("Index out of range");
            return node;
        }

        #endregion

        #region Writing children

        /// <summary>
        /// A new element of this document, using the prefix already bound to its namespace.
        /// </summary>
        private XmlElement CreateDomElement(string namespaceURI, string localName)
        {
            namespaceURI = namespaceURI ?? "";
            string prefix = namespaceURI.Length == 0 ? "" : (domNode.GetPrefixOfNamespace(namespaceURI) ?? "");
            return domNode.OwnerDocument.CreateElement(prefix, localName, namespaceURI);
        }

        private XmlNode CreateDomChild(NodeType type, string namespaceURI, string localName, string value)
        {
            XmlDocument doc = domNode.OwnerDocument;
            switch (type)
            {
                case NodeType.Element:
                    XmlElement element = CreateDomElement(namespaceURI, localName);
                    if (!string.IsNullOrEmpty(value))
                        element.AppendChild(doc.CreateTextNode(value));
                    return element;
                case NodeType.Text:
                    return doc.CreateTextNode(value);
                case NodeType.CData:
                    return doc.CreateCDataSection(value);
                case NodeType.Comment:
                    return doc.CreateComment(value);
                default:
                    return doc.CreateProcessingInstruction(localName, value);
            }
        }

        /// <summary>
        /// Sets (creating if need be) the attribute, whose namespace gets a prefix on saving.
        /// </summary>
        private XmlNode SetDomAttribute(string namespaceURI, string localName, string value)
        {
            XmlAttribute attribute = ((XmlElement)domNode).SetAttributeNode(localName, namespaceURI ?? "");
            attribute.Value = value;
            return attribute;
        }

        protected internal XmlNode AppendDomChild(NodeType type, string namespaceURI, string localName, string value)
        {
            if (type == NodeType.Attribute)
                return SetDomAttribute(namespaceURI, localName, value);
            return domNode.AppendChild(CreateDomChild(type, namespaceURI, localName, value));
        }

        /// <summary>
        /// Inserts before the index-th child of that name, or appends when there are not that many.
        /// </summary>
        protected internal XmlNode InsertDomChildAt(NodeType type, string namespaceURI, string localName, int index, string value)
        {
            if (type == NodeType.Attribute)
                return SetDomAttribute(namespaceURI, localName, value);
            XmlNode newNode = CreateDomChild(type, namespaceURI, localName, value);
            XmlNode refNode = FindChildAt(type, namespaceURI, localName, index);
            return refNode == null ? domNode.AppendChild(newNode) : domNode.InsertBefore(newNode, refNode);
        }

        protected internal XmlNode ReplaceDomChildAt(NodeType type, string namespaceURI, string localName, int index, string value)
        {
            if (type == NodeType.Attribute)
                return SetDomAttribute(namespaceURI, localName, value);
            XmlNode oldNode = GetDomChildAt(type, namespaceURI, localName, index);
            XmlNode newNode = CreateDomChild(type, namespaceURI, localName, value);
            domNode.ReplaceChild(newNode, oldNode);
            return newNode;
        }

        protected internal void RemoveDomChildAt(NodeType type, string namespaceURI, string localName, int index)
        {
            XmlNode node = GetDomChildAt(type, namespaceURI, localName, index);
            if (type == NodeType.Attribute)
                ((XmlElement)domNode).RemoveAttributeNode((XmlAttribute)node);
            else
                domNode.RemoveChild(node);
        }

        private XmlNode FindChildAt(NodeType type, string namespaceURI, string localName, int index)
        {
            XmlNode node = index < 0 ? null : GetDomFirstChild(type, namespaceURI, localName);
            for (int i = 0; node != null && i < index; i++)
                node = GetDomNextChild(type, namespaceURI, localName, node);
            return node;
        }

        /// <summary>
        /// An element of the given name in this document holding a copy of the new value's
        /// attributes and content; the value is repointed to it, so later changes through the
        /// value show in this tree.
        /// </summary>
        private XmlElement AdoptElement(string namespaceURI, string localName, Node newValue)
        {
            XmlElement element = CreateDomElement(namespaceURI, localName);
            XmlNode source = newValue.domNode;
            if (source != null)
            {
                if (source.Attributes != null)
                {
                    foreach (XmlAttribute attribute in source.Attributes)
                        element.Attributes.Append((XmlAttribute)element.OwnerDocument.ImportNode(attribute, true));
                }
                for (XmlNode child = source.FirstChild; child != null; child = child.NextSibling)
                    element.AppendChild(element.OwnerDocument.ImportNode(child, true));
            }
            newValue.domNode = element;
            return element;
        }

        protected internal XmlNode AppendDomElement(string namespaceURI, string localName, Node newValue)
        {
            XmlElement element = AdoptElement(namespaceURI, localName, newValue);
            domNode.AppendChild(element);
            newValue.AdjustPrefix();
            return element;
        }

        protected internal XmlNode InsertDomElementAt(string namespaceURI, string localName, int index, Node newValue)
        {
            XmlNode refNode = FindChildAt(NodeType.Element, namespaceURI, localName, index);
            XmlElement element = AdoptElement(namespaceURI, localName, newValue);
            if (refNode == null)
                domNode.AppendChild(element);
            else
                domNode.InsertBefore(element, refNode);
            newValue.AdjustPrefix();
            return element;
        }

        protected internal XmlNode ReplaceDomElementAt(string namespaceURI, string localName, int index, Node newValue)
        {
            XmlNode oldNode = GetDomChildAt(NodeType.Element, namespaceURI, localName, index);
            XmlElement element = AdoptElement(namespaceURI, localName, newValue);
            domNode.ReplaceChild(element, oldNode);
            newValue.AdjustPrefix();
            return element;
        }

        #endregion
    }
}
