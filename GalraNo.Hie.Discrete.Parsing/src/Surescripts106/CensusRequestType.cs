/*
 * Wraps an XML element in the messaging namespace that can hold four kinds of child element:
 * ChangeRequestType, whose bounds are exactly one, and ReturnReceipt, RequestReferenceNumber and
 * CensusEffectiveDate, whose bounds are zero or one each. It reads and writes those children
 * directly in the DOM instead of caching values. Each child kind gets the same set of members:
 * static min and max bounds, a live count, an indexed getter, a cursor pair for walking matching
 * nodes, and add, insert, replace and remove. All of them delegate to helpers inherited from Node,
 * passing the namespace URI and local name. Values cross the boundary as text: getters build a
 * wrapper value from a node's text, and setters write the wrapper's ToString(). Four nested
 * collection classes, wired to their owner by every constructor, let callers enumerate each child
 * kind through enumerators that index back into the owner.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    using System.Xml;
    using System.Collections;
    using System.Collections.Generic;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    /// <summary>
    /// Inherits from Node, which supplies the domNode field and every Dom* helper used in this
    /// class.
    /// </summary>
    internal class CensusRequestType :  Node {
        /// <summary>
        /// Each constructor overload forwards to the matching Node constructor and then wires the
        /// four collection fields to this instance. Field initializers run before the base
        /// constructor, so the collections already exist when SetCollectionParents runs.
        /// </summary>
        internal CensusRequestType(XmlDocument doc) : base(doc) {
            this.SetCollectionParents();
        }
        
        internal CensusRequestType(XmlNode node) : base(node) {
            this.SetCollectionParents();
        }
        
        internal CensusRequestType(Node node) : base(node) {
            this.SetCollectionParents();
        }
        
        internal CensusRequestType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Visits every child element with one of the four known names and passes each one, with
        /// true, to InternalAdjustPrefix. The order is all ChangeRequestType children, then
        /// ReturnReceipt, then RequestReferenceNumber, then CensusEffectiveDate. Each loop uses the
        /// same first/next pattern as the public cursor methods and ends when GetDomNextChild
        /// yields null. Children with other names or namespaces are not visited.
        /// </summary>
        internal override void AdjustPrefix() {
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
                 curNode != null;
                 curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
                 curNode != null;
                 curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
                 curNode != null;
                 curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate");
                 curNode != null;
                 curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
        }
        
        /// <summary>
        /// Adds an xsi:type attribute in the XML Schema instance namespace with the value
        /// CensusRequestType, so the element declares its concrete type. The cast throws
        /// InvalidCastException if domNode is not an XmlElement.
        /// </summary>
        internal void SetXsiType() {
            XmlElement thisElement = (XmlElement)this.domNode;
            thisElement.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance", "CensusRequestType");
        }
        
        /// <summary>
        /// Gives each collection a back-reference to this instance. Without it, GetEnumerator would
        /// hand its enumerator a null parent, and the first MoveNext would throw
        /// NullReferenceException when it reads the parent's count.
        /// </summary>
        private void SetCollectionParents() {
            this.MyChangeRequestTypes.Parent = this;
            this.MyReturnReceipts.Parent = this;
            this.MyRequestReferenceNumbers.Parent = this;
            this.MyCensusEffectiveDates.Parent = this;
        }
        
        /// <summary>
        /// Enumerable views over the DOM children. They hold no items of their own, only the parent
        /// reference set in SetCollectionParents.
        /// </summary>
        internal CensusRequestType.ChangeRequestTypeCollection MyChangeRequestTypes = new CensusRequestType.ChangeRequestTypeCollection();
        
        internal CensusRequestType.ReturnReceiptCollection MyReturnReceipts = new CensusRequestType.ReturnReceiptCollection();
        
        internal CensusRequestType.RequestReferenceNumberCollection MyRequestReferenceNumbers = new CensusRequestType.RequestReferenceNumberCollection();
        
        internal CensusRequestType.CensusEffectiveDateCollection MyCensusEffectiveDates = new CensusRequestType.CensusEffectiveDateCollection();
        
        /// <summary>
        /// Schema bounds for ChangeRequestType: min and max are both 1, so exactly one is expected.
        /// These are fixed values only; AddChangeRequestType and InsertChangeRequestTypeAt append
        /// or insert without consulting them.
        /// </summary>
        internal static int ChangeRequestTypeMinCount {
            get {
                return 1;
            }
        }
        
        internal static int ChangeRequestTypeMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counted from the DOM on every call, so it reflects additions and removals at once. The
        /// enumerators rely on this live value to decide when to stop.
        /// </summary>
        internal int ChangeRequestTypeCount {
            get {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
            }
        }
        
        /// <summary>
        /// Shortcut for the first ChangeRequestType, returning the same thing as
        /// GetChangeRequestType().
        /// </summary>
        internal ChangeRequestTypeType2 ChangeRequestType {
            get {
                return this.GetChangeRequestTypeAt(0);
            }
        }
        
        /// <summary>
        /// Method forms of the static bounds; they return the same numbers as the properties above.
        /// </summary>
        internal static int GetChangeRequestTypeMinCount() {
            return 1;
        }
        
        internal static int GetChangeRequestTypeMaxCount() {
            return 1;
        }
        
        internal int GetChangeRequestTypeCount() {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
        }
        
        /// <summary>
        /// Yes/no presence test against the same namespace and local name that the count uses.
        /// </summary>
        internal bool HasChangeRequestType() {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
        }
        
        /// <summary>
        /// Returns a fresh value that is not attached to the DOM. It only enters the DOM when
        /// passed to AddChangeRequestType or InsertChangeRequestTypeAt, and both skip it while
        /// IsNull() is true.
        /// </summary>
        internal ChangeRequestTypeType2 NewChangeRequestType() {
            return new ChangeRequestTypeType2();
        }
        
        /// <summary>
        /// Finds the index-th ChangeRequestType element, takes its text through
        /// Node.GetDomNodeValue, and builds a new ChangeRequestTypeType2 from that string. The
        /// result is built from a string, so changing it never alters the DOM; write changes back
        /// with ReplaceChangeRequestTypeAt.
        /// </summary>
        internal ChangeRequestTypeType2 GetChangeRequestTypeAt(int index) {
            return new ChangeRequestTypeType2(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index)));
        }
        
        /// <summary>
        /// Cursor pair: start with GetStartingChangeRequestTypeCursor, then pass the current node
        /// to GetAdvancedChangeRequestTypeCursor until it returns null. This walks matching nodes
        /// directly, as AdjustPrefix does, instead of looking each one up by index.
        /// </summary>
        internal XmlNode GetStartingChangeRequestTypeCursor() {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType");
        }
        
        internal XmlNode GetAdvancedChangeRequestTypeCursor(XmlNode curNode) {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", curNode);
        }
        
        /// <summary>
        /// Reads the cursor node's InnerText directly, unlike GetChangeRequestTypeAt, which goes
        /// through GetDomNodeValue. A null cursor, which is what the advance method returns once
        /// the walk has ended, throws XmlException with "Out of range".
        /// </summary>
        internal ChangeRequestTypeType2 GetChangeRequestTypeValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new ChangeRequestTypeType2(curNode.InnerText);
        }
        
        internal ChangeRequestTypeType2 GetChangeRequestType() {
            return this.GetChangeRequestTypeAt(0);
        }
        
        /// <summary>
        /// Removes by position among the ChangeRequestType children. RemoveChangeRequestType below
        /// always passes index 0, the only position the bounds allow.
        /// </summary>
        internal void RemoveChangeRequestTypeAt(int index) {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index);
        }
        
        internal void RemoveChangeRequestType() {
            this.RemoveChangeRequestTypeAt(0);
        }
        
        /// <summary>
        /// Appends a new ChangeRequestType element holding newValue.ToString() and returns the
        /// created node. When newValue.IsNull() is true, nothing is written and null is returned,
        /// so check the result before using it. A null newValue reference throws
        /// NullReferenceException at the IsNull call.
        /// </summary>
        internal XmlNode AddChangeRequestType(ChangeRequestTypeType2 newValue) {
            if ( !(newValue.IsNull())) {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        /// Uses the same IsNull guard as AddChangeRequestType but places the element at index among
        /// the existing ChangeRequestType children. It returns nothing, so a skipped insert cannot
        /// be told apart from one that ran.
        /// </summary>
        internal void InsertChangeRequestTypeAt(ChangeRequestTypeType2 newValue, int index) {
            if ( !(newValue.IsNull())) {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replaces the index-th ChangeRequestType child with newValue.ToString(). Unlike Add and
        /// Insert, there is no IsNull check here.
        /// </summary>
        internal void ReplaceChangeRequestTypeAt(ChangeRequestTypeType2 newValue, int index) {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ChangeRequestType", index, newValue.ToString());
        }
        
        /// <summary>
        /// ReturnReceipt is optional: min 0, max 1. Its members below follow the same pattern as
        /// ChangeRequestType, with an__3 as the value type.
        /// </summary>
        internal static int ReturnReceiptMinCount {
            get {
                return 0;
            }
        }
        
        internal static int ReturnReceiptMaxCount {
            get {
                return 1;
            }
        }
        
        internal int ReturnReceiptCount {
            get {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
            }
        }
        
        /// <summary>
        /// Always reads index 0, even though ReturnReceipt may be absent. Check HasReturnReceipt()
        /// first where it might be missing.
        /// </summary>
        internal an__3 ReturnReceipt {
            get {
                return this.GetReturnReceiptAt(0);
            }
        }
        
        internal static int GetReturnReceiptMinCount() {
            return 0;
        }
        
        internal static int GetReturnReceiptMaxCount() {
            return 1;
        }
        
        internal int GetReturnReceiptCount() {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
        }
        
        internal bool HasReturnReceipt() {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
        }
        
        internal an__3 NewReturnReceipt() {
            return new an__3();
        }
        
        /// <summary>
        /// Follows the same path as GetChangeRequestTypeAt: the node text goes through
        /// GetDomNodeValue into a new an__3, so the returned value is detached from the DOM.
        /// </summary>
        internal an__3 GetReturnReceiptAt(int index) {
            return new an__3(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index)));
        }
        
        /// <summary>
        /// Cursor pair for ReturnReceipt children; advance until null is returned.
        /// </summary>
        internal XmlNode GetStartingReturnReceiptCursor() {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt");
        }
        
        internal XmlNode GetAdvancedReturnReceiptCursor(XmlNode curNode) {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", curNode);
        }
        
        /// <summary>
        /// Reads the cursor node's InnerText. A null cursor throws XmlException("Out of range").
        /// </summary>
        internal an__3 GetReturnReceiptValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__3(curNode.InnerText);
        }
        
        internal an__3 GetReturnReceipt() {
            return this.GetReturnReceiptAt(0);
        }
        
        /// <summary>
        /// Removes the index-th ReturnReceipt child; RemoveReturnReceipt passes 0.
        /// </summary>
        internal void RemoveReturnReceiptAt(int index) {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index);
        }
        
        internal void RemoveReturnReceipt() {
            this.RemoveReturnReceiptAt(0);
        }
        
        /// <summary>
        /// Skips writing and returns null when newValue.IsNull() is true. Otherwise it appends a
        /// ReturnReceipt element with the value's string form and returns that node.
        /// </summary>
        internal XmlNode AddReturnReceipt(an__3 newValue) {
            if ( !(newValue.IsNull())) {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        /// Inserts at index only when the value is not null; there is no return value.
        /// </summary>
        internal void InsertReturnReceiptAt(an__3 newValue, int index) {
            if ( !(newValue.IsNull())) {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Has no IsNull guard, unlike AddReturnReceipt and InsertReturnReceiptAt, so
        /// newValue.ToString() is always written.
        /// </summary>
        internal void ReplaceReturnReceiptAt(an__3 newValue, int index) {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ReturnReceipt", index, newValue.ToString());
        }
        
        /// <summary>
        /// RequestReferenceNumber bounds are min 0, max 1. Its values are an__35, built from
        /// strings and written back as strings.
        /// </summary>
        internal static int RequestReferenceNumberMinCount {
            get {
                return 0;
            }
        }
        
        internal static int RequestReferenceNumberMaxCount {
            get {
                return 1;
            }
        }
        
        internal int RequestReferenceNumberCount {
            get {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
            }
        }
        
        /// <summary>
        /// Reads index 0 whether or not the element exists; HasRequestReferenceNumber() tells
        /// whether it does.
        /// </summary>
        internal an__35 RequestReferenceNumber {
            get {
                return this.GetRequestReferenceNumberAt(0);
            }
        }
        
        internal static int GetRequestReferenceNumberMinCount() {
            return 0;
        }
        
        internal static int GetRequestReferenceNumberMaxCount() {
            return 1;
        }
        
        internal int GetRequestReferenceNumberCount() {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
        }
        
        internal bool HasRequestReferenceNumber() {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
        }
        
        internal an__35 NewRequestReferenceNumber() {
            return new an__35();
        }
        
        /// <summary>
        /// Builds a new an__35 from the matched node's text; changes to the result must go back
        /// through ReplaceRequestReferenceNumberAt.
        /// </summary>
        internal an__35 GetRequestReferenceNumberAt(int index) {
            return new an__35(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index)));
        }
        
        internal XmlNode GetStartingRequestReferenceNumberCursor() {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber");
        }
        
        /// <summary>
        /// Returns the next matching RequestReferenceNumber after curNode, or null at the end.
        /// </summary>
        internal XmlNode GetAdvancedRequestReferenceNumberCursor(XmlNode curNode) {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", curNode);
        }
        
        /// <summary>
        /// A null cursor, meaning the walk is finished, throws XmlException("Out of range");
        /// otherwise the node's InnerText becomes a new an__35.
        /// </summary>
        internal an__35 GetRequestReferenceNumberValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__35(curNode.InnerText);
        }
        
        internal an__35 GetRequestReferenceNumber() {
            return this.GetRequestReferenceNumberAt(0);
        }
        
        internal void RemoveRequestReferenceNumberAt(int index) {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index);
        }
        
        internal void RemoveRequestReferenceNumber() {
            this.RemoveRequestReferenceNumberAt(0);
        }
        
        /// <summary>
        /// Writes only when IsNull() is false and then returns the appended node; otherwise it
        /// returns null.
        /// </summary>
        internal XmlNode AddRequestReferenceNumber(an__35 newValue) {
            if ( !(newValue.IsNull())) {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertRequestReferenceNumberAt(an__35 newValue, int index) {
            if ( !(newValue.IsNull())) {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replaces without an IsNull check, writing newValue.ToString() at the given index.
        /// </summary>
        internal void ReplaceRequestReferenceNumberAt(an__35 newValue, int index) {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "RequestReferenceNumber", index, newValue.ToString());
        }
        
        /// <summary>
        /// CensusEffectiveDate bounds are min 0, max 1. The value type is SimpleDateType.
        /// </summary>
        internal static int CensusEffectiveDateMinCount {
            get {
                return 0;
            }
        }
        
        internal static int CensusEffectiveDateMaxCount {
            get {
                return 1;
            }
        }
        
        internal int CensusEffectiveDateCount {
            get {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate");
            }
        }
        
        /// <summary>
        /// Reads the first CensusEffectiveDate; use HasCensusEffectiveDate() to learn whether one
        /// is present.
        /// </summary>
        internal SimpleDateType CensusEffectiveDate {
            get {
                return this.GetCensusEffectiveDateAt(0);
            }
        }
        
        internal static int GetCensusEffectiveDateMinCount() {
            return 0;
        }
        
        internal static int GetCensusEffectiveDateMaxCount() {
            return 1;
        }
        
        internal int GetCensusEffectiveDateCount() {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate");
        }
        
        internal bool HasCensusEffectiveDate() {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate");
        }
        
        internal SimpleDateType NewCensusEffectiveDate() {
            return new SimpleDateType();
        }
        
        /// <summary>
        /// Conversion from the stored text to a date value happens in SimpleDateType's string
        /// constructor, which receives whatever GetDomNodeValue returns for the element.
        /// </summary>
        internal SimpleDateType GetCensusEffectiveDateAt(int index) {
            return new SimpleDateType(Node.GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate", index)));
        }
        
        internal XmlNode GetStartingCensusEffectiveDateCursor() {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate");
        }
        
        internal XmlNode GetAdvancedCensusEffectiveDateCursor(XmlNode curNode) {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate", curNode);
        }
        
        /// <summary>
        /// Takes the date text from the cursor node's InnerText and throws XmlException("Out of
        /// range") when the cursor is null.
        /// </summary>
        internal SimpleDateType GetCensusEffectiveDateValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new SimpleDateType(curNode.InnerText);
        }
        
        internal SimpleDateType GetCensusEffectiveDate() {
            return this.GetCensusEffectiveDateAt(0);
        }
        
        internal void RemoveCensusEffectiveDateAt(int index) {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate", index);
        }
        
        internal void RemoveCensusEffectiveDate() {
            this.RemoveCensusEffectiveDateAt(0);
        }
        
        /// <summary>
        /// Writes newValue.ToString() as the element text, so the date format in the DOM is
        /// whatever SimpleDateType.ToString() produces. A value whose IsNull() is true is not
        /// written, and null is returned.
        /// </summary>
        internal XmlNode AddCensusEffectiveDate(SimpleDateType newValue) {
            if ( !(newValue.IsNull())) {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertCensusEffectiveDateAt(SimpleDateType newValue, int index) {
            if ( !(newValue.IsNull())) {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replaces the index-th CensusEffectiveDate with the value's string form, without the
        /// IsNull check that Add and Insert apply.
        /// </summary>
        internal void ReplaceCensusEffectiveDateAt(SimpleDateType newValue, int index) {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CensusEffectiveDate", index, newValue.ToString());
        }
        
        /// <summary>
        /// Thin IEnumerable over the owner's ChangeRequestType children. It stores only the owner,
        /// set through the write-only Parent property, and each GetEnumerator call creates a new
        /// enumerator, so several loops can run independently.
        /// </summary>
        internal class ChangeRequestTypeCollection : IEnumerable {
            
            private CensusRequestType parent;
            
            internal CensusRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Exposes the typed enumerator below through the non-generic interface.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal CensusRequestType.ChangeRequestTypeEnumerator GetEnumerator() {
                return new CensusRequestType.ChangeRequestTypeEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index-based enumerator. It starts at -1; each MoveNext adds one and compares the index
        /// with the live count, and Current fetches that index fresh. With one ChangeRequestType
        /// child, the first MoveNext gives index 0 and 0 &lt; 1 is true; the second gives 1 and 1
        /// &lt; 1 is false. Because the count is re-read each step, adding or removing children
        /// during a loop changes what gets visited.
        /// </summary>
        internal class ChangeRequestTypeEnumerator : IEnumerator {
            
            private readonly  CensusRequestType parent;
            
            private  int nIndex;
            
            internal ChangeRequestTypeEnumerator(CensusRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Builds a new value on every read. Reading before the first MoveNext passes -1 to
            /// GetChangeRequestTypeAt.
            /// </summary>
            internal ChangeRequestTypeType2 Current {
                get {
                    return this.parent.GetChangeRequestTypeAt(this.nIndex);
                }
            }
            
            /// <summary>
            /// Returns to -1 so that the next MoveNext lands on index 0.
            /// </summary>
            public void Reset() {
                this.nIndex = -1;
            }

            /// <summary>
            /// After returning false, further calls keep incrementing nIndex and keep returning
            /// false unless the count grows past the new index.
            /// </summary>
            public bool MoveNext() {
                this.nIndex++;
                return (this.nIndex < this.parent.ChangeRequestTypeCount);
            }

            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Same shape as ChangeRequestTypeCollection, over the ReturnReceipt children; it depends
        /// on Parent having been set by the owner's constructor.
        /// </summary>
        internal class ReturnReceiptCollection : IEnumerable {
            
            private CensusRequestType parent;
            
            internal CensusRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal CensusRequestType.ReturnReceiptEnumerator GetEnumerator() {
                return new CensusRequestType.ReturnReceiptEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Walks ReturnReceipt children by index, re-reading the count and the value at each step.
        /// </summary>
        internal class ReturnReceiptEnumerator : IEnumerator {
            
            private readonly  CensusRequestType parent;
            
            private  int nIndex;
            
            internal ReturnReceiptEnumerator(CensusRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__3 Current {
                get {
                    return this.parent.GetReturnReceiptAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }

            /// <summary>
            /// With no ReturnReceipt present, the first call gives 0 &lt; 0, which is false, so an
            /// enumeration over this collection yields nothing.
            /// </summary>
            public bool MoveNext() {
                this.nIndex++;
                return (this.nIndex < this.parent.ReturnReceiptCount);
            }

            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Same shape as ChangeRequestTypeCollection, over the RequestReferenceNumber children.
        /// </summary>
        internal class RequestReferenceNumberCollection : IEnumerable {
            
            private CensusRequestType parent;
            
            internal CensusRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal CensusRequestType.RequestReferenceNumberEnumerator GetEnumerator() {
                return new CensusRequestType.RequestReferenceNumberEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index-based walk over RequestReferenceNumber children, starting at -1.
        /// </summary>
        internal class RequestReferenceNumberEnumerator : IEnumerator {
            
            private readonly  CensusRequestType parent;
            
            private  int nIndex;
            
            internal RequestReferenceNumberEnumerator(CensusRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Each read builds a new an__35 from the child at nIndex.
            /// </summary>
            internal an__35 Current {
                get {
                    return this.parent.GetRequestReferenceNumberAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }

            /// <summary>
            /// Stops as soon as the index reaches RequestReferenceNumberCount as counted at that
            /// moment.
            /// </summary>
            public bool MoveNext() {
                this.nIndex++;
                return (this.nIndex < this.parent.RequestReferenceNumberCount);
            }

            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Same shape as ChangeRequestTypeCollection, over the CensusEffectiveDate children.
        /// </summary>
        internal class CensusEffectiveDateCollection : IEnumerable {
            
            private CensusRequestType parent;
            
            internal CensusRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal CensusRequestType.CensusEffectiveDateEnumerator GetEnumerator() {
                return new CensusRequestType.CensusEffectiveDateEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index-based walk over CensusEffectiveDate children, starting at -1.
        /// </summary>
        internal class CensusEffectiveDateEnumerator : IEnumerator {
            
            private readonly  CensusRequestType parent;
            
            private  int nIndex;
            
            internal CensusEffectiveDateEnumerator(CensusRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Each read constructs a SimpleDateType from the text of the child at nIndex.
            /// </summary>
            internal SimpleDateType Current {
                get {
                    return this.parent.GetCensusEffectiveDateAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }

            /// <summary>
            /// With one CensusEffectiveDate, the first call gives 0 &lt; 1, true, and the next
            /// gives 1 &lt; 1, false.
            /// </summary>
            public bool MoveNext() {
                this.nIndex++;
                return (this.nIndex < this.parent.CensusEffectiveDateCount);
            }

            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
    }
}
