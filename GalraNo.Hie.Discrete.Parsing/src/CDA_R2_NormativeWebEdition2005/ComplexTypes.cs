using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// Coded simple value (CS): a code attribute only, plus the nullFlavor it takes from ANY.
    /// </summary>
    internal class CS2 : ANY
    {
        internal CS2(XmlDocument doc) : base(doc)
        {
        }

        internal CS2(XmlNode node) : base(node)
        {
        }

        internal CS2(Node node) : base(node)
        {
        }

        internal CS2(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }

        internal bool Hascode()
        {
            return HasDomChild(NodeType.Attribute, "", "code");
        }

        internal cs GetcodeAt(int index)
        {
            return new cs(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "code", index)));
        }

        internal cs code
        {
            get
            {
                return GetcodeAt(0);
            }
        }
    }

    /// <summary>
    /// Boolean value (BL); its value attribute is unqualified, so ANY's prefix fixing covers it.
    /// </summary>
    internal class BL2 : ANY
    {
        internal BL2(XmlDocument doc) : base(doc)
        {
        }

        internal BL2(XmlNode node) : base(node)
        {
        }

        internal BL2(Node node) : base(node)
        {
        }

        internal BL2(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }
    }

    /// <summary>
    /// The value of a region of interest: an integer (INT) that may carry an unsorted flag.
    /// </summary>
    internal class POCD_MT000040_RegionOfInterest_value : INT3
    {
        internal POCD_MT000040_RegionOfInterest_value(XmlDocument doc) : base(doc)
        {
        }

        internal POCD_MT000040_RegionOfInterest_value(XmlNode node) : base(node)
        {
        }

        internal POCD_MT000040_RegionOfInterest_value(Node node) : base(node)
        {
        }

        internal POCD_MT000040_RegionOfInterest_value(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }
    }

    /// <summary>
    /// Subscript text. It holds text only, so AdjustPrefix has nothing to re-prefix.
    /// </summary>
    internal class StrucDoc_Sub : Node
    {
        internal StrucDoc_Sub(XmlDocument doc) : base(doc)
        {
        }

        internal StrucDoc_Sub(XmlNode node) : base(node)
        {
        }

        internal StrucDoc_Sub(Node node) : base(node)
        {
        }

        internal StrucDoc_Sub(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }

        internal override void AdjustPrefix()
        {
        }
    }

    /// <summary>
    /// Superscript text. It holds text only, so AdjustPrefix has nothing to re-prefix.
    /// </summary>
    internal class StrucDoc_Sup : Node
    {
        internal StrucDoc_Sup(XmlDocument doc) : base(doc)
        {
        }

        internal StrucDoc_Sup(XmlNode node) : base(node)
        {
        }

        internal StrucDoc_Sup(Node node) : base(node)
        {
        }

        internal StrucDoc_Sup(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }

        internal override void AdjustPrefix()
        {
        }
    }

    /// <summary>
    /// Reference to a footnote through its IDREF attribute, which is unqualified.
    /// </summary>
    internal class StrucDoc_FootnoteRef : Node
    {
        internal StrucDoc_FootnoteRef(XmlDocument doc) : base(doc)
        {
        }

        internal StrucDoc_FootnoteRef(XmlNode node) : base(node)
        {
        }

        internal StrucDoc_FootnoteRef(Node node) : base(node)
        {
        }

        internal StrucDoc_FootnoteRef(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
        }

        internal override void AdjustPrefix()
        {
            for (XmlNode node = GetDomFirstChild(NodeType.Attribute, "", "IDREF"); node != null; node = GetDomNextChild(NodeType.Attribute, "", "IDREF", node))
                InternalAdjustPrefix(node, false);
        }
    }
}
