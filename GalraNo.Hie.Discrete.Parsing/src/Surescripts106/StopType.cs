using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class StopType : Node
    {
        /// <summary>
        /// Enumerable view over the StopIndicator children. It needs its Parent set by
        /// SetCollectionParents before it is enumerated.
        /// </summary>
        internal StopType.StopIndicatorCollection MyStopIndicators = new StopType.StopIndicatorCollection();

        /// <summary>
        /// StopIndicator must occur exactly once, since the minimum and maximum are both 1. These
        /// values are only reported, not checked by the mutators.
        /// </summary>
        internal static int StopIndicatorMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int StopIndicatorMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Recounted from the DOM on each read, using the same query as GetStopIndicatorCount. The
        /// enumerator reads it on every MoveNext as its upper bound.
        /// </summary>
        internal int StopIndicatorCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator");
            }
        }

        internal StopIndicatorType StopIndicator
        {
            get
            {
                return this.GetStopIndicatorAt(0);
            }
        }

        /// <summary>
        /// Each constructor passes its argument to the matching Node base constructor and then
        /// links the collection back to this instance. Otherwise enumeration would throw
        /// NullReferenceException on its first MoveNext.
        /// </summary>
        internal StopType(XmlDocument doc) : base(doc)
        {
            this.SetCollectionParents();
        }

        internal StopType(XmlNode node) : base(node)
        {
            this.SetCollectionParents();
        }

        internal StopType(Node node) : base(node)
        {
            this.SetCollectionParents();
        }

        internal StopType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            this.SetCollectionParents();
        }

        /// <summary>
        /// Passes every StopIndicator child, from first to last, to Node.InternalAdjustPrefix with
        /// true. The loop ends when GetDomNextChild returns null.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (XmlNode xmlNode = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator"); xmlNode != null; xmlNode = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator", xmlNode))
            {
                Node.InternalAdjustPrefix(xmlNode, true);
            }
        }

        /// <summary>
        /// Writes a type attribute in the XML Schema instance namespace with the value Stop. The
        /// cast throws InvalidCastException unless the wrapped node is an XmlElement.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement xmlElement = (XmlElement)this.domNode;
            xmlElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Stop");
        }

        private void SetCollectionParents()
        {
            this.MyStopIndicators.Parent = this;
        }

        internal static int GetStopIndicatorMinCount()
        {
            return StopType.StopIndicatorMinCount;
        }

        internal static int GetStopIndicatorMaxCount()
        {
            return StopType.StopIndicatorMaxCount;
        }

        internal int GetStopIndicatorCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator");
        }

        internal bool HasStopIndicator()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator");
        }

        internal StopIndicatorType NewStopIndicator()
        {
            return new StopIndicatorType();
        }

        /// <summary>
        /// The index counts only StopIndicator siblings. The element's value is read through
        /// Node.GetDomNodeValue.
        /// </summary>
        internal StopIndicatorType GetStopIndicatorAt(int index)
        {
            return new StopIndicatorType(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator", index)));
        }

        /// <summary>
        /// Cursor walk: start here, step with GetAdvancedStopIndicatorCursor until it returns null,
        /// and read each position with GetStopIndicatorValueAtCursor.
        /// </summary>
        internal XmlNode GetStartingStopIndicatorCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator");
        }

        internal XmlNode GetAdvancedStopIndicatorCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException "Out of range". The value comes from InnerText, not
        /// from GetDomNodeValue.
        /// </summary>
        internal StopIndicatorType GetStopIndicatorValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new StopIndicatorType(curNode.InnerText);
        }

        internal StopIndicatorType GetStopIndicator()
        {
            return this.GetStopIndicatorAt(0);
        }

        internal void RemoveStopIndicatorAt(int index)
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator", index);
        }

        /// <summary>
        /// Removes only the element at index 0.
        /// </summary>
        internal void RemoveStopIndicator()
        {
            this.RemoveStopIndicatorAt(0);
        }

        /// <summary>
        /// Appends a StopIndicator holding newValue.ToString() and returns the new node. If
        /// newValue.IsNull() is true, it returns null and writes nothing.
        /// </summary>
        internal XmlNode AddStopIndicator(StopIndicatorType newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator", newValue.ToString());
            }
            return null;
        }

        /// <summary>
        /// Does nothing when newValue.IsNull() is true, with no return value to show the skip.
        /// </summary>
        internal void InsertStopIndicatorAt(StopIndicatorType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Overwrites the index-th StopIndicator with no IsNull check.
        /// </summary>
        internal void ReplaceStopIndicatorAt(StopIndicatorType newValue, int index)
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StopIndicator", index, newValue.ToString());
        }

        internal class StopIndicatorCollection : System.Collections.IEnumerable
        {
            private StopType parent;

            internal StopType Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal StopType.StopIndicatorEnumerator GetEnumerator()
            {
                return new StopType.StopIndicatorEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Keeps no snapshot; it starts at -1 and re-reads the DOM on each Current.
        /// </summary>
        internal class StopIndicatorEnumerator : System.Collections.IEnumerator
        {
            private readonly StopType parent;

            private int nIndex;

            internal StopIndicatorType Current
            {
                get
                {
                    return this.parent.GetStopIndicatorAt(this.nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }

            internal StopIndicatorEnumerator(StopType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Trace with one StopIndicator: the first call moves the index to 0 and returns true
            /// because 0 &lt; 1. The second moves it to 1 and returns false.
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                return this.nIndex < this.parent.StopIndicatorCount;
            }
        }
    }
}
