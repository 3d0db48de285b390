/*
 * Wraps one XML element as a typed node and reads and writes its twelve kinds of child elements by
 * local name, all in a single namespace string. For each kind the class gives static minimum and
 * maximum counts, a live count, index-based get, remove, insert and replace, an append that skips
 * null values, and a cursor walk over the raw XmlNode siblings. Values go in and out as element
 * text wrapped in small value types. Twelve nested collection and enumerator pairs let callers use
 * foreach on each kind; they hold no data, only a back-reference to the owning instance that every
 * constructor sets, and they query the DOM again on each step. AdjustPrefix and SetXsiType work on
 * the element and its children rather than on values.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    using System.Collections;
    
    using System.Xml;
    
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// Typed wrapper whose accessors all go through the Node helpers, passing the element type, the
    /// namespace string and a local name as literals. Nothing is shared through a constant, so
    /// renaming an element or changing the namespace means editing every method in that kind's
    /// group, the loop for it in AdjustPrefix, and its Has, Count and cursor calls.
    /// </summary>
    internal class IndicationType : Node {
        /// <summary>
        /// Enumerable view over the IndicationPrecursorText children. It stores no values, only a
        /// parent reference, and its enumerators read through that parent. The field initializer
        /// runs before any constructor body, so the object already exists when SetCollectionParents
        /// assigns the parent.
        /// </summary>
        internal IndicationPrecursorTextCollection MyIndicationPrecursorTexts = new IndicationPrecursorTextCollection();
        
        /// <summary>
        /// Each instance creates its own collection for this field and for the other eleven,
        /// because every initializer allocates a new one, so these views are never shared between
        /// IndicationType objects.
        /// </summary>
        internal IndicationPrecursorCodeQualifierCollection MyIndicationPrecursorCodeQualifiers = new IndicationPrecursorCodeQualifierCollection();
        
        /// <summary>
        /// View over IndicationPrecursorCode, one of the two kinds whose static minimum is 1 rather
        /// than 0.
        /// </summary>
        internal IndicationPrecursorCodeCollection MyIndicationPrecursorCodes = new IndicationPrecursorCodeCollection();
        
        /// <summary>
        /// View over the IndicationText children; like the precursor text view it yields an__50
        /// values.
        /// </summary>
        internal IndicationTextCollection MyIndicationTexts = new IndicationTextCollection();
        
        internal IndicationTextCodeQualifierCollection MyIndicationTextCodeQualifiers = new IndicationTextCodeQualifierCollection();
        
        /// <summary>
        /// View over IndicationTextCode, the only kind here whose values are an__15 rather than
        /// an__15M.
        /// </summary>
        internal IndicationTextCodeCollection MyIndicationTextCodes = new IndicationTextCodeCollection();
        
        internal IndicationValueTextCollection MyIndicationValueTexts = new IndicationValueTextCollection();
        
        /// <summary>
        /// View over IndicationValueUnit, the only kind whose values are n__18.
        /// </summary>
        internal IndicationValueUnitCollection MyIndicationValueUnits = new IndicationValueUnitCollection();
        
        internal IndicationValueUnitofMeasureTextCollection MyIndicationValueUnitofMeasureTexts = new IndicationValueUnitofMeasureTextCollection();
        
        internal IndicationValueUnitofMeasureCodeQualifierCollection MyIndicationValueUnitofMeasureCodeQualifiers = new IndicationValueUnitofMeasureCodeQualifierCollection();
        
        /// <summary>
        /// View over IndicationValueUnitofMeasureCode, the second kind with minimum 1.
        /// </summary>
        internal IndicationValueUnitofMeasureCodeCollection MyIndicationValueUnitofMeasureCodes = new IndicationValueUnitofMeasureCodeCollection();
        
        /// <summary>
        /// Last of the twelve views. A new child kind needs a field here, a line in
        /// SetCollectionParents, a loop in AdjustPrefix, its own group of accessors and its own
        /// nested collection and enumerator pair.
        /// </summary>
        internal IndicationVariableModifierCollection MyIndicationVariableModifiers = new IndicationVariableModifierCollection();
        
        /// <summary>
        /// Builds the wrapper from an XmlDocument. In C#, field initializers run before the base
        /// constructor, so all twelve collections exist when SetCollectionParents links them back
        /// to this instance.
        /// </summary>
        internal IndicationType(XmlDocument doc) : 
                base(doc) {
            // Without this call the collections keep a null parent, and the first MoveNext of any
            // foreach over them would throw NullReferenceException when it reads the parent's
            // count.
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Wraps an existing XmlNode. What the base does with the node is up to Node; this overload
        /// only adds the parent wiring.
        /// </summary>
        internal IndicationType(XmlNode node) : 
                base(node) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Builds from another Node. As with the other overloads, the only work done here is
        /// linking the collections.
        /// </summary>
        internal IndicationType(Node node) : 
                base(node) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Takes a Document plus a namespace URI, a prefix and an element name, all passed
        /// unchanged to the base. The parent wiring afterwards is the same as in the other three
        /// constructors.
        /// </summary>
        internal IndicationType(Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Visits the direct children of all twelve kinds and passes each matching element to
        /// Node.InternalAdjustPrefix with true. Kinds are walked one group at a time in field
        /// order, so children are handled by kind rather than in document order.
        /// </summary>
        internal override void AdjustPrefix() {
            // Each loop starts at the first matching child and steps with GetDomNextChild from the
            // node just processed. The next sibling is looked up after InternalAdjustPrefix
            // returns, so it is found relative to that node as it stands then.
            XmlNode curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText");
			// For a kind with no children the start call gives null, so the loop body never runs;
			// this covers every optional kind that is absent.
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText", curNode_local0);
            }
            // The same local is reused for every kind. Each loop ends with it null, and
            // reassigning it from GetDomFirstChild starts the next walk.
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier", curNode_local0);
            }
            // The required kind IndicationPrecursorCode goes through the same loop as the optional
            // ones; this method does not check that one is present.
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode", curNode_local0);
            }
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText", curNode_local0);
            }
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier", curNode_local0);
            }
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode", curNode_local0);
            }
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText", curNode_local0);
            }
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit", curNode_local0);
            }
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText", curNode_local0);
            }
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier", curNode_local0);
            }
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode", curNode_local0);
            }
            // Last kind. A kind added elsewhere without a loop here would be left out of this
            // pass.
            curNode_local0 = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier");
			while ((curNode_local0 != null)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode_local0, true);
                curNode_local0 = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier", curNode_local0);
            }
        }
        
        /// <summary>
        /// Marks the wrapped element with an xsi:type of Indication in the XML Schema instance
        /// namespace. XmlElement.SetAttribute with a namespace replaces any existing type attribute
        /// in that namespace, so calling this twice leaves a single attribute.
        /// </summary>
        internal void SetXsiType() {
            // The cast expects domNode to be an element. If the base holds some other node kind,
            // the cast throws InvalidCastException before anything is written.
            XmlElement elem = ((XmlElement)(domNode));
            elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Indication");
        }
        
        /// <summary>
        /// Gives every collection field a reference back to this instance. It is called at the end
        /// of each constructor and nowhere else in this class, so assigning a new collection to one
        /// of these fields later would leave that collection without a parent.
        /// </summary>
        private void SetCollectionParents() {
            this.MyIndicationPrecursorTexts.Parent = this;
            this.MyIndicationPrecursorCodeQualifiers.Parent = this;
            this.MyIndicationPrecursorCodes.Parent = this;
            this.MyIndicationTexts.Parent = this;
            this.MyIndicationTextCodeQualifiers.Parent = this;
            this.MyIndicationTextCodes.Parent = this;
            this.MyIndicationValueTexts.Parent = this;
            this.MyIndicationValueUnits.Parent = this;
            this.MyIndicationValueUnitofMeasureTexts.Parent = this;
            this.MyIndicationValueUnitofMeasureCodeQualifiers.Parent = this;
            this.MyIndicationValueUnitofMeasureCodes.Parent = this;
            this.MyIndicationVariableModifiers.Parent = this;
        }
        
        /// <summary>
        /// Lower bound for IndicationPrecursorText is 0, so the element is optional. The add,
        /// insert, replace and remove methods below do not consult these bounds.
        /// </summary>
        internal static int IndicationPrecursorTextMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// Upper bound is 1, but AddIndicationPrecursorText appends whenever the value is not null.
        /// A caller that must keep the limit checks HasIndicationPrecursorText or the count before
        /// adding.
        /// </summary>
        internal static int IndicationPrecursorTextMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counts the matching DOM children on every read, so it reflects edits made through any
        /// method. The enumerator compares against this value on each MoveNext.
        /// </summary>
        internal int IndicationPrecursorTextCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText");
            }
        }
        
        /// <summary>
        /// Same as GetIndicationPrecursorTextAt(0) and GetIndicationPrecursorText(). The path makes
        /// no presence check of its own, so call HasIndicationPrecursorText first when the child
        /// may be absent.
        /// </summary>
        internal an__50 IndicationPrecursorText {
            get {
                return this.GetIndicationPrecursorTextAt(0);
            }
        }
        
        /// <summary>
        /// Method form of the min-count property. Both return the literal 0 and neither reads the
        /// other, so they must be changed together.
        /// </summary>
        internal static int GetIndicationPrecursorTextMinCount() {
            return 0;
        }
        
        internal static int GetIndicationPrecursorTextMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Same DOM query as the IndicationPrecursorTextCount property; the two must keep the same
        /// arguments.
        /// </summary>
        internal int GetIndicationPrecursorTextCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText");
        }
        
        /// <summary>
        /// Answers the same question as a count above zero through its own DOM call; it is the
        /// usual guard before reading index 0.
        /// </summary>
        internal bool HasIndicationPrecursorText() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText");
        }
        
        /// <summary>
        /// Returns a new value from the parameterless constructor without touching the DOM. Nothing
        /// enters the document until the value is passed to an add, insert or replace method.
        /// </summary>
        internal an__50 NewIndicationPrecursorText() {
            return new an__50();
        }
        
        /// <summary>
        /// Finds the index-th matching child, reads its text through GetDomNodeValue and wraps it
        /// in a new an__50. The result is built only from that text, so a later change to the
        /// document is not seen in a value already returned.
        /// </summary>
        internal an__50 GetIndicationPrecursorTextAt(int index) {
            return new an__50(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText", index)));
        }
        
        /// <summary>
        /// First step of a cursor walk: returns the first matching child as a raw XmlNode. As the
        /// loops in AdjustPrefix show, null here means there is nothing to walk.
        /// </summary>
        internal XmlNode GetStartingIndicationPrecursorTextCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText");
        }
        
        /// <summary>
        /// Second step: returns the next matching sibling after curNode, the same call AdjustPrefix
        /// uses. A walk ends when this gives null.
        /// </summary>
        internal XmlNode GetAdvancedIndicationPrecursorTextCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText", curNode);
        }
        
        /// <summary>
        /// Third step: turns the node under the cursor into a value. It reads InnerText directly,
        /// where the index path goes through GetDomNodeValue. A null cursor, which is what a walk
        /// gives after the last child, raises XmlException with the message Out of range.
        /// </summary>
        internal an__50 GetIndicationPrecursorTextValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // InnerText joins all descendant text nodes, so for an element holding plain text it
            // is that text.
            return new an__50(curNode.InnerText);
        }
        
        /// <summary>
        /// Method twin of the IndicationPrecursorText property; both read index 0.
        /// </summary>
        internal an__50 GetIndicationPrecursorText() {
            return this.GetIndicationPrecursorTextAt(0);
        }
        
        /// <summary>
        /// Removes the index-th child of this kind through RemoveDomChildAt. It passes the same
        /// type, namespace and name as the readers, so its index matches
        /// GetIndicationPrecursorTextAt and the count.
        /// </summary>
        internal void RemoveIndicationPrecursorTextAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText", index);
        }
        
        /// <summary>
        /// Removes at index 0, the only slot the maximum of 1 allows.
        /// </summary>
        internal void RemoveIndicationPrecursorText() {
            this.RemoveIndicationPrecursorTextAt(0);
        }
        
        /// <summary>
        /// Appends a child holding newValue.ToString() and returns the new node. A value whose
        /// IsNull() is true is skipped and null is returned, so a null result means nothing was
        /// written. A null reference passed as newValue throws NullReferenceException at the IsNull
        /// call.
        /// </summary>
        internal XmlNode AddIndicationPrecursorText(an__50 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        /// Skips null values the same way as Add, but silently, because this method returns
        /// nothing. A caller can tell an insert from a skip only by checking the count again.
        /// </summary>
        internal void InsertIndicationPrecursorTextAt(an__50 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Unlike Add and Insert, this makes no IsNull check, so whatever newValue.ToString()
        /// returns is written into the child at that index.
        /// </summary>
        internal void ReplaceIndicationPrecursorTextAt(an__50 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorText", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationPrecursorCodeQualifier is optional, with at most one child, and its values are
        /// held as TerminologyType.
        /// </summary>
        internal static int IndicationPrecursorCodeQualifierMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationPrecursorCodeQualifierMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of qualifier children; the qualifier enumerator compares against this on each
        /// step.
        /// </summary>
        internal int IndicationPrecursorCodeQualifierCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier");
            }
        }
        
        /// <summary>
        /// Reads index 0 and wraps its text in a TerminologyType. Only the wrapper type differs
        /// from the text group above; the DOM calls are the same.
        /// </summary>
        internal TerminologyType IndicationPrecursorCodeQualifier {
            get {
                return this.GetIndicationPrecursorCodeQualifierAt(0);
            }
        }
        
        internal static int GetIndicationPrecursorCodeQualifierMinCount() {
            return 0;
        }
        
        internal static int GetIndicationPrecursorCodeQualifierMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Same DOM query as the IndicationPrecursorCodeQualifierCount property.
        /// </summary>
        internal int GetIndicationPrecursorCodeQualifierCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier");
        }
        
        internal bool HasIndicationPrecursorCodeQualifier() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier");
        }
        
        /// <summary>
        /// Creates an unattached TerminologyType; it reaches the document only through Add, Insert
        /// or Replace.
        /// </summary>
        internal TerminologyType NewIndicationPrecursorCodeQualifier() {
            return new TerminologyType();
        }
        
        /// <summary>
        /// Same lookup as the other index readers, with the node text passed to the TerminologyType
        /// constructor.
        /// </summary>
        internal TerminologyType GetIndicationPrecursorCodeQualifierAt(int index) {
            return new TerminologyType(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier", index)));
        }
        
        internal XmlNode GetStartingIndicationPrecursorCodeQualifierCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier");
        }
        
        internal XmlNode GetAdvancedIndicationPrecursorCodeQualifierCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier", curNode);
        }
        
        /// <summary>
        /// Cursor read for qualifiers: a null cursor throws XmlException Out of range, and
        /// otherwise the InnerText is wrapped in a TerminologyType.
        /// </summary>
        internal TerminologyType GetIndicationPrecursorCodeQualifierValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new TerminologyType(curNode.InnerText);
        }
        
        internal TerminologyType GetIndicationPrecursorCodeQualifier() {
            return this.GetIndicationPrecursorCodeQualifierAt(0);
        }
        
        internal void RemoveIndicationPrecursorCodeQualifierAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier", index);
        }
        
        internal void RemoveIndicationPrecursorCodeQualifier() {
            this.RemoveIndicationPrecursorCodeQualifierAt(0);
        }
        
        /// <summary>
        /// Appends only when newValue.IsNull() is false and returns null otherwise; the maximum of
        /// 1 is not checked here.
        /// </summary>
        internal XmlNode AddIndicationPrecursorCodeQualifier(TerminologyType newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        /// Skips the insert silently when the value is null.
        /// </summary>
        internal void InsertIndicationPrecursorCodeQualifierAt(TerminologyType newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Writes ToString() into the indexed qualifier with no null check, as the other replace
        /// methods do.
        /// </summary>
        internal void ReplaceIndicationPrecursorCodeQualifierAt(TerminologyType newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCodeQualifier", index, newValue.ToString());
        }
        
        /// <summary>
        /// Minimum 1: IndicationPrecursorCode is the required child of the precursor group. Nothing
        /// in this class adds it automatically or refuses to remove it, so these figures describe
        /// the element and do not enforce anything.
        /// </summary>
        internal static int IndicationPrecursorCodeMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Maximum 1, so with the minimum above an element that follows these bounds has exactly
        /// one IndicationPrecursorCode.
        /// </summary>
        internal static int IndicationPrecursorCodeMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// For an element that meets both bounds this returns 1; 0 means the required child is
        /// missing.
        /// </summary>
        internal int IndicationPrecursorCodeCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode");
            }
        }
        
        /// <summary>
        /// Reads index 0 as an an__15M. Because the child is required, reading it without
        /// HasIndicationPrecursorCode assumes the document already meets the minimum.
        /// </summary>
        internal an__15M IndicationPrecursorCode {
            get {
                return this.GetIndicationPrecursorCodeAt(0);
            }
        }
        
        internal static int GetIndicationPrecursorCodeMinCount() {
            return 1;
        }
        
        internal static int GetIndicationPrecursorCodeMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Method twin of the count property, with the same DOM query.
        /// </summary>
        internal int GetIndicationPrecursorCodeCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode");
        }
        
        internal bool HasIndicationPrecursorCode() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode");
        }
        
        /// <summary>
        /// Creates an unattached an__15M. For a new element, pass it to AddIndicationPrecursorCode
        /// to meet the minimum of 1.
        /// </summary>
        internal an__15M NewIndicationPrecursorCode() {
            return new an__15M();
        }
        
        /// <summary>
        /// Index read through GetDomNodeValue, wrapped in an__15M; the cursor read below uses
        /// InnerText instead.
        /// </summary>
        internal an__15M GetIndicationPrecursorCodeAt(int index) {
            return new an__15M(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode", index)));
        }
        
        internal XmlNode GetStartingIndicationPrecursorCodeCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode");
        }
        
        internal XmlNode GetAdvancedIndicationPrecursorCodeCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode", curNode);
        }
        
        /// <summary>
        /// A null cursor throws XmlException Out of range; otherwise the node's InnerText becomes
        /// an__15M.
        /// </summary>
        internal an__15M GetIndicationPrecursorCodeValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__15M(curNode.InnerText);
        }
        
        internal an__15M GetIndicationPrecursorCode() {
            return this.GetIndicationPrecursorCodeAt(0);
        }
        
        /// <summary>
        /// Removes by index with no count check, so removing the only code leaves the element below
        /// its declared minimum.
        /// </summary>
        internal void RemoveIndicationPrecursorCodeAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode", index);
        }
        
        /// <summary>
        /// Removes the required child at index 0, under the same rule as
        /// RemoveIndicationPrecursorCodeAt.
        /// </summary>
        internal void RemoveIndicationPrecursorCode() {
            this.RemoveIndicationPrecursorCodeAt(0);
        }
        
        /// <summary>
        /// Appends only non-null values. A null value returns null and leaves the required child
        /// absent if none existed before.
        /// </summary>
        internal XmlNode AddIndicationPrecursorCode(an__15M newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertIndicationPrecursorCodeAt(an__15M newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replace path for the required code, with no IsNull check.
        /// </summary>
        internal void ReplaceIndicationPrecursorCodeAt(an__15M newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationPrecursorCode", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationText is optional, with at most one child, and holds an__50 values like the
        /// precursor text.
        /// </summary>
        internal static int IndicationTextMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationTextMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of IndicationText children, read again on every access.
        /// </summary>
        internal int IndicationTextCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText");
            }
        }
        
        /// <summary>
        /// Shortcut for index 0; check HasIndicationText first when the element may be absent.
        /// </summary>
        internal an__50 IndicationText {
            get {
                return this.GetIndicationTextAt(0);
            }
        }
        
        internal static int GetIndicationTextMinCount() {
            return 0;
        }
        
        internal static int GetIndicationTextMaxCount() {
            return 1;
        }
        
        internal int GetIndicationTextCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText");
        }
        
        internal bool HasIndicationText() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText");
        }
        
        internal an__50 NewIndicationText() {
            return new an__50();
        }
        
        /// <summary>
        /// Locates the indexed IndicationText child and wraps the value from GetDomNodeValue in a
        /// new an__50.
        /// </summary>
        internal an__50 GetIndicationTextAt(int index) {
            return new an__50(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText", index)));
        }
        
        internal XmlNode GetStartingIndicationTextCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText");
        }
        
        internal XmlNode GetAdvancedIndicationTextCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText", curNode);
        }
        
        /// <summary>
        /// Cursor read with the same null rule: XmlException Out of range when the walk has passed
        /// the last node.
        /// </summary>
        internal an__50 GetIndicationTextValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__50(curNode.InnerText);
        }
        
        internal an__50 GetIndicationText() {
            return this.GetIndicationTextAt(0);
        }
        
        internal void RemoveIndicationTextAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText", index);
        }
        
        internal void RemoveIndicationText() {
            this.RemoveIndicationTextAt(0);
        }
        
        /// <summary>
        /// Appends when the value is not null and returns the new node; returns null and writes
        /// nothing otherwise.
        /// </summary>
        internal XmlNode AddIndicationText(an__50 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        /// Silent insert that does nothing for a null value.
        /// </summary>
        internal void InsertIndicationTextAt(an__50 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText", index, newValue.ToString());
            }
        }
        
        internal void ReplaceIndicationTextAt(an__50 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationText", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationTextCodeQualifier is optional, with at most one child, held as
        /// TerminologyType.
        /// </summary>
        internal static int IndicationTextCodeQualifierMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationTextCodeQualifierMaxCount {
            get {
                return 1;
            }
        }
        
        internal int IndicationTextCodeQualifierCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier");
            }
        }
        
        /// <summary>
        /// Index-0 shortcut for the text code qualifier.
        /// </summary>
        internal TerminologyType IndicationTextCodeQualifier {
            get {
                return this.GetIndicationTextCodeQualifierAt(0);
            }
        }
        
        internal static int GetIndicationTextCodeQualifierMinCount() {
            return 0;
        }
        
        internal static int GetIndicationTextCodeQualifierMaxCount() {
            return 1;
        }
        
        internal int GetIndicationTextCodeQualifierCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier");
        }
        
        internal bool HasIndicationTextCodeQualifier() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier");
        }
        
        internal TerminologyType NewIndicationTextCodeQualifier() {
            return new TerminologyType();
        }
        
        /// <summary>
        /// Index read wrapped in TerminologyType, with the same lookup arguments as the count and
        /// Has calls.
        /// </summary>
        internal TerminologyType GetIndicationTextCodeQualifierAt(int index) {
            return new TerminologyType(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier", index)));
        }
        
        internal XmlNode GetStartingIndicationTextCodeQualifierCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier");
        }
        
        internal XmlNode GetAdvancedIndicationTextCodeQualifierCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier", curNode);
        }
        
        /// <summary>
        /// A null cursor throws XmlException Out of range; otherwise InnerText becomes a
        /// TerminologyType.
        /// </summary>
        internal TerminologyType GetIndicationTextCodeQualifierValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new TerminologyType(curNode.InnerText);
        }
        
        internal TerminologyType GetIndicationTextCodeQualifier() {
            return this.GetIndicationTextCodeQualifierAt(0);
        }
        
        internal void RemoveIndicationTextCodeQualifierAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier", index);
        }
        
        internal void RemoveIndicationTextCodeQualifier() {
            this.RemoveIndicationTextCodeQualifierAt(0);
        }
        
        /// <summary>
        /// Null values are skipped and null is returned; otherwise one more child is appended.
        /// </summary>
        internal XmlNode AddIndicationTextCodeQualifier(TerminologyType newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertIndicationTextCodeQualifierAt(TerminologyType newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier", index, newValue.ToString());
            }
        }
        
        internal void ReplaceIndicationTextCodeQualifierAt(TerminologyType newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCodeQualifier", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationTextCode is optional, unlike IndicationPrecursorCode and
        /// IndicationValueUnitofMeasureCode, which have a minimum of 1.
        /// </summary>
        internal static int IndicationTextCodeMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationTextCodeMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of IndicationTextCode children.
        /// </summary>
        internal int IndicationTextCodeCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode");
            }
        }
        
        /// <summary>
        /// Index-0 shortcut returning an__15. This group uses an__15 where the two required code
        /// groups use an__15M, so values are not interchangeable between them without conversion.
        /// </summary>
        internal an__15 IndicationTextCode {
            get {
                return this.GetIndicationTextCodeAt(0);
            }
        }
        
        internal static int GetIndicationTextCodeMinCount() {
            return 0;
        }
        
        internal static int GetIndicationTextCodeMaxCount() {
            return 1;
        }
        
        internal int GetIndicationTextCodeCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode");
        }
        
        internal bool HasIndicationTextCode() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode");
        }
        
        /// <summary>
        /// Creates an unattached an__15 for use with Add, Insert or Replace.
        /// </summary>
        internal an__15 NewIndicationTextCode() {
            return new an__15();
        }
        
        /// <summary>
        /// Index read through GetDomNodeValue, wrapped in an__15.
        /// </summary>
        internal an__15 GetIndicationTextCodeAt(int index) {
            return new an__15(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode", index)));
        }
        
        internal XmlNode GetStartingIndicationTextCodeCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode");
        }
        
        internal XmlNode GetAdvancedIndicationTextCodeCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode", curNode);
        }
        
        /// <summary>
        /// Cursor read; throws XmlException Out of range on a null node.
        /// </summary>
        internal an__15 GetIndicationTextCodeValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__15(curNode.InnerText);
        }
        
        internal an__15 GetIndicationTextCode() {
            return this.GetIndicationTextCodeAt(0);
        }
        
        internal void RemoveIndicationTextCodeAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode", index);
        }
        
        internal void RemoveIndicationTextCode() {
            this.RemoveIndicationTextCodeAt(0);
        }
        
        /// <summary>
        /// Appends only when newValue.IsNull() is false; otherwise returns null.
        /// </summary>
        internal XmlNode AddIndicationTextCode(an__15 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertIndicationTextCodeAt(an__15 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replace with no null check, writing ToString() into the indexed child.
        /// </summary>
        internal void ReplaceIndicationTextCodeAt(an__15 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationTextCode", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationValueText is optional, with at most one child, held as an__50.
        /// </summary>
        internal static int IndicationValueTextMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationValueTextMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of IndicationValueText children.
        /// </summary>
        internal int IndicationValueTextCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText");
            }
        }
        
        /// <summary>
        /// Index-0 shortcut; the child may be absent, so guard with HasIndicationValueText.
        /// </summary>
        internal an__50 IndicationValueText {
            get {
                return this.GetIndicationValueTextAt(0);
            }
        }
        
        internal static int GetIndicationValueTextMinCount() {
            return 0;
        }
        
        internal static int GetIndicationValueTextMaxCount() {
            return 1;
        }
        
        internal int GetIndicationValueTextCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText");
        }
        
        internal bool HasIndicationValueText() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText");
        }
        
        internal an__50 NewIndicationValueText() {
            return new an__50();
        }
        
        /// <summary>
        /// Index read of the value text, wrapped in an__50.
        /// </summary>
        internal an__50 GetIndicationValueTextAt(int index) {
            return new an__50(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText", index)));
        }
        
        internal XmlNode GetStartingIndicationValueTextCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText");
        }
        
        internal XmlNode GetAdvancedIndicationValueTextCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText", curNode);
        }
        
        /// <summary>
        /// Cursor read with the usual null check and InnerText conversion.
        /// </summary>
        internal an__50 GetIndicationValueTextValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__50(curNode.InnerText);
        }
        
        internal an__50 GetIndicationValueText() {
            return this.GetIndicationValueTextAt(0);
        }
        
        internal void RemoveIndicationValueTextAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText", index);
        }
        
        internal void RemoveIndicationValueText() {
            this.RemoveIndicationValueTextAt(0);
        }
        
        /// <summary>
        /// Null-skipping append; a null return means nothing was added.
        /// </summary>
        internal XmlNode AddIndicationValueText(an__50 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        /// Silent insert that does nothing for a null value.
        /// </summary>
        internal void InsertIndicationValueTextAt(an__50 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText", index, newValue.ToString());
            }
        }
        
        internal void ReplaceIndicationValueTextAt(an__50 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueText", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationValueUnit is optional, with at most one child; it is the only kind held as
        /// n__18.
        /// </summary>
        internal static int IndicationValueUnitMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationValueUnitMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of IndicationValueUnit children.
        /// </summary>
        internal int IndicationValueUnitCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit");
            }
        }
        
        /// <summary>
        /// Index-0 shortcut returning n__18.
        /// </summary>
        internal n__18 IndicationValueUnit {
            get {
                return this.GetIndicationValueUnitAt(0);
            }
        }
        
        internal static int GetIndicationValueUnitMinCount() {
            return 0;
        }
        
        internal static int GetIndicationValueUnitMaxCount() {
            return 1;
        }
        
        internal int GetIndicationValueUnitCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit");
        }
        
        internal bool HasIndicationValueUnit() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit");
        }
        
        /// <summary>
        /// Creates an unattached n__18 value.
        /// </summary>
        internal n__18 NewIndicationValueUnit() {
            return new n__18();
        }
        
        /// <summary>
        /// Index read: the text from GetDomNodeValue is passed to the n__18 constructor, so how
        /// that text is parsed is up to n__18.
        /// </summary>
        internal n__18 GetIndicationValueUnitAt(int index) {
            return new n__18(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit", index)));
        }
        
        internal XmlNode GetStartingIndicationValueUnitCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit");
        }
        
        internal XmlNode GetAdvancedIndicationValueUnitCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit", curNode);
        }
        
        /// <summary>
        /// A null cursor throws XmlException Out of range; otherwise InnerText is passed to n__18.
        /// </summary>
        internal n__18 GetIndicationValueUnitValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new n__18(curNode.InnerText);
        }
        
        internal n__18 GetIndicationValueUnit() {
            return this.GetIndicationValueUnitAt(0);
        }
        
        internal void RemoveIndicationValueUnitAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit", index);
        }
        
        internal void RemoveIndicationValueUnit() {
            this.RemoveIndicationValueUnitAt(0);
        }
        
        /// <summary>
        /// Uses n__18's own IsNull() and ToString() to decide whether to write and what text to
        /// write.
        /// </summary>
        internal XmlNode AddIndicationValueUnit(n__18 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertIndicationValueUnitAt(n__18 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replace writes n__18's ToString() with no null check.
        /// </summary>
        internal void ReplaceIndicationValueUnitAt(n__18 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnit", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationValueUnitofMeasureText is optional, with at most one child, held as an__50.
        /// </summary>
        internal static int IndicationValueUnitofMeasureTextMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationValueUnitofMeasureTextMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of unit-of-measure text children.
        /// </summary>
        internal int IndicationValueUnitofMeasureTextCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText");
            }
        }
        
        /// <summary>
        /// Index-0 shortcut for the unit-of-measure text.
        /// </summary>
        internal an__50 IndicationValueUnitofMeasureText {
            get {
                return this.GetIndicationValueUnitofMeasureTextAt(0);
            }
        }
        
        internal static int GetIndicationValueUnitofMeasureTextMinCount() {
            return 0;
        }
        
        internal static int GetIndicationValueUnitofMeasureTextMaxCount() {
            return 1;
        }
        
        internal int GetIndicationValueUnitofMeasureTextCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText");
        }
        
        internal bool HasIndicationValueUnitofMeasureText() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText");
        }
        
        internal an__50 NewIndicationValueUnitofMeasureText() {
            return new an__50();
        }
        
        /// <summary>
        /// Index read wrapped in an__50.
        /// </summary>
        internal an__50 GetIndicationValueUnitofMeasureTextAt(int index) {
            return new an__50(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText", index)));
        }
        
        internal XmlNode GetStartingIndicationValueUnitofMeasureTextCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText");
        }
        
        internal XmlNode GetAdvancedIndicationValueUnitofMeasureTextCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText", curNode);
        }
        
        /// <summary>
        /// Cursor read; throws XmlException Out of range on null.
        /// </summary>
        internal an__50 GetIndicationValueUnitofMeasureTextValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__50(curNode.InnerText);
        }
        
        internal an__50 GetIndicationValueUnitofMeasureText() {
            return this.GetIndicationValueUnitofMeasureTextAt(0);
        }
        
        internal void RemoveIndicationValueUnitofMeasureTextAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText", index);
        }
        
        internal void RemoveIndicationValueUnitofMeasureText() {
            this.RemoveIndicationValueUnitofMeasureTextAt(0);
        }
        
        /// <summary>
        /// Null-skipping append for the unit-of-measure text.
        /// </summary>
        internal XmlNode AddIndicationValueUnitofMeasureText(an__50 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertIndicationValueUnitofMeasureTextAt(an__50 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText", index, newValue.ToString());
            }
        }
        
        internal void ReplaceIndicationValueUnitofMeasureTextAt(an__50 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureText", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationValueUnitofMeasureCodeQualifier is optional, with at most one child, held as
        /// TerminologyType.
        /// </summary>
        internal static int IndicationValueUnitofMeasureCodeQualifierMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationValueUnitofMeasureCodeQualifierMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of unit-of-measure qualifier children.
        /// </summary>
        internal int IndicationValueUnitofMeasureCodeQualifierCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier");
            }
        }
        
        /// <summary>
        /// Index-0 shortcut for the unit-of-measure qualifier.
        /// </summary>
        internal TerminologyType IndicationValueUnitofMeasureCodeQualifier {
            get {
                return this.GetIndicationValueUnitofMeasureCodeQualifierAt(0);
            }
        }
        
        internal static int GetIndicationValueUnitofMeasureCodeQualifierMinCount() {
            return 0;
        }
        
        internal static int GetIndicationValueUnitofMeasureCodeQualifierMaxCount() {
            return 1;
        }
        
        internal int GetIndicationValueUnitofMeasureCodeQualifierCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier");
        }
        
        internal bool HasIndicationValueUnitofMeasureCodeQualifier() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier");
        }
        
        internal TerminologyType NewIndicationValueUnitofMeasureCodeQualifier() {
            return new TerminologyType();
        }
        
        /// <summary>
        /// Index read wrapped in TerminologyType.
        /// </summary>
        internal TerminologyType GetIndicationValueUnitofMeasureCodeQualifierAt(int index) {
            return new TerminologyType(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier", index)));
        }
        
        internal XmlNode GetStartingIndicationValueUnitofMeasureCodeQualifierCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier");
        }
        
        internal XmlNode GetAdvancedIndicationValueUnitofMeasureCodeQualifierCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier", curNode);
        }
        
        /// <summary>
        /// Cursor read with the null check and InnerText conversion used throughout.
        /// </summary>
        internal TerminologyType GetIndicationValueUnitofMeasureCodeQualifierValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new TerminologyType(curNode.InnerText);
        }
        
        internal TerminologyType GetIndicationValueUnitofMeasureCodeQualifier() {
            return this.GetIndicationValueUnitofMeasureCodeQualifierAt(0);
        }
        
        internal void RemoveIndicationValueUnitofMeasureCodeQualifierAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier", index);
        }
        
        internal void RemoveIndicationValueUnitofMeasureCodeQualifier() {
            this.RemoveIndicationValueUnitofMeasureCodeQualifierAt(0);
        }
        
        /// <summary>
        /// Appends only a value that is not null; returns null otherwise.
        /// </summary>
        internal XmlNode AddIndicationValueUnitofMeasureCodeQualifier(TerminologyType newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertIndicationValueUnitofMeasureCodeQualifierAt(TerminologyType newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replace with no null check.
        /// </summary>
        internal void ReplaceIndicationValueUnitofMeasureCodeQualifierAt(TerminologyType newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCodeQualifier", index, newValue.ToString());
        }
        
        /// <summary>
        /// Minimum 1: IndicationValueUnitofMeasureCode is the second required child, alongside
        /// IndicationPrecursorCode. As there, the bound is only reported.
        /// </summary>
        internal static int IndicationValueUnitofMeasureCodeMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Maximum 1, so with the minimum an element that follows these bounds has exactly one.
        /// </summary>
        internal static int IndicationValueUnitofMeasureCodeMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Returns 1 for an element within its bounds; 0 means the required child is missing.
        /// </summary>
        internal int IndicationValueUnitofMeasureCodeCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode");
            }
        }
        
        /// <summary>
        /// Index-0 shortcut returning an__15M, the same value type as IndicationPrecursorCode.
        /// </summary>
        internal an__15M IndicationValueUnitofMeasureCode {
            get {
                return this.GetIndicationValueUnitofMeasureCodeAt(0);
            }
        }
        
        /// <summary>
        /// Method twin of the min-count property; keep both at the same literal.
        /// </summary>
        internal static int GetIndicationValueUnitofMeasureCodeMinCount() {
            return 1;
        }
        
        internal static int GetIndicationValueUnitofMeasureCodeMaxCount() {
            return 1;
        }
        
        internal int GetIndicationValueUnitofMeasureCodeCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode");
        }
        
        internal bool HasIndicationValueUnitofMeasureCode() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode");
        }
        
        /// <summary>
        /// Creates an unattached an__15M; pass it to AddIndicationValueUnitofMeasureCode to meet
        /// the minimum on a new element.
        /// </summary>
        internal an__15M NewIndicationValueUnitofMeasureCode() {
            return new an__15M();
        }
        
        /// <summary>
        /// Index read through GetDomNodeValue, wrapped in an__15M.
        /// </summary>
        internal an__15M GetIndicationValueUnitofMeasureCodeAt(int index) {
            return new an__15M(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode", index)));
        }
        
        internal XmlNode GetStartingIndicationValueUnitofMeasureCodeCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode");
        }
        
        internal XmlNode GetAdvancedIndicationValueUnitofMeasureCodeCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode", curNode);
        }
        
        /// <summary>
        /// Cursor read; throws XmlException Out of range on a null node.
        /// </summary>
        internal an__15M GetIndicationValueUnitofMeasureCodeValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__15M(curNode.InnerText);
        }
        
        internal an__15M GetIndicationValueUnitofMeasureCode() {
            return this.GetIndicationValueUnitofMeasureCodeAt(0);
        }
        
        /// <summary>
        /// Removes by index with no count check, so removing the only code drops the element below
        /// its minimum.
        /// </summary>
        internal void RemoveIndicationValueUnitofMeasureCodeAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode", index);
        }
        
        /// <summary>
        /// Removes the required child at index 0.
        /// </summary>
        internal void RemoveIndicationValueUnitofMeasureCode() {
            this.RemoveIndicationValueUnitofMeasureCodeAt(0);
        }
        
        /// <summary>
        /// A null value returns null and adds nothing, leaving the required child absent if none
        /// existed.
        /// </summary>
        internal XmlNode AddIndicationValueUnitofMeasureCode(an__15M newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode", newValue.ToString());
            }
            return null;
        }
        
        internal void InsertIndicationValueUnitofMeasureCodeAt(an__15M newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode", index, newValue.ToString());
            }
        }
        
        internal void ReplaceIndicationValueUnitofMeasureCodeAt(an__15M newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationValueUnitofMeasureCode", index, newValue.ToString());
        }
        
        /// <summary>
        /// IndicationVariableModifier is optional, with at most one child, held as ANDORTO.
        /// </summary>
        internal static int IndicationVariableModifierMinCount {
            get {
                return 0;
            }
        }
        
        internal static int IndicationVariableModifierMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of IndicationVariableModifier children.
        /// </summary>
        internal int IndicationVariableModifierCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier");
            }
        }
        
        /// <summary>
        /// Index-0 shortcut returning ANDORTO.
        /// </summary>
        internal ANDORTO IndicationVariableModifier {
            get {
                return this.GetIndicationVariableModifierAt(0);
            }
        }
        
        internal static int GetIndicationVariableModifierMinCount() {
            return 0;
        }
        
        internal static int GetIndicationVariableModifierMaxCount() {
            return 1;
        }
        
        internal int GetIndicationVariableModifierCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier");
        }
        
        internal bool HasIndicationVariableModifier() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier");
        }
        
        /// <summary>
        /// Creates an unattached ANDORTO value.
        /// </summary>
        internal ANDORTO NewIndicationVariableModifier() {
            return new ANDORTO();
        }
        
        /// <summary>
        /// Index read: the text from GetDomNodeValue is passed to the ANDORTO constructor.
        /// </summary>
        internal ANDORTO GetIndicationVariableModifierAt(int index) {
            return new ANDORTO(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier", index)));
        }
        
        internal XmlNode GetStartingIndicationVariableModifierCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier");
        }
        
        internal XmlNode GetAdvancedIndicationVariableModifierCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier", curNode);
        }
        
        /// <summary>
        /// Cursor read; a null cursor throws XmlException Out of range, and otherwise InnerText
        /// becomes an ANDORTO.
        /// </summary>
        internal ANDORTO GetIndicationVariableModifierValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new ANDORTO(curNode.InnerText);
        }
        
        internal ANDORTO GetIndicationVariableModifier() {
            return this.GetIndicationVariableModifierAt(0);
        }
        
        internal void RemoveIndicationVariableModifierAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier", index);
        }
        
        internal void RemoveIndicationVariableModifier() {
            this.RemoveIndicationVariableModifierAt(0);
        }
        
        /// <summary>
        /// Uses ANDORTO's IsNull() and ToString() to decide whether and what to append; returns
        /// null when nothing is written.
        /// </summary>
        internal XmlNode AddIndicationVariableModifier(ANDORTO newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        /// Silent insert that does nothing for a null value.
        /// </summary>
        internal void InsertIndicationVariableModifierAt(ANDORTO newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Last replace method; like the others it writes ToString() with no null check.
        /// </summary>
        internal void ReplaceIndicationVariableModifierAt(ANDORTO newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndicationVariableModifier", index, newValue.ToString());
        }
        
        /// <summary>
        /// Lets foreach run over the precursor text children. Parent can be written but not read,
        /// and each GetEnumerator call returns a separate enumerator positioned before the first
        /// item.
        /// </summary>
        internal class IndicationPrecursorTextCollection : IEnumerable {
            
            private IndicationType parent;
            
            /// <summary>
            /// Write-only link set by SetCollectionParents; until it is set, enumerators receive
            /// null.
            /// </summary>
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// The explicit non-generic form forwards to the typed GetEnumerator. foreach binds to
            /// the typed method by pattern, so the loop variable is an__50 rather than object.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// Passes the stored parent to a new enumerator; no child values are copied at this
            /// point.
            /// </summary>
            internal IndicationPrecursorTextEnumerator GetEnumerator() {
                return new IndicationPrecursorTextEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index-based enumerator over the parent's precursor text children. It keeps no snapshot,
        /// so every step reads the DOM again.
        /// </summary>
        internal class IndicationPrecursorTextEnumerator : IEnumerator {
            
            /// <summary>
            /// -1 means before the first element; the first MoveNext moves it to 0.
            /// </summary>
            private int nIndex;
            
            /// <summary>
            /// Readonly: an enumerator stays bound to the instance it was created for.
            /// </summary>
            private readonly IndicationType parent;
            
            internal IndicationPrecursorTextEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Reads the child at nIndex again on each access. Before the first MoveNext it passes
            /// -1, and after MoveNext returns false it passes the count; the enumerator itself
            /// makes no range check.
            /// </summary>
            internal an__50 Current {
                get {
                    return this.parent.GetIndicationPrecursorTextAt(this.nIndex);
                }
            }
            
            /// <summary>
            /// Goes back to before the first item; the next MoveNext starts again at index 0
            /// against the current count.
            /// </summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances first, then compares with the live count. With one child, the first call
            /// gives index 0 and 0 &lt; 1 is true; the second gives 1 and 1 &lt; 1 is false. With
            /// no children, the first call already returns false.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // The count is read here on every call, so removing a child during foreach shifts
                // later indices down, and adding one extends the walk.
                return (this.nIndex < this.parent.IndicationPrecursorTextCount);
            }
            
            /// <summary>
            /// The non-generic Current returns the same value as the typed property, typed as
            /// object.
            /// </summary>
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Same pattern for the precursor code qualifiers; the typed enumerator makes foreach yield
        /// TerminologyType.
        /// </summary>
        internal class IndicationPrecursorCodeQualifierCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationPrecursorCodeQualifierEnumerator GetEnumerator() {
                return new IndicationPrecursorCodeQualifierEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index enumerator for qualifiers. It starts at -1 and reads each item with
        /// GetIndicationPrecursorCodeQualifierAt.
        /// </summary>
        internal class IndicationPrecursorCodeQualifierEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationPrecursorCodeQualifierEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal TerminologyType Current {
                get {
                    return this.parent.GetIndicationPrecursorCodeQualifierAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with IndicationPrecursorCodeQualifierCount, so an absent
            /// optional qualifier gives an empty loop.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationPrecursorCodeQualifierCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for the required precursor code; foreach yields an__15M.
        /// </summary>
        internal class IndicationPrecursorCodeCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationPrecursorCodeEnumerator GetEnumerator() {
                return new IndicationPrecursorCodeEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator for IndicationPrecursorCode. For an element within its bounds it yields
        /// exactly one item.
        /// </summary>
        internal class IndicationPrecursorCodeEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationPrecursorCodeEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__15M Current {
                get {
                    return this.parent.GetIndicationPrecursorCodeAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// With the required code present, the first call gives 0 &lt; 1 and the second 1 &lt;
            /// 1; with it missing, the loop ends at once.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationPrecursorCodeCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for IndicationText; foreach yields an__50.
        /// </summary>
        internal class IndicationTextCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationTextEnumerator GetEnumerator() {
                return new IndicationTextEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator over IndicationText, reading each item through GetIndicationTextAt.
        /// </summary>
        internal class IndicationTextEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationTextEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__50 Current {
                get {
                    return this.parent.GetIndicationTextAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Compares with the live IndicationTextCount on each call.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationTextCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for text code qualifiers; foreach yields TerminologyType.
        /// </summary>
        internal class IndicationTextCodeQualifierCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationTextCodeQualifierEnumerator GetEnumerator() {
                return new IndicationTextCodeQualifierEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator over IndicationTextCodeQualifier children, starting before index 0.
        /// </summary>
        internal class IndicationTextCodeQualifierEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationTextCodeQualifierEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal TerminologyType Current {
                get {
                    return this.parent.GetIndicationTextCodeQualifierAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with IndicationTextCodeQualifierCount.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationTextCodeQualifierCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for IndicationTextCode; foreach yields an__15.
        /// </summary>
        internal class IndicationTextCodeCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationTextCodeEnumerator GetEnumerator() {
                return new IndicationTextCodeEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator reading each item through GetIndicationTextCodeAt.
        /// </summary>
        internal class IndicationTextCodeEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationTextCodeEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__15 Current {
                get {
                    return this.parent.GetIndicationTextCodeAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with the live IndicationTextCodeCount.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationTextCodeCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for IndicationValueText; foreach yields an__50.
        /// </summary>
        internal class IndicationValueTextCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationValueTextEnumerator GetEnumerator() {
                return new IndicationValueTextEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator over IndicationValueText children.
        /// </summary>
        internal class IndicationValueTextEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationValueTextEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__50 Current {
                get {
                    return this.parent.GetIndicationValueTextAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with IndicationValueTextCount.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationValueTextCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for IndicationValueUnit; foreach yields n__18.
        /// </summary>
        internal class IndicationValueUnitCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationValueUnitEnumerator GetEnumerator() {
                return new IndicationValueUnitEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator reading each item through GetIndicationValueUnitAt.
        /// </summary>
        internal class IndicationValueUnitEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationValueUnitEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal n__18 Current {
                get {
                    return this.parent.GetIndicationValueUnitAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with IndicationValueUnitCount.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationValueUnitCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for unit-of-measure text; foreach yields an__50.
        /// </summary>
        internal class IndicationValueUnitofMeasureTextCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationValueUnitofMeasureTextEnumerator GetEnumerator() {
                return new IndicationValueUnitofMeasureTextEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator over IndicationValueUnitofMeasureText children.
        /// </summary>
        internal class IndicationValueUnitofMeasureTextEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationValueUnitofMeasureTextEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__50 Current {
                get {
                    return this.parent.GetIndicationValueUnitofMeasureTextAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with IndicationValueUnitofMeasureTextCount.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationValueUnitofMeasureTextCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for unit-of-measure qualifiers; foreach yields TerminologyType.
        /// </summary>
        internal class IndicationValueUnitofMeasureCodeQualifierCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationValueUnitofMeasureCodeQualifierEnumerator GetEnumerator() {
                return new IndicationValueUnitofMeasureCodeQualifierEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator over IndicationValueUnitofMeasureCodeQualifier children.
        /// </summary>
        internal class IndicationValueUnitofMeasureCodeQualifierEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationValueUnitofMeasureCodeQualifierEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal TerminologyType Current {
                get {
                    return this.parent.GetIndicationValueUnitofMeasureCodeQualifierAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with IndicationValueUnitofMeasureCodeQualifierCount.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationValueUnitofMeasureCodeQualifierCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for the required unit-of-measure code; foreach yields an__15M.
        /// </summary>
        internal class IndicationValueUnitofMeasureCodeCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationValueUnitofMeasureCodeEnumerator GetEnumerator() {
                return new IndicationValueUnitofMeasureCodeEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Enumerator over IndicationValueUnitofMeasureCode. For an element within its bounds it
        /// yields exactly one item.
        /// </summary>
        internal class IndicationValueUnitofMeasureCodeEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationValueUnitofMeasureCodeEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__15M Current {
                get {
                    return this.parent.GetIndicationValueUnitofMeasureCodeAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with IndicationValueUnitofMeasureCodeCount; a missing required
            /// code gives an empty loop.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationValueUnitofMeasureCodeCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection for IndicationVariableModifier; foreach yields ANDORTO.
        /// </summary>
        internal class IndicationVariableModifierCollection : IEnumerable {
            
            private IndicationType parent;
            
            internal IndicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal IndicationVariableModifierEnumerator GetEnumerator() {
                return new IndicationVariableModifierEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Last enumerator, reading each item through GetIndicationVariableModifierAt.
        /// </summary>
        internal class IndicationVariableModifierEnumerator : IEnumerator {
            
            private int nIndex;
            
            private readonly IndicationType parent;
            
            internal IndicationVariableModifierEnumerator(IndicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal ANDORTO Current {
                get {
                    return this.parent.GetIndicationVariableModifierAt(this.nIndex);
                }
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Advances and compares with IndicationVariableModifierCount, so an absent modifier
            /// ends the loop on the first call.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IndicationVariableModifierCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
    }
}
