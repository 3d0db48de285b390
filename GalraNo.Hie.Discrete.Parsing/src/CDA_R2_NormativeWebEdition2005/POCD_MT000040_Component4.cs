/*
 * Gives typed, index-based access to one XML element whose content is up to three attributes
 * (nullFlavor, typeCode, contextConductionInd) and child elements in the urn:hl7-org:v3 namespace;
 * the class stores no values itself, so every read and write goes through the DOM helpers of the
 * Node base class. Each name gets the same family of members: static min and max counts, live
 * counts, a has-test, indexed get, a cursor walk, add, insert, replace and remove, and each passes
 * node kind, namespace and local name to the base. Attribute values travel as strings wrapped in
 * small value types, while child elements come back wrapped in their own typed classes built
 * around the found XmlNode. Every constructor ends with SetCollectionParents, which wires the
 * seventeen nested collections to this instance so their enumerators can re-read the live count on
 * every step. AdjustPrefix walks each attribute and child element and recurses into the children
 * through their wrappers.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
    using System;
    using System.Xml;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// Derives from the library's Node class, whose helpers (DomChildCount, HasDomChild,
    /// GetDomChildAt, the first/next child walkers, and the append, insert, replace and remove
    /// calls) do all DOM lookups and edits; the domNode field used by the New methods for elements
    /// is inherited from it too.
    /// </summary>
    internal class POCD_MT000040_Component4 : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
        /// <summary>
        /// Enumerable views, one per attribute or child name, created together with the instance;
        /// each holds nothing but a parent reference, which stays null until SetCollectionParents
        /// runs, and its enumerator reads counts and items through that reference.
        /// </summary>
        internal POCD_MT000040_Component4.nullFlavorCollection MynullFlavors = new POCD_MT000040_Component4.nullFlavorCollection();

        internal POCD_MT000040_Component4.typeCodeCollection MytypeCodes = new POCD_MT000040_Component4.typeCodeCollection();

        internal POCD_MT000040_Component4.contextConductionIndCollection MycontextConductionInds = new POCD_MT000040_Component4.contextConductionIndCollection();

        /// <summary>
        /// realmCode and templateId are the only two names whose max count is int.MaxValue, so
        /// these two collections are the ones that can yield several items within the declared
        /// bounds.
        /// </summary>
        internal POCD_MT000040_Component4.realmCodeCollection MyrealmCodes = new POCD_MT000040_Component4.realmCodeCollection();

        internal POCD_MT000040_Component4.typeIdCollection MytypeIds = new POCD_MT000040_Component4.typeIdCollection();

        internal POCD_MT000040_Component4.templateIdCollection MytemplateIds = new POCD_MT000040_Component4.templateIdCollection();

        internal POCD_MT000040_Component4.sequenceNumberCollection MysequenceNumbers = new POCD_MT000040_Component4.sequenceNumberCollection();

        internal POCD_MT000040_Component4.seperatableIndCollection MyseperatableInds = new POCD_MT000040_Component4.seperatableIndCollection();

        /// <summary>
        /// Myacts through Mysupplys cover the nine child names whose declared min and max counts
        /// are both 1.
        /// </summary>
        internal POCD_MT000040_Component4.actCollection Myacts = new POCD_MT000040_Component4.actCollection();

        internal POCD_MT000040_Component4.encounterCollection Myencounters = new POCD_MT000040_Component4.encounterCollection();

        internal POCD_MT000040_Component4.observationCollection Myobservations = new POCD_MT000040_Component4.observationCollection();

        internal POCD_MT000040_Component4.observationMediaCollection MyobservationMedias = new POCD_MT000040_Component4.observationMediaCollection();

        internal POCD_MT000040_Component4.organizerCollection Myorganizers = new POCD_MT000040_Component4.organizerCollection();

        internal POCD_MT000040_Component4.procedureCollection Myprocedures = new POCD_MT000040_Component4.procedureCollection();

        internal POCD_MT000040_Component4.regionOfInterestCollection MyregionOfInterests = new POCD_MT000040_Component4.regionOfInterestCollection();

        internal POCD_MT000040_Component4.substanceAdministrationCollection MysubstanceAdministrations = new POCD_MT000040_Component4.substanceAdministrationCollection();

        internal POCD_MT000040_Component4.supplyCollection Mysupplys = new POCD_MT000040_Component4.supplyCollection();

        /// <summary>
        /// C# runs the collection field initializers before the base constructor, so the
        /// collections already exist here and SetCollectionParents only has to point them at this
        /// instance once the base has been given the document.
        /// </summary>
        internal POCD_MT000040_Component4(System.Xml.XmlDocument doc) : 
                base(doc) {
            this.SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing XmlNode through the base constructor, then wires the collections
        /// exactly as the other constructors do; the getters in this class use this overload to
        /// wrap found children.
        /// </summary>
        internal POCD_MT000040_Component4(System.Xml.XmlNode node) : 
                base(node) {
            this.SetCollectionParents();
        }

        /// <summary>
        /// Builds this wrapper from another Node wrapper via the base constructor; like every
        /// constructor here it must end with SetCollectionParents or enumeration through the My
        /// collections fails.
        /// </summary>
        internal POCD_MT000040_Component4(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
                base(node) {
            this.SetCollectionParents();
        }

        /// <summary>
        /// Forwards the Document with namespace URI, prefix and name unchanged to the matching base
        /// constructor, then wires the collections like the other three constructors.
        /// </summary>
        internal POCD_MT000040_Component4(Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            this.SetCollectionParents();
        }

         /// <summary>
         /// Visits the three attribute names first and then the fourteen element names in declared
         /// order; for each name it steps through matches with the first/next helpers, which end
         /// the loop by returning null. Attributes only get InternalAdjustPrefix with false, while
         /// each element gets true and is then wrapped in its typed class, whose own AdjustPrefix
         /// repeats the walk one level down, making the pass depth-first.
         /// </summary>
         internal override void AdjustPrefix() {
            // Advances from curNode instead of re-indexing, so each nullFlavor attribute is
            // visited once per pass.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = this.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode)) {
                // false is passed for all three attribute loops; every element loop below passes
                // true.
                InternalAdjustPrefix(curNode, false);
            }

            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "typeCode"); curNode != null; curNode = this.GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }

            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "contextConductionInd"); curNode != null; curNode = this.GetDomNextChild(NodeType.Attribute, "", "contextConductionInd", curNode)) {
                InternalAdjustPrefix(curNode, false);
            }

            // Element loops match the urn:hl7-org:v3 namespace; after adjusting the realmCode
            // element itself, a CS2 built around the same node adjusts the content beneath it.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new CS2(curNode)).AdjustPrefix();
            }

            // typeId children are recursed through POCD_MT000040_InfrastructureRoot_typeId, the
            // same wrapper GettypeIdAt returns; if a child's wrapper type changes, this loop and
            // the getters need to change together.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_InfrastructureRoot_typeId(curNode)).AdjustPrefix();
            }

            // templateId may repeat without limit, so this loop can run many times; each match is
            // wrapped in II for the recursive step, matching GettemplateIdAt.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new II(curNode)).AdjustPrefix();
            }

            // sequenceNumber is recursed through INT3, the wrapper NewsequenceNumber and
            // GetsequenceNumberAt also use.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new INT3(curNode)).AdjustPrefix();
            }

            // seperatableInd children are recursed through BL2, keeping the recursion type in step
            // with the accessors.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new BL2(curNode)).AdjustPrefix();
            }

            // The nine loops from act to supply each run regardless of what the others found, so
            // every such child present in the DOM is adjusted, whatever the declared max of 1
            // says.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "act"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "act", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_Act(curNode)).AdjustPrefix();
            }

            // encounter children recurse through POCD_MT000040_Encounter, the same type
            // Newencounter creates.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "encounter"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "encounter", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_Encounter(curNode)).AdjustPrefix();
            }

            // observation children recurse through POCD_MT000040_Observation.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observation"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observation", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_Observation(curNode)).AdjustPrefix();
            }

            // observationMedia children recurse through POCD_MT000040_ObservationMedia.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_ObservationMedia(curNode)).AdjustPrefix();
            }

            // organizer children recurse through POCD_MT000040_Organizer.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "organizer"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "organizer", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_Organizer(curNode)).AdjustPrefix();
            }

            // procedure children recurse through POCD_MT000040_Procedure.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "procedure"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "procedure", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_Procedure(curNode)).AdjustPrefix();
            }

            // regionOfInterest children recurse through POCD_MT000040_RegionOfInterest.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_RegionOfInterest(curNode)).AdjustPrefix();
            }

            // substanceAdministration children recurse through
            // POCD_MT000040_SubstanceAdministration.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_SubstanceAdministration(curNode)).AdjustPrefix();
            }

            // supply is the last name visited; a child name added to this class is skipped by this
            // method unless it gets its own loop here.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "supply"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "supply", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new POCD_MT000040_Supply(curNode)).AdjustPrefix();
            }
        }

        /// <summary>
        /// Static schema bounds: nullFlavor may be absent (min 0) and appears at most once (max 1);
        /// the add and insert methods below do not consult these numbers, so they serve callers
        /// that check counts themselves.
        /// </summary>
        internal static int GetnullFlavorMinCount() {
            return 0;
        }

        /// <summary>
        /// Property form of the same bound; it delegates to the static method so the two can never
        /// disagree.
        /// </summary>
        internal static int nullFlavorMinCount {
            get {
                return POCD_MT000040_Component4.GetnullFlavorMinCount();
            }
        }

        /// <summary>
        /// Upper bound of 1 for nullFlavor; compare with GetnullFlavorCount to detect a second
        /// value.
        /// </summary>
        internal static int GetnullFlavorMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetnullFlavorMaxCount.
        /// </summary>
        internal static int nullFlavorMaxCount {
            get {
                return POCD_MT000040_Component4.GetnullFlavorMaxCount();
            }
        }

        /// <summary>
        /// Counts matching attributes through the base on every call rather than caching, so the
        /// result reflects any edits made since the last call.
        /// </summary>
        internal int GetnullFlavorCount() {
            return base.DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Repeats the base call instead of calling GetnullFlavorCount;
        /// nullFlavorEnumerator.MoveNext reads this property on each step.
        /// </summary>
        internal int nullFlavorCount {
            get {
                return base.DomChildCount(NodeType.Attribute, "", "nullFlavor");
            }
        }

        /// <summary>
        /// Lets callers test presence before calling GetnullFlavor, which always asks for index 0.
        /// </summary>
        internal bool HasnullFlavor() {
            return base.HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Unlike the element New methods, this builds a bare NullFlavor not tied to the DOM; it
        /// only becomes an attribute when passed to AddnullFlavor, InsertnullFlavorAt or
        /// ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor() {
            return new NullFlavor();
        }

        /// <summary>
        /// Finds the index-th nullFlavor attribute through the base, reads its text with the static
        /// GetDomNodeValue and builds a new NullFlavor from it; under the max of 1, index 0 is the
        /// only position a conforming element fills.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index) {
            return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// Cursor walk: start here, advance with GetAdvancednullFlavorCursor passing the previous
        /// node, stop when it returns null, and read each step with GetnullFlavorValueAtCursor; no
        /// index is needed, as the AdjustPrefix loops show.
        /// </summary>
        internal System.Xml.XmlNode GetStartingnullFlavorCursor() {
            return base.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// curNode is the node the previous step returned; the result is the next nullFlavor
        /// attribute after it, or null when none remain.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
        }

        /// <summary>
        /// A null cursor, as at the end of a walk, raises XmlException with the message Out of
        /// range instead of yielding a default; otherwise the attribute's Value is read directly
        /// rather than through GetDomNodeValue as GetnullFlavorAt does.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new NullFlavor(curNode.Value);
        }

        /// <summary>
        /// Shorthand for index 0, the only slot allowed by the max count of 1.
        /// </summary>
        internal NullFlavor GetnullFlavor() {
            return GetnullFlavorAt(0);
        }

        /// <summary>
        /// Property form of GetnullFlavor; each read builds a fresh NullFlavor from the DOM.
        /// </summary>
        internal NullFlavor nullFlavor {
            get {
                return GetnullFlavorAt(0);
            }
        }

        /// <summary>
        /// The index counts only nullFlavor attributes, not all attributes of the element.
        /// </summary>
        internal void RemovenullFlavorAt(int index) {
            base.RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }

        /// <summary>
        /// Removes just the first match, unlike RemoverealmCode and RemovetemplateId, which loop
        /// until none remain.
        /// </summary>
        internal void RemovenullFlavor() {
            RemovenullFlavorAt(0);
        }

        /// <summary>
        /// A NullFlavor whose IsNull() is true is dropped without effect, so adding an empty value
        /// leaves the element unchanged; otherwise its ToString() text becomes the attribute value.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue) {
            if ((newValue.IsNull() == false)) {
                base.AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }
        }

        /// <summary>
        /// Same IsNull filter as AddnullFlavor, with index counted among nullFlavor attributes
        /// only.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
            if ((newValue.IsNull() == false)) {
                base.InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }
        }

        /// <summary>
        /// There is no IsNull check here: ToString() is written at the given position whatever the
        /// value holds, unlike add and insert.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
            base.ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// typeCode is bounded 0..1, the same as nullFlavor and contextConductionInd, so all three
        /// attributes are optional and single.
        /// </summary>
        internal static int GettypeCodeMinCount() {
            return 0;
        }

        /// <summary>
        /// Property wrapper around GettypeCodeMinCount.
        /// </summary>
        internal static int typeCodeMinCount {
            get {
                return POCD_MT000040_Component4.GettypeCodeMinCount();
            }
        }

        /// <summary>
        /// At most one typeCode attribute is declared.
        /// </summary>
        internal static int GettypeCodeMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GettypeCodeMaxCount.
        /// </summary>
        internal static int typeCodeMaxCount {
            get {
                return POCD_MT000040_Component4.GettypeCodeMaxCount();
            }
        }

        /// <summary>
        /// Live count of typeCode attributes, recomputed through the base on each call.
        /// </summary>
        internal int GettypeCodeCount() {
            return base.DomChildCount(NodeType.Attribute, "", "typeCode");
        }

        /// <summary>
        /// Read by typeCodeEnumerator.MoveNext on every step, so the enumeration sees the current
        /// DOM.
        /// </summary>
        internal int typeCodeCount {
            get {
                return base.DomChildCount(NodeType.Attribute, "", "typeCode");
            }
        }

        /// <summary>
        /// Presence test to use before GettypeCode, which reads index 0.
        /// </summary>
        internal bool HastypeCode() {
            return base.HasDomChild(NodeType.Attribute, "", "typeCode");
        }

        /// <summary>
        /// Returns an unattached ActRelationshipHasComponent built with no arguments; only the add,
        /// insert and replace methods write it into the DOM.
        /// </summary>
        internal ActRelationshipHasComponent NewtypeCode() {
            return new ActRelationshipHasComponent();
        }

        /// <summary>
        /// Parses the index-th typeCode attribute text into a new ActRelationshipHasComponent; a
        /// new value object is built on every call.
        /// </summary>
        internal ActRelationshipHasComponent GettypeCodeAt(int index) {
            return new ActRelationshipHasComponent(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
        }

        /// <summary>
        /// First typeCode attribute, or null when there is none, which ends a cursor walk at once.
        /// </summary>
        internal System.Xml.XmlNode GetStartingtypeCodeCursor() {
            return base.GetDomFirstChild(NodeType.Attribute, "", "typeCode");
        }

        /// <summary>
        /// Steps past curNode to the next typeCode attribute.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedtypeCodeCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
        }

        /// <summary>
        /// Raises XmlException Out of range on a null cursor, so callers must stop the walk before
        /// reading a null node.
        /// </summary>
        internal ActRelationshipHasComponent GettypeCodeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new ActRelationshipHasComponent(curNode.Value);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal ActRelationshipHasComponent GettypeCode() {
            return GettypeCodeAt(0);
        }

        /// <summary>
        /// Property form of GettypeCode.
        /// </summary>
        internal ActRelationshipHasComponent typeCode {
            get {
                return GettypeCodeAt(0);
            }
        }

        /// <summary>
        /// Index counted among typeCode attributes.
        /// </summary>
        internal void RemovetypeCodeAt(int index) {
            base.RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
        }

        /// <summary>
        /// Removes the first typeCode only; with the max count of 1 that normally clears it.
        /// </summary>
        internal void RemovetypeCode() {
            RemovetypeCodeAt(0);
        }

        /// <summary>
        /// Skipped when newValue.IsNull() is true; otherwise ToString() becomes the attribute text.
        /// </summary>
        internal void AddtypeCode(ActRelationshipHasComponent newValue) {
            if ((newValue.IsNull() == false)) {
                base.AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
            }
        }

        /// <summary>
        /// Inserts at a position among typeCode attributes, with the same IsNull filter as
        /// AddtypeCode.
        /// </summary>
        internal void InserttypeCodeAt(ActRelationshipHasComponent newValue, int index) {
            if ((newValue.IsNull() == false)) {
                base.InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes ToString() at the index without the IsNull check the add and insert methods make.
        /// </summary>
        internal void ReplacetypeCodeAt(ActRelationshipHasComponent newValue, int index) {
            base.ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
        }

        /// <summary>
        /// contextConductionInd may be absent: min count 0.
        /// </summary>
        internal static int GetcontextConductionIndMinCount() {
            return 0;
        }

        /// <summary>
        /// Property wrapper around GetcontextConductionIndMinCount.
        /// </summary>
        internal static int contextConductionIndMinCount {
            get {
                return POCD_MT000040_Component4.GetcontextConductionIndMinCount();
            }
        }

        /// <summary>
        /// At most one contextConductionInd attribute is declared.
        /// </summary>
        internal static int GetcontextConductionIndMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetcontextConductionIndMaxCount.
        /// </summary>
        internal static int contextConductionIndMaxCount {
            get {
                return POCD_MT000040_Component4.GetcontextConductionIndMaxCount();
            }
        }

        /// <summary>
        /// Live count from the base, with attribute kind and local name contextConductionInd.
        /// </summary>
        internal int GetcontextConductionIndCount() {
            return base.DomChildCount(NodeType.Attribute, "", "contextConductionInd");
        }

        /// <summary>
        /// Duplicates the base call in GetcontextConductionIndCount; the enumerator reads this
        /// property.
        /// </summary>
        internal int contextConductionIndCount {
            get {
                return base.DomChildCount(NodeType.Attribute, "", "contextConductionInd");
            }
        }

        /// <summary>
        /// Presence test to use before GetcontextConductionInd.
        /// </summary>
        internal bool HascontextConductionInd() {
            return base.HasDomChild(NodeType.Attribute, "", "contextConductionInd");
        }

        /// <summary>
        /// Returns a new bl built with no arguments; no DOM change happens until it is passed to an
        /// add, insert or replace method.
        /// </summary>
        internal bl NewcontextConductionInd() {
            return new bl();
        }

        /// <summary>
        /// Wraps the text of the index-th contextConductionInd attribute in a new bl.
        /// </summary>
        internal bl GetcontextConductionIndAt(int index) {
            return new bl(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(base.GetDomChildAt(NodeType.Attribute, "", "contextConductionInd", index)));
        }

        /// <summary>
        /// Start of a cursor walk over contextConductionInd attributes.
        /// </summary>
        internal System.Xml.XmlNode GetStartingcontextConductionIndCursor() {
            return base.GetDomFirstChild(NodeType.Attribute, "", "contextConductionInd");
        }

        /// <summary>
        /// Next contextConductionInd after curNode, or null at the end.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedcontextConductionIndCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Attribute, "", "contextConductionInd", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range; otherwise curNode.Value is wrapped in a
        /// new bl.
        /// </summary>
        internal bl GetcontextConductionIndValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new bl(curNode.Value);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal bl GetcontextConductionInd() {
            return GetcontextConductionIndAt(0);
        }

        /// <summary>
        /// Property form of GetcontextConductionInd.
        /// </summary>
        internal bl contextConductionInd {
            get {
                return GetcontextConductionIndAt(0);
            }
        }

        /// <summary>
        /// Removes by position among contextConductionInd attributes.
        /// </summary>
        internal void RemovecontextConductionIndAt(int index) {
            base.RemoveDomChildAt(NodeType.Attribute, "", "contextConductionInd", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void RemovecontextConductionInd() {
            RemovecontextConductionIndAt(0);
        }

        /// <summary>
        /// Writes newValue.ToString() as the attribute text, but only when newValue.IsNull() is
        /// false.
        /// </summary>
        internal void AddcontextConductionInd(bl newValue) {
            if ((newValue.IsNull() == false)) {
                base.AppendDomChild(NodeType.Attribute, "", "contextConductionInd", newValue.ToString());
            }
        }

        /// <summary>
        /// Positional insert with the same IsNull filter.
        /// </summary>
        internal void InsertcontextConductionIndAt(bl newValue, int index) {
            if ((newValue.IsNull() == false)) {
                base.InsertDomChildAt(NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Replaces at the index with ToString() and no IsNull check.
        /// </summary>
        internal void ReplacecontextConductionIndAt(bl newValue, int index) {
            base.ReplaceDomChildAt(NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
        }

        /// <summary>
        /// realmCode is optional (min 0).
        /// </summary>
        internal static int GetrealmCodeMinCount() {
            return 0;
        }

        /// <summary>
        /// Property wrapper around GetrealmCodeMinCount.
        /// </summary>
        internal static int realmCodeMinCount {
            get {
                return POCD_MT000040_Component4.GetrealmCodeMinCount();
            }
        }

        /// <summary>
        /// Returns int.MaxValue, the largest bound this class reports; realmCode and templateId are
        /// the only names given it, and every other name has max 1.
        /// </summary>
        internal static int GetrealmCodeMaxCount() {
            return int.MaxValue;
        }

        /// <summary>
        /// Property wrapper around GetrealmCodeMaxCount.
        /// </summary>
        internal static int realmCodeMaxCount {
            get {
                return POCD_MT000040_Component4.GetrealmCodeMaxCount();
            }
        }

        /// <summary>
        /// Counts through the base with element kind, namespace urn:hl7-org:v3 and local name
        /// realmCode; since realmCode may repeat, this is the bound for every index passed to the
        /// realmCode methods.
        /// </summary>
        internal int GetrealmCodeCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        /// <summary>
        /// Read by realmCodeEnumerator.MoveNext on each step.
        /// </summary>
        internal int realmCodeCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
            }
        }

        /// <summary>
        /// Drives the loop in RemoverealmCode and suits a check before GetrealmCode.
        /// </summary>
        internal bool HasrealmCode() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        /// <summary>
        /// Creates a new realmCode element in urn:hl7-org:v3 from this node's owner document and
        /// wraps it in CS2 without attaching it; it enters the children only through AddrealmCode,
        /// InsertrealmCodeAt or ReplacerealmCodeAt, and creating it from the same owner document
        /// lets XmlDocument accept it without an import.
        /// </summary>
        internal CS2 NewrealmCode() {
            return new CS2(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th realmCode child in a new CS2 on each call.
        /// </summary>
        internal CS2 GetrealmCodeAt(int index) {
            return new CS2(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }

        /// <summary>
        /// First realmCode child, or null when none exist.
        /// </summary>
        internal System.Xml.XmlNode GetStartingrealmCodeCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        /// <summary>
        /// Next realmCode sibling match after curNode; walking this way visits repeated realmCode
        /// children in order without an index.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range; otherwise the node itself, not its text,
        /// is wrapped in CS2.
        /// </summary>
        internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new CS2(curNode);
        }

        /// <summary>
        /// Reads only index 0, even when several realmCode children exist.
        /// </summary>
        internal CS2 GetrealmCode() {
            return GetrealmCodeAt(0);
        }

        /// <summary>
        /// Property form of GetrealmCode.
        /// </summary>
        internal CS2 realmCode {
            get {
                return GetrealmCodeAt(0);
            }
        }

        /// <summary>
        /// Removes one realmCode by position; later ones shift down by one, so removing index 0 of
        /// three leaves the former index 1 at 0.
        /// </summary>
        internal void RemoverealmCodeAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }

        /// <summary>
        /// Removes every realmCode child by deleting index 0 while HasrealmCode still reports one:
        /// with three children the loop runs three times and then stops, and with none it does
        /// nothing.
        /// </summary>
        internal void RemoverealmCode() {
            while (HasrealmCode()) {
                RemoverealmCodeAt(0);
            }
        }

        /// <summary>
        /// Hands the CS2 wrapper to AppendDomElement with the namespace and name; element adders
        /// have no IsNull-style filter like the attribute adders.
        /// </summary>
        internal void AddrealmCode(CS2 newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }

        /// <summary>
        /// Inserts the wrapped element at a position among realmCode children.
        /// </summary>
        internal void InsertrealmCodeAt(CS2 newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        /// <summary>
        /// Replaces the realmCode child at the index with the given wrapper's element.
        /// </summary>
        internal void ReplacerealmCodeAt(CS2 newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        /// <summary>
        /// typeId is optional (min 0).
        /// </summary>
        internal static int GettypeIdMinCount() {
            return 0;
        }

        /// <summary>
        /// Property wrapper around GettypeIdMinCount.
        /// </summary>
        internal static int typeIdMinCount {
            get {
                return POCD_MT000040_Component4.GettypeIdMinCount();
            }
        }

        /// <summary>
        /// At most one typeId child is declared.
        /// </summary>
        internal static int GettypeIdMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GettypeIdMaxCount.
        /// </summary>
        internal static int typeIdMaxCount {
            get {
                return POCD_MT000040_Component4.GettypeIdMaxCount();
            }
        }

        /// <summary>
        /// Live count of typeId children in urn:hl7-org:v3.
        /// </summary>
        internal int GettypeIdCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        /// <summary>
        /// Duplicates GettypeIdCount; used by typeIdEnumerator.
        /// </summary>
        internal int typeIdCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
            }
        }

        /// <summary>
        /// Presence test before GettypeId.
        /// </summary>
        internal bool HastypeId() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        /// <summary>
        /// Builds a detached typeId element from the owner document and wraps it; call AddtypeId or
        /// InserttypeIdAt to attach it.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
            return new POCD_MT000040_InfrastructureRoot_typeId(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th typeId child in a new POCD_MT000040_InfrastructureRoot_typeId.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
            return new POCD_MT000040_InfrastructureRoot_typeId(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
        }

        /// <summary>
        /// Start of a cursor walk over typeId children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingtypeIdCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        /// <summary>
        /// Next typeId after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }

        /// <summary>
        /// Reads index 0, the only slot under max 1.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() {
            return GettypeIdAt(0);
        }

        /// <summary>
        /// Property form of GettypeId.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId typeId {
            get {
                return GettypeIdAt(0);
            }
        }

        /// <summary>
        /// Removes typeId by position.
        /// </summary>
        internal void RemovetypeIdAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }

        /// <summary>
        /// Removes only the first typeId.
        /// </summary>
        internal void RemovetypeId() {
            RemovetypeIdAt(0);
        }

        /// <summary>
        /// Appends the wrapper's element as a typeId child.
        /// </summary>
        internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
        }

        /// <summary>
        /// Inserts at a position among typeId children.
        /// </summary>
        internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }

        /// <summary>
        /// Replaces the typeId child at the index.
        /// </summary>
        internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }

        /// <summary>
        /// templateId is optional (min 0).
        /// </summary>
        internal static int GettemplateIdMinCount() {
            return 0;
        }

        /// <summary>
        /// Property wrapper around GettemplateIdMinCount.
        /// </summary>
        internal static int templateIdMinCount {
            get {
                return POCD_MT000040_Component4.GettemplateIdMinCount();
            }
        }

        /// <summary>
        /// int.MaxValue here as for realmCode; templateId may appear many times.
        /// </summary>
        internal static int GettemplateIdMaxCount() {
            return int.MaxValue;
        }

        /// <summary>
        /// Property wrapper around GettemplateIdMaxCount.
        /// </summary>
        internal static int templateIdMaxCount {
            get {
                return POCD_MT000040_Component4.GettemplateIdMaxCount();
            }
        }

        /// <summary>
        /// Live count of templateId children; with repeats allowed, valid indexes run from 0 to
        /// this count minus one.
        /// </summary>
        internal int GettemplateIdCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        /// <summary>
        /// Read on every step of templateIdEnumerator.
        /// </summary>
        internal int templateIdCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
            }
        }

        /// <summary>
        /// Drives the loop in RemovetemplateId.
        /// </summary>
        internal bool HastemplateId() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        /// <summary>
        /// Creates a detached templateId element in urn:hl7-org:v3 and wraps it in II; it is not a
        /// child until added, inserted or used in a replace.
        /// </summary>
        internal II NewtemplateId() {
            return new II(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th templateId child in a new II.
        /// </summary>
        internal II GettemplateIdAt(int index) {
            return new II(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
        }

        /// <summary>
        /// Start of a cursor walk over repeated templateId children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingtemplateIdCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        /// <summary>
        /// Next templateId after curNode, or null after the last one.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range; otherwise the node is wrapped in II.
        /// </summary>
        internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new II(curNode);
        }

        /// <summary>
        /// Returns only the first templateId, even when more are present.
        /// </summary>
        internal II GettemplateId() {
            return GettemplateIdAt(0);
        }

        /// <summary>
        /// Property form of GettemplateId.
        /// </summary>
        internal II templateId {
            get {
                return GettemplateIdAt(0);
            }
        }

        /// <summary>
        /// Removes one templateId by position; those after it shift down one index.
        /// </summary>
        internal void RemovetemplateIdAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }

        /// <summary>
        /// Clears all templateId children by removing index 0 until HastemplateId is false; two
        /// children take two passes.
        /// </summary>
        internal void RemovetemplateId() {
            while (HastemplateId()) {
                RemovetemplateIdAt(0);
            }
        }

        /// <summary>
        /// Appends after the existing templateId children; the bound in GettemplateIdMaxCount is
        /// not checked here.
        /// </summary>
        internal void AddtemplateId(II newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
        }

        /// <summary>
        /// Positional insert among templateId children.
        /// </summary>
        internal void InserttemplateIdAt(II newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }

        /// <summary>
        /// Replaces the templateId at the index.
        /// </summary>
        internal void ReplacetemplateIdAt(II newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }

        /// <summary>
        /// sequenceNumber is optional (min 0).
        /// </summary>
        internal static int GetsequenceNumberMinCount() {
            return 0;
        }

        /// <summary>
        /// Property wrapper around GetsequenceNumberMinCount.
        /// </summary>
        internal static int sequenceNumberMinCount {
            get {
                return POCD_MT000040_Component4.GetsequenceNumberMinCount();
            }
        }

        /// <summary>
        /// At most one sequenceNumber is declared.
        /// </summary>
        internal static int GetsequenceNumberMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetsequenceNumberMaxCount.
        /// </summary>
        internal static int sequenceNumberMaxCount {
            get {
                return POCD_MT000040_Component4.GetsequenceNumberMaxCount();
            }
        }

        /// <summary>
        /// Live count of sequenceNumber children.
        /// </summary>
        internal int GetsequenceNumberCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber");
        }

        /// <summary>
        /// Duplicates GetsequenceNumberCount; used by sequenceNumberEnumerator.
        /// </summary>
        internal int sequenceNumberCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber");
            }
        }

        /// <summary>
        /// Presence test before GetsequenceNumber.
        /// </summary>
        internal bool HassequenceNumber() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber");
        }

        /// <summary>
        /// Detached sequenceNumber element wrapped in INT3, attached only by add, insert or
        /// replace.
        /// </summary>
        internal INT3 NewsequenceNumber() {
            return new INT3(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("sequenceNumber", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th sequenceNumber child in a new INT3.
        /// </summary>
        internal INT3 GetsequenceNumberAt(int index) {
            return new INT3(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber", index));
        }

        /// <summary>
        /// Start of a cursor walk over sequenceNumber children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingsequenceNumberCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber");
        }

        /// <summary>
        /// Next sequenceNumber after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedsequenceNumberCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal INT3 GetsequenceNumberValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new INT3(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal INT3 GetsequenceNumber() {
            return GetsequenceNumberAt(0);
        }

        /// <summary>
        /// Property form of GetsequenceNumber.
        /// </summary>
        internal INT3 sequenceNumber {
            get {
                return GetsequenceNumberAt(0);
            }
        }

        /// <summary>
        /// Removes sequenceNumber by position.
        /// </summary>
        internal void RemovesequenceNumberAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sequenceNumber", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void RemovesequenceNumber() {
            RemovesequenceNumberAt(0);
        }

        /// <summary>
        /// Appends the INT3 wrapper's element.
        /// </summary>
        internal void AddsequenceNumber(INT3 newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "sequenceNumber", newValue);
        }

        /// <summary>
        /// Positional insert among sequenceNumber children.
        /// </summary>
        internal void InsertsequenceNumberAt(INT3 newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "sequenceNumber", index, newValue);
        }

        /// <summary>
        /// Replaces the sequenceNumber at the index.
        /// </summary>
        internal void ReplacesequenceNumberAt(INT3 newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "sequenceNumber", index, newValue);
        }

        /// <summary>
        /// seperatableInd is optional (min 0).
        /// </summary>
        internal static int GetseperatableIndMinCount() {
            return 0;
        }

        /// <summary>
        /// Property wrapper around GetseperatableIndMinCount.
        /// </summary>
        internal static int seperatableIndMinCount {
            get {
                return POCD_MT000040_Component4.GetseperatableIndMinCount();
            }
        }

        /// <summary>
        /// At most one seperatableInd is declared.
        /// </summary>
        internal static int GetseperatableIndMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetseperatableIndMaxCount.
        /// </summary>
        internal static int seperatableIndMaxCount {
            get {
                return POCD_MT000040_Component4.GetseperatableIndMaxCount();
            }
        }

        /// <summary>
        /// Counts children with the exact local name seperatableInd, spelled as in this string.
        /// </summary>
        internal int GetseperatableIndCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "seperatableInd");
        }

        /// <summary>
        /// Read by seperatableIndEnumerator on each step.
        /// </summary>
        internal int seperatableIndCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "seperatableInd");
            }
        }

        /// <summary>
        /// Presence test before GetseperatableInd.
        /// </summary>
        internal bool HasseperatableInd() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd");
        }

        /// <summary>
        /// Detached seperatableInd element wrapped in BL2.
        /// </summary>
        internal BL2 NewseperatableInd() {
            return new BL2(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("seperatableInd", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th seperatableInd child in a new BL2.
        /// </summary>
        internal BL2 GetseperatableIndAt(int index) {
            return new BL2(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "seperatableInd", index));
        }

        /// <summary>
        /// Start of a cursor walk over seperatableInd children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingseperatableIndCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd");
        }

        /// <summary>
        /// Next seperatableInd after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedseperatableIndCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal BL2 GetseperatableIndValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new BL2(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal BL2 GetseperatableInd() {
            return GetseperatableIndAt(0);
        }

        /// <summary>
        /// Property form of GetseperatableInd.
        /// </summary>
        internal BL2 seperatableInd {
            get {
                return GetseperatableIndAt(0);
            }
        }

        /// <summary>
        /// Removes seperatableInd by position.
        /// </summary>
        internal void RemoveseperatableIndAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "seperatableInd", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void RemoveseperatableInd() {
            RemoveseperatableIndAt(0);
        }

        /// <summary>
        /// Appends the BL2 wrapper's element.
        /// </summary>
        internal void AddseperatableInd(BL2 newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "seperatableInd", newValue);
        }

        /// <summary>
        /// Positional insert among seperatableInd children.
        /// </summary>
        internal void InsertseperatableIndAt(BL2 newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "seperatableInd", index, newValue);
        }

        /// <summary>
        /// Replaces the seperatableInd at the index.
        /// </summary>
        internal void ReplaceseperatableIndAt(BL2 newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "seperatableInd", index, newValue);
        }

        /// <summary>
        /// act is declared with min 1 and max 1, as are the eight names after it; each keeps its
        /// own count and adder, and no method here checks the other names' counts.
        /// </summary>
        internal static int GetactMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetactMinCount.
        /// </summary>
        internal static int actMinCount {
            get {
                return POCD_MT000040_Component4.GetactMinCount();
            }
        }

        /// <summary>
        /// At most one act is declared.
        /// </summary>
        internal static int GetactMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetactMaxCount.
        /// </summary>
        internal static int actMaxCount {
            get {
                return POCD_MT000040_Component4.GetactMaxCount();
            }
        }

        /// <summary>
        /// Live count of act children in urn:hl7-org:v3; a result of 0 is below the declared min of
        /// 1.
        /// </summary>
        internal int GetactCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "act");
        }

        /// <summary>
        /// Read by actEnumerator.MoveNext.
        /// </summary>
        internal int actCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "act");
            }
        }

        /// <summary>
        /// Presence test before Getact, which reads index 0.
        /// </summary>
        internal bool Hasact() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "act");
        }

        /// <summary>
        /// Detached act element wrapped in POCD_MT000040_Act; nothing is added until Addact,
        /// InsertactAt or ReplaceactAt.
        /// </summary>
        internal POCD_MT000040_Act Newact() {
            return new POCD_MT000040_Act(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("act", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th act child in a new POCD_MT000040_Act.
        /// </summary>
        internal POCD_MT000040_Act GetactAt(int index) {
            return new POCD_MT000040_Act(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "act", index));
        }

        /// <summary>
        /// Start of a cursor walk over act children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingactCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "act");
        }

        /// <summary>
        /// Next act after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedactCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "act", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_Act GetactValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_Act(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_Act Getact() {
            return GetactAt(0);
        }

        /// <summary>
        /// Property form of Getact.
        /// </summary>
        internal POCD_MT000040_Act act {
            get {
                return GetactAt(0);
            }
        }

        /// <summary>
        /// Removes act by position.
        /// </summary>
        internal void RemoveactAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "act", index);
        }

        /// <summary>
        /// Removes only the first act, which can drop the count below the min of 1.
        /// </summary>
        internal void Removeact() {
            RemoveactAt(0);
        }

        /// <summary>
        /// Appends the act wrapper's element.
        /// </summary>
        internal void Addact(POCD_MT000040_Act newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "act", newValue);
        }

        /// <summary>
        /// Positional insert among act children.
        /// </summary>
        internal void InsertactAt(POCD_MT000040_Act newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "act", index, newValue);
        }

        /// <summary>
        /// Replaces the act at the index.
        /// </summary>
        internal void ReplaceactAt(POCD_MT000040_Act newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "act", index, newValue);
        }

        /// <summary>
        /// encounter is bounded 1..1 like act.
        /// </summary>
        internal static int GetencounterMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetencounterMinCount.
        /// </summary>
        internal static int encounterMinCount {
            get {
                return POCD_MT000040_Component4.GetencounterMinCount();
            }
        }

        /// <summary>
        /// At most one encounter is declared.
        /// </summary>
        internal static int GetencounterMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetencounterMaxCount.
        /// </summary>
        internal static int encounterMaxCount {
            get {
                return POCD_MT000040_Component4.GetencounterMaxCount();
            }
        }

        /// <summary>
        /// Live count of encounter children.
        /// </summary>
        internal int GetencounterCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "encounter");
        }

        /// <summary>
        /// Read by encounterEnumerator.MoveNext.
        /// </summary>
        internal int encounterCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "encounter");
            }
        }

        /// <summary>
        /// Presence test before Getencounter.
        /// </summary>
        internal bool Hasencounter() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "encounter");
        }

        /// <summary>
        /// Detached encounter element wrapped in POCD_MT000040_Encounter.
        /// </summary>
        internal POCD_MT000040_Encounter Newencounter() {
            return new POCD_MT000040_Encounter(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("encounter", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th encounter child.
        /// </summary>
        internal POCD_MT000040_Encounter GetencounterAt(int index) {
            return new POCD_MT000040_Encounter(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "encounter", index));
        }

        /// <summary>
        /// Start of a cursor walk over encounter children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingencounterCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "encounter");
        }

        /// <summary>
        /// Next encounter after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedencounterCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "encounter", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_Encounter GetencounterValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_Encounter(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_Encounter Getencounter() {
            return GetencounterAt(0);
        }

        /// <summary>
        /// Property form of Getencounter.
        /// </summary>
        internal POCD_MT000040_Encounter encounter {
            get {
                return GetencounterAt(0);
            }
        }

        /// <summary>
        /// Removes encounter by position.
        /// </summary>
        internal void RemoveencounterAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "encounter", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void Removeencounter() {
            RemoveencounterAt(0);
        }

        /// <summary>
        /// Appends the encounter wrapper's element.
        /// </summary>
        internal void Addencounter(POCD_MT000040_Encounter newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "encounter", newValue);
        }

        /// <summary>
        /// Positional insert among encounter children.
        /// </summary>
        internal void InsertencounterAt(POCD_MT000040_Encounter newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "encounter", index, newValue);
        }

        /// <summary>
        /// Replaces the encounter at the index.
        /// </summary>
        internal void ReplaceencounterAt(POCD_MT000040_Encounter newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "encounter", index, newValue);
        }

        /// <summary>
        /// observation is bounded 1..1.
        /// </summary>
        internal static int GetobservationMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetobservationMinCount.
        /// </summary>
        internal static int observationMinCount {
            get {
                return POCD_MT000040_Component4.GetobservationMinCount();
            }
        }

        /// <summary>
        /// At most one observation is declared.
        /// </summary>
        internal static int GetobservationMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetobservationMaxCount.
        /// </summary>
        internal static int observationMaxCount {
            get {
                return POCD_MT000040_Component4.GetobservationMaxCount();
            }
        }

        /// <summary>
        /// Live count of observation children.
        /// </summary>
        internal int GetobservationCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observation");
        }

        /// <summary>
        /// Read by observationEnumerator.MoveNext.
        /// </summary>
        internal int observationCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observation");
            }
        }

        /// <summary>
        /// Presence test before Getobservation.
        /// </summary>
        internal bool Hasobservation() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "observation");
        }

        /// <summary>
        /// Detached observation element wrapped in POCD_MT000040_Observation.
        /// </summary>
        internal POCD_MT000040_Observation Newobservation() {
            return new POCD_MT000040_Observation(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("observation", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th observation child.
        /// </summary>
        internal POCD_MT000040_Observation GetobservationAt(int index) {
            return new POCD_MT000040_Observation(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observation", index));
        }

        /// <summary>
        /// Start of a cursor walk over observation children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingobservationCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observation");
        }

        /// <summary>
        /// Next observation after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedobservationCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observation", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_Observation GetobservationValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_Observation(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_Observation Getobservation() {
            return GetobservationAt(0);
        }

        /// <summary>
        /// Property form of Getobservation.
        /// </summary>
        internal POCD_MT000040_Observation observation {
            get {
                return GetobservationAt(0);
            }
        }

        /// <summary>
        /// Removes observation by position.
        /// </summary>
        internal void RemoveobservationAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observation", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void Removeobservation() {
            RemoveobservationAt(0);
        }

        /// <summary>
        /// Appends the observation wrapper's element.
        /// </summary>
        internal void Addobservation(POCD_MT000040_Observation newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "observation", newValue);
        }

        /// <summary>
        /// Positional insert among observation children.
        /// </summary>
        internal void InsertobservationAt(POCD_MT000040_Observation newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "observation", index, newValue);
        }

        /// <summary>
        /// Replaces the observation at the index.
        /// </summary>
        internal void ReplaceobservationAt(POCD_MT000040_Observation newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "observation", index, newValue);
        }

        /// <summary>
        /// observationMedia is bounded 1..1.
        /// </summary>
        internal static int GetobservationMediaMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetobservationMediaMinCount.
        /// </summary>
        internal static int observationMediaMinCount {
            get {
                return POCD_MT000040_Component4.GetobservationMediaMinCount();
            }
        }

        /// <summary>
        /// At most one observationMedia is declared.
        /// </summary>
        internal static int GetobservationMediaMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetobservationMediaMaxCount.
        /// </summary>
        internal static int observationMediaMaxCount {
            get {
                return POCD_MT000040_Component4.GetobservationMediaMaxCount();
            }
        }

        /// <summary>
        /// Live count of observationMedia children.
        /// </summary>
        internal int GetobservationMediaCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observationMedia");
        }

        /// <summary>
        /// Read by observationMediaEnumerator.MoveNext.
        /// </summary>
        internal int observationMediaCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observationMedia");
            }
        }

        /// <summary>
        /// Presence test before GetobservationMedia.
        /// </summary>
        internal bool HasobservationMedia() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia");
        }

        /// <summary>
        /// Detached observationMedia element wrapped in POCD_MT000040_ObservationMedia.
        /// </summary>
        internal POCD_MT000040_ObservationMedia NewobservationMedia() {
            return new POCD_MT000040_ObservationMedia(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("observationMedia", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th observationMedia child.
        /// </summary>
        internal POCD_MT000040_ObservationMedia GetobservationMediaAt(int index) {
            return new POCD_MT000040_ObservationMedia(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observationMedia", index));
        }

        /// <summary>
        /// Start of a cursor walk over observationMedia children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingobservationMediaCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia");
        }

        /// <summary>
        /// Next observationMedia after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedobservationMediaCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observationMedia", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_ObservationMedia GetobservationMediaValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_ObservationMedia(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_ObservationMedia GetobservationMedia() {
            return GetobservationMediaAt(0);
        }

        /// <summary>
        /// Property form of GetobservationMedia.
        /// </summary>
        internal POCD_MT000040_ObservationMedia observationMedia {
            get {
                return GetobservationMediaAt(0);
            }
        }

        /// <summary>
        /// Removes observationMedia by position.
        /// </summary>
        internal void RemoveobservationMediaAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observationMedia", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void RemoveobservationMedia() {
            RemoveobservationMediaAt(0);
        }

        /// <summary>
        /// Appends the observationMedia wrapper's element.
        /// </summary>
        internal void AddobservationMedia(POCD_MT000040_ObservationMedia newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "observationMedia", newValue);
        }

        /// <summary>
        /// Positional insert among observationMedia children.
        /// </summary>
        internal void InsertobservationMediaAt(POCD_MT000040_ObservationMedia newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "observationMedia", index, newValue);
        }

        /// <summary>
        /// Replaces the observationMedia at the index.
        /// </summary>
        internal void ReplaceobservationMediaAt(POCD_MT000040_ObservationMedia newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "observationMedia", index, newValue);
        }

        /// <summary>
        /// organizer is bounded 1..1.
        /// </summary>
        internal static int GetorganizerMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetorganizerMinCount.
        /// </summary>
        internal static int organizerMinCount {
            get {
                return POCD_MT000040_Component4.GetorganizerMinCount();
            }
        }

        /// <summary>
        /// At most one organizer is declared.
        /// </summary>
        internal static int GetorganizerMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetorganizerMaxCount.
        /// </summary>
        internal static int organizerMaxCount {
            get {
                return POCD_MT000040_Component4.GetorganizerMaxCount();
            }
        }

        /// <summary>
        /// Live count of organizer children.
        /// </summary>
        internal int GetorganizerCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "organizer");
        }

        /// <summary>
        /// Read by organizerEnumerator.MoveNext.
        /// </summary>
        internal int organizerCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "organizer");
            }
        }

        /// <summary>
        /// Presence test before Getorganizer.
        /// </summary>
        internal bool Hasorganizer() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "organizer");
        }

        /// <summary>
        /// Detached organizer element wrapped in POCD_MT000040_Organizer.
        /// </summary>
        internal POCD_MT000040_Organizer Neworganizer() {
            return new POCD_MT000040_Organizer(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("organizer", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th organizer child.
        /// </summary>
        internal POCD_MT000040_Organizer GetorganizerAt(int index) {
            return new POCD_MT000040_Organizer(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "organizer", index));
        }

        /// <summary>
        /// Start of a cursor walk over organizer children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingorganizerCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "organizer");
        }

        /// <summary>
        /// Next organizer after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedorganizerCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "organizer", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_Organizer GetorganizerValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_Organizer(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_Organizer Getorganizer() {
            return GetorganizerAt(0);
        }

        /// <summary>
        /// Property form of Getorganizer.
        /// </summary>
        internal POCD_MT000040_Organizer organizer {
            get {
                return GetorganizerAt(0);
            }
        }

        /// <summary>
        /// Removes organizer by position.
        /// </summary>
        internal void RemoveorganizerAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "organizer", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void Removeorganizer() {
            RemoveorganizerAt(0);
        }

        /// <summary>
        /// Appends the organizer wrapper's element.
        /// </summary>
        internal void Addorganizer(POCD_MT000040_Organizer newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "organizer", newValue);
        }

        /// <summary>
        /// Positional insert among organizer children.
        /// </summary>
        internal void InsertorganizerAt(POCD_MT000040_Organizer newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "organizer", index, newValue);
        }

        /// <summary>
        /// Replaces the organizer at the index.
        /// </summary>
        internal void ReplaceorganizerAt(POCD_MT000040_Organizer newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "organizer", index, newValue);
        }

        /// <summary>
        /// procedure is bounded 1..1.
        /// </summary>
        internal static int GetprocedureMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetprocedureMinCount.
        /// </summary>
        internal static int procedureMinCount {
            get {
                return POCD_MT000040_Component4.GetprocedureMinCount();
            }
        }

        /// <summary>
        /// At most one procedure is declared.
        /// </summary>
        internal static int GetprocedureMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetprocedureMaxCount.
        /// </summary>
        internal static int procedureMaxCount {
            get {
                return POCD_MT000040_Component4.GetprocedureMaxCount();
            }
        }

        /// <summary>
        /// Live count of procedure children.
        /// </summary>
        internal int GetprocedureCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "procedure");
        }

        /// <summary>
        /// Read by procedureEnumerator.MoveNext.
        /// </summary>
        internal int procedureCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "procedure");
            }
        }

        /// <summary>
        /// Presence test before Getprocedure.
        /// </summary>
        internal bool Hasprocedure() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "procedure");
        }

        /// <summary>
        /// Detached procedure element wrapped in POCD_MT000040_Procedure.
        /// </summary>
        internal POCD_MT000040_Procedure Newprocedure() {
            return new POCD_MT000040_Procedure(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("procedure", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th procedure child.
        /// </summary>
        internal POCD_MT000040_Procedure GetprocedureAt(int index) {
            return new POCD_MT000040_Procedure(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "procedure", index));
        }

        /// <summary>
        /// Start of a cursor walk over procedure children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingprocedureCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "procedure");
        }

        /// <summary>
        /// Next procedure after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedprocedureCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "procedure", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_Procedure GetprocedureValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_Procedure(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_Procedure Getprocedure() {
            return GetprocedureAt(0);
        }

        /// <summary>
        /// Property form of Getprocedure.
        /// </summary>
        internal POCD_MT000040_Procedure procedure {
            get {
                return GetprocedureAt(0);
            }
        }

        /// <summary>
        /// Removes procedure by position.
        /// </summary>
        internal void RemoveprocedureAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "procedure", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void Removeprocedure() {
            RemoveprocedureAt(0);
        }

        /// <summary>
        /// Appends the procedure wrapper's element.
        /// </summary>
        internal void Addprocedure(POCD_MT000040_Procedure newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "procedure", newValue);
        }

        /// <summary>
        /// Positional insert among procedure children.
        /// </summary>
        internal void InsertprocedureAt(POCD_MT000040_Procedure newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "procedure", index, newValue);
        }

        /// <summary>
        /// Replaces the procedure at the index.
        /// </summary>
        internal void ReplaceprocedureAt(POCD_MT000040_Procedure newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "procedure", index, newValue);
        }

        /// <summary>
        /// regionOfInterest is bounded 1..1.
        /// </summary>
        internal static int GetregionOfInterestMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetregionOfInterestMinCount.
        /// </summary>
        internal static int regionOfInterestMinCount {
            get {
                return POCD_MT000040_Component4.GetregionOfInterestMinCount();
            }
        }

        /// <summary>
        /// At most one regionOfInterest is declared.
        /// </summary>
        internal static int GetregionOfInterestMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetregionOfInterestMaxCount.
        /// </summary>
        internal static int regionOfInterestMaxCount {
            get {
                return POCD_MT000040_Component4.GetregionOfInterestMaxCount();
            }
        }

        /// <summary>
        /// Live count of regionOfInterest children.
        /// </summary>
        internal int GetregionOfInterestCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest");
        }

        /// <summary>
        /// Read by regionOfInterestEnumerator.MoveNext.
        /// </summary>
        internal int regionOfInterestCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest");
            }
        }

        /// <summary>
        /// Presence test before GetregionOfInterest.
        /// </summary>
        internal bool HasregionOfInterest() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest");
        }

        /// <summary>
        /// Detached regionOfInterest element wrapped in POCD_MT000040_RegionOfInterest.
        /// </summary>
        internal POCD_MT000040_RegionOfInterest NewregionOfInterest() {
            return new POCD_MT000040_RegionOfInterest(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("regionOfInterest", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th regionOfInterest child.
        /// </summary>
        internal POCD_MT000040_RegionOfInterest GetregionOfInterestAt(int index) {
            return new POCD_MT000040_RegionOfInterest(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest", index));
        }

        /// <summary>
        /// Start of a cursor walk over regionOfInterest children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingregionOfInterestCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest");
        }

        /// <summary>
        /// Next regionOfInterest after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedregionOfInterestCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_RegionOfInterest GetregionOfInterestValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_RegionOfInterest(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_RegionOfInterest GetregionOfInterest() {
            return GetregionOfInterestAt(0);
        }

        /// <summary>
        /// Property form of GetregionOfInterest.
        /// </summary>
        internal POCD_MT000040_RegionOfInterest regionOfInterest {
            get {
                return GetregionOfInterestAt(0);
            }
        }

        /// <summary>
        /// Removes regionOfInterest by position.
        /// </summary>
        internal void RemoveregionOfInterestAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "regionOfInterest", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void RemoveregionOfInterest() {
            RemoveregionOfInterestAt(0);
        }

        /// <summary>
        /// Appends the regionOfInterest wrapper's element.
        /// </summary>
        internal void AddregionOfInterest(POCD_MT000040_RegionOfInterest newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "regionOfInterest", newValue);
        }

        /// <summary>
        /// Positional insert among regionOfInterest children.
        /// </summary>
        internal void InsertregionOfInterestAt(POCD_MT000040_RegionOfInterest newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "regionOfInterest", index, newValue);
        }

        /// <summary>
        /// Replaces the regionOfInterest at the index.
        /// </summary>
        internal void ReplaceregionOfInterestAt(POCD_MT000040_RegionOfInterest newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "regionOfInterest", index, newValue);
        }

        /// <summary>
        /// substanceAdministration is bounded 1..1.
        /// </summary>
        internal static int GetsubstanceAdministrationMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetsubstanceAdministrationMinCount.
        /// </summary>
        internal static int substanceAdministrationMinCount {
            get {
                return POCD_MT000040_Component4.GetsubstanceAdministrationMinCount();
            }
        }

        /// <summary>
        /// At most one substanceAdministration is declared.
        /// </summary>
        internal static int GetsubstanceAdministrationMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetsubstanceAdministrationMaxCount.
        /// </summary>
        internal static int substanceAdministrationMaxCount {
            get {
                return POCD_MT000040_Component4.GetsubstanceAdministrationMaxCount();
            }
        }

        /// <summary>
        /// Live count of substanceAdministration children.
        /// </summary>
        internal int GetsubstanceAdministrationCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration");
        }

        /// <summary>
        /// Read by substanceAdministrationEnumerator.MoveNext.
        /// </summary>
        internal int substanceAdministrationCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration");
            }
        }

        /// <summary>
        /// Presence test before GetsubstanceAdministration.
        /// </summary>
        internal bool HassubstanceAdministration() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration");
        }

        /// <summary>
        /// Detached substanceAdministration element wrapped in
        /// POCD_MT000040_SubstanceAdministration.
        /// </summary>
        internal POCD_MT000040_SubstanceAdministration NewsubstanceAdministration() {
            return new POCD_MT000040_SubstanceAdministration(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("substanceAdministration", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th substanceAdministration child.
        /// </summary>
        internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministrationAt(int index) {
            return new POCD_MT000040_SubstanceAdministration(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", index));
        }

        /// <summary>
        /// Start of a cursor walk over substanceAdministration children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingsubstanceAdministrationCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration");
        }

        /// <summary>
        /// Next substanceAdministration after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedsubstanceAdministrationCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministrationValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_SubstanceAdministration(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_SubstanceAdministration GetsubstanceAdministration() {
            return GetsubstanceAdministrationAt(0);
        }

        /// <summary>
        /// Property form of GetsubstanceAdministration.
        /// </summary>
        internal POCD_MT000040_SubstanceAdministration substanceAdministration {
            get {
                return GetsubstanceAdministrationAt(0);
            }
        }

        /// <summary>
        /// Removes substanceAdministration by position.
        /// </summary>
        internal void RemovesubstanceAdministrationAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "substanceAdministration", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void RemovesubstanceAdministration() {
            RemovesubstanceAdministrationAt(0);
        }

        /// <summary>
        /// Appends the substanceAdministration wrapper's element.
        /// </summary>
        internal void AddsubstanceAdministration(POCD_MT000040_SubstanceAdministration newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "substanceAdministration", newValue);
        }

        /// <summary>
        /// Positional insert among substanceAdministration children.
        /// </summary>
        internal void InsertsubstanceAdministrationAt(POCD_MT000040_SubstanceAdministration newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "substanceAdministration", index, newValue);
        }

        /// <summary>
        /// Replaces the substanceAdministration at the index.
        /// </summary>
        internal void ReplacesubstanceAdministrationAt(POCD_MT000040_SubstanceAdministration newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "substanceAdministration", index, newValue);
        }

        /// <summary>
        /// supply is bounded 1..1, the last of the nine names with these bounds.
        /// </summary>
        internal static int GetsupplyMinCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetsupplyMinCount.
        /// </summary>
        internal static int supplyMinCount {
            get {
                return POCD_MT000040_Component4.GetsupplyMinCount();
            }
        }

        /// <summary>
        /// At most one supply is declared.
        /// </summary>
        internal static int GetsupplyMaxCount() {
            return 1;
        }

        /// <summary>
        /// Property wrapper around GetsupplyMaxCount.
        /// </summary>
        internal static int supplyMaxCount {
            get {
                return POCD_MT000040_Component4.GetsupplyMaxCount();
            }
        }

        /// <summary>
        /// Live count of supply children.
        /// </summary>
        internal int GetsupplyCount() {
            return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "supply");
        }

        /// <summary>
        /// Read by supplyEnumerator.MoveNext.
        /// </summary>
        internal int supplyCount {
            get {
                return base.DomChildCount(NodeType.Element, "urn:hl7-org:v3", "supply");
            }
        }

        /// <summary>
        /// Presence test before Getsupply.
        /// </summary>
        internal bool Hassupply() {
            return base.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "supply");
        }

        /// <summary>
        /// Detached supply element wrapped in POCD_MT000040_Supply.
        /// </summary>
        internal POCD_MT000040_Supply Newsupply() {
            return new POCD_MT000040_Supply(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("supply", "urn:hl7-org:v3"))));
        }

        /// <summary>
        /// Wraps the index-th supply child.
        /// </summary>
        internal POCD_MT000040_Supply GetsupplyAt(int index) {
            return new POCD_MT000040_Supply(base.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "supply", index));
        }

        /// <summary>
        /// Start of a cursor walk over supply children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingsupplyCursor() {
            return base.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "supply");
        }

        /// <summary>
        /// Next supply after curNode, or null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedsupplyCursor(System.Xml.XmlNode curNode) {
            return base.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "supply", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal POCD_MT000040_Supply GetsupplyValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new POCD_MT000040_Supply(curNode);
        }

        /// <summary>
        /// Reads index 0.
        /// </summary>
        internal POCD_MT000040_Supply Getsupply() {
            return GetsupplyAt(0);
        }

        /// <summary>
        /// Property form of Getsupply.
        /// </summary>
        internal POCD_MT000040_Supply supply {
            get {
                return GetsupplyAt(0);
            }
        }

        /// <summary>
        /// Removes supply by position.
        /// </summary>
        internal void RemovesupplyAt(int index) {
            base.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "supply", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void Removesupply() {
            RemovesupplyAt(0);
        }

        /// <summary>
        /// Appends the supply wrapper's element.
        /// </summary>
        internal void Addsupply(POCD_MT000040_Supply newValue) {
            base.AppendDomElement("urn:hl7-org:v3", "supply", newValue);
        }

        /// <summary>
        /// Positional insert among supply children.
        /// </summary>
        internal void InsertsupplyAt(POCD_MT000040_Supply newValue, int index) {
            base.InsertDomElementAt("urn:hl7-org:v3", "supply", index, newValue);
        }

        /// <summary>
        /// Replaces the supply at the index.
        /// </summary>
        internal void ReplacesupplyAt(POCD_MT000040_Supply newValue, int index) {
            base.ReplaceDomElementAt("urn:hl7-org:v3", "supply", index, newValue);
        }

        /// <summary>
        /// Gives each of the seventeen collections this instance as parent. The collections hold no
        /// other state, so without this step their enumerators would receive a null parent and the
        /// first MoveNext would throw NullReferenceException when it reads the count; a new
        /// collection field needs a matching line here.
        /// </summary>
        private void SetCollectionParents() {
            this.MynullFlavors.Parent = this;
            this.MytypeCodes.Parent = this;
            this.MycontextConductionInds.Parent = this;
            this.MyrealmCodes.Parent = this;
            this.MytypeIds.Parent = this;
            this.MytemplateIds.Parent = this;
            this.MysequenceNumbers.Parent = this;
            this.MyseperatableInds.Parent = this;
            this.Myacts.Parent = this;
            this.Myencounters.Parent = this;
            this.Myobservations.Parent = this;
            this.MyobservationMedias.Parent = this;
            this.Myorganizers.Parent = this;
            this.Myprocedures.Parent = this;
            this.MyregionOfInterests.Parent = this;
            this.MysubstanceAdministrations.Parent = this;
            this.Mysupplys.Parent = this;
        }

        /// <summary>
        /// Enumerable over the live nullFlavor attributes; it holds only the parent reference, so
        /// each GetEnumerator call starts a separate walk from the beginning.
        /// </summary>
        internal class nullFlavorCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            /// <summary>
            /// Write-only property set by SetCollectionParents; there is no getter.
            /// </summary>
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// The public typed GetEnumerator lets foreach bind to nullFlavorEnumerator directly
            /// and get NullFlavor items without a cast; the explicit interface version below serves
            /// non-generic IEnumerable callers.
            /// </summary>
            public POCD_MT000040_Component4.nullFlavorEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.nullFlavorEnumerator(parent);
            }

            /// <summary>
            /// Non-generic entry point returning the same enumerator typed as IEnumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator with no snapshot: nIndex starts at -1 so the first MoveNext moves
        /// to 0, and adding or removing nullFlavor attributes during a foreach changes what later
        /// steps see.
        /// </summary>
        internal class nullFlavorEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            /// <summary>
            /// Reads nothing from the DOM yet; counts and values are fetched lazily by MoveNext and
            /// Current.
            /// </summary>
            public nullFlavorEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Returns to before the first item; the next MoveNext starts again at index 0.
            /// </summary>
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first and then compares with the live count: with one attribute, the
            /// first call gives 0 &lt; 1 true and the second 1 &lt; 1 false, so the loop yields one
            /// item.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.nullFlavorCount);
            }

            /// <summary>
            /// Rebuilds the value from the DOM on every read; use it only after MoveNext returned
            /// true, since otherwise the index passed on is -1 or equal to the count.
            /// </summary>
            public NullFlavor Current {
                get {
                    return parent.GetnullFlavorAt(nIndex);
                }
            }

            /// <summary>
            /// Non-generic Current returns the same NullFlavor as object.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over live typeCode attributes, wired by SetCollectionParents.
        /// </summary>
        internal class typeCodeCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form lets foreach yield ActRelationshipHasComponent values without a cast.
            /// </summary>
            public POCD_MT000040_Component4.typeCodeEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.typeCodeEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Same index scheme as nullFlavorEnumerator, over typeCode.
        /// </summary>
        internal class typeCodeEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public typeCodeEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Compares the incremented index with the live typeCodeCount; with no typeCode
            /// attribute the first call returns false.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.typeCodeCount);
            }

            /// <summary>
            /// Builds a new value via GettypeCodeAt on each read.
            /// </summary>
            public ActRelationshipHasComponent Current {
                get {
                    return parent.GettypeCodeAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over live contextConductionInd attributes.
        /// </summary>
        internal class contextConductionIndCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form lets foreach yield bl values directly.
            /// </summary>
            public POCD_MT000040_Component4.contextConductionIndEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.contextConductionIndEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over contextConductionInd attributes, starting before index 0.
        /// </summary>
        internal class contextConductionIndEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public contextConductionIndEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches contextConductionIndCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.contextConductionIndCount);
            }

            /// <summary>
            /// Reads through GetcontextConductionIndAt each time.
            /// </summary>
            public bl Current {
                get {
                    return parent.GetcontextConductionIndAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over realmCode children, the first of the two names that may repeat.
        /// </summary>
        internal class realmCodeCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields CS2 wrappers.
            /// </summary>
            public POCD_MT000040_Component4.realmCodeEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.realmCodeEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Walks realmCode children by index against the live count.
        /// </summary>
        internal class realmCodeEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public realmCodeEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// With three realmCode children, calls return true for indexes 0, 1 and 2 and false at
            /// 3.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.realmCodeCount);
            }

            /// <summary>
            /// Returns a new CS2 around the child at the current index.
            /// </summary>
            public CS2 Current {
                get {
                    return parent.GetrealmCodeAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over typeId children.
        /// </summary>
        internal class typeIdCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_InfrastructureRoot_typeId wrappers.
            /// </summary>
            public POCD_MT000040_Component4.typeIdEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.typeIdEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over typeId children.
        /// </summary>
        internal class typeIdEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public typeIdEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live typeIdCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.typeIdCount);
            }

            /// <summary>
            /// Wraps the child at the current index on each read.
            /// </summary>
            public POCD_MT000040_InfrastructureRoot_typeId Current {
                get {
                    return parent.GettypeIdAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over repeated templateId children.
        /// </summary>
        internal class templateIdCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields II wrappers.
            /// </summary>
            public POCD_MT000040_Component4.templateIdEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.templateIdEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Because the count is live, removing during iteration shifts items: with three children,
        /// calling RemovetemplateIdAt(0) while on the first moves the former second to index 0, and
        /// the next MoveNext lands on index 1, the former third.
        /// </summary>
        internal class templateIdEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public templateIdEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Compares against the live templateIdCount on each step.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.templateIdCount);
            }

            /// <summary>
            /// Wraps the templateId at the current index in a new II.
            /// </summary>
            public II Current {
                get {
                    return parent.GettemplateIdAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over sequenceNumber children.
        /// </summary>
        internal class sequenceNumberCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields INT3 wrappers.
            /// </summary>
            public POCD_MT000040_Component4.sequenceNumberEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.sequenceNumberEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over sequenceNumber children.
        /// </summary>
        internal class sequenceNumberEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public sequenceNumberEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live sequenceNumberCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.sequenceNumberCount);
            }

            /// <summary>
            /// Reads through GetsequenceNumberAt each time.
            /// </summary>
            public INT3 Current {
                get {
                    return parent.GetsequenceNumberAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over seperatableInd children.
        /// </summary>
        internal class seperatableIndCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields BL2 wrappers.
            /// </summary>
            public POCD_MT000040_Component4.seperatableIndEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.seperatableIndEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over seperatableInd children.
        /// </summary>
        internal class seperatableIndEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public seperatableIndEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live seperatableIndCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.seperatableIndCount);
            }

            /// <summary>
            /// Reads through GetseperatableIndAt each time.
            /// </summary>
            public BL2 Current {
                get {
                    return parent.GetseperatableIndAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over act children.
        /// </summary>
        internal class actCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_Act wrappers.
            /// </summary>
            public POCD_MT000040_Component4.actEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.actEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over act children.
        /// </summary>
        internal class actEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public actEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live actCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.actCount);
            }

            /// <summary>
            /// Reads through GetactAt each time.
            /// </summary>
            public POCD_MT000040_Act Current {
                get {
                    return parent.GetactAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over encounter children.
        /// </summary>
        internal class encounterCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_Encounter wrappers.
            /// </summary>
            public POCD_MT000040_Component4.encounterEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.encounterEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over encounter children.
        /// </summary>
        internal class encounterEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public encounterEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live encounterCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.encounterCount);
            }

            /// <summary>
            /// Reads through GetencounterAt each time.
            /// </summary>
            public POCD_MT000040_Encounter Current {
                get {
                    return parent.GetencounterAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over observation children.
        /// </summary>
        internal class observationCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_Observation wrappers.
            /// </summary>
            public POCD_MT000040_Component4.observationEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.observationEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over observation children.
        /// </summary>
        internal class observationEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public observationEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live observationCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.observationCount);
            }

            /// <summary>
            /// Reads through GetobservationAt each time.
            /// </summary>
            public POCD_MT000040_Observation Current {
                get {
                    return parent.GetobservationAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over observationMedia children.
        /// </summary>
        internal class observationMediaCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_ObservationMedia wrappers.
            /// </summary>
            public POCD_MT000040_Component4.observationMediaEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.observationMediaEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over observationMedia children.
        /// </summary>
        internal class observationMediaEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public observationMediaEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live observationMediaCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.observationMediaCount);
            }

            /// <summary>
            /// Reads through GetobservationMediaAt each time.
            /// </summary>
            public POCD_MT000040_ObservationMedia Current {
                get {
                    return parent.GetobservationMediaAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over organizer children.
        /// </summary>
        internal class organizerCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_Organizer wrappers.
            /// </summary>
            public POCD_MT000040_Component4.organizerEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.organizerEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over organizer children.
        /// </summary>
        internal class organizerEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public organizerEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live organizerCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.organizerCount);
            }

            /// <summary>
            /// Reads through GetorganizerAt each time.
            /// </summary>
            public POCD_MT000040_Organizer Current {
                get {
                    return parent.GetorganizerAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over procedure children.
        /// </summary>
        internal class procedureCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_Procedure wrappers.
            /// </summary>
            public POCD_MT000040_Component4.procedureEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.procedureEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over procedure children.
        /// </summary>
        internal class procedureEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public procedureEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live procedureCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.procedureCount);
            }

            /// <summary>
            /// Reads through GetprocedureAt each time.
            /// </summary>
            public POCD_MT000040_Procedure Current {
                get {
                    return parent.GetprocedureAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over regionOfInterest children.
        /// </summary>
        internal class regionOfInterestCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_RegionOfInterest wrappers.
            /// </summary>
            public POCD_MT000040_Component4.regionOfInterestEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.regionOfInterestEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over regionOfInterest children.
        /// </summary>
        internal class regionOfInterestEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public regionOfInterestEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live regionOfInterestCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.regionOfInterestCount);
            }

            /// <summary>
            /// Reads through GetregionOfInterestAt each time.
            /// </summary>
            public POCD_MT000040_RegionOfInterest Current {
                get {
                    return parent.GetregionOfInterestAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over substanceAdministration children.
        /// </summary>
        internal class substanceAdministrationCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_SubstanceAdministration wrappers.
            /// </summary>
            public POCD_MT000040_Component4.substanceAdministrationEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.substanceAdministrationEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over substanceAdministration children.
        /// </summary>
        internal class substanceAdministrationEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public substanceAdministrationEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches the live substanceAdministrationCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.substanceAdministrationCount);
            }

            /// <summary>
            /// Reads through GetsubstanceAdministrationAt each time.
            /// </summary>
            public POCD_MT000040_SubstanceAdministration Current {
                get {
                    return parent.GetsubstanceAdministrationAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Enumerable over supply children, the last of the seventeen collections.
        /// </summary>
        internal class supplyCollection : System.Collections.IEnumerable {
            private POCD_MT000040_Component4 parent;
            public POCD_MT000040_Component4 Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Typed form yields POCD_MT000040_Supply wrappers.
            /// </summary>
            public POCD_MT000040_Component4.supplyEnumerator GetEnumerator() {
                return new POCD_MT000040_Component4.supplyEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator over supply children, starting before index 0.
        /// </summary>
        internal class supplyEnumerator : System.Collections.IEnumerator {
            private int nIndex;
            private POCD_MT000040_Component4 parent;
            public supplyEnumerator(POCD_MT000040_Component4 par) {
                parent = par;
                nIndex = -1;
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// With one supply child the first call returns true (0 &lt; 1) and the second false (1
            /// &lt; 1).
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.supplyCount);
            }

            /// <summary>
            /// Wraps the supply at the current index on each read; use only after MoveNext returned
            /// true.
            /// </summary>
            public POCD_MT000040_Supply Current {
                get {
                    return parent.GetsupplyAt(nIndex);
                }
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
    }
}
