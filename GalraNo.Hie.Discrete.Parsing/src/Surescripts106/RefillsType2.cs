/*
 * Wraps one XML element in the messaging namespace that has a Qualifier child and an optional
 * Value child, and offers typed count, read, add, insert, replace and remove operations on each.
 * The accessors read and write the underlying DOM through the inherited Node helpers and keep no
 * cached copy, so counts and values are read again on each call. Each constructor links the two
 * nested collection objects to this instance, and their enumerators then walk the children by
 * index through GetQualifierAt and GetValue2At. AdjustPrefix and SetXsiType change prefixes and
 * the xsi:type attribute on the wrapped node in place.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    internal class RefillsType2 : Node
    {
        internal RefillsType2(XmlDocument doc)
            : base(doc)
        {
            // Every constructor ends with SetCollectionParents. The collection fields already
            // exist because their initializers have run, but without this call their parent stays
            // null and enumerating them would throw a NullReferenceException.
            SetCollectionParents();
        }
        internal RefillsType2(XmlNode node)
            : base(node)
        {
            SetCollectionParents();
        }
        internal RefillsType2(Node node)
            : base(node)
        {
            SetCollectionParents();
        }
        internal RefillsType2(Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Visits every Qualifier child and then every Value child in the messaging namespace, and
        /// passes each one to InternalAdjustPrefix with true. The loop variable named domNode is a
        /// local that hides the inherited domNode field inside each loop, so the field itself is
        /// not changed here.
        /// </summary>
        internal override void AdjustPrefix()
        {
            //if there is a QualifierType6 Qualifier,  fix the namespace prefix
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", domNode))
            {
                InternalAdjustPrefix(domNode, true);
            }

            //if there is a n__2M Value,  fix the namespace prefix
            for (XmlNode domNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", domNode))
            {
                InternalAdjustPrefix(domNode, true);
            }

        }
        internal void SetXsiType()
        {
            // The cast throws InvalidCastException if the wrapped node is not an XmlElement.
            XmlElement tempNode = (XmlElement)domNode;
            // Sets the attribute with local name type in the XML Schema instance namespace to
            // Refills. If that attribute already exists, SetAttribute overwrites its value.
            tempNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Refills");
        }
        private void SetCollectionParents()
        {
            MyQualifiers.Parent = this;
            MyValue2s.Parent = this;
        }
        /// <summary>
        /// A thin view over the Qualifier children that holds no items itself. Each call returns a
        /// new QualifierEnumerator over the parent, so every walk sees the DOM as it is at that
        /// moment.
        /// </summary>
        internal class QualifierCollection : System.Collections.IEnumerable
        {
            private RefillsType2 parent;
            internal RefillsType2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// The non-generic interface member forwards to the typed GetEnumerator, so both paths
            /// use the same enumerator type.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal QualifierEnumerator GetEnumerator()
            {
                return new QualifierEnumerator(parent);
            }
        }
        /// <summary>
        /// Works the same way as QualifierCollection, but over the Value children.
        /// </summary>
        internal class Value2Collection : System.Collections.IEnumerable
        {
            private RefillsType2 parent;
            internal RefillsType2 Parent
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
            internal Value2Enumerator GetEnumerator()
            {
                return new Value2Enumerator(parent);
            }
        }
        /// <summary>
        /// The field initializers create both objects before any constructor body runs.
        /// SetCollectionParents later supplies their parent.
        /// </summary>
        internal QualifierCollection MyQualifiers = new QualifierCollection();
        internal Value2Collection MyValue2s = new Value2Collection();
        /// <summary>
        /// The bounds say exactly one Qualifier is expected. AddQualifier and InsertQualifierAt do
        /// not consult them, so a caller that must stay within one can check HasQualifier or
        /// QualifierCount before adding.
        /// </summary>
        internal static int QualifierMinCount
        {
            get
            {
                return 1;
            }
        }
        internal static int QualifierMaxCount
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Counts matching children again on each read. Only Qualifier elements in the messaging
        /// namespace are counted.
        /// </summary>
        internal int QualifierCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
            }
        }
        /// <summary>
        /// Reads the first matching child, as GetQualifier and GetQualifierAt(0) also do.
        /// </summary>
        internal QualifierType6 Qualifier
        {
            get
            {
                return GetQualifierAt(0);
            }
        }
        internal static int GetQualifierMinCount()
        {
            return 1;
        }
        internal static int GetQualifierMaxCount()
        {
            return 1;
        }
        internal int GetQualifierCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
        }
        internal bool HasQualifier()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
        }
        /// <summary>
        /// Returns a value made by the parameterless constructor. Nothing reaches the DOM until
        /// that value is passed to AddQualifier, InsertQualifierAt or ReplaceQualifierAt.
        /// </summary>
        internal QualifierType6 NewQualifier()
        {
            return new QualifierType6();
        }
        /// <summary>
        /// Finds the index-th Qualifier child with GetDomChildAt, takes its text with
        /// GetDomNodeValue and builds a new QualifierType6 from that string. The result is
        /// therefore a value built from text and not a live link to the element.
        /// </summary>
        internal QualifierType6 GetQualifierAt(int index)
        {
            return new QualifierType6(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));
        }
        /// <summary>
        /// Cursor walk: start here, read with GetQualifierValueAtCursor, move on with
        /// GetAdvancedQualifierCursor, and stop when the returned node is null. This follows
        /// sibling order instead of repeating index lookups.
        /// </summary>
        internal XmlNode GetStartingQualifierCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
        }
        internal XmlNode GetAdvancedQualifierCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode);
        }
        /// <summary>
        /// A null cursor, which is what the walk yields after the last Qualifier, raises
        /// XmlException with the message Out of range. Otherwise the node is read through
        /// InnerText, which joins the text of all its descendants, rather than through
        /// GetDomNodeValue.
        /// </summary>
        internal QualifierType6 GetQualifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new QualifierType6(curNode.InnerText);
        }
        internal QualifierType6 GetQualifier()
        {
            return GetQualifierAt(0);
        }
        internal void RemoveQualifierAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index);
        }
        internal void RemoveQualifier()
        {
            RemoveQualifierAt(0);
        }
        /// <summary>
        /// A null reference throws a NullReferenceException at the IsNull call. A value whose
        /// IsNull() is true adds nothing and returns null. Any other value is appended as a
        /// Qualifier element whose text is newValue.ToString(), and that new node is returned.
        /// </summary>
        internal XmlNode AddQualifier(QualifierType6 newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());
            else
                return null;
        }
        /// <summary>
        /// As in AddQualifier, a value whose IsNull() is true is dropped, but here nothing tells
        /// the caller it was skipped.
        /// </summary>
        internal void InsertQualifierAt(QualifierType6 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
        }
        /// <summary>
        /// Unlike add and insert, this method makes no IsNull check, so the text from ToString() is
        /// written at index whatever state the value is in.
        /// </summary>
        internal void ReplaceQualifierAt(QualifierType6 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
        }
        /// <summary>
        /// nIndex starts at -1. MoveNext first advances it, then compares it with QualifierCount,
        /// which is read again on every call, and Current fetches GetQualifierAt(nIndex). With one
        /// Qualifier, the first MoveNext gives index 0 and true, and the second gives 1 and false.
        /// Removing a child during a walk shifts the later indexes down, so the element after it is
        /// skipped.
        /// </summary>
        internal class QualifierEnumerator : System.Collections.IEnumerator
        {
            internal QualifierEnumerator(RefillsType2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal QualifierType6 Current
            {
                get
                {
                    return (parent.GetQualifierAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.QualifierCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
            private readonly RefillsType2 parent;
            private int nIndex;
        }
        /// <summary>
        /// Value is optional, with zero or one expected. AddValue2 and InsertValue2At do not
        /// enforce the upper bound.
        /// </summary>
        internal static int Value2MinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int Value2MaxCount
        {
            get
            {
                return 1;
            }
        }
        internal int Value2Count
        {
            get
            {
                // The member is called Value2, but the element it counts is named Value.
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
            }
        }
        /// <summary>
        /// Reads index 0 without checking HasValue2 first. Value may be absent, and the result in
        /// that case depends on GetDomChildAt.
        /// </summary>
        internal n__2M Value2
        {
            get
            {
                return GetValue2At(0);
            }
        }
        internal static int GetValue2MinCount()
        {
            return 0;
        }
        internal static int GetValue2MaxCount()
        {
            return 1;
        }
        internal int GetValue2Count()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
        }
        internal bool HasValue2()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
        }
        internal n__2M NewValue2()
        {
            return new n__2M();
        }
        internal n__2M GetValue2At(int index)
        {
            return new n__2M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index)));
        }
        internal XmlNode GetStartingValue2Cursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
        }
        internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode);
        }
        /// <summary>
        /// Like GetQualifierValueAtCursor: a null cursor throws XmlException Out of range, and
        /// otherwise the node's InnerText is wrapped in a new n__2M.
        /// </summary>
        internal n__2M GetValue2ValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new n__2M(curNode.InnerText);
        }
        internal n__2M GetValue2()
        {
            return GetValue2At(0);
        }
        internal void RemoveValue2At(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index);
        }
        internal void RemoveValue2()
        {
            RemoveValue2At(0);
        }
        /// <summary>
        /// A value whose IsNull() is true returns null and appends nothing. Otherwise a Value
        /// element is appended with ToString() as its text, and that node is returned.
        /// </summary>
        internal XmlNode AddValue2(n__2M newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());
            else
                return null;
        }
        internal void InsertValue2At(n__2M newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
        }
        /// <summary>
        /// Writes ToString() at index with no IsNull check, unlike AddValue2 and InsertValue2At.
        /// </summary>
        internal void ReplaceValue2At(n__2M newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
        }
        /// <summary>
        /// Walks the Value children by index in the same way as QualifierEnumerator. Because Value
        /// is optional, the first MoveNext on an element without one returns false at once.
        /// </summary>
        internal class Value2Enumerator : System.Collections.IEnumerator
        {
            internal Value2Enumerator(RefillsType2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal n__2M Current
            {
                get
                {
                    return (parent.GetValue2At(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.Value2Count);
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
            private readonly RefillsType2 parent;
            private int nIndex;
        }
    }
}
