namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    
    
    /// <summary>
    ///This corresponds to governing XSD type &lt;code&gt;AllergyType&lt;/code&gt;.
    /// </summary>
    internal class AllergyType : Node {
        
        /// <summary>
        /// Each collection field is created by its initializer before any constructor body runs, so
        /// SetCollectionParents always finds all eight instances present.
        /// </summary>
        internal AllergyType.NoKnownAllergiesCollection MyNoKnownAllergiess = new AllergyType.NoKnownAllergiesCollection();
        
        internal AllergyType.SourceOfInformationCollection MySourceOfInformations = new AllergyType.SourceOfInformationCollection();
        
        internal AllergyType.EffectiveDateCollection MyEffectiveDates = new AllergyType.EffectiveDateCollection();
        
        internal AllergyType.ExpirationDateCollection MyExpirationDates = new AllergyType.ExpirationDateCollection();
        
        internal AllergyType.AdverseEventCollection MyAdverseEvents = new AllergyType.AdverseEventCollection();
        
        internal AllergyType.DrugProductCodedCollection MyDrugProductCodeds = new AllergyType.DrugProductCodedCollection();
        
        internal AllergyType.ReactionCodedCollection MyReactionCodeds = new AllergyType.ReactionCodedCollection();
        
        internal AllergyType.SeverityCodedCollection MySeverityCodeds = new AllergyType.SeverityCodedCollection();
        
        /// <summary>
        /// Every constructor ends with SetCollectionParents. A new constructor must call it too, or
        /// enumerating any of the eight collections starts from a null parent and fails on the
        /// first MoveNext.
        /// </summary>
        internal AllergyType(XmlDocument doc) : 
                base(doc) {
            SetCollectionParents();
        }
        
        internal AllergyType(XmlNode node) : 
                base(node) {
            SetCollectionParents();
        }
        
        internal AllergyType(Node node) : 
                base(node) {
            SetCollectionParents();
        }
        
        /// <summary>
        /// The namespace, prefix and name given here are passed to the base class, which creates
        /// this element.
        /// </summary>
        internal AllergyType(Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }
        
        /// <summary>
        ///Adjust all qualified namespace prefixes from old to new, recursively.
        /// </summary>
        internal override void AdjustPrefix() {
            // Adjusts prefixes child by child in a fixed order of element names. The namespace
            // literal is split across a concatenation with an empty string, but constant folding
            // makes it the same full URI used everywhere else in this class.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "NoKnownAllergies"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "NoKnownAllergies", curNode)) {
                // NoKnownAllergies holds a simple value, so only its own prefix is adjusted and
                // there is nothing beneath it to recurse into.
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "SourceOfInformation"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "SourceOfInformation", curNode)) {
                // SourceOfInformation is also a simple value: only this node's prefix is adjusted.
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "EffectiveDate"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "EffectiveDate", curNode)) {
                // EffectiveDate is a structured child. Its own prefix is adjusted first, and then
                // DateType adjusts the prefixes of its descendants.
                InternalAdjustPrefix(curNode, true);
                // This wraps the live node rather than a copy, so the recursion changes the actual
                // tree.
                new DateType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "ExpirationDate"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "ExpirationDate", curNode)) {
                // Same two steps as for EffectiveDate: the node's own prefix, then its DateType
                // subtree.
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "AdverseEvent"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "AdverseEvent", curNode)) {
                // AdverseEvent is structured, so AdverseEventType carries the adjustment into its
                // children.
                InternalAdjustPrefix(curNode, true);
                new AdverseEventType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "DrugProductCoded"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "DrugProductCoded", curNode)) {
                // DrugProductCoded is structured, so DrugProductCodedType carries the adjustment
                // into its children.
                InternalAdjustPrefix(curNode, true);
                new DrugProductCodedType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "ReactionCoded"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "ReactionCoded", curNode)) {
                // ReactionCoded is structured, so ReactionCodedType carries the adjustment into
                // its children.
                InternalAdjustPrefix(curNode, true);
                new ReactionCodedType(curNode).AdjustPrefix();
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "SeverityCoded"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging" +
                        "", "SeverityCoded", curNode)) {
                // SeverityCoded is structured, so SeverityCodedType carries the adjustment into
                // its children.
                InternalAdjustPrefix(curNode, true);
                new SeverityCodedType(curNode).AdjustPrefix();
            }
        }
        
        /// <summary>
        ///Set xsi:type attribute value to &apos;AllergyType&apos; given any initialization
        ///parameters.
        /// </summary>
        internal void SetXsiType() {
            // The cast assumes the wrapped node is an element. A wrapper built over any other kind
            // of node throws InvalidCastException here.
            XmlElement elemNode = ((XmlElement)(this.domNode));
            // Writes the attribute in the XML Schema instance namespace, so it serialises as
            // xsi:type="AllergyType" with whatever prefix the document binds to that namespace.
            elemNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "AllergyType");
        }
        
        /// <summary>
        /// Gives each collection a back-reference to this instance. The enumerators read counts and
        /// items through that reference instead of holding a snapshot.
        /// </summary>
        private void SetCollectionParents() {
            this.MyNoKnownAllergiess.Parent = this;
            this.MySourceOfInformations.Parent = this;
            this.MyEffectiveDates.Parent = this;
            this.MyExpirationDates.Parent = this;
            this.MyAdverseEvents.Parent = this;
            this.MyDrugProductCodeds.Parent = this;
            this.MyReactionCodeds.Parent = this;
            this.MySeverityCodeds.Parent = this;
        }
        
        /// <summary>
        ///Minimum number of required &apos;NoKnownAllergies&apos; subelements.
        /// </summary>
        internal static int NoKnownAllergiesMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        ///Maximum number of allowed &apos;NoKnownAllergies&apos; subelements (-1 means
        ///unlimited).
        /// </summary>
        internal static int NoKnownAllergiesMaxCount {
            // A maximum of 1 means at most one NoKnownAllergies child. The documented -1 for
            // unlimited does not occur in this class.
            get {
                return 1;
            }
        }
        
        /// <summary>
        ///Actual number of &apos;NoKnownAllergies&apos; subelements.
        /// </summary>
        internal int NoKnownAllergiesCount {
            get {
                // Counts only element children in the messaging namespace with this local name.
                // Children with the right name in another namespace are not counted.
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies");
            }
        }
        
        /// <summary>
        ///The &apos;NoKnownAllergies&apos; subelement value (of type {@link
        ///NoKnownAllergiesType}).  It is suggested to use more normalized method
        ///getNoKnownAllergiesAt instead.
        /// </summary>
        internal NoKnownAllergiesType NoKnownAllergies {
            get {
                // Same as GetNoKnownAllergiesAt(0). What happens when no such child exists depends
                // on GetDomChildAt and GetDomNodeValue.
                return this.GetNoKnownAllergiesAt(0);
            }
        }
        
        /// <summary>
        ///Static method for &apos;NoKnownAllergies&apos; subelement&apos;s
        ///{@link NoKnownAllergiesType} Java data binding representation. Returns
        ///{@link #noKnownAllergiesMinCount}.
        /// </summary>
        internal static int GetNoKnownAllergiesMinCount() {
            // Returns the same constant as the NoKnownAllergiesMinCount property; the two must be
            // kept equal.
            return 0;
        }
        
        /// <summary>
        ///Static method for &apos;NoKnownAllergies&apos; subelement&apos;s
        ///{@link NoKnownAllergiesType} Java data binding representation. Returns
        ///{@link #noKnownAllergiesMaxCount}.
        /// </summary>
        internal static int GetNoKnownAllergiesMaxCount() {
            // Returns the same constant as NoKnownAllergiesMaxCount; the two must be kept equal.
            return 1;
        }
        
        /// <summary>
        ///Returns total number of &apos;NoKnownAllergies&apos; subelements of this
        ///element.
        /// </summary>
        internal int GetNoKnownAllergiesCount() {
            // Same count as the NoKnownAllergiesCount property.
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies");
        }
        
        /// <summary>
        ///Does this &apos;AllergyType&apos; element contain at least one
        ///&apos;NoKnownAllergies&apos; subelement?  See also {@link
        ///#getNoKnownAllergiesCount}.
        /// </summary>
        internal bool HasNoKnownAllergies() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies");
        }
        
        /// <summary>
        ///Creates a new &apos;NoKnownAllergies&apos; element.  Note that new element is
        ///not added to any parent element, use &apos;insert&apos; and/or &apos;add&apos;
        ///methods with one argument for actual tree modifications.
        /// </summary>
        internal NoKnownAllergiesType NewNoKnownAllergies() {
            // Creates a value object with no DOM node. It only reaches the tree through
            // AddNoKnownAllergies or InsertNoKnownAllergiesAt, which write its string form.
            return new NoKnownAllergiesType();
        }
        
        /// <summary>
        ///Gets &apos;NoKnownAllergies&apos; subelement at specified index.  See also
        ///{@link #getNoKnownAllergiesCount}.
        /// </summary>
        internal NoKnownAllergiesType GetNoKnownAllergiesAt(int index) {
            // NoKnownAllergies is a simple value. The child's text is read out and a new value
            // object is built from it, so changing the returned object does not change the
            // document; write changes back with ReplaceNoKnownAllergiesAt.
            return new NoKnownAllergiesType(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.co" +
                            "m/messaging", "NoKnownAllergies", index)));
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the first &apos;NoKnownAllergies&apos; child of
        ///this element.  Together with getAdvancedNoKnownAllergiesNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal XmlNode GetStartingNoKnownAllergiesCursor() {
            // Returns null when there is no NoKnownAllergies child, which ends a cursor loop
            // immediately.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies");
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the &apos;NoKnownAllergies&apos; following the
        ///one specified.
        /// </summary>
        internal XmlNode GetAdvancedNoKnownAllergiesCursor(XmlNode curNode) {
            // Returns null after the last matching sibling. Removing curNode from the tree before
            // advancing leaves nothing to step from.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies", curNode);
        }
        
        /// <summary>
        ///Gets &apos;NoKnownAllergies&apos; element value corresponding to the node
        ///specified.  Together with getAdvancedNoKnownAllergiesNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal NoKnownAllergiesType GetNoKnownAllergiesValueAtCursor(XmlNode curNode) {
            // A null cursor means iteration has already run past the last child. It is reported as
            // an XmlException rather than a NullReferenceException.
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // Reads InnerText directly, so text from any nested markup is concatenated into the
            // value.
            return new NoKnownAllergiesType(curNode.InnerText);
        }
        
        /// <summary>
        ///Gets a first &apos;NoKnownAllergies&apos; subelement. This method is identical
        ///to &apos;getNoKnownAllergiesAt(0)&apos;.
        /// </summary>
        internal NoKnownAllergiesType GetNoKnownAllergies() {
            return this.GetNoKnownAllergiesAt(0);
        }
        
        /// <summary>
        ///Removes a &lt;tt&gt;NoKnownAllergies&lt;/tt&gt; element at specified array index
        ///(shifts all subsequent array elements one position down).
        /// </summary>
        internal void RemoveNoKnownAllergiesAt(int index) {
            // Later NoKnownAllergies children move down one index, so indices held from before
            // this call are stale afterwards.
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies", index);
        }
        
        /// <summary>
        ///Removes a first &lt;tt&gt;NoKnownAllergies&lt;/tt&gt; element.  This method is
        ///identical to &apos;NoKnownAllergiesAt(0)&apos;.
        /// </summary>
        internal void RemoveNoKnownAllergies() {
            this.RemoveNoKnownAllergiesAt(0);
        }
        
        /// <summary>
        ///Appends a new copy of specified value to the end of list of
        ///&lt;tt&gt;NoKnownAllergies&lt;/tt&gt; subelements of this element.
        /// </summary>
        internal XmlNode AddNoKnownAllergies(NoKnownAllergiesType newValue) {
            // A value whose IsNull() is true is not written. The method returns null instead of a
            // node, so callers must check the result before using it.
            if ((newValue.IsNull() == false)) {
                // Only the string form of the value is stored. The element is created by the base
                // class, and later edits to newValue do not reach the tree.
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies", newValue.ToString());
            }
            else {
                return null;
            }
        }
        
        /// <summary>
        ///Inserts a new copy of specified value to the list of &lt;tt&gt;NoKnownAllergies
        ///&lt;/tt&gt; subelements of this element, at index &lt;tt&gt;index&lt;/tt&gt;
        ///(shifts this and all subsequent array elements one position up).
        /// </summary>
        internal void InsertNoKnownAllergiesAt(NoKnownAllergiesType newValue, int index) {
            // A null-state value is skipped silently here, and there is no return value to signal
            // it.
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///Replaces &lt;tt&gt;NoKnownAllergies&lt;/tt&gt; subelement at specified index by a
        ///new specified value.
        /// </summary>
        internal void ReplaceNoKnownAllergiesAt(NoKnownAllergiesType newValue, int index) {
            // Unlike Add and Insert, this does not check IsNull() first; newValue.ToString() is
            // written as the replacement text.
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NoKnownAllergies", index, newValue.ToString());
        }
        
        /// <summary>
        ///Minimum number of required &apos;SourceOfInformation&apos; subelements.
        /// </summary>
        internal static int SourceOfInformationMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        ///Maximum number of allowed &apos;SourceOfInformation&apos; subelements (-1
        ///means unlimited).
        /// </summary>
        internal static int SourceOfInformationMaxCount {
            get {
                // At most one SourceOfInformation child.
                return 1;
            }
        }
        
        /// <summary>
        ///Actual number of &apos;SourceOfInformation&apos; subelements.
        /// </summary>
        internal int SourceOfInformationCount {
            get {
                // Counts only SourceOfInformation elements in the messaging namespace.
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation");
            }
        }
        
        /// <summary>
        ///The &apos;SourceOfInformation&apos; subelement value (of type {@link
        ///SourceOfInformationType}).  It is suggested to use more normalized method
        ///getSourceOfInformationAt instead.
        /// </summary>
        internal SourceOfInformationType SourceOfInformation {
            get {
                // Shorthand for GetSourceOfInformationAt(0).
                return this.GetSourceOfInformationAt(0);
            }
        }
        
        /// <summary>
        ///Static method for &apos;SourceOfInformation&apos; subelement&apos;s
        ///{@link SourceOfInformation} Java data binding representation. Returns
        ///{@link #sourceOfInformationMinCount}.
        /// </summary>
        internal static int GetSourceOfInformationMinCount() {
            // Must match SourceOfInformationMinCount.
            return 0;
        }
        
        /// <summary>
        ///Static method for &apos;SourceOfInformation&apos; subelement&apos;s
        ///{@link SourceOfInformation} Java data binding representation. Returns
        ///{@link #sourceOfInformationMaxCount}.
        /// </summary>
        internal static int GetSourceOfInformationMaxCount() {
            // Must match SourceOfInformationMaxCount.
            return 1;
        }
        
        /// <summary>
        ///Returns total number of &apos;SourceOfInformation&apos; subelements of this
        ///element.
        /// </summary>
        internal int GetSourceOfInformationCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation");
        }
        
        /// <summary>
        ///Does this &apos;AllergyType&apos; element contain at least one
        ///&apos;SourceOfInformation&apos; subelement?  See also {@link
        ///#getSourceOfInformationCount}.
        /// </summary>
        internal bool HasSourceOfInformation() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation");
        }
        
        /// <summary>
        ///Creates a new &apos;SourceOfInformation&apos; element.  Note that new element
        ///is not added to any parent element, use &apos;insert&apos; and/or
        ///&apos;add&apos; methods with one argument for actual tree modifications.
        /// </summary>
        internal SourceOfInformationType NewSourceOfInformation() {
            // Detached value with no DOM node; it enters the tree only as text through Add or
            // Insert.
            return new SourceOfInformationType();
        }
        
        /// <summary>
        ///Gets &apos;SourceOfInformation&apos; subelement at specified index.  See also
        ///{@link #getSourceOfInformationCount}.
        /// </summary>
        internal SourceOfInformationType GetSourceOfInformationAt(int index) {
            // Returns a copy built from the child's text. Edits to the result must be written back
            // with ReplaceSourceOfInformationAt.
            return new SourceOfInformationType(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescript" +
                            "s.com/messaging", "SourceOfInformation", index)));
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the first &apos;SourceOfInformation&apos; child
        ///of this element.  Together with getAdvancedSourceOfInformationNodeCursor,
        ///this provides lower level iteration over child elements.
        /// </summary>
        internal XmlNode GetStartingSourceOfInformationCursor() {
            // Null when absent, which ends a cursor loop.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation");
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the &apos;SourceOfInformation&apos; following
        ///the one specified.
        /// </summary>
        internal XmlNode GetAdvancedSourceOfInformationCursor(XmlNode curNode) {
            // Null after the last SourceOfInformation sibling.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation", curNode);
        }
        
        /// <summary>
        ///Gets &apos;SourceOfInformation&apos; element value corresponding to the node
        ///specified.  Together with getAdvancedSourceOfInformationNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal SourceOfInformationType GetSourceOfInformationValueAtCursor(XmlNode curNode) {
            // A null cursor is reported as an XmlException reading "Out of range".
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // Value is taken from the node's InnerText.
            return new SourceOfInformationType(curNode.InnerText);
        }
        
        /// <summary>
        ///Gets a first &apos;SourceOfInformation&apos; subelement. This method is
        ///identical to &apos;getSourceOfInformationAt(0)&apos;.
        /// </summary>
        internal SourceOfInformationType GetSourceOfInformation() {
            return this.GetSourceOfInformationAt(0);
        }
        
        /// <summary>
        ///Removes a &lt;tt&gt;SourceOfInformation&lt;/tt&gt; element at specified array
        ///index (shifts all subsequent array elements one position down).
        /// </summary>
        internal void RemoveSourceOfInformationAt(int index) {
            // Later SourceOfInformation children shift down one index.
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation", index);
        }
        
        /// <summary>
        ///Removes a first &lt;tt&gt;SourceOfInformation&lt;/tt&gt; element.  This method
        ///is identical to &apos;SourceOfInformationAt(0)&apos;.
        /// </summary>
        internal void RemoveSourceOfInformation() {
            this.RemoveSourceOfInformationAt(0);
        }
        
        /// <summary>
        ///Appends a new copy of specified value to the end of list of
        ///&lt;tt&gt;SourceOfInformation&lt;/tt&gt; subelements of this element.
        /// </summary>
        internal XmlNode AddSourceOfInformation(SourceOfInformationType newValue) {
            // A null-state value is not appended, and null is returned in place of a node.
            if ((newValue.IsNull() == false)) {
                // Stores the value's string form; later edits to newValue do not reach the tree.
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation", newValue.ToString());
            }
            else {
                return null;
            }
        }
        
        /// <summary>
        ///Inserts a new copy of specified value to the list of
        ///&lt;tt&gt;SourceOfInformation&lt;/tt&gt; subelements of this element, at index
        ///&lt;tt&gt;index&lt;/tt&gt; (shifts this and all subsequent array elements one
        ///position up).
        /// </summary>
        internal void InsertSourceOfInformationAt(SourceOfInformationType newValue, int index) {
            // A null-state value is skipped without any signal.
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///Replaces &lt;tt&gt;SourceOfInformation&lt;/tt&gt; subelement at specified index
        ///by a new specified value.
        /// </summary>
        internal void ReplaceSourceOfInformationAt(SourceOfInformationType newValue, int index) {
            // No IsNull() check here, unlike Add and Insert.
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SourceOfInformation", index, newValue.ToString());
        }
        
        /// <summary>
        ///Minimum number of required &apos;EffectiveDate&apos; subelements.
        /// </summary>
        internal static int EffectiveDateMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        ///Maximum number of allowed &apos;EffectiveDate&apos; subelements (-1 means
        ///unlimited).
        /// </summary>
        internal static int EffectiveDateMaxCount {
            get {
                // At most one EffectiveDate child.
                return 1;
            }
        }
        
        /// <summary>
        ///Actual number of &apos;EffectiveDate&apos; subelements.
        /// </summary>
        internal int EffectiveDateCount {
            get {
                // Counts only EffectiveDate elements in the messaging namespace.
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
            }
        }
        
        /// <summary>
        ///The &apos;EffectiveDate&apos; subelement value (of type {@link DateType}).  It
        ///is suggested to use more normalized method getEffectiveDateAt instead.
        /// </summary>
        internal DateType EffectiveDate {
            get {
                // Shorthand for GetEffectiveDateAt(0).
                return this.GetEffectiveDateAt(0);
            }
        }
        
        /// <summary>
        ///Static method for &apos;EffectiveDate&apos; subelement&apos;s {@link
        ///EffectiveDate} Java data binding representation. Returns {@link
        ///#effectiveDateMinCount}.
        /// </summary>
        internal static int GetEffectiveDateMinCount() {
            // Must match EffectiveDateMinCount.
            return 0;
        }
        
        /// <summary>
        ///Static method for &apos;EffectiveDate&apos; subelement&apos;s {@link
        ///EffectiveDate} Java data binding representation. Returns {@link
        ///#effectiveDateMaxCount}.
        /// </summary>
        internal static int GetEffectiveDateMaxCount() {
            // Must match EffectiveDateMaxCount.
            return 1;
        }
        
        /// <summary>
        ///Returns total number of &apos;EffectiveDate&apos; subelements of this element.
        /// </summary>
        internal int GetEffectiveDateCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        
        /// <summary>
        ///Does this &apos;AllergyType&apos; element contain at least one
        ///&apos;EffectiveDate&apos; subelement?  See also {@link #getEffectiveDateCount}.
        /// </summary>
        internal bool HasEffectiveDate() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        
        /// <summary>
        ///Creates a new &apos;EffectiveDate&apos; element.  Note that new element is not
        ///added to any parent element, use &apos;insert&apos; and/or &apos;add&apos; methods
        ///with one argument for actual tree modifications.
        /// </summary>
        internal DateType NewEffectiveDate() {
            // Creates the element in this node's owner document, so it can be appended here
            // without importing. It is not attached until Add or Insert is called. Unlike the
            // simple-value children, this wraps a real element.
            return new DateType(this.domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/mes" +
                        "saging"));
        }
        
        /// <summary>
        ///Gets &apos;EffectiveDate&apos; subelement at specified index.  See also {@link
        ///#getEffectiveDateCount}.
        /// </summary>
        internal DateType GetEffectiveDateAt(int index) {
            // Wraps the live child node, so edits through the returned DateType change this
            // document directly. No copy is made.
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveD" +
                        "ate", index));
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the first &apos;EffectiveDate&apos; child of this
        ///element.  Together with getAdvancedEffectiveDateNodeCursor, this provides
        ///lower level iteration over child elements.
        /// </summary>
        internal XmlNode GetStartingEffectiveDateCursor() {
            // Null when there is no EffectiveDate child.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the &apos;EffectiveDate&apos; following the one
        ///specified.
        /// </summary>
        internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode) {
            // Null after the last EffectiveDate sibling.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
        }
        
        /// <summary>
        ///Gets &apos;EffectiveDate&apos; element value corresponding to the node specified.
        /// Together with getAdvancedEffectiveDateNodeCursor, this provides lower
        /// level iteration over child elements.
        /// </summary>
        internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode) {
            // A null cursor is reported as an XmlException reading "Out of range".
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node itself rather than its text, unlike the simple-value
            // accessors.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///Gets a first &apos;EffectiveDate&apos; subelement. This method is identical to
        ///&apos;getEffectiveDateAt(0)&apos;.
        /// </summary>
        internal DateType GetEffectiveDate() {
            return this.GetEffectiveDateAt(0);
        }
        
        /// <summary>
        ///Removes a &lt;tt&gt;EffectiveDate&lt;/tt&gt; element at specified array index
        ///(shifts all subsequent array elements one position down).
        /// </summary>
        internal void RemoveEffectiveDateAt(int index) {
            // Later EffectiveDate children shift down one index. A DateType obtained earlier for
            // the removed child still wraps that detached node.
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }
        
        /// <summary>
        ///Removes a first &lt;tt&gt;EffectiveDate&lt;/tt&gt; element.  This method is
        ///identical to &apos;EffectiveDateAt(0)&apos;.
        /// </summary>
        internal void RemoveEffectiveDate() {
            this.RemoveEffectiveDateAt(0);
        }
        
        /// <summary>
        ///Appends a new copy of specified value to the end of list of
        ///&lt;tt&gt;EffectiveDate&lt;/tt&gt; subelements of this element.
        /// </summary>
        internal XmlNode AddEffectiveDate(DateType newValue) {
            // Element-valued add: the base class receives the DateType itself, not its string
            // form, and there is no IsNull() check as the simple-value adds have.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }
        
        /// <summary>
        ///Inserts a new copy of specified value to the list of &lt;tt&gt;EffectiveDate&lt;/tt&gt;
        /// subelements of this element, at index &lt;tt&gt;index&lt;/tt&gt; (shifts this
        /// and all subsequent array elements one position up).
        /// </summary>
        internal void InsertEffectiveDateAt(DateType newValue, int index) {
            // Element-valued insert into the EffectiveDate list at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        
        /// <summary>
        ///Replaces &lt;tt&gt;EffectiveDate&lt;/tt&gt; subelement at specified index by a
        ///new specified value.
        /// </summary>
        internal void ReplaceEffectiveDateAt(DateType newValue, int index) {
            // Element-valued replacement of the EffectiveDate at index.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        
        /// <summary>
        ///Minimum number of required &apos;ExpirationDate&apos; subelements.
        /// </summary>
        internal static int ExpirationDateMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        ///Maximum number of allowed &apos;ExpirationDate&apos; subelements (-1 means
        ///unlimited).
        /// </summary>
        internal static int ExpirationDateMaxCount {
            get {
                // At most one ExpirationDate child.
                return 1;
            }
        }
        
        /// <summary>
        ///Actual number of &apos;ExpirationDate&apos; subelements.
        /// </summary>
        internal int ExpirationDateCount {
            get {
                // Counts only ExpirationDate elements in the messaging namespace.
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
            }
        }
        
        /// <summary>
        ///The &apos;ExpirationDate&apos; subelement value (of type {@link DateType}).  It
        ///is suggested to use more normalized method getExpirationDateAt instead.
        /// </summary>
        internal DateType ExpirationDate {
            get {
                // Shorthand for GetExpirationDateAt(0).
                return this.GetExpirationDateAt(0);
            }
        }
        
        /// <summary>
        ///Static method for &apos;ExpirationDate&apos; subelement&apos;s {@link
        ///ExpirationDate} Java data binding representation. Returns {@link
        ///#expirationDateMinCount}.
        /// </summary>
        internal static int GetExpirationDateMinCount() {
            // Must match ExpirationDateMinCount.
            return 0;
        }
        
        /// <summary>
        ///Static method for &apos;ExpirationDate&apos; subelement&apos;s {@link
        ///ExpirationDate} Java data binding representation. Returns {@link
        ///#expirationDateMaxCount}.
        /// </summary>
        internal static int GetExpirationDateMaxCount() {
            // Must match ExpirationDateMaxCount.
            return 1;
        }
        
        /// <summary>
        ///Returns total number of &apos;ExpirationDate&apos; subelements of this element.
        /// </summary>
        internal int GetExpirationDateCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        
        /// <summary>
        ///Does this &apos;AllergyType&apos; element contain at least one
        ///&apos;ExpirationDate&apos; subelement?  See also {@link #getExpirationDateCount}.
        /// </summary>
        internal bool HasExpirationDate() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        
        /// <summary>
        ///Creates a new &apos;ExpirationDate&apos; element.  Note that new element is not
        ///added to any parent element, use &apos;insert&apos; and/or &apos;add&apos; methods
        ///with one argument for actual tree modifications.
        /// </summary>
        internal DateType NewExpirationDate() {
            // Created in this node's owner document but left detached until Add or Insert is
            // called.
            return new DateType(this.domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/m" +
                        "essaging"));
        }
        
        /// <summary>
        ///Gets &apos;ExpirationDate&apos; subelement at specified index.  See also {@link
        ///#getExpirationDateCount}.
        /// </summary>
        internal DateType GetExpirationDateAt(int index) {
            // Wraps the live ExpirationDate node, so edits through the result change the document.
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Expiration" +
                        "Date", index));
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the first &apos;ExpirationDate&apos; child of this
        ///element.  Together with getAdvancedExpirationDateNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal XmlNode GetStartingExpirationDateCursor() {
            // Null when there is no ExpirationDate child.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the &apos;ExpirationDate&apos; following the one
        ///specified.
        /// </summary>
        internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode) {
            // Null after the last ExpirationDate sibling.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
        }
        
        /// <summary>
        ///Gets &apos;ExpirationDate&apos; element value corresponding to the node
        ///specified.  Together with getAdvancedExpirationDateNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal DateType GetExpirationDateValueAtCursor(XmlNode curNode) {
            // A null cursor is reported as an XmlException reading "Out of range".
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node directly.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///Gets a first &apos;ExpirationDate&apos; subelement. This method is identical to
        ///&apos;getExpirationDateAt(0)&apos;.
        /// </summary>
        internal DateType GetExpirationDate() {
            return this.GetExpirationDateAt(0);
        }
        
        /// <summary>
        ///Removes a &lt;tt&gt;ExpirationDate&lt;/tt&gt; element at specified array index
        ///(shifts all subsequent array elements one position down).
        /// </summary>
        internal void RemoveExpirationDateAt(int index) {
            // Later ExpirationDate children shift down one index.
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
        }
        
        /// <summary>
        ///Removes a first &lt;tt&gt;ExpirationDate&lt;/tt&gt; element.  This method is
        ///identical to &apos;ExpirationDateAt(0)&apos;.
        /// </summary>
        internal void RemoveExpirationDate() {
            this.RemoveExpirationDateAt(0);
        }
        
        /// <summary>
        ///Appends a new copy of specified value to the end of list of
        ///&lt;tt&gt;ExpirationDate&lt;/tt&gt; subelements of this element.
        /// </summary>
        internal XmlNode AddExpirationDate(DateType newValue) {
            // Element-valued add with no IsNull() check.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
        }
        
        /// <summary>
        ///Inserts a new copy of specified value to the list of &lt;tt&gt;ExpirationDate&lt;/tt&gt;
        ///subelements of this element, at index &lt;tt&gt;index&lt;/tt&gt; (shifts
        ///this and all subsequent array elements one position up).
        /// </summary>
        internal void InsertExpirationDateAt(DateType newValue, int index) {
            // Element-valued insert at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        
        /// <summary>
        ///Replaces &lt;tt&gt;ExpirationDate&lt;/tt&gt; subelement at specified index by a
        ///new specified value.
        /// </summary>
        internal void ReplaceExpirationDateAt(DateType newValue, int index) {
            // Element-valued replacement at index.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        
        /// <summary>
        ///Minimum number of required &apos;AdverseEvent&apos; subelements.
        /// </summary>
        internal static int AdverseEventMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        ///Maximum number of allowed &apos;AdverseEvent&apos; subelements (-1 means
        ///unlimited).
        /// </summary>
        internal static int AdverseEventMaxCount {
            get {
                // At most one AdverseEvent child.
                return 1;
            }
        }
        
        /// <summary>
        ///Actual number of &apos;AdverseEvent&apos; subelements.
        /// </summary>
        internal int AdverseEventCount {
            get {
                // Counts only AdverseEvent elements in the messaging namespace.
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AdverseEvent");
            }
        }
        
        /// <summary>
        ///The &apos;AdverseEvent&apos; subelement value (of type {@link
        ///AdverseEventType}).  It is suggested to use more normalized method
        ///getAdverseEventAt instead.
        /// </summary>
        internal AdverseEventType AdverseEvent {
            get {
                // Shorthand for GetAdverseEventAt(0).
                return this.GetAdverseEventAt(0);
            }
        }
        
        /// <summary>
        ///Static method for &apos;AdverseEvent&apos; subelement&apos;s {@link AdverseEvent}
        ///Java data binding representation. Returns {@link #adverseEventMinCount}.
        /// </summary>
        internal static int GetAdverseEventMinCount() {
            // Must match AdverseEventMinCount.
            return 0;
        }
        
        /// <summary>
        ///Static method for &apos;AdverseEvent&apos; subelement&apos;s {@link AdverseEvent}
        ///Java data binding representation. Returns {@link #adverseEventMaxCount}.
        /// </summary>
        internal static int GetAdverseEventMaxCount() {
            // Must match AdverseEventMaxCount.
            return 1;
        }
        
        /// <summary>
        ///Returns total number of &apos;AdverseEvent&apos; subelements of this element.
        /// </summary>
        internal int GetAdverseEventCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AdverseEvent");
        }
        
        /// <summary>
        ///Does this &apos;AllergyType&apos; element contain at least one
        ///&apos;AdverseEvent&apos; subelement?  See also {@link #getAdverseEventCount}.
        /// </summary>
        internal bool HasAdverseEvent() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdverseEvent");
        }
        
        /// <summary>
        ///Creates a new &apos;AdverseEvent&apos; element.  Note that new element is not
        ///added to any parent element, use &apos;insert&apos; and/or &apos;add&apos; methods
        ///with one argument for actual tree modifications.
        /// </summary>
        internal AdverseEventType NewAdverseEvent() {
            // Created in the owner document and left detached until Add or Insert is called.
            return new AdverseEventType(this.domNode.OwnerDocument.CreateElement("AdverseEvent", "http://www.surescripts" +
                        ".com/messaging"));
        }
        
        /// <summary>
        ///Gets &apos;AdverseEvent&apos; subelement at specified index.  See also {@link
        ///#getAdverseEventCount}.
        /// </summary>
        internal AdverseEventType GetAdverseEventAt(int index) {
            // Wraps the live AdverseEvent node; edits through the result change the document.
            return new AdverseEventType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Ad" +
                        "verseEvent", index));
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the first &apos;AdverseEvent&apos; child of this
        ///element.  Together with getAdvancedAdverseEventNodeCursor, this provides
        ///lower level iteration over child elements.
        /// </summary>
        internal XmlNode GetStartingAdverseEventCursor() {
            // Null when there is no AdverseEvent child.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdverseEvent");
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the &apos;AdverseEvent&apos; following the one
        ///specified.
        /// </summary>
        internal XmlNode GetAdvancedAdverseEventCursor(XmlNode curNode) {
            // Null after the last AdverseEvent sibling.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "AdverseEvent", curNode);
        }
        
        /// <summary>
        ///Gets &apos;AdverseEvent&apos; element value corresponding to the node specified.
        ///Together with getAdvancedAdverseEventNodeCursor, this provides lower
        ///level iteration over child elements.
        /// </summary>
        internal AdverseEventType GetAdverseEventValueAtCursor(XmlNode curNode) {
            // A null cursor is reported as an XmlException reading "Out of range".
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node directly.
            return new AdverseEventType(curNode);
        }
        
        /// <summary>
        ///Gets a first &apos;AdverseEvent&apos; subelement. This method is identical to
        ///&apos;getAdverseEventAt(0)&apos;.
        /// </summary>
        internal AdverseEventType GetAdverseEvent() {
            return this.GetAdverseEventAt(0);
        }
        
        /// <summary>
        ///Removes a &lt;tt&gt;AdverseEvent&lt;/tt&gt; element at specified array index
        ///(shifts all subsequent array elements one position down).
        /// </summary>
        internal void RemoveAdverseEventAt(int index) {
            // Later AdverseEvent children shift down one index.
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AdverseEvent", index);
        }
        
        /// <summary>
        ///Removes a first &lt;tt&gt;AdverseEvent&lt;/tt&gt; element.  This method is
        ///identical to &apos;AdverseEventAt(0)&apos;.
        /// </summary>
        internal void RemoveAdverseEvent() {
            this.RemoveAdverseEventAt(0);
        }
        
        /// <summary>
        ///Appends a new copy of specified value to the end of list of
        ///&lt;tt&gt;AdverseEvent&lt;/tt&gt; subelements of this element.
        /// </summary>
        internal XmlNode AddAdverseEvent(AdverseEventType newValue) {
            // Element-valued add with no IsNull() check.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "AdverseEvent", newValue);
        }
        
        /// <summary>
        ///Inserts a new copy of specified value to the list of &lt;tt&gt;AdverseEvent&lt;/tt&gt;
        ///subelements of this element, at index &lt;tt&gt;index&lt;/tt&gt; (shifts
        ///this and all subsequent array elements one position up).
        /// </summary>
        internal void InsertAdverseEventAt(AdverseEventType newValue, int index) {
            // Element-valued insert at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "AdverseEvent", index, newValue);
        }
        
        /// <summary>
        ///Replaces &lt;tt&gt;AdverseEvent&lt;/tt&gt; subelement at specified index by a
        ///new specified value.
        /// </summary>
        internal void ReplaceAdverseEventAt(AdverseEventType newValue, int index) {
            // Element-valued replacement at index.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "AdverseEvent", index, newValue);
        }
        
        /// <summary>
        ///Minimum number of required &apos;DrugProductCoded&apos; subelements.
        /// </summary>
        internal static int DrugProductCodedMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        ///Maximum number of allowed &apos;DrugProductCoded&apos; subelements (-1 means
        ///unlimited).
        /// </summary>
        internal static int DrugProductCodedMaxCount {
            get {
                // At most one DrugProductCoded child.
                return 1;
            }
        }
        
        /// <summary>
        ///Actual number of &apos;DrugProductCoded&apos; subelements.
        /// </summary>
        internal int DrugProductCodedCount {
            get {
                // Counts only DrugProductCoded elements in the messaging namespace.
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugProductCoded");
            }
        }
        
        /// <summary>
        ///The &apos;DrugProductCoded&apos; subelement value (of type {@link
        ///DrugProductCodedType}).  It is suggested to use more normalized method
        ///getDrugProductCodedAt instead.
        /// </summary>
        internal DrugProductCodedType DrugProductCoded {
            get {
                // Shorthand for GetDrugProductCodedAt(0).
                return this.GetDrugProductCodedAt(0);
            }
        }
        
        /// <summary>
        ///Static method for &apos;DrugProductCoded&apos; subelement&apos;s
        ///{@link DrugProductCoded} Java data binding representation. Returns
        ///{@link #drugProductCodedMinCount}.
        /// </summary>
        internal static int GetDrugProductCodedMinCount() {
            // Must match DrugProductCodedMinCount.
            return 0;
        }
        
        /// <summary>
        ///Static method for &apos;DrugProductCoded&apos; subelement&apos;s
        ///{@link DrugProductCoded} Java data binding representation. Returns
        ///{@link #drugProductCodedMaxCount}.
        /// </summary>
        internal static int GetDrugProductCodedMaxCount() {
            // Must match DrugProductCodedMaxCount.
            return 1;
        }
        
        /// <summary>
        ///Returns total number of &apos;DrugProductCoded&apos; subelements of this
        ///element.
        /// </summary>
        internal int GetDrugProductCodedCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugProductCoded");
        }
        
        /// <summary>
        ///Does this &apos;AllergyType&apos; element contain at least one &apos;DrugProductCoded&apos;
        ///subelement?  See also {@link #getDrugProductCodedCount}.
        /// </summary>
        internal bool HasDrugProductCoded() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugProductCoded");
        }
        
        /// <summary>
        ///Creates a new &apos;DrugProductCoded&apos; element.  Note that new element is
        ///not added to any parent element, use &apos;insert&apos; and/or &apos;add&apos;
        ///methods with one argument for actual tree modifications.
        /// </summary>
        internal DrugProductCodedType NewDrugProductCoded() {
            // Created in the owner document and left detached until Add or Insert is called.
            return new DrugProductCodedType(this.domNode.OwnerDocument.CreateElement("DrugProductCoded", "http://www.sures" +
                        "cripts.com/messaging"));
        }
        
        /// <summary>
        ///Gets &apos;DrugProductCoded&apos; subelement at specified index.  See also
        ///{@link #getDrugProductCodedCount}.
        /// </summary>
        internal DrugProductCodedType GetDrugProductCodedAt(int index) {
            // Wraps the live DrugProductCoded node; edits through the result change the document.
            return new DrugProductCodedType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "D" +
                        "rugProductCoded", index));
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the first &apos;DrugProductCoded&apos; child of
        ///this element.  Together with getAdvancedDrugProductCodedNodeCursor,
        ///this provides lower level iteration over child elements.
        /// </summary>
        internal XmlNode GetStartingDrugProductCodedCursor() {
            // Null when there is no DrugProductCoded child.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugProductCoded");
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the &apos;DrugProductCoded&apos; following the one
        ///specified.
        /// </summary>
        internal XmlNode GetAdvancedDrugProductCodedCursor(XmlNode curNode) {
            // Null after the last DrugProductCoded sibling.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugProductCoded", curNode);
        }
        
        /// <summary>
        ///Gets &apos;DrugProductCoded&apos; element value corresponding to the node
        ///specified.  Together with
        ///getAdvancedDrugProductCodedNodeCursor, this provides lower level
        ///iteration over child elements.
        /// </summary>
        internal DrugProductCodedType GetDrugProductCodedValueAtCursor(XmlNode curNode) {
            // A null cursor is reported as an XmlException reading "Out of range".
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node directly.
            return new DrugProductCodedType(curNode);
        }
        
        /// <summary>
        ///Gets a first &apos;DrugProductCoded&apos; subelement. This method is identical
        ///to &apos;getDrugProductCodedAt(0)&apos;.
        /// </summary>
        internal DrugProductCodedType GetDrugProductCoded() {
            return this.GetDrugProductCodedAt(0);
        }
        
        /// <summary>
        ///Removes a &lt;tt&gt;DrugProductCoded&lt;/tt&gt; element at specified array
        ///index (shifts all subsequent array elements one position down).
        /// </summary>
        internal void RemoveDrugProductCodedAt(int index) {
            // Later DrugProductCoded children shift down one index.
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugProductCoded", index);
        }
        
        /// <summary>
        ///Removes a first &lt;tt&gt;DrugProductCoded&lt;/tt&gt; element.  This method is
        ///identical to &apos;DrugProductCodedAt(0)&apos;.
        /// </summary>
        internal void RemoveDrugProductCoded() {
            this.RemoveDrugProductCodedAt(0);
        }
        
        /// <summary>
        ///Appends a new copy of specified value to the end of list of
        ///&lt;tt&gt;DrugProductCoded&lt;/tt&gt; subelements of this element.
        /// </summary>
        internal XmlNode AddDrugProductCoded(DrugProductCodedType newValue) {
            // Element-valued add with no IsNull() check.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugProductCoded", newValue);
        }
        
        /// <summary>
        ///Inserts a new copy of specified value to the list of &lt;tt&gt;DrugProductCoded&lt;/tt&gt;
        ///subelements of this element, at index &lt;tt&gt;index&lt;/tt&gt; (shifts
        ///this and all subsequent array elements one position up).
        /// </summary>
        internal void InsertDrugProductCodedAt(DrugProductCodedType newValue, int index) {
            // Element-valued insert at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugProductCoded", index, newValue);
        }
        
        /// <summary>
        ///Replaces &lt;tt&gt;DrugProductCoded&lt;/tt&gt; subelement at specified index by
        ///a new specified value.
        /// </summary>
        internal void ReplaceDrugProductCodedAt(DrugProductCodedType newValue, int index) {
            // Element-valued replacement at index.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugProductCoded", index, newValue);
        }
        
        /// <summary>
        ///Minimum number of required &apos;ReactionCoded&apos; subelements.
        /// </summary>
        internal static int ReactionCodedMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        ///Maximum number of allowed &apos;ReactionCoded&apos; subelements (-1 means
        ///unlimited).
        /// </summary>
        internal static int ReactionCodedMaxCount {
            get {
                // At most one ReactionCoded child.
                return 1;
            }
        }
        
        /// <summary>
        ///Actual number of &apos;ReactionCoded&apos; subelements.
        /// </summary>
        internal int ReactionCodedCount {
            get {
                // Counts only ReactionCoded elements in the messaging namespace.
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReactionCoded");
            }
        }
        
        /// <summary>
        ///The &apos;ReactionCoded&apos; subelement value (of type {@link
        ///ReactionCodedType}).  It is suggested to use more normalized method
        ///getReactionCodedAt instead.
        /// </summary>
        internal ReactionCodedType ReactionCoded {
            get {
                // Shorthand for GetReactionCodedAt(0).
                return this.GetReactionCodedAt(0);
            }
        }
        
        /// <summary>
        ///Static method for &apos;ReactionCoded&apos; subelement&apos;s {@link
        ///ReactionCoded} Java data binding representation. Returns {@link
        ///#reactionCodedMinCount}.
        /// </summary>
        internal static int GetReactionCodedMinCount() {
            // Must match ReactionCodedMinCount.
            return 0;
        }
        
        /// <summary>
        ///Static method for &apos;ReactionCoded&apos; subelement&apos;s {@link
        ///ReactionCoded} Java data binding representation. Returns {@link
        ///#reactionCodedMaxCount}.
        /// </summary>
        internal static int GetReactionCodedMaxCount() {
            // Must match ReactionCodedMaxCount.
            return 1;
        }
        
        /// <summary>
        ///Returns total number of &apos;ReactionCoded&apos; subelements of this element.
        /// </summary>
        internal int GetReactionCodedCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ReactionCoded");
        }
        
        /// <summary>
        ///Does this &apos;AllergyType&apos; element contain at least one
        ///&apos;ReactionCoded&apos; subelement?  See also {@link #getReactionCodedCount}.
        /// </summary>
        internal bool HasReactionCoded() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReactionCoded");
        }
        
        /// <summary>
        ///Creates a new &apos;ReactionCoded&apos; element.  Note that new element is not
        ///added to any parent element, use &apos;insert&apos; and/or &apos;add&apos; methods
        ///with one argument for actual tree modifications.
        /// </summary>
        internal ReactionCodedType NewReactionCoded() {
            // Created in the owner document and left detached until Add or Insert is called.
            return new ReactionCodedType(this.domNode.OwnerDocument.CreateElement("ReactionCoded", "http://www.surescripts" +
                        ".com/messaging"));
        }
        
        /// <summary>
        ///Gets &apos;ReactionCoded&apos; subelement at specified index.  See also {@link
        ///#getReactionCodedCount}.
        /// </summary>
        internal ReactionCodedType GetReactionCodedAt(int index) {
            // Wraps the live ReactionCoded node; edits through the result change the document.
            return new ReactionCodedType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Re" +
                        "actionCoded", index));
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the first &apos;ReactionCoded&apos; child of this
        ///element.  Together with getAdvancedReactionCodedNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal XmlNode GetStartingReactionCodedCursor() {
            // Null when there is no ReactionCoded child.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReactionCoded");
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the &apos;ReactionCoded&apos; following the one
        ///specified.
        /// </summary>
        internal XmlNode GetAdvancedReactionCodedCursor(XmlNode curNode) {
            // Null after the last ReactionCoded sibling.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ReactionCoded", curNode);
        }
        
        /// <summary>
        ///Gets &apos;ReactionCoded&apos; element value corresponding to the node
        ///specified.  Together with getAdvancedReactionCodedNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal ReactionCodedType GetReactionCodedValueAtCursor(XmlNode curNode) {
            // A null cursor is reported as an XmlException reading "Out of range".
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node directly.
            return new ReactionCodedType(curNode);
        }
        
        /// <summary>
        ///Gets a first &apos;ReactionCoded&apos; subelement. This method is identical to
        ///&apos;getReactionCodedAt(0)&apos;.
        /// </summary>
        internal ReactionCodedType GetReactionCoded() {
            return this.GetReactionCodedAt(0);
        }
        
        /// <summary>
        ///Removes a &lt;tt&gt;ReactionCoded&lt;/tt&gt; element at specified array index
        ///(shifts all subsequent array elements one position down).
        /// </summary>
        internal void RemoveReactionCodedAt(int index) {
            // Later ReactionCoded children shift down one index.
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ReactionCoded", index);
        }
        
        /// <summary>
        ///Removes a first &lt;tt&gt;ReactionCoded&lt;/tt&gt; element.  This method is
        ///identical to &apos;ReactionCodedAt(0)&apos;.
        /// </summary>
        internal void RemoveReactionCoded() {
            this.RemoveReactionCodedAt(0);
        }
        
        /// <summary>
        ///Appends a new copy of specified value to the end of list of
        ///&lt;tt&gt;ReactionCoded&lt;/tt&gt; subelements of this element.
        /// </summary>
        internal XmlNode AddReactionCoded(ReactionCodedType newValue) {
            // Element-valued add with no IsNull() check.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "ReactionCoded", newValue);
        }
        
        /// <summary>
        ///Inserts a new copy of specified value to the list of &lt;tt&gt;ReactionCoded&lt;/tt&gt;
        ///subelements of this element, at index &lt;tt&gt;index&lt;/tt&gt; (shifts
        ///this and all subsequent array elements one position up).
        /// </summary>
        internal void InsertReactionCodedAt(ReactionCodedType newValue, int index) {
            // Element-valued insert at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "ReactionCoded", index, newValue);
        }
        
        /// <summary>
        ///Replaces &lt;tt&gt;ReactionCoded&lt;/tt&gt; subelement at specified index by a
        ///new specified value.
        /// </summary>
        internal void ReplaceReactionCodedAt(ReactionCodedType newValue, int index) {
            // Element-valued replacement at index.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ReactionCoded", index, newValue);
        }
        
        /// <summary>
        ///Minimum number of required &apos;SeverityCoded&apos; subelements.
        /// </summary>
        internal static int SeverityCodedMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        ///Maximum number of allowed &apos;SeverityCoded&apos; subelements (-1 means
        ///unlimited).
        /// </summary>
        internal static int SeverityCodedMaxCount {
            get {
                // At most one SeverityCoded child.
                return 1;
            }
        }
        
        /// <summary>
        ///Actual number of &apos;SeverityCoded&apos; subelements.
        /// </summary>
        internal int SeverityCodedCount {
            get {
                // Counts only SeverityCoded elements in the messaging namespace.
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SeverityCoded");
            }
        }
        
        /// <summary>
        ///The &apos;SeverityCoded&apos; subelement value (of type {@link
        ///SeverityCodedType}).  It is suggested to use more normalized method
        ///getSeverityCodedAt instead.
        /// </summary>
        internal SeverityCodedType SeverityCoded {
            get {
                // Shorthand for GetSeverityCodedAt(0).
                return this.GetSeverityCodedAt(0);
            }
        }
        
        /// <summary>
        ///Static method for &apos;SeverityCoded&apos; subelement&apos;s {@link
        ///SeverityCoded} Java data binding representation. Returns {@link
        ///#severityCodedMinCount}.
        /// </summary>
        internal static int GetSeverityCodedMinCount() {
            // Must match SeverityCodedMinCount.
            return 0;
        }
        
        /// <summary>
        ///Static method for &apos;SeverityCoded&apos; subelement&apos;s {@link
        ///SeverityCoded} Java data binding representation. Returns {@link
        ///#severityCodedMaxCount}.
        /// </summary>
        internal static int GetSeverityCodedMaxCount() {
            // Must match SeverityCodedMaxCount.
            return 1;
        }
        
        /// <summary>
        ///Returns total number of &apos;SeverityCoded&apos; subelements of this element.
        /// </summary>
        internal int GetSeverityCodedCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SeverityCoded");
        }
        
        /// <summary>
        ///Does this &apos;AllergyType&apos; element contain at least one
        ///&apos;SeverityCoded&apos; subelement?  See also {@link #getSeverityCodedCount}.
        /// </summary>
        internal bool HasSeverityCoded() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SeverityCoded");
        }
        
        /// <summary>
        ///Creates a new &apos;SeverityCoded&apos; element.  Note that new element is not
        ///added to any parent element, use &apos;insert&apos; and/or &apos;add&apos; methods
        ///with one argument for actual tree modifications.
        /// </summary>
        internal SeverityCodedType NewSeverityCoded() {
            // Created in the owner document and left detached until Add or Insert is called.
            return new SeverityCodedType(this.domNode.OwnerDocument.CreateElement("SeverityCoded", "http://www.surescript" +
                        "s.com/messaging"));
        }
        
        /// <summary>
        ///Gets &apos;SeverityCoded&apos; subelement at specified index.  See also {@link
        ///#getSeverityCodedCount}.
        /// </summary>
        internal SeverityCodedType GetSeverityCodedAt(int index) {
            // Wraps the live SeverityCoded node; edits through the result change the document.
            return new SeverityCodedType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Sev" +
                        "erityCoded", index));
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the first &apos;SeverityCoded&apos; child of this
        ///element.  Together with getAdvancedSeverityCodedNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal XmlNode GetStartingSeverityCodedCursor() {
            // Null when there is no SeverityCoded child.
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SeverityCoded");
        }
        
        /// <summary>
        ///Gets DOM node corresponding to the &apos;SeverityCoded&apos; following the one
        ///specified.
        /// </summary>
        internal XmlNode GetAdvancedSeverityCodedCursor(XmlNode curNode) {
            // Null after the last SeverityCoded sibling.
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SeverityCoded", curNode);
        }
        
        /// <summary>
        ///Gets &apos;SeverityCoded&apos; element value corresponding to the node
        ///specified.  Together with getAdvancedSeverityCodedNodeCursor, this
        ///provides lower level iteration over child elements.
        /// </summary>
        internal SeverityCodedType GetSeverityCodedValueAtCursor(XmlNode curNode) {
            // A null cursor is reported as an XmlException reading "Out of range".
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node directly.
            return new SeverityCodedType(curNode);
        }
        
        /// <summary>
        ///Gets a first &apos;SeverityCoded&apos; subelement. This method is identical to
        ///&apos;getSeverityCodedAt(0)&apos;.
        /// </summary>
        internal SeverityCodedType GetSeverityCoded() {
            return this.GetSeverityCodedAt(0);
        }
        
        /// <summary>
        ///Removes a &lt;tt&gt;SeverityCoded&lt;/tt&gt; element at specified array index
        ///(shifts all subsequent array elements one position down).
        /// </summary>
        internal void RemoveSeverityCodedAt(int index) {
            // Later SeverityCoded children shift down one index.
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SeverityCoded", index);
        }
        
        /// <summary>
        ///Removes a first &lt;tt&gt;SeverityCoded&lt;/tt&gt; element.  This method is
        ///identical to &apos;SeverityCodedAt(0)&apos;.
        /// </summary>
        internal void RemoveSeverityCoded() {
            this.RemoveSeverityCodedAt(0);
        }
        
        /// <summary>
        ///Appends a new copy of specified value to the end of list of
        ///&lt;tt&gt;SeverityCoded&lt;/tt&gt; subelements of this element.
        /// </summary>
        internal XmlNode AddSeverityCoded(SeverityCodedType newValue) {
            // Element-valued add with no IsNull() check.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "SeverityCoded", newValue);
        }
        
        /// <summary>
        ///Inserts a new copy of specified value to the list of &lt;tt&gt;SeverityCoded&lt;/tt&gt;
        ///subelements of this element, at index &lt;tt&gt;index&lt;/tt&gt; (shifts
        ///this and all subsequent array elements one position up).
        /// </summary>
        internal void InsertSeverityCodedAt(SeverityCodedType newValue, int index) {
            // Element-valued insert at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "SeverityCoded", index, newValue);
        }
        
        /// <summary>
        ///Replaces &lt;tt&gt;SeverityCoded&lt;/tt&gt; subelement at specified index by a
        ///new specified value.
        /// </summary>
        internal void ReplaceSeverityCodedAt(SeverityCodedType newValue, int index) {
            // Element-valued replacement at index.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "SeverityCoded", index, newValue);
        }
        
        /// <summary>
        ///Collection of all &apos;NoKnownAllergies&apos; elemenets 
        /// </summary>
        internal class NoKnownAllergiesCollection : IEnumerable {
            
            /// <summary>
            /// Set once by the owning AllergyType's constructors. It stays null if the collection
            /// is used without that owner.
            /// </summary>
            private AllergyType parent;
            
            /// <summary>
            /// Write-only: the collection exposes no way to read its parent back.
            /// </summary>
            internal AllergyType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// The non-generic interface forwards to the typed GetEnumerator, so foreach over
            /// IEnumerable and over the typed method visit the same children.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// Each call returns a fresh enumerator positioned before the first child, so nested or
            /// repeated loops do not share a position.
            /// </summary>
            internal AllergyType.NoKnownAllergiesEnumerator GetEnumerator() {
                return new AllergyType.NoKnownAllergiesEnumerator(parent);
            }
        }
        
        /// <summary>
        ///Collection enumerator class for all &apos;NoKnownAllergies&apos; elemenets 
        /// </summary>
        internal class NoKnownAllergiesEnumerator : IEnumerator {
            
            /// <summary>
            /// The enumerator keeps the parent, not a list of nodes, so every step reads the
            /// current DOM.
            /// </summary>
            private readonly AllergyType parent;
            
            private int nIndex;
            
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            internal NoKnownAllergiesEnumerator(AllergyType par) {
                this.parent = par;
                nIndex = -1;
            }
            
            internal NoKnownAllergiesType Current {
                get {
                    // Fetched by index on each access. For this simple-value child every read
                    // builds a new copy from text.
                    return this.parent.GetNoKnownAllergiesAt(nIndex);
                }
            }
            
            /// <summary>
            /// Returning to -1 restarts enumeration from the first child.
            /// </summary>
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                // The count is read again on every call, so children added or removed during the
                // loop change where it stops. Removing the current child shifts the next one into
                // this index, and that child is then skipped.
                nIndex = (nIndex + 1);
                // Example: with 1 child, the first call gives 0 < 1, true, and the second gives 1
                // < 1, false.
                return (nIndex < this.parent.NoKnownAllergiesCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        ///Collection of all &apos;SourceOfInformation&apos; elemenets 
        /// </summary>
        internal class SourceOfInformationCollection : IEnumerable {
            
            /// <summary>
            /// Set by the owning AllergyType's constructors; null otherwise.
            /// </summary>
            private AllergyType parent;
            
            internal AllergyType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Forwards to the typed enumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// A fresh enumerator on each call, positioned before the first child.
            /// </summary>
            internal AllergyType.SourceOfInformationEnumerator GetEnumerator() {
                return new AllergyType.SourceOfInformationEnumerator(parent);
            }
        }
        
        /// <summary>
        ///Collection enumerator class for all &apos;SourceOfInformation&apos; elemenets 
        /// </summary>
        internal class SourceOfInformationEnumerator : IEnumerator {
            
            /// <summary>
            /// Holds the parent so each step reads the live DOM.
            /// </summary>
            private readonly AllergyType parent;
            
            private int nIndex;
            
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            internal SourceOfInformationEnumerator(AllergyType par) {
                this.parent = par;
                nIndex = -1;
            }
            
            internal SourceOfInformationType Current {
                get {
                    // Each access builds a new copy of the SourceOfInformation value from text.
                    return this.parent.GetSourceOfInformationAt(nIndex);
                }
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                // The count is reread on every step. Removing the current child during the loop
                // causes the following child to be skipped.
                nIndex = (nIndex + 1);
                return (nIndex < this.parent.SourceOfInformationCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        ///Collection of all &apos;EffectiveDate&apos; elemenets 
        /// </summary>
        internal class EffectiveDateCollection : IEnumerable {
            
            /// <summary>
            /// Set by the owning AllergyType's constructors; null otherwise.
            /// </summary>
            private AllergyType parent;
            
            internal AllergyType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Forwards to the typed enumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// A fresh enumerator on each call.
            /// </summary>
            internal AllergyType.EffectiveDateEnumerator GetEnumerator() {
                return new AllergyType.EffectiveDateEnumerator(parent);
            }
        }
        
        /// <summary>
        ///Collection enumerator class for all &apos;EffectiveDate&apos; elemenets 
        /// </summary>
        internal class EffectiveDateEnumerator : IEnumerator {
            
            /// <summary>
            /// Holds the parent so each step reads the live DOM.
            /// </summary>
            private readonly AllergyType parent;
            
            private int nIndex;
            
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            internal EffectiveDateEnumerator(AllergyType par) {
                this.parent = par;
                nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Returns a new wrapper over the live EffectiveDate node on each access.
                    return this.parent.GetEffectiveDateAt(nIndex);
                }
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                // The count is reread on every step, so changes to the tree during the loop affect
                // how far it runs.
                nIndex = (nIndex + 1);
                return (nIndex < this.parent.EffectiveDateCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        ///Collection of all &apos;ExpirationDate&apos; elemenets 
        /// </summary>
        internal class ExpirationDateCollection : IEnumerable {
            
            /// <summary>
            /// Set by the owning AllergyType's constructors; null otherwise.
            /// </summary>
            private AllergyType parent;
            
            internal AllergyType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Forwards to the typed enumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// A fresh enumerator on each call.
            /// </summary>
            internal AllergyType.ExpirationDateEnumerator GetEnumerator() {
                return new AllergyType.ExpirationDateEnumerator(parent);
            }
        }
        
        /// <summary>
        ///Collection enumerator class for all &apos;ExpirationDate&apos; elemenets 
        /// </summary>
        internal class ExpirationDateEnumerator : IEnumerator {
            
            /// <summary>
            /// Holds the parent so each step reads the live DOM.
            /// </summary>
            private readonly AllergyType parent;
            
            private int nIndex;
            
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            internal ExpirationDateEnumerator(AllergyType par) {
                this.parent = par;
                nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Returns a new wrapper over the live ExpirationDate node on each access.
                    return this.parent.GetExpirationDateAt(nIndex);
                }
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                // The count is reread on every step.
                nIndex = (nIndex + 1);
                return (nIndex < this.parent.ExpirationDateCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        ///Collection of all &apos;AdverseEvent&apos; elemenets 
        /// </summary>
        internal class AdverseEventCollection : IEnumerable {
            
            /// <summary>
            /// Set by the owning AllergyType's constructors; null otherwise.
            /// </summary>
            private AllergyType parent;
            
            internal AllergyType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Forwards to the typed enumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// A fresh enumerator on each call.
            /// </summary>
            internal AllergyType.AdverseEventEnumerator GetEnumerator() {
                return new AllergyType.AdverseEventEnumerator(parent);
            }
        }
        
        /// <summary>
        ///Collection enumerator class for all &apos;AdverseEvent&apos; elemenets 
        /// </summary>
        internal class AdverseEventEnumerator : IEnumerator {
            
            /// <summary>
            /// Holds the parent so each step reads the live DOM.
            /// </summary>
            private readonly AllergyType parent;
            
            private int nIndex;
            
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            internal AdverseEventEnumerator(AllergyType par) {
                this.parent = par;
                nIndex = -1;
            }
            
            internal AdverseEventType Current {
                get {
                    // Returns a new wrapper over the live AdverseEvent node on each access.
                    return this.parent.GetAdverseEventAt(nIndex);
                }
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                // The count is reread on every step.
                nIndex = (nIndex + 1);
                return (nIndex < this.parent.AdverseEventCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        ///Collection of all &apos;DrugProductCoded&apos; elemenets 
        /// </summary>
        internal class DrugProductCodedCollection : IEnumerable {
            
            /// <summary>
            /// Set by the owning AllergyType's constructors; null otherwise.
            /// </summary>
            private AllergyType parent;
            
            internal AllergyType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Forwards to the typed enumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// A fresh enumerator on each call.
            /// </summary>
            internal AllergyType.DrugProductCodedEnumerator GetEnumerator() {
                return new AllergyType.DrugProductCodedEnumerator(parent);
            }
        }
        
        /// <summary>
        ///Collection enumerator class for all &apos;DrugProductCoded&apos; elemenets 
        /// </summary>
        internal class DrugProductCodedEnumerator : IEnumerator {
            
            /// <summary>
            /// Holds the parent so each step reads the live DOM.
            /// </summary>
            private readonly AllergyType parent;
            
            private int nIndex;
            
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            internal DrugProductCodedEnumerator(AllergyType par) {
                this.parent = par;
                nIndex = -1;
            }
            
            internal DrugProductCodedType Current {
                get {
                    // Returns a new wrapper over the live DrugProductCoded node on each access.
                    return this.parent.GetDrugProductCodedAt(nIndex);
                }
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                // The count is reread on every step.
                nIndex = (nIndex + 1);
                return (nIndex < this.parent.DrugProductCodedCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        ///Collection of all &apos;ReactionCoded&apos; elemenets 
        /// </summary>
        internal class ReactionCodedCollection : IEnumerable {
            
            /// <summary>
            /// Set by the owning AllergyType's constructors; null otherwise.
            /// </summary>
            private AllergyType parent;
            
            internal AllergyType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Forwards to the typed enumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// A fresh enumerator on each call.
            /// </summary>
            internal AllergyType.ReactionCodedEnumerator GetEnumerator() {
                return new AllergyType.ReactionCodedEnumerator(parent);
            }
        }
        
        /// <summary>
        ///Collection enumerator class for all &apos;ReactionCoded&apos; elemenets 
        /// </summary>
        internal class ReactionCodedEnumerator : IEnumerator {
            
            /// <summary>
            /// Holds the parent so each step reads the live DOM.
            /// </summary>
            private readonly AllergyType parent;
            
            private int nIndex;
            
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            internal ReactionCodedEnumerator(AllergyType par) {
                this.parent = par;
                nIndex = -1;
            }
            
            internal ReactionCodedType Current {
                get {
                    // Returns a new wrapper over the live ReactionCoded node on each access.
                    return this.parent.GetReactionCodedAt(nIndex);
                }
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                // The count is reread on every step.
                nIndex = (nIndex + 1);
                return (nIndex < this.parent.ReactionCodedCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        ///Collection of all &apos;SeverityCoded&apos; elemenets 
        /// </summary>
        internal class SeverityCodedCollection : IEnumerable {
            
            /// <summary>
            /// Set by the owning AllergyType's constructors; null otherwise.
            /// </summary>
            private AllergyType parent;
            
            internal AllergyType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Forwards to the typed enumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// A fresh enumerator on each call.
            /// </summary>
            internal AllergyType.SeverityCodedEnumerator GetEnumerator() {
                return new AllergyType.SeverityCodedEnumerator(parent);
            }
        }
        
        /// <summary>
        ///Collection enumerator class for all &apos;SeverityCoded&apos; elemenets 
        /// </summary>
        internal class SeverityCodedEnumerator : IEnumerator {
            
            /// <summary>
            /// Holds the parent so each step reads the live DOM.
            /// </summary>
            private readonly AllergyType parent;
            
            private int nIndex;
            
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0.
            /// </summary>
            internal SeverityCodedEnumerator(AllergyType par) {
                this.parent = par;
                nIndex = -1;
            }
            
            internal SeverityCodedType Current {
                get {
                    // Returns a new wrapper over the live SeverityCoded node on each access.
                    return this.parent.GetSeverityCodedAt(nIndex);
                }
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                // The count is reread on every step.
                nIndex = (nIndex + 1);
                return (nIndex < this.parent.SeverityCodedCount);
            }
            
            object IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
    }
}
