/*
 * Gives typed access to one XML element holding a required Qualifier child and an optional Value
 * child in a single messaging namespace, using the DOM helpers inherited from Node for every read
 * and write. All four constructors end by setting the nested collections' Parent to the new
 * instance, which lets foreach over MyQualifiers or MyValue2s enumerate the element's current
 * children. Reading a child wraps its value in a new QualifierType10 or Value3, while add, insert
 * and replace write the value's ToString() text into the DOM. Access is by index, by enumerator,
 * or by a start, advance and read cursor over XmlNode.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;

    using System.Collections;

    using System.Xml;

    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;



    /// <summary>
    /// The static min and max members only report bounds; none of the add or insert methods check
    /// them, so keeping one Qualifier and at most one Value is up to the caller.
    /// </summary>
    internal class RefillsType5 : Node

    {

        internal RefillsType5(XmlDocument doc) : base(doc)

        {

            // Both collection fields are already set by their initializers at this point;
            // SetCollectionParents just links them to this instance.
            SetCollectionParents();

        }

        internal RefillsType5(XmlNode node) : base(node)

        {

            SetCollectionParents();

        }

        internal RefillsType5(Node node) : base(node)

        {

            SetCollectionParents();

        }

        internal RefillsType5(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)

        {

            SetCollectionParents();

        }



        /// <summary>
        /// Passes each Qualifier child and then each Value child to InternalAdjustPrefix with true,
        /// stopping each loop when GetDomNextChild yields null; other children are not touched by
        /// this method.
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
        /// Writes xsi:type="Refills" in the XML Schema instance namespace; domNode must be an
        /// XmlElement, otherwise the cast throws InvalidCastException.
        /// </summary>
        internal void  SetXsiType()

        {

            XmlElement elemNode = (XmlElement)domNode;

            elemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Refills");

        }

        /// <summary>
        /// Must run before either collection is enumerated, or the enumerator receives a null
        /// owner.
        /// </summary>
        private void  SetCollectionParents()

        {

            MyQualifiers.Parent = this;

            MyValue2s.Parent = this;

        }



        #region Qualifier - Minimum = 1; Maximum = 1

        /// <summary>
        /// Stores only the owner and creates a new enumerator per call, so enumeration always
        /// reflects the DOM at that moment.
        /// </summary>
        internal class QualifierCollection : IEnumerable

        {

            private RefillsType5 parent;



            internal RefillsType5 Parent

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
        /// Position-based walk over Qualifier children; nIndex begins at -1 and MoveNext advances
        /// it before testing.
        /// </summary>
        internal class QualifierEnumerator : IEnumerator

        {

            private readonly RefillsType5 parent;

            private int nIndex;



            internal QualifierEnumerator(RefillsType5 par)

            {

                parent = par;

                nIndex = -1;

            }



            /// <summary>
            /// Each read builds a new QualifierType10 from the child at nIndex; outside a valid
            /// position it asks GetQualifierAt for -1 or the count.
            /// </summary>
            internal QualifierType10 Current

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
            /// QualifierCount is read from the DOM every time, so the loop end follows changes made
            /// during enumeration. With no Qualifier child the first call tests 0 &lt; 0 and
            /// returns false.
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
        /// Passes element type, the messaging namespace and the name Qualifier to DomChildCount;
        /// GetQualifierCount returns the same number.
        /// </summary>
        internal int QualifierCount

        {

            get

            {

                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");

            }

        }



        /// <summary>
        /// Reads index 0, the single slot allowed by the 1..1 bound, as GetQualifier also does.
        /// </summary>
        internal QualifierType10 Qualifier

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
        /// The returned value is not attached to the element until given to AddQualifier or
        /// InsertQualifierAt.
        /// </summary>
        internal QualifierType10 NewQualifier()

        {

            return new QualifierType10();

        }



        /// <summary>
        /// Locates the index-th Qualifier child, gets its value through GetDomNodeValue and wraps
        /// it in a new QualifierType10 each time.
        /// </summary>
        internal QualifierType10 GetQualifierAt(int index)

        {

            return new QualifierType10(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));

        }



        /// <summary>
        /// Begin a cursor walk here, move on with GetAdvancedQualifierCursor, read with
        /// GetQualifierValueAtCursor, and end when null comes back.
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
        /// Throws XmlException on a null cursor, which is what the walk yields after the last
        /// Qualifier; otherwise the text is taken straight from InnerText instead of through
        /// GetDomNodeValue.
        /// </summary>
        internal QualifierType10 GetQualifierValueAtCursor(XmlNode curNode)

        {

            if (curNode == null)

            {

                throw new System.Xml.XmlException("Out of range");

            }

            else

            {

                return new QualifierType10(curNode.InnerText);

            }

        }



        internal QualifierType10 GetQualifier()

        {

            return (GetQualifierAt(0));

        }



        internal void  RemoveQualifierAt(int index)

        {

            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index);

        }



        /// <summary>
        /// Removes the child at index 0, the only Qualifier the 1..1 bound permits.
        /// </summary>
        internal void  RemoveQualifier()

        {

            RemoveQualifierAt(0);

        }



        /// <summary>
        /// Returns the new node holding newValue.ToString(), or null with nothing appended when
        /// newValue.IsNull() is true.
        /// </summary>
        internal XmlNode AddQualifier(QualifierType10 newValue)

        {

            if (!newValue.IsNull())

            {

                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());

            }

            return null;

        }



        /// <summary>
        /// Like AddQualifier it skips IsNull values, but with a void return the caller gets no sign
        /// whether anything was inserted.
        /// </summary>
        internal void  InsertQualifierAt(QualifierType10 newValue, int index)

        {

            if (!newValue.IsNull())

            {

                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());

            }

        }



        /// <summary>
        /// Writes newValue.ToString() at index without the IsNull check that add and insert make.
        /// </summary>
        internal void  ReplaceQualifierAt(QualifierType10 newValue, int index)

        {

            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());

        }





        #endregion



        #region Value2 - Minimum = 0; Maximum = 1

        /// <summary>
        /// Mirrors QualifierCollection; every Value2 member targets child elements named Value.
        /// </summary>
        internal class Value2Collection : IEnumerable

        {

            private RefillsType5 parent;



            internal RefillsType5 Parent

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

            private readonly RefillsType5 parent;

            private int nIndex;



            internal Value2Enumerator(RefillsType5 par)

            {

                parent = par;

                nIndex = -1;

            }



            /// <summary>
            /// Each read creates a new Value3 from the child at nIndex.
            /// </summary>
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
            /// Because Value has a minimum of 0, an element without it makes the first call test 0
            /// &lt; 0 and end the loop at once.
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
        /// Counts children named Value in the messaging namespace; the name Value2 appears only in
        /// member names.
        /// </summary>
        internal int Value2Count

        {

            get

            {

                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");

            }

        }



        /// <summary>
        /// No presence check is made before reading index 0; as Value is optional, consult
        /// HasValue2 or Value2Count first.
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
        /// Takes the index-th Value child's value through GetDomNodeValue and wraps it in a new
        /// Value3.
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
        /// A null cursor, returned by GetStartingValue2Cursor when there is no Value child, throws
        /// XmlException.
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
        /// Appends nothing and returns null when newValue.IsNull() is true; otherwise returns the
        /// appended node.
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
        /// Replaces without the IsNull check made by AddValue2 and InsertValue2At.
        /// </summary>
        internal void  ReplaceValue2At(Value3 newValue, int index)

        {

            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());

        }





        #endregion







    }

}
