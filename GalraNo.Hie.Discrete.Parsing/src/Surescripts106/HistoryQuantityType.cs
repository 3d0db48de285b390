/*
 * Wraps an XML DOM element that holds four child elements in the messaging namespace (Value,
 * CodeListQualifier, UnitSourceCode and PotencyUnitCode) and gives typed read, add, insert,
 * replace and remove access to each. Every accessor works directly on the DOM through the
 * inherited Node helpers, so counts and values are read fresh on each call and the wrapper caches
 * nothing. Each child kind has a nested collection and enumerator pair, and the constructors point
 * each collection at this instance so that foreach walks the live children by index. AdjustPrefix
 * and SetXsiType act on the element as a whole rather than on one child.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Xml;
    using System.Collections;

    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


    /// <summary>
    /// Each of the four child kinds is declared with a minimum and maximum count of 1, yet is
    /// accessed as an indexed list of DOM children, so a document with zero or several copies can
    /// still be counted, walked and edited.
    /// </summary>
    internal  class HistoryQuantityType : Node
    {
        /// <summary>
        /// All four constructors pass their arguments to the matching Node constructor and then
        /// wire the collection fields. The collections already exist at that point because C# field
        /// initializers run before the base constructor call.
        /// </summary>
        internal HistoryQuantityType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }
        internal HistoryQuantityType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }
        internal HistoryQuantityType(Node node) : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Passes the document, namespace URI, prefix and name through to Node unchanged, then
        /// wires the collections the same way as the other overloads.
        /// </summary>
        internal HistoryQuantityType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Visits the children of each kind in the order Value, CodeListQualifier, UnitSourceCode,
        /// PotencyUnitCode and hands every match to InternalAdjustPrefix with true. It follows the
        /// same start-then-advance cursor pattern that the Get...Cursor methods expose, and
        /// children with other names or namespaces are not visited.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // The loop ends when GetDomNextChild returns null. The current node is passed back in
            // so the search continues after it instead of restarting from the first child.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }
        }

        /// <summary>
        /// Marks the wrapped element with an xsi:type attribute whose value is the literal
        /// HistoryQuantityType.
        /// </summary>
        internal void SetXsiType()
        {
            // The cast throws InvalidCastException if domNode is not an XmlElement.
            XmlElement el = (XmlElement) this.domNode;
            // Uses the local name "type" with the XML Schema instance namespace URI. An existing
            // attribute with that local name and namespace has its value overwritten.
            el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistoryQuantityType");

        }
        /// <summary>
        /// Must run in every constructor. Without it, each collection's parent stays null, and the
        /// first MoveNext on its enumerator throws NullReferenceException when it reads the count.
        /// </summary>
        private void SetCollectionParents()
        {

            MyValue2s.Parent = this;
            MyCodeListQualifiers.Parent = this;
            MyUnitSourceCodes.Parent = this;
            MyPotencyUnitCodes.Parent = this;
        }

        /// <summary>
        /// Enumerable view over the Value children, exposed as MyValue2s. It holds no items itself
        /// and creates a fresh enumerator bound to the parent on each GetEnumerator call.
        /// </summary>
        internal  class Value2Collection : IEnumerable
        {
            HistoryQuantityType parent;

            /// <summary>
            /// Write-only; SetCollectionParents assigns it once per instance.
            /// </summary>
            internal HistoryQuantityType Parent
            {
                set	{ parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// The strongly typed overload lets foreach yield an__35M without casting, while the
            /// explicit interface member serves non-generic callers.
            /// </summary>
            internal Value2Enumerator GetEnumerator()
            {
                return new Value2Enumerator(parent);
            }
        }

        /// <summary>
        /// Walks the Value children by position rather than by node, so adding or removing Value
        /// elements during a foreach shifts which elements are visited; there is no change
        /// detection.
        /// </summary>
        internal  class Value2Enumerator : IEnumerator
        {
            readonly HistoryQuantityType parent;
            /// <summary>
            /// Starts at -1, before the first element, so MoveNext must be called before Current is
            /// read.
            /// </summary>
            int nIndex;

            internal Value2Enumerator(HistoryQuantityType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__35M Current
            {
                get
                {
                    // Each read of Current builds a new an__35M from the element's stored value,
                    // so two reads at the same position give separate objects.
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
                // The count is recounted from the DOM on every step. Example: with one Value
                // child, the first MoveNext moves the index to 0 and returns true; the second
                // moves it to 1 and returns false.
                return(nIndex < parent.Value2Count);
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Static bounds reported to callers. Nothing in this class checks counts against them, so
        /// AddValue2 can append past the maximum of 1.
        /// </summary>
        internal static int Value2MinCount
        { 
            get  {return 1;}
        }

        internal static int Value2MaxCount
        { 
            get  {return 1;}
        }

        /// <summary>
        /// Counts only element children with the local name Value in the messaging namespace; Value
        /// elements in another namespace are ignored.
        /// </summary>
        internal int Value2Count
        {
            get
            {
                 return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); 
            }
        }

        /// <summary>
        /// Shorthand for the first Value child, the same as GetValue2 and GetValue2At(0).
        /// </summary>
        internal an__35M Value2
        {
            get
            {
                 return GetValue2At(0); 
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

        /// <summary>
        /// Gives the same count as the Value2Count property, offered as a method.
        /// </summary>
        internal int GetValue2Count()
        {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); 
        }

        /// <summary>
        /// Tests for presence without reading a value; check it before using the index-0 getters
        /// when the element may be absent.
        /// </summary>
        internal bool HasValue2()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
        }

        /// <summary>
        /// Returns a new empty value object and does not touch the DOM. The object is attached only
        /// when passed to AddValue2, InsertValue2At or ReplaceValue2At.
        /// </summary>
        internal an__35M NewValue2()
        {
              return new an__35M();
        }

        /// <summary>
        /// Finds the index-th Value child, reads its value through GetDomNodeValue and wraps the
        /// result. The returned object is not linked back to the element, so edits take effect only
        /// through ReplaceValue2At.
        /// </summary>
        internal an__35M GetValue2At(int index)
        {
            return new an__35M( GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index)));
        }

        /// <summary>
        /// Starting point for a node-by-node walk. Pair it with GetAdvancedValue2Cursor until that
        /// returns null, as AdjustPrefix does.
        /// </summary>
        internal XmlNode GetStartingValue2Cursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); 
        }

        internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode);
        }

        /// <summary>
        /// Unlike GetValue2At, this reads curNode.InnerText directly instead of going through
        /// GetDomNodeValue. A null cursor, meaning the walk ran past the end, raises an
        /// XmlException with "Out of range".
        /// </summary>
        internal an__35M GetValue2ValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) 
                    throw new XmlException("Out of range");
            return new an__35M(curNode.InnerText);
        }
        
        internal an__35M GetValue2()
        {
            return GetValue2At(0);
        }

        /// <summary>
        /// Removes only the index-th Value child; later Value children each move down one position.
        /// </summary>
        internal void RemoveValue2At(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index);
        }

        internal void RemoveValue2()
        {
            RemoveValue2At(0);
        }
        
        /// <summary>
        /// Appends a new Value child holding newValue.ToString() and returns the created node. A
        /// value whose IsNull() is true is skipped and null is returned, so callers must check the
        /// result before using it.
        /// </summary>
        internal XmlNode AddValue2(an__35M newValue)
        {
            if (newValue.IsNull() != true)
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Follows the same null rule as AddValue2, but a null value is dropped silently with no
        /// return value to signal it.
        /// </summary>
        internal void InsertValue2At(an__35M newValue, int index)
        {
            if (newValue.IsNull() != true)
                 InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString()); 
        }
        /// <summary>
        /// Has no IsNull check, so unlike Add and Insert it writes newValue.ToString() even for a
        /// null value.
        /// </summary>
        internal void ReplaceValue2At(an__35M newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
        }

        /// <summary>
        /// Enumerable view over the CodeListQualifier children, exposed as MyCodeListQualifiers. It
        /// is built the same way as Value2Collection.
        /// </summary>
        internal  class CodeListQualifierCollection : IEnumerable
        {
            HistoryQuantityType parent;

            internal HistoryQuantityType Parent
            {
                set	{ parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal CodeListQualifierEnumerator GetEnumerator()
            {
                return new CodeListQualifierEnumerator(parent);
            }
        }

        /// <summary>
        /// Yields CodeListQualifierType8 values by position, with the same -1 start and live
        /// recount as the Value enumerator.
        /// </summary>
        internal  class CodeListQualifierEnumerator : IEnumerator
        {
            readonly HistoryQuantityType parent;
            int nIndex;

            internal CodeListQualifierEnumerator(HistoryQuantityType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CodeListQualifierType8 Current
            {
                get
                {
                    return (parent.GetCodeListQualifierAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                // Example: calling RemoveCodeListQualifierAt(0) inside a loop at index 0 moves the
                // element that was second down to index 0. The next MoveNext goes to index 1, so
                // that element is skipped.
                return(nIndex < parent.CodeListQualifierCount);
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Declared bounds of 1 and 1, which AddCodeListQualifier does not enforce.
        /// </summary>
        internal static int CodeListQualifierMinCount
        { 
            get  {return 1;}
        }

        internal static int CodeListQualifierMaxCount
        { 
            get  {return 1;}
        }

        /// <summary>
        /// Recounted from the DOM each time the property is read.
        /// </summary>
        internal int CodeListQualifierCount
        {
            get
            {
                 return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); 
            }
        }

        internal CodeListQualifierType8 CodeListQualifier
        {
            get
            {
                 return GetCodeListQualifierAt(0); 
            }
        }

        internal static int GetCodeListQualifierMinCount()
        {
            return 1;
        }

        internal static int GetCodeListQualifierMaxCount()
        {
            return 1;
        }

        internal int GetCodeListQualifierCount()
        {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); 
        }

        internal bool HasCodeListQualifier()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
        }

        internal CodeListQualifierType8 NewCodeListQualifier()
        {
              return new CodeListQualifierType8();
        }

        /// <summary>
        /// Wraps the value of the index-th CodeListQualifier child in a new CodeListQualifierType8.
        /// Edits to the result are written back only through ReplaceCodeListQualifierAt.
        /// </summary>
        internal CodeListQualifierType8 GetCodeListQualifierAt(int index)
        {
            return new CodeListQualifierType8( GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index)));
        }

        internal XmlNode GetStartingCodeListQualifierCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); 
        }

        internal XmlNode GetAdvancedCodeListQualifierCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor; otherwise it wraps InnerText directly.
        /// </summary>
        internal CodeListQualifierType8 GetCodeListQualifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) 
                    throw new XmlException("Out of range");
            return new CodeListQualifierType8(curNode.InnerText);
        }
        
        internal CodeListQualifierType8 GetCodeListQualifier()
        {
            return GetCodeListQualifierAt(0);
        }

        internal void RemoveCodeListQualifierAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index);
        }

        internal void RemoveCodeListQualifier()
        {
            RemoveCodeListQualifierAt(0);
        }
        
        /// <summary>
        /// Returns null instead of a node when newValue.IsNull() is true, and nothing is written.
        /// </summary>
        internal XmlNode AddCodeListQualifier(CodeListQualifierType8 newValue)
        {
            if (newValue.IsNull() != true)
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", newValue.ToString());
            return null;
        }

        internal void InsertCodeListQualifierAt(CodeListQualifierType8 newValue, int index)
        {
            if (newValue.IsNull() != true)
                 InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString()); 
        }
        /// <summary>
        /// Writes whatever newValue.ToString() returns, with no IsNull check.
        /// </summary>
        internal void ReplaceCodeListQualifierAt(CodeListQualifierType8 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
        }

        /// <summary>
        /// Enumerable view over the UnitSourceCode children, exposed as MyUnitSourceCodes. Each
        /// GetEnumerator call starts a new walk at -1.
        /// </summary>
        internal  class UnitSourceCodeCollection : IEnumerable
        {
            HistoryQuantityType parent;

            internal HistoryQuantityType Parent
            {
                set	{ parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal UnitSourceCodeEnumerator GetEnumerator()
            {
                return new UnitSourceCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Yields SourceCodeList values built from each UnitSourceCode child's value, recounting
        /// the children on every MoveNext.
        /// </summary>
        internal  class UnitSourceCodeEnumerator : IEnumerator
        {
            readonly HistoryQuantityType parent;
            int nIndex;

            internal UnitSourceCodeEnumerator(HistoryQuantityType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal SourceCodeList Current
            {
                get
                {
                    return (parent.GetUnitSourceCodeAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.UnitSourceCodeCount);
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Bounds of 1 and 1 are reported here but not checked.
        /// </summary>
        internal static int UnitSourceCodeMinCount
        { 
            get  {return 1;}
        }

        internal static int UnitSourceCodeMaxCount
        { 
            get  {return 1;}
        }

        internal int UnitSourceCodeCount
        {
            get
            {
                 return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode"); 
            }
        }

        /// <summary>
        /// Reads the first UnitSourceCode child, matching GetUnitSourceCode.
        /// </summary>
        internal SourceCodeList UnitSourceCode
        {
            get
            {
                 return GetUnitSourceCodeAt(0); 
            }
        }

        internal static int GetUnitSourceCodeMinCount()
        {
            return 1;
        }

        internal static int GetUnitSourceCodeMaxCount()
        {
            return 1;
        }

        internal int GetUnitSourceCodeCount()
        {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode"); 
        }

        internal bool HasUnitSourceCode()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode");
        }

        /// <summary>
        /// Creates a detached SourceCodeList. The DOM changes only when it is passed to an add,
        /// insert or replace method.
        /// </summary>
        internal SourceCodeList NewUnitSourceCode()
        {
              return new SourceCodeList();
        }

        internal SourceCodeList GetUnitSourceCodeAt(int index)
        {
            return new SourceCodeList( GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", index)));
        }

        internal XmlNode GetStartingUnitSourceCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode"); 
        }

        internal XmlNode GetAdvancedUnitSourceCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", curNode);
        }

        /// <summary>
        /// Follows the same cursor rule as the other kinds: a null cursor throws XmlException,
        /// otherwise InnerText is wrapped.
        /// </summary>
        internal SourceCodeList GetUnitSourceCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) 
                    throw new XmlException("Out of range");
            return new SourceCodeList(curNode.InnerText);
        }
        
        internal SourceCodeList GetUnitSourceCode()
        {
            return GetUnitSourceCodeAt(0);
        }

        internal void RemoveUnitSourceCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", index);
        }

        internal void RemoveUnitSourceCode()
        {
            RemoveUnitSourceCodeAt(0);
        }
        
        /// <summary>
        /// Skips IsNull values and returns null for them; otherwise it returns the appended
        /// element.
        /// </summary>
        internal XmlNode AddUnitSourceCode(SourceCodeList newValue)
        {
            if (newValue.IsNull() != true)
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// A value whose IsNull() is true is ignored without notice.
        /// </summary>
        internal void InsertUnitSourceCodeAt(SourceCodeList newValue, int index)
        {
            if (newValue.IsNull() != true)
                 InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", index, newValue.ToString()); 
        }
        /// <summary>
        /// Has no IsNull check, unlike the add and insert methods.
        /// </summary>
        internal void ReplaceUnitSourceCodeAt(SourceCodeList newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", index, newValue.ToString());
        }

        /// <summary>
        /// Enumerable view over the PotencyUnitCode children, exposed as MyPotencyUnitCodes.
        /// </summary>
        internal  class PotencyUnitCodeCollection : IEnumerable
        {
            HistoryQuantityType parent;

            internal HistoryQuantityType Parent
            {
                set	{ parent = value; }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PotencyUnitCodeEnumerator GetEnumerator()
            {
                return new PotencyUnitCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Yields an__15M values by position with the same live recount, so editing PotencyUnitCode
        /// children during a loop shifts the visited positions.
        /// </summary>
        internal  class PotencyUnitCodeEnumerator : IEnumerator
        {
            readonly HistoryQuantityType parent;
            int nIndex;

            internal PotencyUnitCodeEnumerator(HistoryQuantityType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__15M Current
            {
                get
                {
                    return (parent.GetPotencyUnitCodeAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.PotencyUnitCodeCount);
            }

            object IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
        }

        /// <summary>
        /// Declared bounds of 1 and 1; callers must compare PotencyUnitCodeCount against them
        /// themselves.
        /// </summary>
        internal static int PotencyUnitCodeMinCount
        { 
            get  {return 1;}
        }

        internal static int PotencyUnitCodeMaxCount
        { 
            get  {return 1;}
        }

        internal int PotencyUnitCodeCount
        {
            get
            {
                 return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode"); 
            }
        }

        /// <summary>
        /// First PotencyUnitCode child, the same as GetPotencyUnitCode and GetPotencyUnitCodeAt(0).
        /// </summary>
        internal an__15M PotencyUnitCode
        {
            get
            {
                 return GetPotencyUnitCodeAt(0); 
            }
        }

        internal static int GetPotencyUnitCodeMinCount()
        {
            return 1;
        }

        internal static int GetPotencyUnitCodeMaxCount()
        {
            return 1;
        }

        internal int GetPotencyUnitCodeCount()
        {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode"); 
        }

        internal bool HasPotencyUnitCode()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode");
        }

        internal an__15M NewPotencyUnitCode()
        {
              return new an__15M();
        }

        /// <summary>
        /// Wraps the index-th PotencyUnitCode child's value, read through GetDomNodeValue, in a
        /// fresh an__15M.
        /// </summary>
        internal an__15M GetPotencyUnitCodeAt(int index)
        {
            return new an__15M( GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", index)));
        }

        internal XmlNode GetStartingPotencyUnitCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode"); 
        }

        internal XmlNode GetAdvancedPotencyUnitCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException; a live cursor's InnerText is wrapped directly.
        /// </summary>
        internal an__15M GetPotencyUnitCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) 
                    throw new XmlException("Out of range");
            return new an__15M(curNode.InnerText);
        }
        
        internal an__15M GetPotencyUnitCode()
        {
            return GetPotencyUnitCodeAt(0);
        }

        internal void RemovePotencyUnitCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", index);
        }

        internal void RemovePotencyUnitCode()
        {
            RemovePotencyUnitCodeAt(0);
        }
        
        /// <summary>
        /// Returns the appended node, or null when newValue.IsNull() is true and nothing is
        /// written.
        /// </summary>
        internal XmlNode AddPotencyUnitCode(an__15M newValue)
        {
            if (newValue.IsNull() != true)
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Drops IsNull values silently.
        /// </summary>
        internal void InsertPotencyUnitCodeAt(an__15M newValue, int index)
        {
            if (newValue.IsNull() != true)
                 InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", index, newValue.ToString()); 
        }
        /// <summary>
        /// Writes newValue.ToString() without an IsNull check.
        /// </summary>
        internal void ReplacePotencyUnitCodeAt(an__15M newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", index, newValue.ToString());
        }

        /// <summary>
        /// The four collection fields are created by field initializers, which run before any
        /// constructor body, and get their parent from SetCollectionParents. They hold no data of
        /// their own, and assigning a new collection to one of them leaves it with a null parent.
        /// </summary>
        internal  HistoryQuantityType.Value2Collection MyValue2s = new HistoryQuantityType.Value2Collection();
        internal  HistoryQuantityType.CodeListQualifierCollection MyCodeListQualifiers = new HistoryQuantityType.CodeListQualifierCollection();
        internal  HistoryQuantityType.UnitSourceCodeCollection MyUnitSourceCodes = new HistoryQuantityType.UnitSourceCodeCollection();
        internal  HistoryQuantityType.PotencyUnitCodeCollection MyPotencyUnitCodes = new HistoryQuantityType.PotencyUnitCodeCollection();
    }
}
