namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// Derives from Node, which holds domNode and the GetDom and DomChild helpers used throughout;
    /// the four constructors differ only in what they hand to the base.
    /// </summary>
    internal class ApprovedType : Node
    {
        /// <summary>
        /// Enumerable views for foreach; they store no items and read through their parent, which
        /// the constructors assign.
        /// </summary>
        internal ApprovalReasonCodeCollection MyApprovalReasonCodes = new ApprovalReasonCodeCollection();
        internal ReferenceNumberCollection MyReferenceNumbers = new ReferenceNumberCollection();
        internal NoteCollection MyNotes = new NoteCollection();

        internal ApprovedType(XmlDocument doc)
            : base(doc)
        {
            // Needed in every constructor: the enumerators dereference the parent in MoveNext, so
            // an unset parent would throw NullReferenceException on the first iteration.
            this.SetCollectionParents();
        }

        internal ApprovedType(XmlNode node)
            : base(node)
        {
            this.SetCollectionParents();
        }

        internal ApprovedType(Node node)
            : base(node)
        {
            this.SetCollectionParents();
        }

        internal ApprovedType(Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
            this.SetCollectionParents();
        }

        /// <summary>
        /// Passes each ApprovalReasonCode child, then each ReferenceNumber, then each Note, in
        /// document order within a group, to Node.InternalAdjustPrefix with true; other children
        /// are not visited. Each loop uses the same first/next walk as the cursor methods and stops
        /// when the next lookup returns null.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (XmlNode child = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode"); child != null; child = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode", child))
            {
                Node.InternalAdjustPrefix(child, true);
            }

            for (XmlNode child = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber"); child != null; child = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", child))
            {
                Node.InternalAdjustPrefix(child, true);
            }

            for (XmlNode child = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); child != null; child = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", child))
            {
                Node.InternalAdjustPrefix(child, true);
            }
        }

        internal void SetXsiType()
        {
            // The cast requires the wrapped node to be an XmlElement; any other node kind makes it
            // throw InvalidCastException.
            var el = (XmlElement)this.domNode;

            // Sets the type attribute in the XML Schema instance namespace to ApprovedType, naming
            // the element's schema type explicitly.
            el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "ApprovedType");
        }

        private void SetCollectionParents()
        {
            this.MyApprovalReasonCodes.Parent = this;
            this.MyReferenceNumbers.Parent = this;
            this.MyNotes.Parent = this;
        }

        /// <summary>
        /// Fixed schema bounds for the code group; they are constants and are not read from the
        /// document, unlike ApprovalReasonCodeCount.
        /// </summary>
        internal static int ApprovalReasonCodeMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int ApprovalReasonCodeMaxCount
        {
            get
            {
                return 10;
            }
        }

        /// <summary>
        /// Counts matching child elements on every access; it runs the same query as
        /// GetApprovalReasonCodeCount.
        /// </summary>
        internal int ApprovalReasonCodeCount
        {
            get
            {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode");
            }
        }

        /// <summary>
        /// Shortcut for the code at index 0, the same as GetApprovalReasonCode.
        /// </summary>
        internal ApprovalReasonCodeType ApprovalReasonCode
        {
            get
            {
                return this.GetApprovalReasonCodeAt(0);
            }
        }

        internal static int GetApprovalReasonCodeMinCount()
        {
            return 0;
        }

        internal static int GetApprovalReasonCodeMaxCount()
        {
            return 10;
        }

        internal int GetApprovalReasonCodeCount()
        {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode");
        }

        internal bool HasApprovalReasonCode()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode");
        }

        /// <summary>
        /// Returns a fresh value object that is not attached to the document; it has to be passed
        /// to Add, Insert or Replace to be written.
        /// </summary>
        internal ApprovalReasonCodeType NewApprovalReasonCode()
        {
            return new ApprovalReasonCodeType();
        }

        /// <summary>
        /// Wraps the value GetDomNodeValue reads from the index-th matching child; only
        /// ApprovalReasonCode elements in the messaging namespace are counted, so index 0 is the
        /// first such child even when other elements precede it.
        /// </summary>
        internal ApprovalReasonCodeType GetApprovalReasonCodeAt(int index)
        {
            return new ApprovalReasonCodeType(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode", index)));
        }

        /// <summary>
        /// Cursor walk: start here, pass each node to GetAdvancedApprovalReasonCodeCursor and stop
        /// at null; a null start means the element has no codes.
        /// </summary>
        internal XmlNode GetStartingApprovalReasonCodeCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode");
        }

        internal XmlNode GetAdvancedApprovalReasonCodeCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode", curNode);
        }

        /// <summary>
        /// Reads InnerText straight from the cursor node rather than through GetDomNodeValue; a
        /// null cursor, as returned after the last child, throws XmlException.
        /// </summary>
        internal ApprovalReasonCodeType GetApprovalReasonCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new ApprovalReasonCodeType(curNode.InnerText);
        }

        internal ApprovalReasonCodeType GetApprovalReasonCode()
        {
            return this.GetApprovalReasonCodeAt(0);
        }

        internal void RemoveApprovalReasonCodeAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode", index);
        }

        /// <summary>
        /// Removes every code by deleting index 0 until HasApprovalReasonCode is false; with three
        /// codes the loop runs three times.
        /// </summary>
        internal void RemoveApprovalReasonCode()
        {
            while (this.HasApprovalReasonCode())
            {
                this.RemoveApprovalReasonCodeAt(0);
            }
        }

        /// <summary>
        /// A value whose IsNull is true adds nothing and returns null; otherwise the new element is
        /// appended and returned, so callers can test the result.
        /// </summary>
        internal XmlNode AddApprovalReasonCode(ApprovalReasonCodeType newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode", newValue.ToString());
            }

            return null;
        }

        /// <summary>
        /// For a null value nothing is inserted and nothing is reported, so the call alone does not
        /// tell whether the document changed.
        /// </summary>
        internal void InsertApprovalReasonCodeAt(ApprovalReasonCodeType newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Unlike Add and Insert there is no IsNull check; the value's ToString text is written
        /// into the index-th code as it is.
        /// </summary>
        internal void ReplaceApprovalReasonCodeAt(ApprovalReasonCodeType newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovalReasonCode", index, newValue.ToString());
        }

        internal static int ReferenceNumberMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// ReferenceNumber may appear at most once, yet it keeps the same indexed and cursor API
        /// shape as the code group.
        /// </summary>
        internal static int ReferenceNumberMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int ReferenceNumberCount
        {
            get
            {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
            }
        }

        internal an__35 ReferenceNumber
        {
            get
            {
                return this.GetReferenceNumberAt(0);
            }
        }

        internal static int GetReferenceNumberMinCount()
        {
            return 0;
        }

        internal static int GetReferenceNumberMaxCount()
        {
            return 1;
        }

        internal int GetReferenceNumberCount()
        {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal bool HasReferenceNumber()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal an__35 NewReferenceNumber()
        {
            return new an__35();
        }

        internal an__35 GetReferenceNumberAt(int index)
        {
            // Same lookup as GetApprovalReasonCodeAt, filtered on the ReferenceNumber local name.
            return new an__35(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index)));
        }

        internal XmlNode GetStartingReferenceNumberCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber");
        }

        internal XmlNode GetAdvancedReferenceNumberCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", curNode);
        }

        /// <summary>
        /// A null cursor, returned once the walk passes the last ReferenceNumber, throws
        /// XmlException instead of yielding an empty value.
        /// </summary>
        internal an__35 GetReferenceNumberValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new an__35(curNode.InnerText);
        }

        internal an__35 GetReferenceNumber()
        {
            return this.GetReferenceNumberAt(0);
        }

        internal void RemoveReferenceNumberAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index);
        }

        /// <summary>
        /// Deletes only the first ReferenceNumber element, unlike RemoveApprovalReasonCode, which
        /// loops until none remain.
        /// </summary>
        internal void RemoveReferenceNumber()
        {
            this.RemoveReferenceNumberAt(0);
        }

        /// <summary>
        /// Skips values whose IsNull is true and then returns null.
        /// </summary>
        internal XmlNode AddReferenceNumber(an__35 newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", newValue.ToString());
            }

            return null;
        }

        internal void InsertReferenceNumberAt(an__35 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes the ToString text without an IsNull check, as ReplaceApprovalReasonCodeAt does.
        /// </summary>
        internal void ReplaceReferenceNumberAt(an__35 newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReferenceNumber", index, newValue.ToString());
        }

        internal static int NoteMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Note, like ReferenceNumber, is bounded to at most one occurrence.
        /// </summary>
        internal static int NoteMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int NoteCount
        {
            get
            {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
            }
        }

        internal an__70 Note
        {
            get
            {
                return this.GetNoteAt(0);
            }
        }

        internal static int GetNoteMinCount()
        {
            return 0;
        }

        internal static int GetNoteMaxCount()
        {
            return 1;
        }

        internal int GetNoteCount()
        {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal bool HasNote()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal an__70 NewNote()
        {
            return new an__70();
        }

        internal an__70 GetNoteAt(int index)
        {
            // Reads the index-th Note child through GetDomNodeValue and wraps it in an__70.
            return new an__70(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
        }

        internal XmlNode GetStartingNoteCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal XmlNode GetAdvancedNoteCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
        }

        /// <summary>
        /// Throws XmlException for a null cursor, which marks the end of a Note walk.
        /// </summary>
        internal an__70 GetNoteValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new an__70(curNode.InnerText);
        }

        internal an__70 GetNote()
        {
            return this.GetNoteAt(0);
        }

        internal void RemoveNoteAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
        }

        /// <summary>
        /// Deletes only the first Note element, not every Note.
        /// </summary>
        internal void RemoveNote()
        {
            this.RemoveNoteAt(0);
        }

        /// <summary>
        /// Returns null and changes nothing when IsNull is true; otherwise returns the appended
        /// element.
        /// </summary>
        internal XmlNode AddNote(an__70 newValue)
        {
            if (!newValue.IsNull())
            {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
            }

            return null;
        }

        internal void InsertNoteAt(an__70 newValue, int index)
        {
            if (!newValue.IsNull())
            {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
            }
        }

        /// <summary>
        /// No IsNull check is made before the text is written.
        /// </summary>
        internal void ReplaceNoteAt(an__70 newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
        }

        /// <summary>
        /// Holds only a parent reference; each GetEnumerator call makes a new, independent
        /// enumerator over the parent's codes.
        /// </summary>
        internal class ApprovalReasonCodeCollection : IEnumerable
        {
            private ApprovedType parent;

            internal ApprovedType Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                // The non-generic interface method hands back the same typed enumerator, so an
                // untyped foreach still yields ApprovalReasonCodeType objects, seen as object.
                return this.GetEnumerator();
            }

            internal ApprovedType.ApprovalReasonCodeEnumerator GetEnumerator()
            {
                return new ApprovedType.ApprovalReasonCodeEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Walks by index, not by node: each step asks the parent again for the count and the
        /// value.
        /// </summary>
        internal class ApprovalReasonCodeEnumerator : IEnumerator
        {
            private readonly ApprovedType parent;
            private int nIndex;

            internal ApprovalReasonCodeEnumerator(ApprovedType par)
            {
                this.parent = par;
                // Starts before the first item, so the first MoveNext lands on index 0.
                this.nIndex = -1;
            }

            /// <summary>
            /// Each read fetches again from the parent and builds a new ApprovalReasonCodeType, so
            /// two reads at one position give two separate objects.
            /// </summary>
            internal ApprovalReasonCodeType Current
            {
                get
                {
                    return this.parent.GetApprovalReasonCodeAt(this.nIndex);
                }
            }

            public void Reset()
            {
                // Returns to the position before the first item; the next MoveNext starts again at
                // index 0.
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                // Increments first, then compares with the live count: with three codes MoveNext
                // returns true for indexes 0, 1 and 2 and false at 3, and removing codes during
                // the loop shortens it.
                this.nIndex++;
                return this.nIndex < this.parent.ApprovalReasonCodeCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }

        /// <summary>
        /// Same pattern as ApprovalReasonCodeCollection, over the ReferenceNumber children.
        /// </summary>
        internal class ReferenceNumberCollection : IEnumerable
        {
            private ApprovedType parent;

            internal ApprovedType Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal ApprovedType.ReferenceNumberEnumerator GetEnumerator()
            {
                return new ApprovedType.ReferenceNumberEnumerator(this.parent);
            }
        }

        internal class ReferenceNumberEnumerator : IEnumerator
        {
            private readonly ApprovedType parent;
            private int nIndex;

            internal ReferenceNumberEnumerator(ApprovedType par)
            {
                this.parent = par;
                // Minus one places the enumerator before the first ReferenceNumber.
                this.nIndex = -1;
            }

            internal an__35 Current
            {
                get
                {
                    return this.parent.GetReferenceNumberAt(this.nIndex);
                }
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                // The count is read again on every step; with one ReferenceNumber the first call
                // returns true and the second false.
                this.nIndex++;
                return this.nIndex < this.parent.ReferenceNumberCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }

        /// <summary>
        /// Same pattern as the other two collections, over the Note children.
        /// </summary>
        internal class NoteCollection : IEnumerable
        {
            private ApprovedType parent;

            internal ApprovedType Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            internal ApprovedType.NoteEnumerator GetEnumerator()
            {
                return new ApprovedType.NoteEnumerator(this.parent);
            }
        }

        internal class NoteEnumerator : IEnumerator
        {
            private readonly ApprovedType parent;
            private int nIndex;

            internal NoteEnumerator(ApprovedType par)
            {
                this.parent = par;
                // Starts before the first Note, as the other enumerators do.
                this.nIndex = -1;
            }

            internal an__70 Current
            {
                get
                {
                    return this.parent.GetNoteAt(this.nIndex);
                }
            }

            public void Reset()
            {
                this.nIndex = -1;
            }

            public bool MoveNext()
            {
                // With no Note the first call already returns false, because index 0 is not below
                // a count of zero.
                this.nIndex++;
                return this.nIndex < this.parent.NoteCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
    }
}
