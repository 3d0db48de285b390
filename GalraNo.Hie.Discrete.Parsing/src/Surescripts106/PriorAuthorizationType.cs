using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{

// Complex types
    internal class PriorAuthorizationType : Node
    {
        /// <summary>
        /// Runs at the end of each constructor. Without it, the collections' parent would stay null
        /// and their enumerators would fail with NullReferenceException on the first MoveNext.
        /// </summary>
        private void SetCollectionParents()
        {
            this.MyQualifiers.Parent = this;
            this.MyValue2s.Parent = this;
        }

        internal PriorAuthorizationType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        internal PriorAuthorizationType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal PriorAuthorizationType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal PriorAuthorizationType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Passes each Qualifier child, then each Value child, to InternalAdjustPrefix with true.
        /// Each loop follows GetDomNextChild from the current node until it returns null.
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
        /// Marks the element with xsi:type PriorAuthorizationType in the XML Schema instance
        /// namespace. The cast throws InvalidCastException if domNode is not an XmlElement.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement elemNode = (XmlElement) (this.domNode);
            elemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PriorAuthorizationType");
        }

        /// <summary>
        /// Supports foreach over the Qualifier children; each GetEnumerator call creates a new
        /// enumerator bound to the parent.
        /// </summary>
        internal class QualifierCollection : IEnumerable
        {
            internal PriorAuthorizationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            private PriorAuthorizationType parent;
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
            private readonly PriorAuthorizationType parent;
            private int nIndex;

            /// <summary>
            /// nIndex begins at -1, so Current may only be read after MoveNext has returned true.
            /// </summary>
            internal QualifierEnumerator(PriorAuthorizationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal QualifierType3 Current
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
            /// Steps then compares against a freshly counted QualifierCount. With one child, the
            /// first call gives 0 &lt; 1, true; the second gives 1 &lt; 1, false, ending the loop.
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
        /// Mirrors QualifierCollection for the children named Value, yielding an__35M items.
        /// </summary>
        internal class Value2Collection : IEnumerable
        {
            internal PriorAuthorizationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            private PriorAuthorizationType parent;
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
            private readonly PriorAuthorizationType parent;
            private int nIndex;

            internal Value2Enumerator(PriorAuthorizationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__35M Current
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

            /// <summary>
            /// Same increment-then-compare step, bounded by a freshly counted Value2Count.
            /// </summary>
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
        /// Both bounds are 1, meaning one Qualifier child is expected. The Get…Count methods return
        /// the same numbers, and the add and insert methods do not check them.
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
        /// Recounted from the DOM each time it is read; nothing is cached.
        /// </summary>
        internal int QualifierCount
        {
            get
            {
                return this.DomChildCount (Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
            }
        }


        internal QualifierType3 Qualifier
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
        /// Constructs an unattached QualifierType3. It reaches the DOM only through AddQualifier,
        /// InsertQualifierAt or ReplaceQualifierAt.
        /// </summary>
        internal QualifierType3 NewQualifier()
        {
            return new QualifierType3();
        }


        /// <summary>
        /// Zero-based lookup of the index-th Qualifier child, read through Node.GetDomNodeValue.
        /// The Qualifier property and GetQualifier pass 0.
        /// </summary>
        internal QualifierType3 GetQualifierAt(int index)
        {
            return new QualifierType3(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index)));
        }


        /// <summary>
        /// Begins a cursor walk. Read each node with GetQualifierValueAtCursor and advance with
        /// GetAdvancedQualifierCursor until the cursor is null.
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
        /// Throws XmlException "Out of range" for a null cursor. Otherwise it reads the node's
        /// InnerText, which includes the text of any descendants.
        /// </summary>
        internal QualifierType3 GetQualifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw new XmlException("Out of range");
            }
            return new QualifierType3(curNode.InnerText);
        }

        internal QualifierType3 GetQualifier()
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
        /// Writes nothing and returns null when newValue.IsNull() is true. Otherwise it appends a
        /// Qualifier element with newValue.ToString() and returns the created node.
        /// </summary>
        internal XmlNode AddQualifier(QualifierType3 newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Applies the same IsNull() skip, inserting at index among the Qualifier children.
        /// </summary>
        internal void InsertQualifierAt(QualifierType3 newValue, int index)
        {
            if (!newValue.IsNull())
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the index-th Qualifier element with newValue.ToString() and, unlike Add and
        /// Insert, skips the IsNull() check.
        /// </summary>
        internal void ReplaceQualifierAt(QualifierType3 newValue, int index)
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
        }
        

        /// <summary>
        /// Enumerates the children whose element name is Value, in the messaging namespace.
        /// </summary>
        internal Value2Collection MyValue2s = new Value2Collection();

        /// <summary>
        /// Exactly one Value child is expected, by the same bounds as Qualifier.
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


        internal an__35M Value2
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


        internal an__35M NewValue2()
        {
            return new an__35M();
        }


        /// <summary>
        /// Wraps the index-th Value child in a new an__35M; index 0 is used by GetValue2 and the
        /// Value2 property.
        /// </summary>
        internal an__35M GetValue2At(int index)
        {
            return new an__35M(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index)));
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
        /// Null cursor throws XmlException "Out of range"; otherwise the value comes from
        /// InnerText.
        /// </summary>
        internal an__35M GetValue2ValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw new XmlException("Out of range");
            }
            return new an__35M(curNode.InnerText);
        }

        internal an__35M GetValue2()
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
        /// Skips values whose IsNull() is true by returning null. Otherwise it appends a Value
        /// element and returns it.
        /// </summary>
        internal XmlNode AddValue2(an__35M newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());
            else
                return null;
        }

        internal void InsertValue2At(an__35M newValue, int index)
        {
            if (!newValue.IsNull())
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
        }

        /// <summary>
        /// Writes newValue.ToString() into the index-th Value element without the IsNull() check
        /// used by AddValue2 and InsertValue2At.
        /// </summary>
        internal void ReplaceValue2At(an__35M newValue, int index)
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
        }
    }
}
