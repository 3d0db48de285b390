/*
 * Wraps one XML element in the messaging namespace that carries a Qualifier child of type
 * QualifierType8 and an optional Value child, and offers typed count, read, add, insert, replace
 * and remove operations on them. Each operation reads or writes the DOM through the inherited Node
 * helpers, and nothing is cached between calls. The constructors link the nested collections to
 * this instance so their enumerators can fetch children by index. AdjustPrefix and SetXsiType
 * change the wrapped node in place.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    internal class RefillsType3 : Node
    {
        internal RefillsType3(XmlDocument doc)
            : base(doc)
        {
            // Each constructor must call SetCollectionParents. Without it, the collection objects
            // created by the field initializers keep a null parent, and their enumerators throw a
            // NullReferenceException on the first MoveNext.
            SetCollectionParents();
        }
        internal RefillsType3(XmlNode node)
            : base(node)
        {
            SetCollectionParents();
        }
        internal RefillsType3(Node node)
            : base(node)
        {
            SetCollectionParents();
        }
        internal RefillsType3(Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Passes each Qualifier child and then each Value child in the messaging namespace to
        /// InternalAdjustPrefix with true. Inside each loop, the local named domNode hides the
        /// inherited field of the same name, and that field is left unchanged.
        /// </summary>
        internal override void AdjustPrefix()
        {
            //if there is a QualifierType8 Qualifier,  fix the namespace prefix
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
            // An InvalidCastException is thrown here when the wrapped node is not an XmlElement.
            XmlElement tempNode = (XmlElement)domNode;
            // Writes Refills into the type attribute of the XML Schema instance namespace,
            // replacing any value it already had.
            tempNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Refills");
        }
        private void SetCollectionParents()
        {
            MyQualifiers.Parent = this;
            MyValue2s.Parent = this;
        }
        /// <summary>
        /// Holds only a parent reference. Every GetEnumerator call returns a new
        /// QualifierEnumerator, so repeated walks each start at the beginning and see the current
        /// DOM.
        /// </summary>
        internal class QualifierCollection : System.Collections.IEnumerable
        {
            private RefillsType3 parent;
            internal RefillsType3 Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// Forwards the non-generic interface call to the typed GetEnumerator.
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
        /// Matches QualifierCollection, but over the Value children.
        /// </summary>
        internal class Value2Collection : System.Collections.IEnumerable
        {
            private RefillsType3 parent;
            internal RefillsType3 Parent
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
        /// The initializers run before any constructor body, so SetCollectionParents always finds
        /// both objects in place.
        /// </summary>
        internal QualifierCollection MyQualifiers = new QualifierCollection();
        internal Value2Collection MyValue2s = new Value2Collection();
        /// <summary>
        /// Exactly one Qualifier is expected. These bounds are only reported: the add and insert
        /// methods append without checking them.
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
        /// Counts Qualifier children in the messaging namespace each time it is read. An element
        /// with the same local name in another namespace is not counted.
        /// </summary>
        internal int QualifierCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
            }
        }
        /// <summary>
        /// Reads the first Qualifier, as GetQualifier does.
        /// </summary>
        internal QualifierType8 Qualifier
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
        /// Makes a value that is not attached to the DOM. It has to be passed to AddQualifier,
        /// InsertQualifierAt or ReplaceQualifierAt to be stored.
        /// </summary>
        internal QualifierType8 NewQualifier()
        {
            return new QualifierType8();
        }
        /// <summary>
        /// Finds the index-th Qualifier with GetDomChildAt, extracts its text with GetDomNodeValue
        /// and builds a QualifierType8 from that string. Later DOM edits do not change a value
        /// already returned.
        /// </summary>
        internal QualifierType8 GetQualifierAt(int index)
        {
            return new QualifierType8(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));
        }
        /// <summary>
        /// Start of the cursor walk. Read each node with GetQualifierValueAtCursor and advance with
        /// GetAdvancedQualifierCursor until it returns null.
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
        /// A null cursor, as returned once the walk passes the last Qualifier, throws XmlException
        /// Out of range. A real node is read through InnerText, which concatenates all of its
        /// descendant text.
        /// </summary>
        internal QualifierType8 GetQualifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new QualifierType8(curNode.InnerText);
        }
        internal QualifierType8 GetQualifier()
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
        /// A null argument throws a NullReferenceException at IsNull. If IsNull() is true, nothing
        /// is appended and null is returned. Otherwise a Qualifier element holding ToString() is
        /// appended and returned.
        /// </summary>
        internal XmlNode AddQualifier(QualifierType8 newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());
            else
                return null;
        }
        /// <summary>
        /// Skips a value whose IsNull() is true without any signal, which matches AddQualifier
        /// except that no node is returned.
        /// </summary>
        internal void InsertQualifierAt(QualifierType8 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
        }
        /// <summary>
        /// This method makes no IsNull check, so the ToString() text is written at index in every
        /// case.
        /// </summary>
        internal void ReplaceQualifierAt(QualifierType8 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
        }
        /// <summary>
        /// The enumerator starts at -1. MoveNext increments first and then tests against a fresh
        /// QualifierCount. With zero Qualifier children, the first MoveNext moves to 0 and returns
        /// false. Removing children mid-walk shifts the later indexes, so an element can be
        /// skipped.
        /// </summary>
        internal class QualifierEnumerator : System.Collections.IEnumerator
        {
            internal QualifierEnumerator(RefillsType3 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal QualifierType8 Current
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
            private readonly RefillsType3 parent;
            private int nIndex;
        }
        /// <summary>
        /// Value may appear zero or one times. Nothing in AddValue2 or InsertValue2At keeps it to
        /// one.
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
                // Counts elements named Value, although the members use the name Value2.
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
            }
        }
        /// <summary>
        /// Reads index 0 with no HasValue2 check, even though Value is optional. The outcome when
        /// it is absent rests on GetDomChildAt.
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
        /// A null cursor throws XmlException Out of range. Otherwise the node's InnerText becomes
        /// the new n__2M.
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
        /// Appends a Value element with ToString() as its text and returns it, unless IsNull() is
        /// true; in that case nothing is added and the result is null.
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
        /// Unlike AddValue2 and InsertValue2At, this method makes no IsNull check before writing
        /// ToString() at index.
        /// </summary>
        internal void ReplaceValue2At(n__2M newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
        }
        /// <summary>
        /// Uses the same index walk as QualifierEnumerator. MoveNext reads Value2Count afresh on
        /// each call, so an element with no Value ends the walk on the first call.
        /// </summary>
        internal class Value2Enumerator : System.Collections.IEnumerator
        {
            internal Value2Enumerator(RefillsType3 par)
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
            private readonly RefillsType3 parent;
            private int nIndex;
        }
    }
}
