using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    internal class StatusType : Node
    {
        /// <summary>
        /// Enumerable view over the Code children. It reads nothing until it is enumerated, and it
        /// depends on SetCollectionParents having set its Parent.
        /// </summary>
        internal StatusType.CodeCollection MyCodes = new StatusType.CodeCollection();

        /// <summary>
        /// Enumerable view over the DescriptionCode children, wired to this instance the same way.
        /// </summary>
        internal StatusType.DescriptionCodeCollection MyDescriptionCodes = new StatusType.DescriptionCodeCollection();

        /// <summary>
        /// Enumerable view over the Description children, wired to this instance the same way.
        /// </summary>
        internal StatusType.DescriptionCollection MyDescriptions = new StatusType.DescriptionCollection();

        /// <summary>
        /// Code must occur exactly once, since the minimum and maximum are both 1. These limits are
        /// only reported: the add and insert methods below never compare against them, so keeping
        /// the count in range is up to the caller.
        /// </summary>
        internal static int CodeMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int CodeMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Recounted from the DOM on every read, using the same query as GetCodeCount.
        /// CodeEnumerator reads it on every MoveNext as its upper bound.
        /// </summary>
        internal int CodeCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code");
            }
        }

        /// <summary>
        /// Returns the first Code child through GetCodeAt(0), exactly as GetCode() does.
        /// </summary>
        internal CodeType2 Code
        {
            get
            {
                return this.GetCodeAt(0);
            }
        }

        /// <summary>
        /// DescriptionCode is optional.
        /// </summary>
        internal static int DescriptionCodeMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Up to 10 DescriptionCode elements may be present, which is why RemoveDescriptionCode
        /// loops until none is left.
        /// </summary>
        internal static int DescriptionCodeMaxCount
        {
            get
            {
                return 10;
            }
        }

        internal int DescriptionCodeCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode");
            }
        }

        /// <summary>
        /// Returns only the first DescriptionCode; use GetDescriptionCodeAt or the enumerator to
        /// reach the others.
        /// </summary>
        internal DescriptionCodeType DescriptionCode
        {
            get
            {
                return this.GetDescriptionCodeAt(0);
            }
        }

        internal static int DescriptionMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Description is optional and may occur at most once, so its limits are 0 and 1.
        /// </summary>
        internal static int DescriptionMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int DescriptionCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description");
            }
        }

        /// <summary>
        /// Returns the first Description child through GetDescriptionAt(0), exactly as
        /// GetDescription() does.
        /// </summary>
        internal an__70 Description
        {
            get
            {
                return this.GetDescriptionAt(0);
            }
        }

        /// <summary>
        /// Each constructor hands its argument to the matching Node base constructor and then links
        /// the three collections back to this instance. Without that link, a collection would build
        /// an enumerator whose parent is null, and its first MoveNext would throw
        /// NullReferenceException when it reads the count.
        /// </summary>
        internal StatusType(XmlDocument doc) : base(doc)
        {
            this.SetCollectionParents();
        }

        internal StatusType(XmlNode node) : base(node)
        {
            this.SetCollectionParents();
        }

        internal StatusType(Node node) : base(node)
        {
            this.SetCollectionParents();
        }

        /// <summary>
        /// Used to create a new element: the base receives the owning Document, the namespace URI,
        /// the prefix and the local name.
        /// </summary>
        internal StatusType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            this.SetCollectionParents();
        }

        /// <summary>
        /// Walks the Code, DescriptionCode and Description children in that order and passes each
        /// element to Node.InternalAdjustPrefix with true. Each loop advances with GetDomNextChild
        /// and ends when it returns null, so a kind with no children is skipped.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (XmlNode xmlNode = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code"); xmlNode != null; xmlNode = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code", xmlNode))
            {
                Node.InternalAdjustPrefix(xmlNode, true);
            }
            for (XmlNode xmlNode2 = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode"); xmlNode2 != null; xmlNode2 = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", xmlNode2))
            {
                Node.InternalAdjustPrefix(xmlNode2, true);
            }
            for (XmlNode xmlNode3 = this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description"); xmlNode3 != null; xmlNode3 = this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description", xmlNode3))
            {
                Node.InternalAdjustPrefix(xmlNode3, true);
            }
        }

        /// <summary>
        /// Writes an attribute named type in the XML Schema instance namespace, holding the value
        /// Status. The cast needs the wrapped DOM node to be an XmlElement; any other node type
        /// makes it throw InvalidCastException.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement xmlElement = (XmlElement)this.domNode;
            xmlElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Status");
        }

        /// <summary>
        /// Field initializers run before the base constructor, so the three collections already
        /// exist here and only their back-references need setting.
        /// </summary>
        private void SetCollectionParents()
        {
            this.MyCodes.Parent = this;
            this.MyDescriptionCodes.Parent = this;
            this.MyDescriptions.Parent = this;
        }

        internal static int GetCodeMinCount()
        {
            return StatusType.CodeMinCount;
        }

        internal static int GetCodeMaxCount()
        {
            return StatusType.CodeMaxCount;
        }

        internal int GetCodeCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code");
        }

        internal bool HasCode()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code");
        }

        /// <summary>
        /// Builds a detached value with the parameterless constructor. Nothing reaches the document
        /// until the value is passed to AddCode, InsertCodeAt or ReplaceCodeAt.
        /// </summary>
        internal CodeType2 NewCode()
        {
            return new CodeType2();
        }

        /// <summary>
        /// The index is zero-based and counts only Code siblings. The element's value is read
        /// through Node.GetDomNodeValue and wrapped in a new CodeType2.
        /// </summary>
        internal CodeType2 GetCodeAt(int index)
        {
            return new CodeType2(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code", index)));
        }

        /// <summary>
        /// Cursor walk: start here, step with GetAdvancedCodeCursor until it returns null, and read
        /// each position with GetCodeValueAtCursor.
        /// </summary>
        internal XmlNode GetStartingCodeCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code");
        }

        internal XmlNode GetAdvancedCodeCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code", curNode);
        }

        /// <summary>
        /// A null cursor, which is what the walk yields after the last Code, raises XmlException
        /// "Out of range". The value comes from InnerText, not from Node.GetDomNodeValue as in
        /// GetCodeAt.
        /// </summary>
        internal CodeType2 GetCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new CodeType2(curNode.InnerText);
        }

        internal CodeType2 GetCode()
        {
            return this.GetCodeAt(0);
        }

        internal void RemoveCodeAt(int index)
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code", index);
        }

        /// <summary>
        /// Removes only the element at index 0. With the one Code the limits allow, that empties
        /// the Code slot.
        /// </summary>
        internal void RemoveCode()
        {
            this.RemoveCodeAt(0);
        }

        /// <summary>
        /// Appends a Code element holding newValue.ToString() and returns the new node. If
        /// newValue.IsNull() is true, nothing is written and null is returned, so callers that use
        /// the result must check it.
        /// </summary>
        internal XmlNode AddCode(CodeType2 newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code", newValue.ToString());
            }
            return null;
        }

        /// <summary>
        /// Does nothing when newValue.IsNull() is true, with no return value to show the skip.
        /// </summary>
        internal void InsertCodeAt(CodeType2 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Overwrites the index-th Code with newValue.ToString(). Unlike the add and insert
        /// methods, it makes no IsNull check first.
        /// </summary>
        internal void ReplaceCodeAt(CodeType2 newValue, int index)
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Code", index, newValue.ToString());
        }

        internal static int GetDescriptionCodeMinCount()
        {
            return StatusType.DescriptionCodeMinCount;
        }

        internal static int GetDescriptionCodeMaxCount()
        {
            return StatusType.DescriptionCodeMaxCount;
        }

        internal int GetDescriptionCodeCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode");
        }

        internal bool HasDescriptionCode()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode");
        }

        internal DescriptionCodeType NewDescriptionCode()
        {
            return new DescriptionCodeType();
        }

        /// <summary>
        /// The index counts only DescriptionCode siblings; 0 through DescriptionCodeCount - 1
        /// address existing elements.
        /// </summary>
        internal DescriptionCodeType GetDescriptionCodeAt(int index)
        {
            return new DescriptionCodeType(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", index)));
        }

        internal XmlNode GetStartingDescriptionCodeCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode");
        }

        internal XmlNode GetAdvancedDescriptionCodeCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", curNode);
        }

        /// <summary>
        /// Raises XmlException "Out of range" on a null cursor and wraps the element's InnerText.
        /// </summary>
        internal DescriptionCodeType GetDescriptionCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new DescriptionCodeType(curNode.InnerText);
        }

        internal DescriptionCodeType GetDescriptionCode()
        {
            return this.GetDescriptionCodeAt(0);
        }

        internal void RemoveDescriptionCodeAt(int index)
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", index);
        }

        /// <summary>
        /// Deletes every DescriptionCode by removing index 0 until HasDescriptionCode is false. For
        /// example, with 3 present it removes three times, and the fourth check ends the loop.
        /// RemoveCode and RemoveDescription, by contrast, remove only the first element.
        /// </summary>
        internal void RemoveDescriptionCode()
        {
            while (this.HasDescriptionCode())
            {
                this.RemoveDescriptionCodeAt(0);
            }
        }

        /// <summary>
        /// Same null-skipping rule as AddCode: returns null and writes nothing when
        /// newValue.IsNull() is true.
        /// </summary>
        internal XmlNode AddDescriptionCode(DescriptionCodeType newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", newValue.ToString());
            }
            return null;
        }

        internal void InsertDescriptionCodeAt(DescriptionCodeType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes newValue.ToString() with no IsNull check.
        /// </summary>
        internal void ReplaceDescriptionCodeAt(DescriptionCodeType newValue, int index)
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DescriptionCode", index, newValue.ToString());
        }

        internal static int GetDescriptionMinCount()
        {
            return StatusType.DescriptionMinCount;
        }

        internal static int GetDescriptionMaxCount()
        {
            return StatusType.DescriptionMaxCount;
        }

        internal int GetDescriptionCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description");
        }

        internal bool HasDescription()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description");
        }

        internal an__70 NewDescription()
        {
            return new an__70();
        }

        /// <summary>
        /// Reads the index-th Description through Node.GetDomNodeValue. Because at most one is
        /// allowed, only index 0 normally applies.
        /// </summary>
        internal an__70 GetDescriptionAt(int index)
        {
            return new an__70(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description", index)));
        }

        internal XmlNode GetStartingDescriptionCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description");
        }

        internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description", curNode);
        }

        /// <summary>
        /// Raises XmlException "Out of range" on a null cursor and wraps the element's InnerText.
        /// </summary>
        internal an__70 GetDescriptionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new an__70(curNode.InnerText);
        }

        internal an__70 GetDescription()
        {
            return this.GetDescriptionAt(0);
        }

        internal void RemoveDescriptionAt(int index)
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description", index);
        }

        /// <summary>
        /// Removes only the first Description, which is the only one the limits allow.
        /// </summary>
        internal void RemoveDescription()
        {
            this.RemoveDescriptionAt(0);
        }

        /// <summary>
        /// Same null-skipping rule as AddCode: returns null and writes nothing when
        /// newValue.IsNull() is true.
        /// </summary>
        internal XmlNode AddDescription(an__70 newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description", newValue.ToString());
            }
            return null;
        }

        internal void InsertDescriptionAt(an__70 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes newValue.ToString() with no IsNull check.
        /// </summary>
        internal void ReplaceDescriptionAt(an__70 newValue, int index)
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Description", index, newValue.ToString());
        }

        /// <summary>
        /// Every GetEnumerator call starts a new CodeEnumerator on the parent, so two foreach loops
        /// over the same collection do not share a position.
        /// </summary>
        internal class CodeCollection : System.Collections.IEnumerable
        {
            private StatusType parent;

            internal StatusType Parent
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

            internal StatusType.CodeEnumerator GetEnumerator()
            {
                return new StatusType.CodeEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Index-based enumerator that keeps no snapshot. MoveNext compares against the live
        /// CodeCount, and Current reads the DOM again each time, so adding or removing children
        /// during a foreach changes what later steps see.
        /// </summary>
        internal class CodeEnumerator : System.Collections.IEnumerator
        {
            private readonly StatusType parent;

            private int nIndex;

            internal CodeType2 Current
            {
                get
                {
                    return this.parent.GetCodeAt(this.nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }

            internal CodeEnumerator(StatusType par)
            {
                this.parent = par;
                // Begins before the first element, so MoveNext must be called before Current.
                this.nIndex = -1;
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            /// <summary>
            /// Trace with one Code: the first call moves the index from -1 to 0 and returns true
            /// because 0 &lt; 1. The second call moves it to 1 and returns false because 1 &lt; 1
            /// fails.
            /// </summary>
            public bool MoveNext()
            {
                this.nIndex++;
                return this.nIndex < this.parent.CodeCount;
            }
        }

        internal class DescriptionCodeCollection : System.Collections.IEnumerable
        {
            private StatusType parent;

            internal StatusType Parent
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

            internal StatusType.DescriptionCodeEnumerator GetEnumerator()
            {
                return new StatusType.DescriptionCodeEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Same pattern as CodeEnumerator, bounded by the live DescriptionCodeCount.
        /// </summary>
        internal class DescriptionCodeEnumerator : System.Collections.IEnumerator
        {
            private readonly StatusType parent;

            private int nIndex;

            internal DescriptionCodeType Current
            {
                get
                {
                    return this.parent.GetDescriptionCodeAt(this.nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }

            internal DescriptionCodeEnumerator(StatusType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                // With 10 DescriptionCode elements, calls that reach indexes 0 to 9 return true,
                // and the eleventh call, at index 10, returns false.
                return this.nIndex < this.parent.DescriptionCodeCount;
            }
        }

        internal class DescriptionCollection : System.Collections.IEnumerable
        {
            private StatusType parent;

            internal StatusType Parent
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

            internal StatusType.DescriptionEnumerator GetEnumerator()
            {
                return new StatusType.DescriptionEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Same pattern as CodeEnumerator, bounded by the live DescriptionCount, which is at most 1
        /// within the limits.
        /// </summary>
        internal class DescriptionEnumerator : System.Collections.IEnumerator
        {
            private readonly StatusType parent;

            private int nIndex;

            internal an__70 Current
            {
                get
                {
                    return this.parent.GetDescriptionAt(this.nIndex);
                }
            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }

            internal DescriptionEnumerator(StatusType par)
            {
                this.parent = par;
                this.nIndex = -1;
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                this.nIndex++;
                return this.nIndex < this.parent.DescriptionCount;
            }
        }
    }
}
