/*
 * Wraps one XML node and gives typed read and write access to its nullFlavor, code, codeSystem,
 * value and unit attributes and to its originalText child elements in the urn:hl7-org:v3
 * namespace. All of this goes through the Node base class's DOM helpers. The Add methods skip null
 * SchemaString or NullFlavor values, so no empty attribute is written. There are three ways to
 * walk nullFlavor: by index, with a raw XmlNode cursor, or by enumerating MynullFlavors. The
 * enumerator behind MynullFlavors works only after a constructor has linked the collection to this
 * instance.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    public class ANY : Node
    {
        /// <summary>
        /// Parent is assigned by SetCollectionParents in every constructor. Until that runs, an
        /// enumerator from this collection would be built with a null parent.
        /// </summary>
        internal ANY.nullFlavorCollection MynullFlavors = new ANY.nullFlavorCollection();

        internal ANY(System.Xml.XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }
        internal ANY(System.Xml.XmlNode node) : base(node)
        {
            SetCollectionParents();
        }
        internal ANY(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {
            SetCollectionParents();
        }
        internal ANY(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Only nullFlavor attributes are visited here, one by one through the first/next cursor
        /// pair, and each is handed to InternalAdjustPrefix. The code, value, unit and originalText
        /// nodes written by this class are not touched.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (System.Xml.XmlNode tmpNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", tmpNode))
                InternalAdjustPrefix(tmpNode, false);
        }
        /// <summary>
        /// Null or empty text adds nothing, so no empty text node is appended.
        /// </summary>
        internal void AddValueText(string valueText)
        {
            if (!string.IsNullOrEmpty(valueText))
                AppendDomChild(NodeType.Text, "", "", valueText);
        }
        internal void AddValueAttribute(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "value", newValue.ToString());
        }
        internal void AddUnitAttribute(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "unit", newValue.ToString());
        }
        /// <summary>
        /// The new element belongs to this node's document but is not attached to it. Pass it to
        /// AddoriginalText to append it under this node.
        /// </summary>
        internal ED NeworiginalText()
        {
            return new ED(domNode.OwnerDocument.CreateElement("originalText", "urn:hl7-org:v3"));
        }

        internal void AddoriginalText(ED newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "originalText", ((ED)newValue));
        }

        internal bool HasoriginalText()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "originalText");
        }

        internal bool HascodeText()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
        }

        internal bool HascodeSystemlText()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "codeSystem");
        }

        /// <summary>
        /// Looks up the index-th code attribute with an empty namespace and wraps whatever
        /// GetDomNodeValue returns for it in a SchemaString.
        /// </summary>
        internal SchemaString GetcodeAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "code", index)));
        }

        internal SchemaString GetcodeSystemAt(int index)
        {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "codeSystem", index)));
        }

        internal ED GetoriginalTextAt(int index)
        {
            return new ED(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "originalText", index));
        }

        internal ED Newvalue()
        {
            return new ED(domNode.OwnerDocument.CreateElement("value", ""));
        }

        internal void Addvalue(ED newValue)
        {
            AppendDomElement("", "value", ((ED)newValue));
        }

        internal bool Hasvalue()
        {
            return HasDomChild(NodeType.Attribute, "", "value");
        }

        internal ED GetvalueAt(int index)
        {
            return new ED(GetDomChildAt(NodeType.Attribute, "", "value", index));
        }

        internal ED Newunit()
        {
            return new ED(domNode.OwnerDocument.CreateElement("unit", ""));
        }

        internal void Addunit(ED newValue)
        {
            AppendDomElement("", "unit", ((ED)newValue));
        }

        internal bool Hasunit()
        {
            return HasDomChild(NodeType.Attribute, "", "unit");
        }

        internal ED GetunitAt(int index)
        {
            return new ED(GetDomChildAt(NodeType.Attribute, "", "unit", index));
        }

        /// <summary>
        /// A null SchemaString is ignored, and so are the null inputs of the codeSystem,
        /// codeSystemName and displayName adders below.
        /// </summary>
        internal void Addcode(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "code", newValue.ToString());
        }

        internal void AddcodeSystem(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "codeSystem", newValue.ToString());
        }

        internal void AddcodeSystemName(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "codeSystemName", newValue.ToString());
        }

        internal void AdddisplayName(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "displayName", newValue.ToString());
        }
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
        }
        /// <summary>
        /// Schema bounds: nullFlavor is optional and may appear at most once. These match
        /// GetnullFlavorMinCount and GetnullFlavorMaxCount below.
        /// </summary>
        internal static int nullFlavorMinCount { get { return 0; } }
        internal static int nullFlavorMaxCount { get { return 1; } }
        internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }
        /// <summary>
        /// Shorthand for index 0. What happens when no nullFlavor attribute exists is decided by
        /// GetDomChildAt.
        /// </summary>
        internal NullFlavor nullFlavor { get { return GetnullFlavorAt(0); } }
        internal static int GetnullFlavorMinCount()
        {
            return 0;
        }

        internal static int GetnullFlavorMaxCount()
        {
            return 1;
        }

        internal int GetnullFlavorCount()
        {
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }

        internal bool HasnullFlavor()
        {
            return HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Returns a NullFlavor built with the parameterless constructor. It does not reach the DOM
        /// until passed to AddnullFlavor or InsertnullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }

        internal NullFlavor GetnullFlavorAt(int index)
        {
            return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// Cursor walk: start here, advance with GetAdvancednullFlavorCursor until it returns null,
        /// and read each step with GetnullFlavorValueAtCursor.
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
        }

        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
        }
        /// <summary>
        /// A null cursor means the walk has gone past the last attribute, so reading it throws
        /// instead of building a NullFlavor. The attribute's Value is read directly rather than
        /// through GetDomNodeValue as in GetnullFlavorAt.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new NullFlavor(curNode.Value);
        }
        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }

        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }

        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt(0);
        }

        /// <summary>
        /// A null NullFlavor is ignored, so the node stays unchanged instead of gaining an empty
        /// attribute. InsertnullFlavorAt below follows the same rule.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());

        }

        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());

        }

        /// <summary>
        /// Unlike Add and Insert, this writes newValue.ToString() with no IsNull check first.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// Implements the non-generic IEnumerable so foreach works over MynullFlavors. The
        /// interface method forwards to the typed GetEnumerator, which creates a new enumerator on
        /// the parent on each call.
        /// </summary>
        internal class nullFlavorCollection : IEnumerable
        {
            private ANY parent;
            internal ANY Parent { set { parent = value; } }

            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal ANY.nullFlavorEnumerator GetEnumerator()
            {
                return new ANY.nullFlavorEnumerator(parent);
            }
        }

        internal class nullFlavorEnumerator : IEnumerator
        {
            readonly ANY parent;
            private int nIndex;
            /// <summary>
            /// Starts at -1 so that the first MoveNext lands on index 0 before Current is read.
            /// </summary>
            internal nullFlavorEnumerator(ANY par)
            {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Reads the live DOM on each access rather than a snapshot. Removing nullFlavor
            /// attributes during enumeration therefore shifts what later indexes return.
            /// </summary>
            internal NullFlavor Current { get { return (parent.GetnullFlavorAt(nIndex)); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// The count is re-read on every step. With one nullFlavor attribute, the first call
            /// moves to 0 and returns true (0 &lt; 1); the second moves to 1 and returns false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.nullFlavorCount);
            }
            object IEnumerator.Current { get { return (Current); } }
        }
    }
}
