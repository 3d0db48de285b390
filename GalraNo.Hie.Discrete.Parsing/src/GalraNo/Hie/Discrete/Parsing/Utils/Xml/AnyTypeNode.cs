namespace GalraNo.Hie.Discrete.Parsing.Utils.Xml
{
    using System.Xml;

    /// <summary>
    /// An element of schema type anyType: any content, read through its DOM node.
    /// </summary>
    public class AnyTypeNode : Node
    {
        public AnyTypeNode(XmlDocument doc)
            : base(doc)
        {
        }

        public AnyTypeNode(XmlNode node)
            : base(node)
        {
        }

        public AnyTypeNode(Node node)
            : base(node)
        {
        }

        public AnyTypeNode(Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
        }

        /// <summary>
        /// Nothing is known of the content, so only the element's own prefix is fixed.
        /// </summary>
        internal override void AdjustPrefix()
        {
            InternalAdjustPrefix(domNode, true);
        }
    }
}
