/*
 * Wraps one XML element and gives typed read and write access to its three kinds of child element
 * in the messaging namespace: SourceQualifier (exactly one), and SourceDescription and Reference
 * (at most one each). Qualifier and description children are read and written as text values.
 * Reference children are wrapped as IDMandatoryType around the child node itself, so their own
 * children stay reachable. Every constructor links the three collection fields back to this
 * instance, and their enumerators index through the GetXAt methods while re-reading the live child
 * count on each step.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;

    internal class SourceType : Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Each constructor passes its source to the base Node and then calls SetCollectionParents.
        /// The collection fields are already created by their initializers before the body runs, so
        /// the parent links can be set here on any instance.
        /// </summary>
        internal SourceType(System.Xml.XmlDocument doc): 
                base(doc)
        {
            SetCollectionParents();
        }

        internal SourceType(System.Xml.XmlNode node): 
                base(node)
        {
            SetCollectionParents();
        }

        internal SourceType(Parsing.Utils.Xml.Node node): 
                base(node)
        {
            SetCollectionParents();
        }

        internal SourceType(Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name): 
                base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Visits children in schema order, qualifier, then description, then reference, and
        /// applies InternalAdjustPrefix to each match. Only Reference children get a nested
        /// AdjustPrefix call, since they are the only complex children.
        /// </summary>
        internal override void AdjustPrefix()
        {
            
            // Each step asks for the next matching sibling after the current node, so the loop
            // passes over elements of other names and ends when GetDomNextChild yields null.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier"); curNode != null; curNode = GetDomNextChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription"); curNode != null; curNode = GetDomNextChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference"); curNode != null; curNode = GetDomNextChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference", curNode)) {
                InternalAdjustPrefix(curNode, true);
                // Wrapping the same XmlNode lets the nested type adjust the Reference element's
                // own children.
                new Types.Surescripts106.IDMandatoryType(curNode).AdjustPrefix();
            }
        }

        /// <summary>
        /// Sets an attribute named type in the XML Schema instance namespace to the value Source; a
        /// second call overwrites it. The cast requires the wrapped node to be an XmlElement and
        /// throws InvalidCastException otherwise.
        /// </summary>
        internal void SetXsiType()
        {
            var domElementNode = ((System.Xml.XmlElement)(this.domNode));
            domElementNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Source");
        }

        /// <summary>
        /// Without these links the enumerators would be built with a null parent and throw
        /// NullReferenceException on their first MoveNext.
        /// </summary>
        private void SetCollectionParents()
        {
            MySourceQualifiers.Parent = this;
            MySourceDescriptions.Parent = this;
            MyReferences.Parent = this;
        }

        /// <summary>
        /// Holds only a back reference and caches no items, so each enumeration reads the document
        /// as it stands through the parent.
        /// </summary>
        internal class SourceQualifierCollection : System.Collections.IEnumerable
        {
            internal SourceType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// Returns the concrete enumerator so foreach yields typed SourceQualifierType items
            /// without a cast; the interface version above forwards here.
            /// </summary>
            internal SourceQualifierEnumerator GetEnumerator()
            {
                return new SourceQualifierEnumerator(parent);
            }

            private SourceType parent;
        }

        internal class SourceQualifierEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// nIndex starts at -1 so the first MoveNext lands on index 0. Reading Current before
            /// that passes -1 to GetSourceQualifierAt.
            /// </summary>
            internal SourceQualifierEnumerator(SourceType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal Types.Surescripts106.SourceQualifierType Current
            {
                get
                {
                    return (parent.GetSourceQualifierAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments and then compares with the live count. With one qualifier child the first
            /// call gives 0 &lt; 1, true, and the second gives 1 &lt; 1, false. Removing children
            /// during a loop shortens it.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.SourceQualifierCount;
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }

            private SourceType parent;
            private int nIndex;
        }

        internal class SourceDescriptionCollection : System.Collections.IEnumerable
        {
            internal SourceType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal SourceDescriptionEnumerator GetEnumerator()
            {
                return new SourceDescriptionEnumerator(parent);
            }

            private SourceType parent;
        }

        /// <summary>
        /// Uses the same index scheme as the qualifier enumerator, but its items are an__35 values
        /// built through GetSourceDescriptionAt.
        /// </summary>
        internal class SourceDescriptionEnumerator : System.Collections.IEnumerator
        {
            internal SourceDescriptionEnumerator(SourceType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__35 Current
            {
                get
                {
                    return (parent.GetSourceDescriptionAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.SourceDescriptionCount;
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }

            private SourceType parent;
            private int nIndex;
        }

        internal class ReferenceCollection : System.Collections.IEnumerable
        {
            internal SourceType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ReferenceEnumerator GetEnumerator()
            {
                return new ReferenceEnumerator(parent);
            }

            private SourceType parent;
        }

        /// <summary>
        /// Items here come from GetReferenceAt, which passes the Reference XmlNode itself rather
        /// than its text.
        /// </summary>
        internal class ReferenceEnumerator : System.Collections.IEnumerator
        {
            internal ReferenceEnumerator(SourceType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal Types.Surescripts106.IDMandatoryType Current
            {
                get
                {
                    return (parent.GetReferenceAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.ReferenceCount;
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }

            private SourceType parent;
            private int nIndex;
        }

        /// <summary>
        /// Initialized inline so it exists before any constructor body runs; SetCollectionParents
        /// then gives it its parent.
        /// </summary>
        internal SourceQualifierCollection MySourceQualifiers = new SourceQualifierCollection();

        /// <summary>
        /// Schema bounds are fixed constants: exactly one SourceQualifier. The add and insert
        /// methods here do not consult them, so a caller must compare with SourceQualifierCount
        /// before adding another.
        /// </summary>
        internal static int SourceQualifierMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int SourceQualifierMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Asks the base class to count children of element type with this namespace and local
        /// name.
        /// </summary>
        internal int SourceQualifierCount
        {
            get
            {
                return DomChildCount(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier");
            }
        }

        /// <summary>
        /// Shortcut for index 0, the only position the bounds allow.
        /// </summary>
        internal Types.Surescripts106.SourceQualifierType SourceQualifier
        {
            get
            {
                return GetSourceQualifierAt(0);
            }
        }

        internal static int GetSourceQualifierMinCount()
        {
            return 1;
        }

        internal static int GetSourceQualifierMaxCount()
        {
            return 1;
        }

        internal int GetSourceQualifierCount()
        {
            return DomChildCount(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier");
        }

        internal bool HasSourceQualifier()
        {
            return HasDomChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier");
        }

        /// <summary>
        /// Returns a value that is not attached to the document. It must be filled and passed to
        /// AddSourceQualifier, which skips null values.
        /// </summary>
        internal Types.Surescripts106.SourceQualifierType NewSourceQualifier()
        {
            return new Types.Surescripts106.SourceQualifierType();
        }

        /// <summary>
        /// Takes the indexed child, reads its value as a string through GetDomNodeValue, and builds
        /// a new SourceQualifierType from that string. The result therefore holds text rather than
        /// a node.
        /// </summary>
        internal Types.Surescripts106.SourceQualifierType GetSourceQualifierAt(int index)
        {
            return new Types.Surescripts106.SourceQualifierType(Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier", index)));
        }

        /// <summary>
        /// This start cursor and GetAdvancedSourceQualifierCursor walk the children without
        /// indexes. Start here, pass each node to the advance method, and stop at null.
        /// </summary>
        internal System.Xml.XmlNode GetStartingSourceQualifierCursor()
        {
            return GetDomFirstChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier");
        }

        internal System.Xml.XmlNode GetAdvancedSourceQualifierCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier", curNode);
        }

        /// <summary>
        /// A null cursor, as the advance method returns past the last child, throws XmlException
        /// "Out of range". Otherwise the element's InnerText, which joins all descendant text,
        /// becomes the value.
        /// </summary>
        internal Types.Surescripts106.SourceQualifierType GetSourceQualifierValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new Types.Surescripts106.SourceQualifierType(curNode.InnerText);
        }

        internal Types.Surescripts106.SourceQualifierType GetSourceQualifier()
        {
            return GetSourceQualifierAt(0);
        }

        /// <summary>
        /// The index counts only SourceQualifier children; RemoveSourceQualifier below removes
        /// index 0.
        /// </summary>
        internal void RemoveSourceQualifierAt(int index)
        {
            RemoveDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier", index);
        }

        internal void RemoveSourceQualifier()
        {
            RemoveSourceQualifierAt(0);
        }

        /// <summary>
        /// A null value is skipped and returns null instead of an empty element, so callers must
        /// check the result before using it as a node. Otherwise the value's string form becomes
        /// the new child's text and that node is returned.
        /// </summary>
        internal System.Xml.XmlNode AddSourceQualifier(Types.Surescripts106.SourceQualifierType newValue)
        {
            if (!newValue.IsNull()) {
                return AppendDomChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier", newValue.ToString());
            }
            return null;
        }

        /// <summary>
        /// Follows the same null rule as AddSourceQualifier, but a skipped value goes unnoticed
        /// because nothing is returned.
        /// </summary>
        internal void InsertSourceQualifierAt(Types.Surescripts106.SourceQualifierType newValue, int index)
        {
            if (!newValue.IsNull()) {
                InsertDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Unlike add and insert, this method has no IsNull check, and the value's ToString result
        /// is written as it stands.
        /// </summary>
        internal void ReplaceSourceQualifierAt(Types.Surescripts106.SourceQualifierType newValue, int index)
        {
            ReplaceDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceQualifier", index, newValue.ToString());
        }

        internal SourceDescriptionCollection MySourceDescriptions = new SourceDescriptionCollection();

        /// <summary>
        /// Zero or one SourceDescription is allowed. A missing one is valid, so check
        /// HasSourceDescription before calling GetSourceDescription.
        /// </summary>
        internal static int SourceDescriptionMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int SourceDescriptionMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int SourceDescriptionCount
        {
            get
            {
                return DomChildCount(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription");
            }
        }

        internal an__35 SourceDescription
        {
            get
            {
                return GetSourceDescriptionAt(0);
            }
        }

        internal static int GetSourceDescriptionMinCount()
        {
            return 0;
        }

        internal static int GetSourceDescriptionMaxCount()
        {
            return 1;
        }

        internal int GetSourceDescriptionCount()
        {
            return DomChildCount(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription");
        }

        internal bool HasSourceDescription()
        {
            return HasDomChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription");
        }

        internal an__35 NewSourceDescription()
        {
            return new an__35();
        }

        /// <summary>
        /// Built from the child's text in the same way as the qualifier getter, but wrapped as
        /// an__35.
        /// </summary>
        internal an__35 GetSourceDescriptionAt(int index)
        {
            return new an__35(Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription", index)));
        }

        internal System.Xml.XmlNode GetStartingSourceDescriptionCursor()
        {
            return GetDomFirstChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription");
        }

        internal System.Xml.XmlNode GetAdvancedSourceDescriptionCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException; otherwise the node's InnerText becomes an an__35
        /// value.
        /// </summary>
        internal an__35 GetSourceDescriptionValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new an__35(curNode.InnerText);
        }

        internal an__35 GetSourceDescription()
        {
            return GetSourceDescriptionAt(0);
        }

        internal void RemoveSourceDescriptionAt(int index)
        {
            RemoveDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription", index);
        }

        internal void RemoveSourceDescription()
        {
            RemoveSourceDescriptionAt(0);
        }

        /// <summary>
        /// A null value is skipped and null is returned in place of a node.
        /// </summary>
        internal System.Xml.XmlNode AddSourceDescription(an__35 newValue)
        {
            if (!newValue.IsNull()) {
                return AppendDomChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription", newValue.ToString());
            }
            return null;
        }

        internal void InsertSourceDescriptionAt(an__35 newValue, int index)
        {
            if (!newValue.IsNull()) {
                InsertDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes the value's string form without the IsNull check that add and insert make.
        /// </summary>
        internal void ReplaceSourceDescriptionAt(an__35 newValue, int index)
        {
            ReplaceDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "SourceDescription", index, newValue.ToString());
        }

        internal ReferenceCollection MyReferences = new ReferenceCollection();

        /// <summary>
        /// Zero or one Reference is allowed; AddReference and InsertReferenceAt do not check this
        /// bound.
        /// </summary>
        internal static int ReferenceMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int ReferenceMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int ReferenceCount
        {
            get
            {
                return DomChildCount(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference");
            }
        }

        internal Types.Surescripts106.IDMandatoryType Reference
        {
            get
            {
                return GetReferenceAt(0);
            }
        }

        internal static int GetReferenceMinCount()
        {
            return 0;
        }

        internal static int GetReferenceMaxCount()
        {
            return 1;
        }

        internal int GetReferenceCount()
        {
            return DomChildCount(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference");
        }

        internal bool HasReference()
        {
            return HasDomChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference");
        }

        /// <summary>
        /// Creates a Reference element in this node's owner document and namespace but does not
        /// attach it. Pass it to AddReference, InsertReferenceAt or ReplaceReferenceAt to place it.
        /// Requires domNode.OwnerDocument to be non-null.
        /// </summary>
        internal Types.Surescripts106.IDMandatoryType NewReference()
        {
            return new Types.Surescripts106.IDMandatoryType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Reference", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Passes the child XmlNode itself, not its text, to IDMandatoryType, unlike the
        /// text-valued getters for qualifier and description.
        /// </summary>
        internal Types.Surescripts106.IDMandatoryType GetReferenceAt(int index)
        {
            return new Types.Surescripts106.IDMandatoryType(GetDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference", index));
        }

        internal System.Xml.XmlNode GetStartingReferenceCursor()
        {
            return GetDomFirstChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference");
        }

        internal System.Xml.XmlNode GetAdvancedReferenceCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference", curNode);
        }

        /// <summary>
        /// Wraps the cursor node itself rather than its InnerText; a null cursor still throws
        /// XmlException "Out of range".
        /// </summary>
        internal Types.Surescripts106.IDMandatoryType GetReferenceValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new Types.Surescripts106.IDMandatoryType(curNode);
        }

        internal Types.Surescripts106.IDMandatoryType GetReference()
        {
            return GetReferenceAt(0);
        }

        internal void RemoveReferenceAt(int index)
        {
            RemoveDomChildAt(Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Reference", index);
        }

        internal void RemoveReference()
        {
            RemoveReferenceAt(0);
        }

        /// <summary>
        /// Hands the whole IDMandatoryType to AppendDomElement rather than a string, and has no
        /// IsNull check as the text-valued adders do.
        /// </summary>
        internal System.Xml.XmlNode AddReference(Types.Surescripts106.IDMandatoryType newValue)
        {
            return AppendDomElement("http://www.surescripts.com/messaging", "Reference", newValue);
        }

        internal void InsertReferenceAt(Types.Surescripts106.IDMandatoryType newValue, int index)
        {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Reference", index, newValue);
        }

        internal void ReplaceReferenceAt(Types.Surescripts106.IDMandatoryType newValue, int index)
        {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Reference", index, newValue);
        }
    }
}
