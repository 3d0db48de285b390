/*
 * Gives typed read and write access to one HL7 v3 organization element held in an XML DOM, going
 * to the tree on every call rather than caching values. Three members, nullFlavor, classCode and
 * determinerCode, are attributes in the empty namespace. The other eight are child elements in the
 * urn:hl7-org:v3 namespace. Each member has the same set of methods: count limits, counters,
 * indexed getters, cursor walkers, and remove, add, insert and replace, all built on the inherited
 * Dom helpers. The nested collection and enumerator classes give foreach access, but only after a
 * constructor has pointed them back at this object. AdjustPrefix walks every member and recurses
 * into the child element wrappers.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
    /// <summary>
    /// A generically labelled group of people or an organization managing material, such as patients, manufactured
    /// material, or health care facilities.
    /// </summary>
    internal class POCD_MT000040_Organization : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
        /// <summary>
        /// Enumerable view over the nullFlavor attribute. It stores no values of its own and gets
        /// its parent from SetCollectionParents, which every constructor calls after the base
        /// constructor has run.
        /// </summary>
        internal POCD_MT000040_Organization.nullFlavorCollection MynullFlavors = new POCD_MT000040_Organization.nullFlavorCollection();
        /// <summary>
        /// Enumerable view that yields classCode as SchemaString. Like every My field, it reads
        /// through the parent's count and indexed getter on each step, so it always reflects the
        /// current DOM.
        /// </summary>
        internal POCD_MT000040_Organization.classCodeCollection MyclassCodes = new POCD_MT000040_Organization.classCodeCollection();
        /// <summary>
        /// Enumerable view over determinerCode, which shares the SchemaString type with classCode.
        /// </summary>
        internal POCD_MT000040_Organization.determinerCodeCollection MydeterminerCodes = new POCD_MT000040_Organization.determinerCodeCollection();
        /// <summary>
        /// Enumerable view over the realmCode child elements, each yielded as a CS2 wrapper on the
        /// element itself.
        /// </summary>
        internal POCD_MT000040_Organization.realmCodeCollection MyrealmCodes = new POCD_MT000040_Organization.realmCodeCollection();
        /// <summary>
        /// Enumerable view over typeId elements; typeIdMaxCount allows at most one.
        /// </summary>
        internal POCD_MT000040_Organization.typeIdCollection MytypeIds = new POCD_MT000040_Organization.typeIdCollection();
        /// <summary>
        /// Enumerable view over templateId elements, yielded as II.
        /// </summary>
        internal POCD_MT000040_Organization.templateIdCollection MytemplateIds = new POCD_MT000040_Organization.templateIdCollection();
        /// <summary>
        /// Enumerable view over id elements, also yielded as II, kept apart from templateIds only
        /// by the element name each one queries.
        /// </summary>
        internal POCD_MT000040_Organization.idCollection Myids = new POCD_MT000040_Organization.idCollection();
        /// <summary>
        /// Enumerable view over name elements, yielded as ON.
        /// </summary>
        internal POCD_MT000040_Organization.nameCollection Mynames = new POCD_MT000040_Organization.nameCollection();
        /// <summary>
        /// Enumerable view over telecom elements, yielded as TEL.
        /// </summary>
        internal POCD_MT000040_Organization.telecomCollection Mytelecoms = new POCD_MT000040_Organization.telecomCollection();
        /// <summary>
        /// Enumerable view over addr elements, yielded as AD.
        /// </summary>
        internal POCD_MT000040_Organization.addrCollection Myaddrs = new POCD_MT000040_Organization.addrCollection();
        /// <summary>
        /// Enumerable view over standardIndustryClassCode, yielded as CE; its maximum count is one.
        /// </summary>
        internal POCD_MT000040_Organization.standardIndustryClassCodeCollection MystandardIndustryClassCodes = new POCD_MT000040_Organization.standardIndustryClassCodeCollection();
        /// <exclude/>
        internal POCD_MT000040_Organization(System.Xml.XmlDocument doc) : 
                base(doc) {
            // Wires the eleven collection fields to this object. Without this step each enumerator
            // would hold a null parent, and its first MoveNext would throw NullReferenceException
            // when it reads the count.
            this.SetCollectionParents();
        }
        /// <exclude/>
        internal POCD_MT000040_Organization(System.Xml.XmlNode node) : 
                base(node) {
            // Wraps an existing DOM node rather than creating one. The same parent wiring follows
            // so that foreach works on the wrapped element.
            this.SetCollectionParents();
        }
        /// <exclude/>
        internal POCD_MT000040_Organization(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
                base(node) {
            // Wraps the node held by another Node wrapper. The collections of this new object
            // point at this object, not at the other wrapper.
            this.SetCollectionParents();
        }
        /// <exclude/>
        internal POCD_MT000040_Organization(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            // Builds the element from a Document plus the namespace URI, prefix and name passed to
            // the base. The collections are wired the same way afterwards.
            this.SetCollectionParents();
        }
        /// <summary>
        /// Traverses all the sub-elements and adjusts the namespace prefixes of all child elements to match the 
        /// actual namespace prefix of the element that declared the namespace with a matching URI.
        /// </summary>
        internal override void AdjustPrefix() {
            // Attribute pass. The three attributes live in the empty namespace, so they are looked
            // up with "" and adjusted with the flag false. They have no nested wrapper, so there
            // is no recursion.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            // classCode gets the same attribute treatment as nullFlavor.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            // determinerCode is the last attribute; every loop after this one handles elements.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            // Element pass. Each realmCode child is adjusted with the flag true, then wrapped so
            // that its own descendants are processed too.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                // The CS2 object exists only for this call; its AdjustPrefix carries the walk one
                // level down into the realmCode element.
                new CS2(curNode).AdjustPrefix();
            }
            // typeId uses its own wrapper, POCD_MT000040_InfrastructureRoot_typeId, for the
            // recursive step.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
            }
            // templateId and the id loop below both recurse through II, so the two element names
            // share one child walk.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new II(curNode).AdjustPrefix();
            }
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new II(curNode).AdjustPrefix();
            }
            // name elements recurse through ON.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new ON(curNode).AdjustPrefix();
            }
            // telecom elements recurse through TEL.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new TEL(curNode).AdjustPrefix();
            }
            // addr elements recurse through AD.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new AD(curNode).AdjustPrefix();
            }
            // standardIndustryClassCode, the last element member, recurses through CE. The loops
            // run in the same member order used everywhere else in the class.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "standardIndustryClassCode"); (curNode != null); curNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "standardIndustryClassCode", curNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                new CE(curNode).AdjustPrefix();
            }
        }
        /// <summary>
        /// Every member's minimum is 0, so an organization element with no attributes and no
        /// children still meets these limits.
        /// </summary>
        internal static int GetnullFlavorMinCount() {
            return 0;
        }
        internal static int nullFlavorMinCount {
            get {
                return POCD_MT000040_Organization.GetnullFlavorMinCount();
            }
        }
        /// <summary>
        /// nullFlavor may occur at most once. Neither AddnullFlavor nor InsertnullFlavorAt consults
        /// this limit, so callers compare nullFlavorCount with it themselves.
        /// </summary>
        internal static int GetnullFlavorMaxCount() {
            return 1;
        }
        internal static int nullFlavorMaxCount {
            get {
                return POCD_MT000040_Organization.GetnullFlavorMaxCount();
            }
        }
        /// <summary>
        /// Counts nullFlavor attributes on this element in the empty namespace. An element can
        /// carry a given attribute name only once, so a well-formed tree gives 0 or 1.
        /// </summary>
        internal int GetnullFlavorCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }
        internal int nullFlavorCount {
            get {
                return this.GetnullFlavorCount();
            }
        }
        /// <summary>
        /// Check this before reading index 0, because the getters below make no presence test of
        /// their own.
        /// </summary>
        internal bool HasnullFlavor() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }
        /// <summary>
        /// Returns a default NullFlavor that is not tied to the DOM. Nothing is written until the
        /// value is passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor() {
            return new NullFlavor();
        }
        /// <summary>
        /// Each call reads the DOM afresh: it finds the index-th nullFlavor attribute, takes its
        /// text through GetDomNodeValue and builds a new NullFlavor from it.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index) {
            return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
        }
        /// <summary>
        /// Starts a cursor walk by returning the first nullFlavor attribute node. A null cursor
        /// marks the end, as the AdjustPrefix loops show with their curNode != null test.
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }
        /// <summary>
        /// Moves from curNode to the next matching attribute. The walk is always start, test for
        /// null, read, then advance.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
        }
        /// <summary>
        /// Reading a null cursor throws XmlException with the message Out of range instead of
        /// returning an empty value. Stop the walk once the cursor is null.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // An attribute node's Value is its text, which becomes the NullFlavor.
            return new NullFlavor(curNode.Value);
        }
        /// <summary>
        /// Same result as the nullFlavor property below; both read index 0.
        /// </summary>
        internal NullFlavor GetnullFlavor() {
            return this.GetnullFlavorAt(0);
        }
        internal NullFlavor nullFlavor {
            get {
                return this.GetnullFlavorAt(0);
            }
        }
        /// <summary>
        /// Deletes the index-th nullFlavor attribute through the inherited RemoveDomChildAt.
        /// </summary>
        internal void RemovenullFlavorAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
        }
        /// <summary>
        /// Makes a single removal at index 0, with no loop, in line with the maximum of one.
        /// </summary>
        internal void RemovenullFlavor() {
            this.RemovenullFlavorAt(0);
        }
        /// <summary>
        /// Appends the attribute with the value's string form. When newValue.IsNull() is true the
        /// call does nothing and throws nothing, so a null value never clears an existing
        /// attribute.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue) {
            if ((newValue.IsNull() == false)) {
                this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }
        }
        /// <summary>
        /// Places the attribute at a position, with the same IsNull test that skips the write
        /// entirely.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }
        }
        /// <summary>
        /// Overwrites the index-th nullFlavor attribute with newValue.ToString().
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }
        /// <summary>
        /// classCode, like the other two attributes, is optional (minimum 0) and single (maximum
        /// 1).
        /// </summary>
        internal static int GetclassCodeMinCount() {
            return 0;
        }
        internal static int classCodeMinCount {
            get {
                return POCD_MT000040_Organization.GetclassCodeMinCount();
            }
        }
        internal static int GetclassCodeMaxCount() {
            return 1;
        }
        internal static int classCodeMaxCount {
            get {
                return POCD_MT000040_Organization.GetclassCodeMaxCount();
            }
        }
        /// <summary>
        /// Counts classCode attributes in the empty namespace; nothing is cached between calls.
        /// </summary>
        internal int GetclassCodeCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }
        internal int classCodeCount {
            get {
                return this.GetclassCodeCount();
            }
        }
        internal bool HasclassCode() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }
        /// <summary>
        /// An empty SchemaString not tied to the DOM; fill it in and pass it to AddclassCode.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewclassCode() {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        /// <summary>
        /// Reads the attribute text through GetDomNodeValue and wraps it in a new SchemaString.
        /// classCode and determinerCode share this string type, while nullFlavor uses NullFlavor.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeAt(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index)));
        }
        internal System.Xml.XmlNode GetStartingclassCodeCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }
        internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode);
        }
        /// <summary>
        /// Throws XmlException on a null cursor, as for nullFlavor; otherwise wraps the attribute
        /// node's Value.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
        }
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCode() {
            return this.GetclassCodeAt(0);
        }
        /// <summary>
        /// Property form of GetclassCode; both go through GetclassCodeAt(0).
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString classCode {
            get {
                return this.GetclassCodeAt(0);
            }
        }
        internal void RemoveclassCodeAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index);
        }
        /// <summary>
        /// Removes the single attribute at index 0.
        /// </summary>
        internal void RemoveclassCode() {
            this.RemoveclassCodeAt(0);
        }
        /// <summary>
        /// Writes nothing when newValue.IsNull() returns true; otherwise appends the classCode
        /// attribute.
        /// </summary>
        internal void AddclassCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) {
            if ((newValue.IsNull() == false)) {
                this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", newValue.ToString());
            }
        }
        /// <summary>
        /// Positional add, guarded by the same IsNull test.
        /// </summary>
        internal void InsertclassCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
            }
        }
        internal void ReplaceclassCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
        }
        /// <summary>
        /// determinerCode has the same limits as classCode: 0 to 1.
        /// </summary>
        internal static int GetdeterminerCodeMinCount() {
            return 0;
        }
        internal static int determinerCodeMinCount {
            get {
                return POCD_MT000040_Organization.GetdeterminerCodeMinCount();
            }
        }
        internal static int GetdeterminerCodeMaxCount() {
            return 1;
        }
        internal static int determinerCodeMaxCount {
            get {
                return POCD_MT000040_Organization.GetdeterminerCodeMaxCount();
            }
        }
        /// <summary>
        /// Counts determinerCode attributes in the empty namespace.
        /// </summary>
        internal int GetdeterminerCodeCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
        }
        internal int determinerCodeCount {
            get {
                return this.GetdeterminerCodeCount();
            }
        }
        /// <summary>
        /// Presence test to use before GetdeterminerCode or the determinerCode property, which read
        /// index 0 without checking.
        /// </summary>
        internal bool HasdeterminerCode() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
        }
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewdeterminerCode() {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        /// <summary>
        /// Builds a new SchemaString from the text of the determinerCode attribute at index.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetdeterminerCodeAt(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index)));
        }
        internal System.Xml.XmlNode GetStartingdeterminerCodeCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode");
        }
        internal System.Xml.XmlNode GetAdvanceddeterminerCodeCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException. The cursor is an attribute node, so its Value is the
        /// code text.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetdeterminerCodeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
        }
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetdeterminerCode() {
            return this.GetdeterminerCodeAt(0);
        }
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString determinerCode {
            get {
                return this.GetdeterminerCodeAt(0);
            }
        }
        internal void RemovedeterminerCodeAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index);
        }
        /// <summary>
        /// A single removal at index 0, matching the maximum of one.
        /// </summary>
        internal void RemovedeterminerCode() {
            this.RemovedeterminerCodeAt(0);
        }
        /// <summary>
        /// Appends the attribute only when newValue.IsNull() is false.
        /// </summary>
        internal void AdddeterminerCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) {
            if ((newValue.IsNull() == false)) {
                this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", newValue.ToString());
            }
        }
        /// <summary>
        /// Positional form of AdddeterminerCode with the same IsNull guard.
        /// </summary>
        internal void InsertdeterminerCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
            }
        }
        internal void ReplacedeterminerCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
        }
        /// <summary>
        /// realmCode is the first element member: it is optional, and its maximum is
        /// Int32.MaxValue.
        /// </summary>
        internal static int GetrealmCodeMinCount() {
            return 0;
        }
        internal static int realmCodeMinCount {
            get {
                return POCD_MT000040_Organization.GetrealmCodeMinCount();
            }
        }
        /// <summary>
        /// With a maximum of Int32.MaxValue, any count an int can hold is within the limit.
        /// </summary>
        internal static int GetrealmCodeMaxCount() {
            return System.Int32.MaxValue;
        }
        internal static int realmCodeMaxCount {
            get {
                return POCD_MT000040_Organization.GetrealmCodeMaxCount();
            }
        }
        /// <summary>
        /// Counts realmCode children by the HL7 v3 namespace URI and local name.
        /// </summary>
        internal int GetrealmCodeCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
        internal int realmCodeCount {
            get {
                return this.GetrealmCodeCount();
            }
        }
        /// <summary>
        /// True when at least one realmCode child exists. RemoverealmCode tests this before each
        /// removal.
        /// </summary>
        internal bool HasrealmCode() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
        /// <summary>
        /// Creates a realmCode element in the HL7 v3 namespace through the owner document, with no
        /// prefix in its name. XmlDocument.CreateElement does not insert it, so it stays outside
        /// the tree until it is passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
        /// </summary>
        internal CS2 NewrealmCode() {
            return new CS2(this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the index-th realmCode element in a new CS2. Unlike the attribute getters, no text
        /// is copied out: the wrapper is given the DOM node itself.
        /// </summary>
        internal CS2 GetrealmCodeAt(int index) {
            return new CS2(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }
        internal System.Xml.XmlNode GetStartingrealmCodeCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
        internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }
        /// <summary>
        /// Returns a CS2 on the cursor node; a null cursor throws XmlException.
        /// </summary>
        internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new CS2(curNode);
        }
        internal CS2 GetrealmCode() {
            return this.GetrealmCodeAt(0);
        }
        internal CS2 realmCode {
            get {
                return this.GetrealmCodeAt(0);
            }
        }
        /// <summary>
        /// Removes one realmCode element at the given index among realmCode children.
        /// </summary>
        internal void RemoverealmCodeAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }
        /// <summary>
        /// Removes every realmCode. Each pass deletes index 0, then HasrealmCode is checked again,
        /// so with three realmCode children the loop runs three times and stops.
        /// </summary>
        internal void RemoverealmCode() {
            for (; this.HasrealmCode(); ) {
                this.RemoverealmCodeAt(0);
            }
        }
        /// <summary>
        /// Adds newValue as a realmCode child in the HL7 v3 namespace through AppendDomElement. No
        /// count check is needed because the maximum is unbounded.
        /// </summary>
        internal void AddrealmCode(CS2 newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }
        /// <summary>
        /// Places newValue at position index among the realmCode children.
        /// </summary>
        internal void InsertrealmCodeAt(CS2 newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }
        /// <summary>
        /// Puts newValue in place of the index-th realmCode element.
        /// </summary>
        internal void ReplacerealmCodeAt(CS2 newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }
        /// <summary>
        /// typeId is an optional single element: minimum 0, maximum 1.
        /// </summary>
        internal static int GettypeIdMinCount() {
            return 0;
        }
        internal static int typeIdMinCount {
            get {
                return POCD_MT000040_Organization.GettypeIdMinCount();
            }
        }
        internal static int GettypeIdMaxCount() {
            return 1;
        }
        internal static int typeIdMaxCount {
            get {
                return POCD_MT000040_Organization.GettypeIdMaxCount();
            }
        }
        /// <summary>
        /// Counts typeId children in the HL7 v3 namespace.
        /// </summary>
        internal int GettypeIdCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
        internal int typeIdCount {
            get {
                return this.GettypeIdCount();
            }
        }
        internal bool HastypeId() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
        /// <summary>
        /// Creates a typeId element in the HL7 v3 namespace, not yet in the tree, wrapped as
        /// POCD_MT000040_InfrastructureRoot_typeId; pass it to AddtypeId to attach it.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
            return new POCD_MT000040_InfrastructureRoot_typeId(this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the index-th typeId element; the wrapper is built on the live node.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
            return new POCD_MT000040_InfrastructureRoot_typeId(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
        }
        internal System.Xml.XmlNode GetStartingtypeIdCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
        internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException; otherwise the cursor node is wrapped directly.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() {
            return this.GettypeIdAt(0);
        }
        internal POCD_MT000040_InfrastructureRoot_typeId typeId {
            get {
                return this.GettypeIdAt(0);
            }
        }
        internal void RemovetypeIdAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }
        /// <summary>
        /// Removes only the first typeId in one call, unlike the looping Remove methods of the
        /// unbounded members.
        /// </summary>
        internal void RemovetypeId() {
            this.RemovetypeIdAt(0);
        }
        /// <summary>
        /// Adds newValue as a typeId child. A second call would give two typeId children, beyond
        /// typeIdMaxCount, because nothing here checks the limit.
        /// </summary>
        internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
        }
        internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }
        internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }
        /// <summary>
        /// templateId is optional and unbounded.
        /// </summary>
        internal static int GettemplateIdMinCount() {
            return 0;
        }
        internal static int templateIdMinCount {
            get {
                return POCD_MT000040_Organization.GettemplateIdMinCount();
            }
        }
        internal static int GettemplateIdMaxCount() {
            return System.Int32.MaxValue;
        }
        internal static int templateIdMaxCount {
            get {
                return POCD_MT000040_Organization.GettemplateIdMaxCount();
            }
        }
        /// <summary>
        /// Counts templateId children in the HL7 v3 namespace.
        /// </summary>
        internal int GettemplateIdCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
        internal int templateIdCount {
            get {
                return this.GettemplateIdCount();
            }
        }
        internal bool HastemplateId() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
        /// <summary>
        /// Creates a templateId element wrapped as II. The same II type serves id, so only the
        /// element name given here tells the two apart.
        /// </summary>
        internal II NewtemplateId() {
            return new II(this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the index-th templateId as II.
        /// </summary>
        internal II GettemplateIdAt(int index) {
            return new II(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
        }
        internal System.Xml.XmlNode GetStartingtemplateIdCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
        internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException; otherwise the cursor node is wrapped as II.
        /// </summary>
        internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new II(curNode);
        }
        internal II GettemplateId() {
            return this.GettemplateIdAt(0);
        }
        internal II templateId {
            get {
                return this.GettemplateIdAt(0);
            }
        }
        internal void RemovetemplateIdAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }
        /// <summary>
        /// Clears all templateId children, removing index 0 on each pass until HastemplateId is
        /// false.
        /// </summary>
        internal void RemovetemplateId() {
            for (; this.HastemplateId(); ) {
                this.RemovetemplateIdAt(0);
            }
        }
        /// <summary>
        /// Adds newValue under the templateId name; the element name comes from this call, not from
        /// the II wrapper.
        /// </summary>
        internal void AddtemplateId(II newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
        }
        internal void InserttemplateIdAt(II newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }
        internal void ReplacetemplateIdAt(II newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }
        /// <summary>
        /// id is optional, with no practical upper bound.
        /// </summary>
        internal static int GetidMinCount() {
            return 0;
        }
        internal static int idMinCount {
            get {
                return POCD_MT000040_Organization.GetidMinCount();
            }
        }
        internal static int GetidMaxCount() {
            return System.Int32.MaxValue;
        }
        internal static int idMaxCount {
            get {
                return POCD_MT000040_Organization.GetidMaxCount();
            }
        }
        /// <summary>
        /// Counts id children in the HL7 v3 namespace; templateId elements are not included even
        /// though both use II.
        /// </summary>
        internal int GetidCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }
        internal int idCount {
            get {
                return this.GetidCount();
            }
        }
        internal bool Hasid() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }
        /// <summary>
        /// Creates an id element wrapped as II, not yet in the tree. Only its element name differs
        /// from what NewtemplateId returns.
        /// </summary>
        internal II Newid() {
            return new II(this.domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the index-th id element as II.
        /// </summary>
        internal II GetidAt(int index) {
            return new II(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index));
        }
        internal System.Xml.XmlNode GetStartingidCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }
        internal System.Xml.XmlNode GetAdvancedidCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException; otherwise the cursor node is wrapped as II.
        /// </summary>
        internal II GetidValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new II(curNode);
        }
        internal II Getid() {
            return this.GetidAt(0);
        }
        internal II id {
            get {
                return this.GetidAt(0);
            }
        }
        internal void RemoveidAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index);
        }
        /// <summary>
        /// Removes all id children. With two present, the loop removes index 0 twice, and then
        /// Hasid returns false.
        /// </summary>
        internal void Removeid() {
            for (; this.Hasid(); ) {
                this.RemoveidAt(0);
            }
        }
        /// <summary>
        /// Adds newValue as an id child in the HL7 v3 namespace.
        /// </summary>
        internal void Addid(II newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "id", newValue);
        }
        internal void InsertidAt(II newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
        }
        internal void ReplaceidAt(II newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
        }
        /// <summary>
        /// name is optional and unbounded.
        /// </summary>
        internal static int GetnameMinCount() {
            return 0;
        }
        internal static int nameMinCount {
            get {
                return POCD_MT000040_Organization.GetnameMinCount();
            }
        }
        internal static int GetnameMaxCount() {
            return System.Int32.MaxValue;
        }
        internal static int nameMaxCount {
            get {
                return POCD_MT000040_Organization.GetnameMaxCount();
            }
        }
        /// <summary>
        /// Counts name children in the HL7 v3 namespace.
        /// </summary>
        internal int GetnameCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
        }
        internal int nameCount {
            get {
                return this.GetnameCount();
            }
        }
        internal bool Hasname() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
        }
        /// <summary>
        /// Creates a name element wrapped as ON; attach it with Addname, InsertnameAt or
        /// ReplacenameAt.
        /// </summary>
        internal ON Newname() {
            return new ON(this.domNode.OwnerDocument.CreateElement("name", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the index-th name element as ON.
        /// </summary>
        internal ON GetnameAt(int index) {
            return new ON(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", index));
        }
        internal System.Xml.XmlNode GetStartingnameCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name");
        }
        internal System.Xml.XmlNode GetAdvancednameCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException; otherwise the cursor node is wrapped as ON.
        /// </summary>
        internal ON GetnameValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new ON(curNode);
        }
        internal ON Getname() {
            return this.GetnameAt(0);
        }
        internal ON name {
            get {
                return this.GetnameAt(0);
            }
        }
        internal void RemovenameAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "name", index);
        }
        /// <summary>
        /// Removes every name child, one index-0 removal per pass.
        /// </summary>
        internal void Removename() {
            for (; this.Hasname(); ) {
                this.RemovenameAt(0);
            }
        }
        /// <summary>
        /// Adds newValue as a name child.
        /// </summary>
        internal void Addname(ON newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "name", newValue);
        }
        internal void InsertnameAt(ON newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "name", index, newValue);
        }
        internal void ReplacenameAt(ON newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "name", index, newValue);
        }
        /// <summary>
        /// telecom is optional and unbounded.
        /// </summary>
        internal static int GettelecomMinCount() {
            return 0;
        }
        internal static int telecomMinCount {
            get {
                return POCD_MT000040_Organization.GettelecomMinCount();
            }
        }
        internal static int GettelecomMaxCount() {
            return System.Int32.MaxValue;
        }
        internal static int telecomMaxCount {
            get {
                return POCD_MT000040_Organization.GettelecomMaxCount();
            }
        }
        /// <summary>
        /// Counts telecom children in the HL7 v3 namespace.
        /// </summary>
        internal int GettelecomCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }
        internal int telecomCount {
            get {
                return this.GettelecomCount();
            }
        }
        internal bool Hastelecom() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }
        /// <summary>
        /// Creates a telecom element wrapped as TEL; it is outside the tree until added.
        /// </summary>
        internal TEL Newtelecom() {
            return new TEL(this.domNode.OwnerDocument.CreateElement("telecom", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the index-th telecom element as TEL.
        /// </summary>
        internal TEL GettelecomAt(int index) {
            return new TEL(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", index));
        }
        internal System.Xml.XmlNode GetStartingtelecomCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }
        internal System.Xml.XmlNode GetAdvancedtelecomCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException; otherwise the cursor node is wrapped as TEL.
        /// </summary>
        internal TEL GettelecomValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new TEL(curNode);
        }
        internal TEL Gettelecom() {
            return this.GettelecomAt(0);
        }
        internal TEL telecom {
            get {
                return this.GettelecomAt(0);
            }
        }
        internal void RemovetelecomAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", index);
        }
        /// <summary>
        /// Removes every telecom child, looping while Hastelecom is true.
        /// </summary>
        internal void Removetelecom() {
            for (; this.Hastelecom(); ) {
                this.RemovetelecomAt(0);
            }
        }
        /// <summary>
        /// Adds newValue as a telecom child.
        /// </summary>
        internal void Addtelecom(TEL newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "telecom", newValue);
        }
        internal void InserttelecomAt(TEL newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
        }
        internal void ReplacetelecomAt(TEL newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
        }
        /// <summary>
        /// addr is optional and unbounded.
        /// </summary>
        internal static int GetaddrMinCount() {
            return 0;
        }
        internal static int addrMinCount {
            get {
                return POCD_MT000040_Organization.GetaddrMinCount();
            }
        }
        internal static int GetaddrMaxCount() {
            return System.Int32.MaxValue;
        }
        internal static int addrMaxCount {
            get {
                return POCD_MT000040_Organization.GetaddrMaxCount();
            }
        }
        /// <summary>
        /// Counts addr children in the HL7 v3 namespace.
        /// </summary>
        internal int GetaddrCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }
        internal int addrCount {
            get {
                return this.GetaddrCount();
            }
        }
        internal bool Hasaddr() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }
        /// <summary>
        /// Creates an addr element wrapped as AD; it is outside the tree until added.
        /// </summary>
        internal AD Newaddr() {
            return new AD(this.domNode.OwnerDocument.CreateElement("addr", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the index-th addr element as AD.
        /// </summary>
        internal AD GetaddrAt(int index) {
            return new AD(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", index));
        }
        internal System.Xml.XmlNode GetStartingaddrCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }
        internal System.Xml.XmlNode GetAdvancedaddrCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException; otherwise the cursor node is wrapped as AD.
        /// </summary>
        internal AD GetaddrValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new AD(curNode);
        }
        internal AD Getaddr() {
            return this.GetaddrAt(0);
        }
        internal AD addr {
            get {
                return this.GetaddrAt(0);
            }
        }
        internal void RemoveaddrAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", index);
        }
        /// <summary>
        /// Removes every addr child, looping while Hasaddr is true.
        /// </summary>
        internal void Removeaddr() {
            for (; this.Hasaddr(); ) {
                this.RemoveaddrAt(0);
            }
        }
        /// <summary>
        /// Adds newValue as an addr child.
        /// </summary>
        internal void Addaddr(AD newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "addr", newValue);
        }
        internal void InsertaddrAt(AD newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
        }
        internal void ReplaceaddrAt(AD newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
        }
        /// <summary>
        /// standardIndustryClassCode is optional.
        /// </summary>
        internal static int GetstandardIndustryClassCodeMinCount() {
            return 0;
        }
        internal static int standardIndustryClassCodeMinCount {
            get {
                return POCD_MT000040_Organization.GetstandardIndustryClassCodeMinCount();
            }
        }
        /// <summary>
        /// At most one standardIndustryClassCode; the add and insert methods below do not check
        /// this.
        /// </summary>
        internal static int GetstandardIndustryClassCodeMaxCount() {
            return 1;
        }
        internal static int standardIndustryClassCodeMaxCount {
            get {
                return POCD_MT000040_Organization.GetstandardIndustryClassCodeMaxCount();
            }
        }
        /// <summary>
        /// Counts standardIndustryClassCode children in the HL7 v3 namespace.
        /// </summary>
        internal int GetstandardIndustryClassCodeCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "standardIndustryClassCode");
        }
        internal int standardIndustryClassCodeCount {
            get {
                return this.GetstandardIndustryClassCodeCount();
            }
        }
        internal bool HasstandardIndustryClassCode() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "standardIndustryClassCode");
        }
        /// <summary>
        /// Creates a standardIndustryClassCode element wrapped as CE, not yet in the tree.
        /// </summary>
        internal CE NewstandardIndustryClassCode() {
            return new CE(this.domNode.OwnerDocument.CreateElement("standardIndustryClassCode", "urn:hl7-org:v3"));
        }
        /// <summary>
        /// Wraps the index-th standardIndustryClassCode element as CE.
        /// </summary>
        internal CE GetstandardIndustryClassCodeAt(int index) {
            return new CE(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "standardIndustryClassCode", index));
        }
        internal System.Xml.XmlNode GetStartingstandardIndustryClassCodeCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "standardIndustryClassCode");
        }
        internal System.Xml.XmlNode GetAdvancedstandardIndustryClassCodeCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "standardIndustryClassCode", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException; otherwise the cursor node is wrapped as CE.
        /// </summary>
        internal CE GetstandardIndustryClassCodeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new CE(curNode);
        }
        internal CE GetstandardIndustryClassCode() {
            return this.GetstandardIndustryClassCodeAt(0);
        }
        internal CE standardIndustryClassCode {
            get {
                return this.GetstandardIndustryClassCodeAt(0);
            }
        }
        internal void RemovestandardIndustryClassCodeAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "standardIndustryClassCode", index);
        }
        /// <summary>
        /// Removes only index 0, one call, matching the single-occurrence limit like the other
        /// members whose maximum is 1.
        /// </summary>
        internal void RemovestandardIndustryClassCode() {
            this.RemovestandardIndustryClassCodeAt(0);
        }
        /// <summary>
        /// Adds newValue as a standardIndustryClassCode child without comparing the count with its
        /// maximum.
        /// </summary>
        internal void AddstandardIndustryClassCode(CE newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "standardIndustryClassCode", newValue);
        }
        internal void InsertstandardIndustryClassCodeAt(CE newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "standardIndustryClassCode", index, newValue);
        }
        internal void ReplacestandardIndustryClassCodeAt(CE newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "standardIndustryClassCode", index, newValue);
        }
        /// <summary>
        /// Points each collection field back at this object. The collections are created by field
        /// initializers before any constructor body runs, so they need this step to be usable, and
        /// all four constructors call it.
        /// </summary>
        private void SetCollectionParents() {
            this.MynullFlavors.Parent = this;
            this.MyclassCodes.Parent = this;
            this.MydeterminerCodes.Parent = this;
            this.MyrealmCodes.Parent = this;
            this.MytypeIds.Parent = this;
            this.MytemplateIds.Parent = this;
            this.Myids.Parent = this;
            this.Mynames.Parent = this;
            this.Mytelecoms.Parent = this;
            this.Myaddrs.Parent = this;
            this.MystandardIndustryClassCodes.Parent = this;
        }
        /// <summary>
        /// Lets foreach walk nullFlavor values. It holds no data, and each GetEnumerator call
        /// starts a fresh enumerator at the beginning.
        /// </summary>
        internal class nullFlavorCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                // Write-only. Within this class, only SetCollectionParents assigns it.
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.nullFlavorEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.nullFlavorEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Index-based enumerator over the parent's nullFlavor attributes. It keeps no snapshot, so
        /// each step asks the parent for the current count and value.
        /// </summary>
        internal class nullFlavorEnumerator : System.Collections.IEnumerator {
            /// <summary>
            /// Starts at -1, one before the first item, so the first MoveNext lands on index 0.
            /// </summary>
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal nullFlavorEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                // Returns to the start position, so the next MoveNext reads index 0 again.
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // Increments first, then compares with nullFlavorCount as it stands now. With one
                // attribute present, -1 becomes 0 and 0 < 1 is true; the next call gives 1 < 1,
                // which is false, and the walk ends.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.nullFlavorCount);
            }
            /// <exclude/>
            internal NullFlavor Current {
                get {
                    return this.parent.GetnullFlavorAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Same pattern as nullFlavorCollection, yielding classCode as SchemaString.
        /// </summary>
        internal class classCodeCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.classCodeEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.classCodeEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for classCode. nIndex starts at -1, and the bound is read from classCodeCount
        /// on every MoveNext.
        /// </summary>
        internal class classCodeEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal classCodeEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // Removing the classCode attribute between steps lowers classCodeCount. After
                // reading index 0, a removal makes the next check 1 < 0, so the walk stops.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.classCodeCount);
            }
            /// <exclude/>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current {
                get {
                    return this.parent.GetclassCodeAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over determinerCode, built like the classCode collection.
        /// </summary>
        internal class determinerCodeCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.determinerCodeEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.determinerCodeEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for determinerCode; it holds only the parent and a position.
        /// </summary>
        internal class determinerCodeEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal determinerCodeEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // True while nIndex is below the live determinerCodeCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.determinerCodeCount);
            }
            /// <exclude/>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current {
                get {
                    return this.parent.GetdeterminerCodeAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over realmCode elements, each item a CS2 built on the live element.
        /// </summary>
        internal class realmCodeCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.realmCodeEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.realmCodeEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for realmCode; its position is an index into the realmCode children.
        /// </summary>
        internal class realmCodeEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal realmCodeEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // With three realmCode children, MoveNext returns true for indexes 0, 1 and 2, and
                // false at 3.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.realmCodeCount);
            }
            /// <exclude/>
            internal CS2 Current {
                get {
                    return this.parent.GetrealmCodeAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over typeId. The loop runs typeIdCount times, whatever typeIdMaxCount says.
        /// </summary>
        internal class typeIdCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.typeIdEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.typeIdEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for typeId, with the same start at -1 and live bound as the others.
        /// </summary>
        internal class typeIdEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal typeIdEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // Compares the advanced index with typeIdCount read at this step.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.typeIdCount);
            }
            /// <exclude/>
            internal POCD_MT000040_InfrastructureRoot_typeId Current {
                get {
                    return this.parent.GettypeIdAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over templateId elements as II.
        /// </summary>
        internal class templateIdCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.templateIdEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.templateIdEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for templateId, based on indexes rather than nodes.
        /// </summary>
        internal class templateIdEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal templateIdEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // Removing items during the walk shifts later ones down an index. With templateIds
                // A, B and C, removing A while on index 0 leaves B at 0, and the next step reads C
                // at index 1.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.templateIdCount);
            }
            /// <exclude/>
            internal II Current {
                get {
                    return this.parent.GettemplateIdAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over id elements as II.
        /// </summary>
        internal class idCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.idEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.idEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for id, following the same index rules as the templateId enumerator.
        /// </summary>
        internal class idEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal idEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // Moves one index forward and stops once it reaches the live idCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.idCount);
            }
            /// <exclude/>
            internal II Current {
                get {
                    return this.parent.GetidAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over name elements as ON.
        /// </summary>
        internal class nameCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.nameEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.nameEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for name elements.
        /// </summary>
        internal class nameEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal nameEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // The bound is nameCount at this moment; adding a name during the walk extends it
                // by one step.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.nameCount);
            }
            /// <exclude/>
            internal ON Current {
                get {
                    return this.parent.GetnameAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over telecom elements as TEL.
        /// </summary>
        internal class telecomCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.telecomEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.telecomEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for telecom elements.
        /// </summary>
        internal class telecomEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal telecomEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // Stops when nIndex reaches the current telecomCount; with no telecom children the
                // first call returns false.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.telecomCount);
            }
            /// <exclude/>
            internal TEL Current {
                get {
                    return this.parent.GettelecomAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over addr elements as AD.
        /// </summary>
        internal class addrCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.addrEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.addrEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for addr elements.
        /// </summary>
        internal class addrEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal addrEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // Stops when nIndex reaches the current addrCount, which is read again on each
                // call.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.addrCount);
            }
            /// <exclude/>
            internal AD Current {
                get {
                    return this.parent.GetaddrAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Foreach view over standardIndustryClassCode elements as CE.
        /// </summary>
        internal class standardIndustryClassCodeCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal POCD_MT000040_Organization Parent {
                set {
                    this.parent = value;
                }
            }
            /// <exclude/>
            internal POCD_MT000040_Organization.standardIndustryClassCodeEnumerator GetEnumerator() {
                return new POCD_MT000040_Organization.standardIndustryClassCodeEnumerator(this.parent);
            }
            /// <exclude/>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        /// <summary>
        /// Enumerator for standardIndustryClassCode.
        /// </summary>
        internal class standardIndustryClassCodeEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Organization parent;
            /// <exclude/>
            internal standardIndustryClassCodeEnumerator(POCD_MT000040_Organization par) {
                this.parent = par;
                this.nIndex = -1;
            }
            /// <exclude/>
            public void Reset() {
                this.nIndex = -1;
            }
            /// <exclude/>
            public bool MoveNext() {
                // With one standardIndustryClassCode present, the first call returns true (0 < 1)
                // and the second returns false.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.standardIndustryClassCodeCount);
            }
            /// <exclude/>
            internal CE Current {
                get {
                    return this.parent.GetstandardIndustryClassCodeAt(nIndex);
                }
            }
            /// <exclude/>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
    }
}
