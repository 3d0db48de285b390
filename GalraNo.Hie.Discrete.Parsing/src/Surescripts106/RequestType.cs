/*
 * Wraps one XML element with three optional children in the messaging namespace:
 * ChangeRequestType, ReturnReceipt and RequestReferenceNumber. Each is declared as zero or one
 * occurrence. Each child kind has its own set of members: fixed bounds, a live count, index and
 * cursor reads, and Add, Insert, Replace and Remove writes. All of them act directly on the
 * wrapped DOM node through inherited Node helpers. Three nested collection and enumerator pairs
 * give foreach access to each kind. They work only after a constructor has set their parent to
 * this wrapper.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// Stores no child values: every read and write goes straight to the DOM children of the
    /// wrapped node, and the three collection fields exist only for enumeration.
    /// </summary>
    class RequestType : Node
    {
        /// <summary>
        /// Built by the field initializers ahead of the constructor body, with an empty parent link
        /// until SetCollectionParents runs.
        /// </summary>
        internal ChangeRequestTypeCollection MyChangeRequestTypes = new ChangeRequestTypeCollection();
        internal ReturnReceiptCollection MyReturnReceipts = new ReturnReceiptCollection();
        internal RequestReferenceNumberCollection MyRequestReferenceNumbers = new RequestReferenceNumberCollection();

        /// <summary>
        /// Each of the four constructors forwards to the matching Node constructor and then links
        /// all three collections, so enumeration works whichever way the wrapper was built.
        /// </summary>
        internal RequestType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        internal RequestType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal RequestType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal RequestType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Hands every ChangeRequestType child to InternalAdjustPrefix, then every ReturnReceipt
        /// child, then every RequestReferenceNumber child, always passing true. Work is grouped by
        /// element name, not by the children's overall document order.
        /// </summary>
        override internal void AdjustPrefix()
        {
            XmlNode InstanceLast;
            XmlNode InstanceTest;

            // The next sibling is looked up from the node just processed; a null result ends this
            // name's loop.
            InstanceLast = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
            while (InstanceLast != null)
            {
                InternalAdjustPrefix(InstanceLast, true);
                InstanceTest = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", InstanceLast);
                InstanceLast = InstanceTest;
            }

            InstanceLast = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
            while (InstanceLast != null)
            {
                InternalAdjustPrefix(InstanceLast, true);
                InstanceTest = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", InstanceLast);
                InstanceLast = InstanceTest;
            }

            InstanceLast = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
            while (InstanceLast != null)
            {
                InternalAdjustPrefix(InstanceLast, true);
                InstanceTest = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", InstanceLast);
                InstanceLast = InstanceTest;
            }
        }

        /// <summary>
        /// Writes xsi:type, in the XML Schema instance namespace, with the value RequestType. The
        /// cast throws InvalidCastException if the wrapped node is not an element.
        /// </summary>
        internal void SetXsiType()
        {
            XmlElement DomElement = (XmlElement)this.domNode;
            DomElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RequestType");
        }

        /// <summary>
        /// All three parent links must be set. Any collection left unlinked would give enumerators
        /// with a null parent that throw NullReferenceException on their first MoveNext.
        /// </summary>
        private void SetCollectionParents()
        {
            MyChangeRequestTypes.Parent = this;
            MyReturnReceipts.Parent = this;
            MyRequestReferenceNumbers.Parent = this;
        }

        /// <summary>
        /// Fixed bounds of zero to one. Add and Insert do not check them, so keeping at most one
        /// ChangeRequestType child is up to the caller.
        /// </summary>
        internal static int ChangeRequestTypeMinCount
        {
            get { return 0; }
        }

        internal static int ChangeRequestTypeMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Recounted from the DOM on every read; ChangeRequestTypeEnumerator uses it as its upper
        /// bound.
        /// </summary>
        internal int ChangeRequestTypeCount
        {
            get { return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType"); }
        }

        /// <summary>
        /// Reads the first ChangeRequestType child, like GetChangeRequestTypeAt(0). When the count
        /// is zero, the outcome rests on GetDomChildAt and GetDomNodeValue, so test
        /// HasChangeRequestType first.
        /// </summary>
        internal ChangeRequestTypeType4 ChangeRequestType
        {
            get { return GetChangeRequestTypeAt(0); }
        }

        internal static int GetChangeRequestTypeMinCount()
        {
            return 0;
        }

        internal static int GetChangeRequestTypeMaxCount()
        {
            return 1;
        }

        internal int GetChangeRequestTypeCount()
        {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
        }

        /// <summary>
        /// Presence test for the optional child; use it before the index-0 getters when the element
        /// may be absent.
        /// </summary>
        internal bool HasChangeRequestType()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
        }

        /// <summary>
        /// Builds a value that is not attached to the element; it appears in the DOM only after
        /// AddChangeRequestType or InsertChangeRequestTypeAt.
        /// </summary>
        internal ChangeRequestTypeType4 NewChangeRequestType()
        {
            return new ChangeRequestTypeType4();
        }

        /// <summary>
        /// Finds the index-th ChangeRequestType child, reads it through GetDomNodeValue and wraps
        /// the text in a new ChangeRequestTypeType4 on each call.
        /// </summary>
        internal ChangeRequestTypeType4 GetChangeRequestTypeAt(int index)
        {
            return new ChangeRequestTypeType4(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index)));
        }

        /// <summary>
        /// Start of cursor iteration: advance with GetAdvancedChangeRequestTypeCursor, read with
        /// GetChangeRequestTypeValueAtCursor and stop at null.
        /// </summary>
        internal XmlNode GetStartingChangeRequestTypeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
        }

        internal XmlNode GetAdvancedChangeRequestTypeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", curNode);
        }

        /// <summary>
        /// Reads InnerText from the given node, not GetDomNodeValue as the indexed getter does. A
        /// null cursor, which marks the end of iteration, raises XmlException.
        /// </summary>
        internal ChangeRequestTypeType4 GetChangeRequestTypeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new ChangeRequestTypeType4(curNode.InnerText);
        }

        internal ChangeRequestTypeType4 GetChangeRequestType()
        {
            return GetChangeRequestTypeAt(0);
        }

        internal void RemoveChangeRequestTypeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index);
        }

        /// <summary>
        /// Removes the first ChangeRequestType child, the only one the declared bound allows.
        /// </summary>
        internal void RemoveChangeRequestType()
        {
            RemoveChangeRequestTypeAt(0);
        }

        /// <summary>
        /// Skips a value whose IsNull is true and returns null. Otherwise it appends a child whose
        /// text is newValue.ToString() and returns that node.
        /// </summary>
        internal XmlNode AddChangeRequestType(ChangeRequestTypeType4 newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Does nothing for an IsNull value, with no return value to signal that the call was
        /// skipped.
        /// </summary>
        internal void InsertChangeRequestTypeAt(ChangeRequestTypeType4 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index, newValue.ToString());
        }

        /// <summary>
        /// Unlike Add and Insert, it writes newValue.ToString() without checking IsNull.
        /// </summary>
        internal void ReplaceChangeRequestTypeAt(ChangeRequestTypeType4 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index, newValue.ToString());
        }

        /// <summary>
        /// ReturnReceipt uses the same zero-to-one bounds and the same unchecked Add and Insert as
        /// ChangeRequestType.
        /// </summary>
        internal static int ReturnReceiptMinCount
        {
            get { return 0; }
        }

        internal static int ReturnReceiptMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Live DOM count; ReturnReceiptEnumerator stops when its index reaches this value.
        /// </summary>
        internal int ReturnReceiptCount
        {
            get { return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt"); }
        }

        /// <summary>
        /// First ReturnReceipt child as an an__3, read through GetReturnReceiptAt(0); check
        /// HasReturnReceipt first when the child may be missing.
        /// </summary>
        internal an__3 ReturnReceipt
        {
            get { return GetReturnReceiptAt(0); }
        }

        internal static int GetReturnReceiptMinCount()
        {
            return 0;
        }

        internal static int GetReturnReceiptMaxCount()
        {
            return 1;
        }

        internal int GetReturnReceiptCount()
        {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
        }

        internal bool HasReturnReceipt()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
        }

        internal an__3 NewReturnReceipt()
        {
            return new an__3();
        }

        /// <summary>
        /// Reads the index-th ReturnReceipt child through GetDomNodeValue and wraps it in a new
        /// an__3.
        /// </summary>
        internal an__3 GetReturnReceiptAt(int index)
        {
            return new an__3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index)));
        }

        internal XmlNode GetStartingReturnReceiptCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
        }

        internal XmlNode GetAdvancedReturnReceiptCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException; otherwise the node's InnerText is wrapped directly.
        /// </summary>
        internal an__3 GetReturnReceiptValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new an__3(curNode.InnerText);
        }

        internal an__3 GetReturnReceipt()
        {
            return GetReturnReceiptAt(0);
        }

        internal void RemoveReturnReceiptAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index);
        }

        internal void RemoveReturnReceipt()
        {
            RemoveReturnReceiptAt(0);
        }

        /// <summary>
        /// A null result means the value reported IsNull and nothing was appended.
        /// </summary>
        internal XmlNode AddReturnReceipt(an__3 newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", newValue.ToString());
            return null;
        }

        internal void InsertReturnReceiptAt(an__3 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index, newValue.ToString());
        }

        /// <summary>
        /// No IsNull check here, unlike Add and Insert.
        /// </summary>
        internal void ReplaceReturnReceiptAt(an__3 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index, newValue.ToString());
        }

        /// <summary>
        /// RequestReferenceNumber is optional too, at most one occurrence. The values below are
        /// constants and are not enforced by the write methods.
        /// </summary>
        internal static int RequestReferenceNumberMinCount
        {
            get { return 0; }
        }

        internal static int RequestReferenceNumberMaxCount
        {
            get { return 1; }
        }

        internal int RequestReferenceNumberCount
        {
            get { return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber"); }
        }

        /// <summary>
        /// First RequestReferenceNumber child as an an__35, read through
        /// GetRequestReferenceNumberAt(0).
        /// </summary>
        internal an__35 RequestReferenceNumber
        {
            get { return GetRequestReferenceNumberAt(0); }
        }

        internal static int GetRequestReferenceNumberMinCount()
        {
            return 0;
        }

        internal static int GetRequestReferenceNumberMaxCount()
        {
            return 1;
        }

        internal int GetRequestReferenceNumberCount()
        {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
        }

        internal bool HasRequestReferenceNumber()
        {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
        }

        internal an__35 NewRequestReferenceNumber()
        {
            return new an__35();
        }

        /// <summary>
        /// Reads the index-th RequestReferenceNumber child through GetDomNodeValue and wraps it in
        /// a new an__35.
        /// </summary>
        internal an__35 GetRequestReferenceNumberAt(int index)
        {
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index)));
        }

        internal XmlNode GetStartingRequestReferenceNumberCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
        }

        internal XmlNode GetAdvancedRequestReferenceNumberCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", curNode);
        }

        /// <summary>
        /// Ends cursor iteration with XmlException on null; otherwise it wraps the node's
        /// InnerText.
        /// </summary>
        internal an__35 GetRequestReferenceNumberValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new an__35(curNode.InnerText);
        }

        internal an__35 GetRequestReferenceNumber()
        {
            return GetRequestReferenceNumberAt(0);
        }

        internal void RemoveRequestReferenceNumberAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index);
        }

        internal void RemoveRequestReferenceNumber()
        {
            RemoveRequestReferenceNumberAt(0);
        }

        /// <summary>
        /// Appends only when IsNull is false, returning the new node, or null when skipped.
        /// </summary>
        internal XmlNode AddRequestReferenceNumber(an__35 newValue)
        {
            if (!newValue.IsNull())
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", newValue.ToString());
            return null;
        }

        /// <summary>
        /// Silently skips IsNull values, as Add does.
        /// </summary>
        internal void InsertRequestReferenceNumberAt(an__35 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index, newValue.ToString());
        }

        /// <summary>
        /// Writes newValue.ToString() with no IsNull check.
        /// </summary>
        internal void ReplaceRequestReferenceNumberAt(an__35 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index, newValue.ToString());
        }

        /// <summary>
        /// Exists only for foreach: every GetEnumerator call makes an independent enumerator over
        /// the linked parent, so nested or repeated loops do not share position.
        /// </summary>
        internal class ChangeRequestTypeCollection : IEnumerable
        {
            private RequestType parent;

            internal RequestType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal ChangeRequestTypeEnumerator GetEnumerator() { return new ChangeRequestTypeEnumerator(parent); }
        }

        /// <summary>
        /// Index-based walk over the live ChangeRequestType children; Current calls
        /// GetChangeRequestTypeAt(nIndex) on each access, so it reflects the DOM at that moment.
        /// </summary>
        internal class ChangeRequestTypeEnumerator : IEnumerator
        {
            private readonly RequestType parent;
            private int nIndex;

            internal ChangeRequestTypeEnumerator(RequestType par)
            {
                parent = par;
                // Starts one before the first child, and Reset returns here, so the first MoveNext
                // lands on index 0.
                nIndex = -1;
            }

            internal ChangeRequestTypeType4 Current { get { return parent.GetChangeRequestTypeAt(nIndex); } }
            public void Reset() { nIndex = -1; }

            /// <summary>
            /// With no child, the first call gives 0 &lt; 0, false, and the loop body never runs.
            /// With one child, it gives true once and then 1 &lt; 1, false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.ChangeRequestTypeCount);
            }

            object IEnumerator.Current { get { return Current; } }

        }

        /// <summary>
        /// Same collection pattern for ReturnReceipt children.
        /// </summary>
        internal class ReturnReceiptCollection : IEnumerable
        {
            private RequestType parent;

            internal RequestType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal ReturnReceiptEnumerator GetEnumerator() { return new ReturnReceiptEnumerator(parent); }
        }

        /// <summary>
        /// Reads each ReturnReceipt through GetReturnReceiptAt(nIndex), so a child removed during
        /// the loop shifts later indexes and shortens the range.
        /// </summary>
        internal class ReturnReceiptEnumerator : IEnumerator
        {
            private readonly RequestType parent;
            private int nIndex;

            internal ReturnReceiptEnumerator(RequestType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__3 Current { get { return parent.GetReturnReceiptAt(nIndex); } }
            public void Reset() { nIndex = -1; }

            /// <summary>
            /// Compares against ReturnReceiptCount after each increment, so the bound is rechecked
            /// on every step.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.ReturnReceiptCount);
            }

            object IEnumerator.Current { get { return Current; } }

        }

        /// <summary>
        /// Same collection pattern for RequestReferenceNumber children.
        /// </summary>
        internal class RequestReferenceNumberCollection : IEnumerable
        {
            private RequestType parent;

            internal RequestType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal RequestReferenceNumberEnumerator GetEnumerator() { return new RequestReferenceNumberEnumerator(parent); }
        }

        /// <summary>
        /// Yields an an__35 for each RequestReferenceNumber child, rereading the DOM each time
        /// Current is read.
        /// </summary>
        internal class RequestReferenceNumberEnumerator : IEnumerator
        {
            private readonly RequestType parent;
            private int nIndex;

            internal RequestReferenceNumberEnumerator(RequestType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__35 Current { get { return parent.GetRequestReferenceNumberAt(nIndex); } }
            public void Reset() { nIndex = -1; }

            /// <summary>
            /// Increments first, then tests against the live RequestReferenceNumberCount, so the
            /// index starts at 0 after construction or Reset.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.RequestReferenceNumberCount);
            }

            object IEnumerator.Current { get { return Current; } }

        }
    }
}
