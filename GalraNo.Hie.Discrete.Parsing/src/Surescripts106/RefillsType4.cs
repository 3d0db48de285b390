/*
 * Presents one XML element as a typed record with a required Qualifier child and an optional Value
 * child, both in one messaging namespace, and reads and writes them through the DOM helpers
 * inherited from Node. Each constructor finishes by pointing the two nested collections back at
 * the new instance, so foreach over MyQualifiers or MyValue2s walks this element's live children.
 * Reads wrap a child's value in a new QualifierType9 or Value3, and writes store the value's
 * ToString() text as an appended, inserted or replaced child. Children can be reached by index, by
 * enumerator, or by a node cursor that has its own start, advance and read methods.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;

    using System.Collections;

    using System.Xml;

    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;



    /// <summary>
    /// The min and max counts are only reported by static members; AddQualifier, InsertQualifierAt,
    /// AddValue2 and InsertValue2At do not consult them, so callers keep Qualifier at one and Value
    /// at no more than one themselves.
    /// </summary>
    internal class RefillsType4 : Node

    {

        internal RefillsType4(XmlDocument doc) : base(doc)

        {

            // Field initializers have already created both collections before the base constructor
            // ran, so this call only sets their back references; the same call ends every
            // constructor.
            SetCollectionParents();

        }

        internal RefillsType4(XmlNode node) : base(node)

        {

            SetCollectionParents();

        }

        internal RefillsType4(Node node) : base(node)

        {

            SetCollectionParents();

        }

        internal RefillsType4(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)

        {

            SetCollectionParents();

        }



        /// <summary>
        /// Visits every Qualifier child, then every Value child, passing each to
        /// InternalAdjustPrefix with true; each loop ends when GetDomNextChild returns null, and
        /// children with other names are not visited here.
        /// </summary>
        internal override void AdjustPrefix()

        {

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); curNode != null;  curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode))

            {

                InternalAdjustPrefix(curNode, true);

            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); curNode != null;  curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode))

            {

                InternalAdjustPrefix(curNode, true);

            }

        }



        /// <summary>
        /// Sets xsi:type to Refills in the XML Schema instance namespace; the cast requires domNode
        /// to be an XmlElement, and any other node type throws InvalidCastException.
        /// </summary>
        internal void  SetXsiType()

        {

            XmlElement elemNode = (XmlElement)domNode;

            elemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Refills");

        }

        /// <summary>
        /// Without this, Parent stays null and any enumerator built by either collection would be
        /// handed a null owner.
        /// </summary>
        private void  SetCollectionParents()

        {

            MyQualifiers.Parent = this;

            MyValue2s.Parent = this;

        }



        #region Qualifier - Minimum = 1; Maximum = 1

        /// <summary>
        /// Holds no items itself, only the owning element, and returns a fresh enumerator on each
        /// GetEnumerator call, so each foreach sees the DOM as it is at that time.
        /// </summary>
        internal class QualifierCollection : IEnumerable

        {

            private RefillsType4 parent;



            internal RefillsType4 Parent

            {

                set

                {

                    parent = value;

                }

            }



            IEnumerator IEnumerable.GetEnumerator()

            {

                return this.GetEnumerator();

            }



            internal QualifierEnumerator GetEnumerator()

            {

                return new QualifierEnumerator(parent);

            }

        }



        /// <summary>
        /// Walks the owner's Qualifier children by position, starting at -1 so that the first
        /// MoveNext lands on index 0.
        /// </summary>
        internal class QualifierEnumerator : IEnumerator

        {

            private readonly RefillsType4 parent;

            private int nIndex;



            internal QualifierEnumerator(RefillsType4 par)

            {

                parent = par;

                nIndex = -1;

            }



            /// <summary>
            /// Builds a new QualifierType9 on every read; reading before the first MoveNext or
            /// after it returns false passes -1 or the count to GetQualifierAt.
            /// </summary>
            internal QualifierType9 Current

            {

                get

                {

                    return (parent.GetQualifierAt(nIndex));

                }

            }



            public void  Reset()

            {

                nIndex = -1;

            }



            /// <summary>
            /// The count is re-read from the DOM on each call, so children added or removed
            /// mid-loop move the end. With one Qualifier child, the first call tests 0 &lt; 1 and
            /// is true, the second tests 1 &lt; 1 and is false.
            /// </summary>
            public bool  MoveNext()

            {

                nIndex++;

                return (nIndex < parent.QualifierCount);

            }



            Object IEnumerator.Current

            {

                get

                {

                    return Current;

                }

            }

        }



        internal QualifierCollection MyQualifiers = new QualifierCollection();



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
        /// Counts children matching element type, the messaging namespace and the name Qualifier,
        /// as handed to DomChildCount; GetQualifierCount does the same.
        /// </summary>
        internal int QualifierCount

        {

            get

            {

                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");

            }

        }



        /// <summary>
        /// Index 0 is the only position the 1..1 bound allows; GetQualifier reads the same child.
        /// </summary>
        internal QualifierType9 Qualifier

        {

            get

            {

                return (GetQualifierAt(0));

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

            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");

        }



        internal bool HasQualifier()

        {

            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");

        }



        /// <summary>
        /// Returns a detached empty value; nothing joins the element until it is passed to
        /// AddQualifier or InsertQualifierAt.
        /// </summary>
        internal QualifierType9 NewQualifier()

        {

            return new QualifierType9();

        }



        /// <summary>
        /// Finds the index-th Qualifier child, takes its value through GetDomNodeValue, and wraps
        /// it in a new QualifierType9 on each call.
        /// </summary>
        internal QualifierType9 GetQualifierAt(int index)

        {

            return new QualifierType9(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));

        }



        /// <summary>
        /// Cursor walk: start here, step with GetAdvancedQualifierCursor, read with
        /// GetQualifierValueAtCursor, and stop when the cursor is null.
        /// </summary>
        internal XmlNode GetStartingQualifierCursor()

        {

            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");

        }



        internal XmlNode GetAdvancedQualifierCursor(XmlNode curNode)

        {

            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode);

        }



        /// <summary>
        /// A null cursor, as returned once the walk passes the last Qualifier, throws XmlException.
        /// Text comes from curNode.InnerText directly rather than through GetDomNodeValue as in
        /// GetQualifierAt.
        /// </summary>
        internal QualifierType9 GetQualifierValueAtCursor(XmlNode curNode)

        {

            if (curNode == null)

            {

                throw new System.Xml.XmlException("Out of range");

            }

            else

            {

                return new QualifierType9(curNode.InnerText);

            }

        }



        internal QualifierType9 GetQualifier()

        {

            return (GetQualifierAt(0));

        }



        internal void  RemoveQualifierAt(int index)

        {

            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index);

        }



        internal void  RemoveQualifier()

        {

            RemoveQualifierAt(0);

        }



        /// <summary>
        /// If newValue.IsNull() is true nothing is appended and null is returned; otherwise the new
        /// child holds newValue.ToString() and that node is returned.
        /// </summary>
        internal XmlNode AddQualifier(QualifierType9 newValue)

        {

            if (!newValue.IsNull())

            {

                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());

            }

            return null;

        }



        /// <summary>
        /// Skips IsNull values as AddQualifier does but returns nothing, so the caller cannot tell
        /// whether a child was inserted.
        /// </summary>
        internal void  InsertQualifierAt(QualifierType9 newValue, int index)

        {

            if (!newValue.IsNull())

            {

                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());

            }

        }



        /// <summary>
        /// Unlike add and insert, no IsNull check is made; newValue.ToString() is written at index
        /// whatever it holds.
        /// </summary>
        internal void  ReplaceQualifierAt(QualifierType9 newValue, int index)

        {

            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());

        }





        #endregion



        #region Value2 - Minimum = 0; Maximum = 1

        /// <summary>
        /// Same shape as QualifierCollection; the Value2 members all work on children whose element
        /// name is Value.
        /// </summary>
        internal class Value2Collection : IEnumerable

        {

            private RefillsType4 parent;



            internal RefillsType4 Parent

            {

                set

                {

                    parent = value;

                }

            }



            IEnumerator IEnumerable.GetEnumerator()

            {

                return this.GetEnumerator();

            }



            internal Value2Enumerator GetEnumerator()

            {

                return new Value2Enumerator(parent);

            }

        }



        internal class Value2Enumerator : IEnumerator

        {

            private readonly RefillsType4 parent;

            private int nIndex;



            internal Value2Enumerator(RefillsType4 par)

            {

                parent = par;

                nIndex = -1;

            }



            internal Value3 Current

            {

                get

                {

                    return (parent.GetValue2At(nIndex));

                }

            }



            public void  Reset()

            {

                nIndex = -1;

            }



            /// <summary>
            /// Value may be absent, as its minimum is 0; with no Value child the first call tests 0
            /// &lt; 0 and returns false, so foreach runs zero times.
            /// </summary>
            public bool  MoveNext()

            {

                nIndex++;

                return (nIndex < parent.Value2Count);

            }



            Object IEnumerator.Current

            {

                get

                {

                    return Current;

                }

            }

        }



        internal Value2Collection MyValue2s = new Value2Collection();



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



        /// <summary>
        /// The element name queried is Value, not Value2.
        /// </summary>
        internal int Value2Count

        {

            get

            {

                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");

            }

        }



        /// <summary>
        /// Reads index 0 without checking for presence; since Value is optional, test HasValue2 or
        /// Value2Count first.
        /// </summary>
        internal Value3 Value2

        {

            get

            {

                return (GetValue2At(0));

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

            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");

        }



        internal bool HasValue2()

        {

            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");

        }



        internal Value3 NewValue2()

        {

            return new Value3();

        }



        /// <summary>
        /// Same path as GetQualifierAt: the index-th Value child's value from GetDomNodeValue is
        /// wrapped in a new Value3.
        /// </summary>
        internal Value3 GetValue2At(int index)

        {

            return new Value3(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index)));

        }



        internal XmlNode GetStartingValue2Cursor()

        {

            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");

        }



        internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)

        {

            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode);

        }



        /// <summary>
        /// Throws XmlException for a null cursor, which GetStartingValue2Cursor returns when no
        /// Value child exists.
        /// </summary>
        internal Value3 GetValue2ValueAtCursor(XmlNode curNode)

        {

            if (curNode == null)

            {

                throw new System.Xml.XmlException("Out of range");

            }

            else

            {

                return new Value3(curNode.InnerText);

            }

        }



        internal Value3 GetValue2()

        {

            return (GetValue2At(0));

        }



        internal void  RemoveValue2At(int index)

        {

            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index);

        }



        internal void  RemoveValue2()

        {

            RemoveValue2At(0);

        }



        /// <summary>
        /// Returns the appended node, or null when newValue.IsNull() is true and nothing is added.
        /// </summary>
        internal XmlNode AddValue2(Value3 newValue)

        {

            if (!newValue.IsNull())

            {

                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());

            }

            return null;

        }



        internal void  InsertValue2At(Value3 newValue, int index)

        {

            if (!newValue.IsNull())

            {

                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());

            }

        }



        /// <summary>
        /// No IsNull check here, unlike AddValue2 and InsertValue2At.
        /// </summary>
        internal void  ReplaceValue2At(Value3 newValue, int index)

        {

            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());

        }





        #endregion







    }

}
