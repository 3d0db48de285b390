using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{

// Complex types
    internal class PrimaryDiagnosisType : Node
    {
        /// <summary>
        /// Called at the end of every constructor. It points both collections back at this
        /// instance, because their enumerators read counts and items through that reference. A
        /// collection whose parent was never set would hand null to its enumerator, which would
        /// then throw NullReferenceException on the first MoveNext. The field initializers have
        /// already created both collections by the time any constructor body runs.
        /// </summary>
        private void SetCollectionParents()
        {
            this.MyQualifiers.Parent = this;
            this.MyValue2s.Parent = this;
        }

        internal PrimaryDiagnosisType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        internal PrimaryDiagnosisType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal PrimaryDiagnosisType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal PrimaryDiagnosisType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Handles every Qualifier child first, then every Value child, passing each to
        /// InternalAdjustPrefix with true. Each loop steps forward from the current node with
        /// GetDomNextChild and stops when it returns null, so an element with no such children
        /// leaves the loop at once.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");curNode != null;curNode = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");curNode != null;curNode = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
        }

        /// <summary>
        /// Sets an xsi:type attribute in the XML Schema instance namespace, with the value
        /// PrimaryDiagnosisType, on the wrapped element. The cast throws InvalidCastException if
        /// domNode is not an XmlElement.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement elemNode = (XmlElement) (this.domNode);
            elemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PrimaryDiagnosisType");
        }

        /// <summary>
        /// Lets callers use foreach over the Qualifier children. It holds no items itself, and each
        /// GetEnumerator call starts a fresh QualifierEnumerator on the parent.
        /// </summary>
        internal class QualifierCollection : IEnumerable
        {
            internal PrimaryDiagnosisType Parent
            {
                set
                {
                    parent = value;
                }
            }

            private PrimaryDiagnosisType parent;
            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal QualifierEnumerator GetEnumerator()
            {
                return new QualifierEnumerator(this.parent);
            }
        }

        internal class QualifierEnumerator : IEnumerator 
        {
            private readonly PrimaryDiagnosisType parent;
            private int nIndex;

            /// <summary>
            /// nIndex starts at -1, before the first item, so Current only has meaning after
            /// MoveNext has returned true.
            /// </summary>
            internal QualifierEnumerator(PrimaryDiagnosisType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal QualifierType7 Current
            {
                get
                {
                    return parent.GetQualifierAt(nIndex);
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first and then compares with QualifierCount, which is recounted on each
            /// call. With one Qualifier child, the first call moves to 0 and returns true (0 &lt;
            /// 1), and the second moves to 1 and returns false (1 &lt; 1). Adding or removing
            /// children during a loop moves that bound.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.QualifierCount);
            }
            object IEnumerator.Current
            {
                get
                {
                    return (this.Current);
                }
            }
        }

        /// <summary>
        /// Same arrangement as QualifierCollection, but over the children named Value, yielding
        /// an__17M items.
        /// </summary>
        internal class Value2Collection : IEnumerable
        {
            internal PrimaryDiagnosisType Parent
            {
                set
                {
                    parent = value;
                }
            }

            private PrimaryDiagnosisType parent;
            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal Value2Enumerator GetEnumerator()
            {
                return new Value2Enumerator(this.parent);
            }
        }

        internal class Value2Enumerator : IEnumerator 
        {
            private readonly PrimaryDiagnosisType parent;
            private int nIndex;

            internal Value2Enumerator(PrimaryDiagnosisType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__17M Current
            {
                get
                {
                    return parent.GetValue2At(nIndex);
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
            object IEnumerator.Current
            {
                get
                {
                    return (this.Current);
                }
            }
        }

        internal QualifierCollection MyQualifiers = new QualifierCollection();

        /// <summary>
        /// Minimum and maximum are both 1, so exactly one Qualifier child is expected.
        /// GetQualifierMinCount and GetQualifierMaxCount return the same numbers. AddQualifier and
        /// InsertQualifierAt do not read these bounds.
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
        /// Counted from the DOM on each read rather than cached. GetQualifierCount performs the
        /// same count.
        /// </summary>
        internal int QualifierCount
        {
            get
            {
                return this.DomChildCount (Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
            }
        }


        /// <summary>
        /// Reads index 0, the single expected Qualifier; GetQualifier does the same.
        /// </summary>
        internal QualifierType7 Qualifier
        {
            get
            {
                return this.GetQualifierAt(0);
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
            return this.DomChildCount (Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
        }
        

        internal bool HasQualifier()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
        }


        /// <summary>
        /// Only constructs a QualifierType7. Nothing enters the DOM until the value is passed to
        /// AddQualifier, InsertQualifierAt or ReplaceQualifierAt.
        /// </summary>
        internal QualifierType7 NewQualifier()
        {
            return new QualifierType7();
        }


        /// <summary>
        /// Takes the zero-based index-th Qualifier child, reads it through Node.GetDomNodeValue and
        /// builds a new QualifierType7 on each call.
        /// </summary>
        internal QualifierType7 GetQualifierAt(int index)
        {
            return new QualifierType7(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));
        }


        /// <summary>
        /// Cursor walk without indexes: start with GetStartingQualifierCursor, read each node with
        /// GetQualifierValueAtCursor, then pass it to GetAdvancedQualifierCursor. A null cursor
        /// ends the walk, as in AdjustPrefix.
        /// </summary>
        internal XmlNode GetStartingQualifierCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
        }

        internal XmlNode GetAdvancedQualifierCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException "Out of range". Otherwise the value is taken from the
        /// node's InnerText, the joined text of the element and its descendants, rather than
        /// through GetDomNodeValue as GetQualifierAt does.
        /// </summary>
        internal QualifierType7 GetQualifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw new XmlException("Out of range");
            }
            return new QualifierType7(curNode.InnerText);
        }

        internal QualifierType7 GetQualifier()
        {
            return this.GetQualifierAt(0);
        }
        

        internal void RemoveQualifierAt(int index)
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index);
        }

        internal void RemoveQualifier()
        {
            this.RemoveQualifierAt(0);
        }
        
        
        /// <summary>
        /// A value whose IsNull() is true is skipped and null is returned, so no empty element is
        /// written. Otherwise a Qualifier element holding newValue.ToString() is appended and the
        /// new node is returned.
        /// </summary>
        internal XmlNode AddQualifier(QualifierType7 newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Same IsNull() skip as AddQualifier, but places the element at index among the Qualifier
        /// children and returns nothing.
        /// </summary>
        internal void InsertQualifierAt(QualifierType7 newValue, int index)
        {
            if (!newValue.IsNull())
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
        }

        /// <summary>
        /// Unlike Add and Insert, this writes newValue.ToString() into the index-th Qualifier
        /// element without an IsNull() check.
        /// </summary>
        internal void ReplaceQualifierAt(QualifierType7 newValue, int index)
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
        }
        

        /// <summary>
        /// Collection over the children whose element name is Value, in the same namespace as
        /// Qualifier.
        /// </summary>
        internal Value2Collection MyValue2s = new Value2Collection();

        /// <summary>
        /// Same 1-to-1 bounds as Qualifier: exactly one Value child is expected.
        /// </summary>
        internal static int Value2MinCount
        {
            get
            {
                return 1;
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
                return this.DomChildCount (Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
            }
        }


        internal an__17M Value2
        {
            get
            {
                return this.GetValue2At(0);
            }
        }


        internal static int GetValue2MinCount()
        {
            return 1;
        }

        internal static int GetValue2MaxCount()
        {
            return 1;
        }
        
        internal int GetValue2Count()
        {
            return this.DomChildCount (Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
        }
        

        internal bool HasValue2()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
        }


        internal an__17M NewValue2()
        {
            return new an__17M();
        }


        /// <summary>
        /// Reads the index-th Value child and wraps it in a new an__17M; GetValue2 and the Value2
        /// property use index 0.
        /// </summary>
        internal an__17M GetValue2At(int index)
        {
            return new an__17M(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index)));
        }


        internal XmlNode GetStartingValue2Cursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
        }

        internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode);
        }

        /// <summary>
        /// Same null check and InnerText read as GetQualifierValueAtCursor, applied to Value
        /// children.
        /// </summary>
        internal an__17M GetValue2ValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw new XmlException("Out of range");
            }
            return new an__17M(curNode.InnerText);
        }

        internal an__17M GetValue2()
        {
            return this.GetValue2At(0);
        }
        

        internal void RemoveValue2At(int index)
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index);
        }

        internal void RemoveValue2()
        {
            this.RemoveValue2At(0);
        }
        
        
        /// <summary>
        /// Returns null without writing when IsNull() is true. Otherwise it appends a Value element
        /// holding newValue.ToString() and returns it.
        /// </summary>
        internal XmlNode AddValue2(an__17M newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());
            else
                return null;
        }

        internal void InsertValue2At(an__17M newValue, int index)
        {
            if (!newValue.IsNull())
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
        }

        /// <summary>
        /// Writes into the index-th Value element with no IsNull() check, unlike AddValue2 and
        /// InsertValue2At.
        /// </summary>
        internal void ReplaceValue2At(an__17M newValue, int index)
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
        }
    }
}
