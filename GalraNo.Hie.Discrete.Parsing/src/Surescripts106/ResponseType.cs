/*
 * Wraps one XML element in the Surescripts messaging namespace and gives typed access to its four
 * child element kinds: Approved, Denied, DeniedNewPrescriptionToFollow and ApprovedWithChanges.
 * The instance accessors read or edit the live DOM through helpers inherited from Node, so counts,
 * indexes and enumerators follow the current children rather than a copy. Each kind gets the same
 * set of members: count queries, index-based get/remove/insert/replace, a forward cursor, a
 * factory for detached elements, and a collection field whose enumerator walks the children by
 * index. Every constructor links the four collection fields back to this instance before any
 * enumeration can start. AdjustPrefix recurses into each child kind through that kind's own
 * wrapper type.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// Each child kind is found by its namespace URI plus local name, so elements with the right
    /// local name in another namespace are not seen by any accessor here.
    /// </summary>
    internal class ResponseType : Node
    {
        /// <summary>
        /// These four collections are created empty and know nothing until SetCollectionParents
        /// gives them this instance; they hold no items of their own and only hand out enumerators
        /// that read the DOM.
        /// </summary>
        internal ApprovedCollection MyApproveds = new ApprovedCollection();
        internal DeniedCollection MyDenieds = new DeniedCollection();
        internal DeniedNewPrescriptionToFollowCollection MyDeniedNewPrescriptionToFollows = new DeniedNewPrescriptionToFollowCollection();
        internal ApprovedWithChangesCollection MyApprovedWithChangess = new ApprovedWithChangesCollection();
        /// <summary>
        /// All four constructors call SetCollectionParents after the base constructor has bound the
        /// DOM node. Without that call, each collection's parent stays null, and the first MoveNext
        /// on any enumerator would throw a NullReferenceException when it reads the count.
        /// </summary>
        internal ResponseType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
        internal ResponseType(XmlNode node) : base(node) { SetCollectionParents(); }
        internal ResponseType(Node node) : base(node) { SetCollectionParents(); }
        internal ResponseType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }
        /// <summary>
        /// Fixes prefixes one kind at a time in the fixed order Approved, Denied,
        /// DeniedNewPrescriptionToFollow, ApprovedWithChanges. With mixed children, all Approved
        /// nodes are handled before any Denied node, whatever their document order.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // The cursor walk passes the current node to GetDomNextChild instead of an index, so
            // each step continues from where the previous one stopped.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved", curNode))
            {
                // The child's own prefix is adjusted first. After that, a fresh wrapper over the
                // same node carries the adjustment down into its descendants.
                InternalAdjustPrefix(curNode, true);
                new ApprovedType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new DeniedType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // The DeniedNewPrescriptionToFollow element is wrapped by DeniedNewRxToFollowType.
                // The element name and the wrapper name differ, and only this wrapper is used for
                // the element here and in every accessor below.
                new DeniedNewRxToFollowType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new ApprovedWithChangesType(curNode).AdjustPrefix();
            }
        }

        /// <summary>
        /// Marks the element with xsi:type="ResponseType" in the XMLSchema-instance namespace.
        /// </summary>
        internal void SetXsiType()
        {
            // The cast throws InvalidCastException if the wrapped node is not an element, for
            // example when the wrapper was built over a whole document.
            XmlElement thisNode = (XmlElement)domNode;
            thisNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "ResponseType");
        }

        /// <summary>
        /// Gives each collection a back-reference to this instance. Enumerators created later read
        /// counts and items through it.
        /// </summary>
        private void SetCollectionParents()
        {
            MyApproveds.Parent = this;
            MyDenieds.Parent = this;
            MyDeniedNewPrescriptionToFollows.Parent = this;
            MyApprovedWithChangess.Parent = this;
        }

        #region Accessors for Approved
        /// <summary>
        /// The min and max values are fixed constants and are only reported. The count accessors
        /// below return whatever number of matching children the DOM holds, which can be 0 or more
        /// than 1, and Add/Insert do not consult these limits.
        /// </summary>
        internal static int ApprovedMinCount { get { return 1; } }
        internal static int ApprovedMaxCount { get { return 1; } }
        /// <summary>
        /// Recounted on every call. Inside a loop, each MoveNext sees children that were added or
        /// removed during the iteration.
        /// </summary>
        internal int ApprovedCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Approved"); } }
        /// <summary>
        /// Always asks for index 0. Call HasApproved first when the element may be absent, because
        /// what GetDomChildAt returns for a missing child decides what happens here.
        /// </summary>
        internal ApprovedType Approved { get { return GetApprovedAt(0); } }
        internal static int GetApprovedMinCount() { return 1; }
        internal static int GetApprovedMaxCount() { return 1; }
        internal int GetApprovedCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Approved"); }
        /// <summary>
        /// Checks only whether a matching child exists, which makes it the cheap guard before the
        /// index-0 accessors.
        /// </summary>
        internal bool HasApproved() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved"); }
        /// <summary>
        /// Hands out a new enumerator on each call, so nested or repeated foreach loops over the
        /// same collection do not share a position.
        /// </summary>
        internal class ApprovedCollection : IEnumerable
        {
            private ResponseType parent;
            internal ResponseType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            /// <summary>
            /// The strongly typed overload lets callers get ApprovedType items without a cast. The
            /// explicit IEnumerable version forwards here and boxes nothing extra.
            /// </summary>
            internal ApprovedEnumerator GetEnumerator() { return new ApprovedEnumerator(parent); }
        }
        internal class ApprovedEnumerator : IEnumerator
        {
            private readonly ResponseType parent;
            private int nIndex;
            /// <summary>
            /// Starts at -1, so reading Current before the first MoveNext passes index -1 to
            /// GetApprovedAt.
            /// </summary>
            internal ApprovedEnumerator(ResponseType par) { parent = par; nIndex = -1; }
            /// <summary>
            /// Builds a new ApprovedType wrapper on each read. Two reads of Current give distinct
            /// wrapper objects over the same node.
            /// </summary>
            internal ApprovedType Current { get { return parent.GetApprovedAt(nIndex); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Increments before comparing. With two Approved children, MoveNext returns true for
            /// indexes 0 and 1, then false at 2. Removing a child mid-loop shrinks the bound and
            /// shifts later children down one index.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < parent.ApprovedCount); }
            object IEnumerator.Current { get { return Current; } }
        }
        /// <summary>
        /// Creates the element through the owner document so it can later be inserted into this
        /// tree. It is not attached to anything until passed to AddApproved, InsertApprovedAt or
        /// ReplaceApprovedAt. The qualified name has no colon, so the new element has no prefix.
        /// </summary>
        internal ApprovedType NewApproved() { return new ApprovedType((XmlNode)domNode.OwnerDocument.CreateElement("Approved", "http://www.surescripts.com/messaging")); }
        /// <summary>
        /// The index counts only Approved children in the messaging namespace, not all child nodes.
        /// Index 0 is the first such element even if other children come before it.
        /// </summary>
        internal ApprovedType GetApprovedAt(int index) { return new ApprovedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Approved", index)); }
        /// <summary>
        /// Together with GetAdvancedApprovedCursor, forms a forward walk: start here, pass each
        /// returned node back to advance, and stop when null comes back.
        /// </summary>
        internal XmlNode GetStartingApprovedCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved"); }
        internal XmlNode GetAdvancedApprovedCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved", curNode); }
        /// <summary>
        /// A null cursor marks the end of the walk. Turning it into an XmlException("Out of range")
        /// makes an overrun fail here instead of producing a wrapper over nothing.
        /// </summary>
        internal ApprovedType GetApprovedValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new ApprovedType(curNode); }
        internal ApprovedType GetApproved() { return GetApprovedAt(0); }
        /// <summary>
        /// Uses the same per-kind indexing as GetApprovedAt, so RemoveApprovedAt(1) drops the
        /// second Approved child, regardless of any other children around it.
        /// </summary>
        internal void RemoveApprovedAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Approved", index); }
        internal void RemoveApproved() { RemoveApprovedAt(0); }
        /// <summary>
        /// Returns the node produced by AppendDomElement, which gives the caller the DOM node
        /// actually placed in the tree for further edits.
        /// </summary>
        internal XmlNode AddApproved(ApprovedType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Approved", newValue); }
        /// <summary>
        /// The index is counted among Approved children only, as in GetApprovedAt.
        /// </summary>
        internal void InsertApprovedAt(ApprovedType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Approved", index, newValue); }
        /// <summary>
        /// Swaps the Approved child at the given per-kind index for the new value, leaving other
        /// children where they are.
        /// </summary>
        internal void ReplaceApprovedAt(ApprovedType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Approved", index, newValue); }
        #endregion
        #region Accessors for Denied
        /// <summary>
        /// Same fixed limits of exactly one as for Approved, again only reported and not applied by
        /// the mutators.
        /// </summary>
        internal static int DeniedMinCount { get { return 1; } }
        internal static int DeniedMaxCount { get { return 1; } }
        internal int DeniedCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Denied"); } }
        internal DeniedType Denied { get { return GetDeniedAt(0); } }
        internal static int GetDeniedMinCount() { return 1; }
        internal static int GetDeniedMaxCount() { return 1; }
        internal int GetDeniedCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Denied"); }
        internal bool HasDenied() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied"); }
        /// <summary>
        /// Mirrors ApprovedCollection but enumerates Denied children, and it depends on the same
        /// parent link from SetCollectionParents.
        /// </summary>
        internal class DeniedCollection : IEnumerable
        {
            private ResponseType parent;
            internal ResponseType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal DeniedEnumerator GetEnumerator() { return new DeniedEnumerator(parent); }
        }
        internal class DeniedEnumerator : IEnumerator
        {
            private readonly ResponseType parent;
            private int nIndex;
            internal DeniedEnumerator(ResponseType par) { parent = par; nIndex = -1; }
            internal DeniedType Current { get { return parent.GetDeniedAt(nIndex); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Same increment-then-compare rule, bounded by the live DeniedCount: with one Denied
            /// child, only index 0 is visited.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < parent.DeniedCount); }
            object IEnumerator.Current { get { return Current; } }
        }
        /// <summary>
        /// Gives a detached Denied element owned by the same document; it stays outside the tree
        /// until added, inserted or used as a replacement.
        /// </summary>
        internal DeniedType NewDenied() { return new DeniedType((XmlNode)domNode.OwnerDocument.CreateElement("Denied", "http://www.surescripts.com/messaging")); }
        internal DeniedType GetDeniedAt(int index) { return new DeniedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Denied", index)); }
        internal XmlNode GetStartingDeniedCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied"); }
        internal XmlNode GetAdvancedDeniedCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied", curNode); }
        /// <summary>
        /// Throws XmlException("Out of range") for the null that ends a Denied cursor walk.
        /// </summary>
        internal DeniedType GetDeniedValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new DeniedType(curNode); }
        internal DeniedType GetDenied() { return GetDeniedAt(0); }
        internal void RemoveDeniedAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Denied", index); }
        internal void RemoveDenied() { RemoveDeniedAt(0); }
        /// <summary>
        /// Appends after the existing children through AppendDomElement and returns the node that
        /// was placed.
        /// </summary>
        internal XmlNode AddDenied(DeniedType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Denied", newValue); }
        internal void InsertDeniedAt(DeniedType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Denied", index, newValue); }
        internal void ReplaceDeniedAt(DeniedType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Denied", index, newValue); }
        #endregion
        #region Accessors for DeniedNewPrescriptionToFollow
        internal static int DeniedNewPrescriptionToFollowMinCount { get { return 1; } }
        internal static int DeniedNewPrescriptionToFollowMaxCount { get { return 1; } }
        internal int DeniedNewPrescriptionToFollowCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow"); } }
        /// <summary>
        /// Reads index 0 only, so with no DeniedNewPrescriptionToFollow child the outcome depends
        /// on GetDomChildAt. Guard with HasDeniedNewPrescriptionToFollow.
        /// </summary>
        internal DeniedNewRxToFollowType DeniedNewPrescriptionToFollow { get { return GetDeniedNewPrescriptionToFollowAt(0); } }
        internal static int GetDeniedNewPrescriptionToFollowMinCount() { return 1; }
        internal static int GetDeniedNewPrescriptionToFollowMaxCount() { return 1; }
        internal int GetDeniedNewPrescriptionToFollowCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow"); }
        internal bool HasDeniedNewPrescriptionToFollow() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow"); }
        internal class DeniedNewPrescriptionToFollowCollection : IEnumerable
        {
            private ResponseType parent;
            internal ResponseType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal DeniedNewPrescriptionToFollowEnumerator GetEnumerator() { return new DeniedNewPrescriptionToFollowEnumerator(parent); }
        }
        internal class DeniedNewPrescriptionToFollowEnumerator : IEnumerator
        {
            private readonly ResponseType parent;
            private int nIndex;
            internal DeniedNewPrescriptionToFollowEnumerator(ResponseType par) { parent = par; nIndex = -1; }
            internal DeniedNewRxToFollowType Current { get { return parent.GetDeniedNewPrescriptionToFollowAt(nIndex); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Bounded by the live DeniedNewPrescriptionToFollowCount, which is re-read on each
            /// step like the other enumerators.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < parent.DeniedNewPrescriptionToFollowCount); }
            object IEnumerator.Current { get { return Current; } }
        }
        /// <summary>
        /// Element name DeniedNewPrescriptionToFollow, wrapper DeniedNewRxToFollowType. The new
        /// node is detached until passed to one of the Add, Insert or Replace methods below.
        /// </summary>
        internal DeniedNewRxToFollowType NewDeniedNewPrescriptionToFollow() { return new DeniedNewRxToFollowType((XmlNode)domNode.OwnerDocument.CreateElement("DeniedNewPrescriptionToFollow", "http://www.surescripts.com/messaging")); }
        internal DeniedNewRxToFollowType GetDeniedNewPrescriptionToFollowAt(int index) { return new DeniedNewRxToFollowType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow", index)); }
        internal XmlNode GetStartingDeniedNewPrescriptionToFollowCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow"); }
        internal XmlNode GetAdvancedDeniedNewPrescriptionToFollowCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow", curNode); }
        /// <summary>
        /// Null marks the end of the cursor walk and turns into XmlException("Out of range").
        /// </summary>
        internal DeniedNewRxToFollowType GetDeniedNewPrescriptionToFollowValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new DeniedNewRxToFollowType(curNode); }
        internal DeniedNewRxToFollowType GetDeniedNewPrescriptionToFollow() { return GetDeniedNewPrescriptionToFollowAt(0); }
        internal void RemoveDeniedNewPrescriptionToFollowAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow", index); }
        /// <summary>
        /// Removes only the first DeniedNewPrescriptionToFollow child; any later ones move down one
        /// index.
        /// </summary>
        internal void RemoveDeniedNewPrescriptionToFollow() { RemoveDeniedNewPrescriptionToFollowAt(0); }
        internal XmlNode AddDeniedNewPrescriptionToFollow(DeniedNewRxToFollowType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow", newValue); }
        internal void InsertDeniedNewPrescriptionToFollowAt(DeniedNewRxToFollowType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow", index, newValue); }
        internal void ReplaceDeniedNewPrescriptionToFollowAt(DeniedNewRxToFollowType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeniedNewPrescriptionToFollow", index, newValue); }
        #endregion
        #region Accessors for ApprovedWithChanges
        /// <summary>
        /// Fixed report of exactly one ApprovedWithChanges child, not checked against the DOM.
        /// </summary>
        internal static int ApprovedWithChangesMinCount { get { return 1; } }
        internal static int ApprovedWithChangesMaxCount { get { return 1; } }
        internal int ApprovedWithChangesCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges"); } }
        /// <summary>
        /// Index-0 shortcut. Call HasApprovedWithChanges first when the child may be missing.
        /// </summary>
        internal ApprovedWithChangesType ApprovedWithChanges { get { return GetApprovedWithChangesAt(0); } }
        internal static int GetApprovedWithChangesMinCount() { return 1; }
        internal static int GetApprovedWithChangesMaxCount() { return 1; }
        internal int GetApprovedWithChangesCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges"); }
        internal bool HasApprovedWithChanges() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges"); }
        internal class ApprovedWithChangesCollection : IEnumerable
        {
            private ResponseType parent;
            internal ResponseType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
            internal ApprovedWithChangesEnumerator GetEnumerator() { return new ApprovedWithChangesEnumerator(parent); }
        }
        internal class ApprovedWithChangesEnumerator : IEnumerator
        {
            private readonly ResponseType parent;
            private int nIndex;
            internal ApprovedWithChangesEnumerator(ResponseType par) { parent = par; nIndex = -1; }
            internal ApprovedWithChangesType Current { get { return parent.GetApprovedWithChangesAt(nIndex); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops once the index reaches the current ApprovedWithChangesCount. With zero
            /// children, the first MoveNext already returns false.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < parent.ApprovedWithChangesCount); }
            object IEnumerator.Current { get { return Current; } }
        }
        /// <summary>
        /// Detached ApprovedWithChanges element in this node's owner document, ready for
        /// AddApprovedWithChanges or InsertApprovedWithChangesAt.
        /// </summary>
        internal ApprovedWithChangesType NewApprovedWithChanges() { return new ApprovedWithChangesType((XmlNode)domNode.OwnerDocument.CreateElement("ApprovedWithChanges", "http://www.surescripts.com/messaging")); }
        internal ApprovedWithChangesType GetApprovedWithChangesAt(int index) { return new ApprovedWithChangesType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges", index)); }
        internal XmlNode GetStartingApprovedWithChangesCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges"); }
        internal XmlNode GetAdvancedApprovedWithChangesCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges", curNode); }
        /// <summary>
        /// Turns the null that ends an ApprovedWithChanges cursor walk into XmlException("Out of
        /// range").
        /// </summary>
        internal ApprovedWithChangesType GetApprovedWithChangesValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new ApprovedWithChangesType(curNode); }
        internal ApprovedWithChangesType GetApprovedWithChanges() { return GetApprovedWithChangesAt(0); }
        internal void RemoveApprovedWithChangesAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ApprovedWithChanges", index); }
        internal void RemoveApprovedWithChanges() { RemoveApprovedWithChangesAt(0); }
        /// <summary>
        /// Returns the node AppendDomElement placed, so the caller can keep editing the element
        /// that is now in the tree.
        /// </summary>
        internal XmlNode AddApprovedWithChanges(ApprovedWithChangesType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "ApprovedWithChanges", newValue); }
        internal void InsertApprovedWithChangesAt(ApprovedWithChangesType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "ApprovedWithChanges", index, newValue); }
        /// <summary>
        /// The index counts only ApprovedWithChanges children in the messaging namespace, matching
        /// GetApprovedWithChangesAt.
        /// </summary>
        internal void ReplaceApprovedWithChangesAt(ApprovedWithChangesType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "ApprovedWithChanges", index, newValue); }
        #endregion
    }
}
