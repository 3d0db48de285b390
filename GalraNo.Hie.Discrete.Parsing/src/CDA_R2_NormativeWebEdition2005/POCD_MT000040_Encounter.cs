/*
 * Wraps one XML node for an encounter entry. It gives typed count, read, cursor, add, insert,
 * replace and remove access to three attributes in no namespace (nullFlavor, classCode, moodCode)
 * and thirteen child elements in the urn:hl7-org:v3 namespace. Every accessor goes straight to the
 * DOM through helpers inherited from Node, and the only state the class keeps is sixteen
 * collection objects. Those collections hold a back reference that each constructor sets last.
 * They hand out index-based enumerators that ask this object for the live count and item on every
 * step. AdjustPrefix walks the same children and recurses into each element's typed wrapper, so
 * the whole subtree is visited.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	using GalraNo.Hie.Discrete.Parsing.Utils;

	using System;

	using System.Xml;

	using System.Xml.Schema;

	using System.Collections;

	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	/// <summary>
	/// Values are never stored in fields here. The sixteen My* members are enumerable views that
	/// read from the DOM when iterated, so foreach over them reflects the children present at that
	/// moment.
	/// </summary>
	internal class POCD_MT000040_Encounter : Node {

		/// <summary>
		/// Each collection is built by its field initializer, but it has no parent until
		/// SetCollectionParents runs at the end of the constructor body. Enumerating it before that
		/// point would dereference a null parent.
		/// </summary>
		internal POCD_MT000040_Encounter.nullFlavorCollection MynullFlavors = new POCD_MT000040_Encounter.nullFlavorCollection();
		internal POCD_MT000040_Encounter.classCodeCollection MyclassCodes = new POCD_MT000040_Encounter.classCodeCollection();
		internal POCD_MT000040_Encounter.moodCodeCollection MymoodCodes = new POCD_MT000040_Encounter.moodCodeCollection();
		internal POCD_MT000040_Encounter.realmCodeCollection MyrealmCodes = new POCD_MT000040_Encounter.realmCodeCollection();
		internal POCD_MT000040_Encounter.typeIdCollection MytypeIds = new POCD_MT000040_Encounter.typeIdCollection();
		internal POCD_MT000040_Encounter.templateIdCollection MytemplateIds = new POCD_MT000040_Encounter.templateIdCollection();
		/// <summary>
		/// Myids and MytemplateIds both enumerate II wrappers, but over different element names, id
		/// and templateId. The two are never merged.
		/// </summary>
		internal POCD_MT000040_Encounter.idCollection Myids = new POCD_MT000040_Encounter.idCollection();
		internal POCD_MT000040_Encounter.codeCollection Mycodes = new POCD_MT000040_Encounter.codeCollection();
		internal POCD_MT000040_Encounter.textCollection Mytexts = new POCD_MT000040_Encounter.textCollection();
		internal POCD_MT000040_Encounter.statusCodeCollection MystatusCodes = new POCD_MT000040_Encounter.statusCodeCollection();
		internal POCD_MT000040_Encounter.effectiveTimeCollection MyeffectiveTimes = new POCD_MT000040_Encounter.effectiveTimeCollection();
		internal POCD_MT000040_Encounter.priorityCodeCollection MypriorityCodes = new POCD_MT000040_Encounter.priorityCodeCollection();
		/// <summary>
		/// The last four collections (performers, authors, participants, entryRelationships) back
		/// element kinds that allow any number of occurrences, so their enumerators may run for
		/// many steps.
		/// </summary>
		internal POCD_MT000040_Encounter.performerCollection Myperformers = new POCD_MT000040_Encounter.performerCollection();
		internal POCD_MT000040_Encounter.authorCollection Myauthors = new POCD_MT000040_Encounter.authorCollection();
		internal POCD_MT000040_Encounter.participantCollection Myparticipants = new POCD_MT000040_Encounter.participantCollection();
		internal POCD_MT000040_Encounter.entryRelationshipCollection MyentryRelationships = new POCD_MT000040_Encounter.entryRelationshipCollection();


		/// <summary>
		/// Field initializers have already created the collections by the time this body runs,
		/// which is why SetCollectionParents can set their Parent here. Every constructor ends with
		/// the same call so that no construction path leaves a collection without a parent.
		/// </summary>
		internal POCD_MT000040_Encounter(XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing XmlNode, as the element getters and cursor readers of a parent class
		/// do when they build this type from a child node. The body only wires the collections.
		/// </summary>
		internal POCD_MT000040_Encounter(XmlNode node) : base(node) {
			SetCollectionParents();
		}

		/// <summary>
		/// Builds from another Node wrapper; what the base keeps from it is decided in Node. This
		/// body repeats the same collection wiring as the other constructors.
		/// </summary>
		internal POCD_MT000040_Encounter(Node node) : base(node) {
			SetCollectionParents();
		}

		/// <summary>
		/// Hands the namespace URI, prefix and local name straight to the base constructor together
		/// with the owning Document. Afterwards the collections still need their parent, which the
		/// body supplies.
		/// </summary>
		internal POCD_MT000040_Encounter(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}

		/// <summary>
		/// Visits the three attributes first, then each element kind in a fixed order. Attributes
		/// get InternalAdjustPrefix with false; elements get it with true and are then wrapped in
		/// their typed class, whose own AdjustPrefix carries the walk further down. A child kind
		/// added to this class needs its own loop here, or its subtree is never adjusted.
		/// </summary>
		internal override void AdjustPrefix() {
			// Attributes are matched with the empty namespace, not urn:hl7-org:v3, and they are
			// not recursed into because an attribute has no child nodes.
			for (XmlNode curAttr = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curAttr != null; curAttr = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curAttr)) InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(NodeType.Attribute, "", "classCode"); curAttr != null; curAttr = GetDomNextChild(NodeType.Attribute, "", "classCode", curAttr)) InternalAdjustPrefix(curAttr, false);
			for (XmlNode curAttr = GetDomFirstChild(NodeType.Attribute, "", "moodCode"); curAttr != null; curAttr = GetDomNextChild(NodeType.Attribute, "", "moodCode", curAttr)) InternalAdjustPrefix(curAttr, false);
			// GetDomNextChild starts from the current match, so the loop reaches every repeated
			// realmCode element, not only the first. It ends when the helper returns null.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// The CS2 wrapper lives only for this iteration; it exists so that CS2's own
				// AdjustPrefix can handle whatever that type nests below realmCode.
				CS2 tempCS2 = new CS2(curNode);
				tempCS2.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// typeId is wrapped in POCD_MT000040_InfrastructureRoot_typeId, the same type the
				// typeId accessors return, so the recursion here follows the shape those accessors
				// expose.
				POCD_MT000040_InfrastructureRoot_typeId tempPOCD_MT000040_InfrastructureRoot_typeId = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				tempPOCD_MT000040_InfrastructureRoot_typeId.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				II tempII = new II(curNode);
				tempII.AdjustPrefix();
			}
			// id and templateId both recurse through II, so a change to how II adjusts prefixes
			// affects both kinds of child.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode)) {
				InternalAdjustPrefix(curNode, true);
				II tempII = new II(curNode);
				tempII.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode)) {
				InternalAdjustPrefix(curNode, true);
				CD tempCD = new CD(curNode);
				tempCD.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode)) {
				InternalAdjustPrefix(curNode, true);
				ED tempED = new ED(curNode);
				tempED.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				CS2 tempCS2 = new CS2(curNode);
				tempCS2.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// effectiveTime is the one child recursed through IVL_TS; the loop shape is the
				// same as for every other element.
				IVL_TS tempIVL_TS = new IVL_TS(curNode);
				tempIVL_TS.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				CE tempCE = new CE(curNode);
				tempCE.AdjustPrefix();
			}
			// performer, author, participant and entryRelationship can repeat without limit. Each
			// occurrence is adjusted and recursed into separately, in document order within its
			// kind.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Performer2 tempPOCD_MT000040_Performer2 = new POCD_MT000040_Performer2(curNode);
				tempPOCD_MT000040_Performer2.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Author tempPOCD_MT000040_Author = new POCD_MT000040_Author(curNode);
				tempPOCD_MT000040_Author.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_Participant2 tempPOCD_MT000040_Participant2 = new POCD_MT000040_Participant2(curNode);
				tempPOCD_MT000040_Participant2.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_EntryRelationship tempPOCD_MT000040_EntryRelationship = new POCD_MT000040_EntryRelationship(curNode);
				tempPOCD_MT000040_EntryRelationship.AdjustPrefix();
			}
		}

		// -- nullFlavor --
		internal static int GetnullFlavorMinCount() { return 0; }

		/// <summary>
		/// A lower bound of zero means nullFlavor may be absent. This property and
		/// GetnullFlavorMinCount return the same constant, so callers can use either form.
		/// </summary>
		internal static int nullFlavorMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// A maximum of one matches XML itself, which allows a given attribute name only once per
		/// element.
		/// </summary>
		internal static int GetnullFlavorMaxCount() { return 1; }

		internal static int nullFlavorMaxCount {
			get {
				return 1;
			}
		}


		/// <summary>
		/// Counts attributes named nullFlavor in no namespace through DomChildCount. On a
		/// well-formed node the result is therefore 0 or 1.
		/// </summary>
		internal int GetnullFlavorCount() {
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}

		internal int nullFlavorCount {
			get {
				return DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
		}


		/// <summary>
		/// GetnullFlavor reads index 0 without checking that the attribute exists, so call this
		/// first whenever absence is possible.
		/// </summary>
		internal bool HasnullFlavor() {
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}


		/// <summary>
		/// Builds a NullFlavor with no argument and no node behind it. It only reaches the document
		/// when passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor() {
			return new NullFlavor();
		}

		/// <summary>
		/// Reads the attribute text through GetDomNodeValue and builds a new NullFlavor from that
		/// string. Because the result receives only the string, editing it leaves the attribute
		/// unchanged; write changes back with ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index) {
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor protocol: take the starting cursor, read it with GetnullFlavorValueAtCursor, move
		/// on with GetAdvancednullFlavorCursor, and stop when the cursor comes back null.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}

		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}

		/// <summary>
		/// Reads curNode.Value directly rather than going through GetDomNodeValue as
		/// GetnullFlavorAt does. A null cursor, which is what the advance method yields past the
		/// end, raises XmlException with the message Out of range.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Shorthand for index 0, the only position the maximum of one allows. The nullFlavor
		/// property below does the same.
		/// </summary>
		internal NullFlavor GetnullFlavor() {
			return GetnullFlavorAt(0);
		}

		internal NullFlavor nullFlavor {
			get {
				return GetnullFlavorAt(0);
			}
		}


		internal void RemovenullFlavorAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes index 0 only. Since the attribute can occur once at most, that clears it; the
		/// repeating element kinds further down loop instead.
		/// </summary>
		internal void RemovenullFlavor() {
			RemovenullFlavorAt(0);
		}


		/// <summary>
		/// Values for which IsNull is true are skipped without error, so the node stays as it was
		/// instead of gaining an attribute.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue) {
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		/// <summary>
		/// Has the same IsNull guard as AddnullFlavor; the index is passed unchanged to
		/// InsertDomChildAt.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this does not test IsNull. The attribute at the index always
		/// receives newValue.ToString().
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}


		// -- classCode --
		internal static int GetclassCodeMinCount() { return 1; }

		/// <summary>
		/// classCode has both bounds equal to 1, so it is expected exactly once. Nothing in this
		/// class creates it automatically or refuses to remove it.
		/// </summary>
		internal static int classCodeMinCount {
			get {
				return 1;
			}
		}


		internal static int GetclassCodeMaxCount() { return 1; }

		internal static int classCodeMaxCount {
			get {
				return 1;
			}
		}


		/// <summary>
		/// Counts classCode attributes in no namespace; with both bounds at 1 a valid node yields
		/// exactly 1.
		/// </summary>
		internal int GetclassCodeCount() {
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}

		internal int classCodeCount {
			get {
				return DomChildCount(NodeType.Attribute, "", "classCode");
			}
		}


		internal bool HasclassCode() {
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}


		/// <summary>
		/// classCode is typed only as SchemaString here, while moodCode uses
		/// x_DocumentEncounterMood. Both are built from the attribute string in the same way.
		/// </summary>
		internal SchemaString NewclassCode() {
			return new SchemaString();
		}

		/// <summary>
		/// Same read path as GetnullFlavorAt: fetch the attribute at the index, take its value, and
		/// wrap it in a new SchemaString.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index) {
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
		}

		internal XmlNode GetStartingclassCodeCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "classCode");
		}

		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
		}

		/// <summary>
		/// Throws XmlException on a null cursor. Otherwise it wraps the attribute's raw Value
		/// without checking that the node really is classCode.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetclassCode() {
			return GetclassCodeAt(0);
		}

		internal SchemaString classCode {
			get {
				return GetclassCodeAt(0);
			}
		}


		internal void RemoveclassCodeAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}

		/// <summary>
		/// Leaves the node below classCodeMinCount. Put a value back with AddclassCode if the
		/// minimum of one must hold.
		/// </summary>
		internal void RemoveclassCode() {
			RemoveclassCodeAt(0);
		}


		/// <summary>
		/// A SchemaString whose IsNull is true is not written, so this cannot create an empty
		/// classCode attribute.
		/// </summary>
		internal void AddclassCode(SchemaString newValue) {
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		}

		internal void InsertclassCodeAt(SchemaString newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() at the index with no IsNull test, mirroring
		/// ReplacenullFlavorAt.
		/// </summary>
		internal void ReplaceclassCodeAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}


		// -- moodCode --
		internal static int GetmoodCodeMinCount() { return 1; }

		/// <summary>
		/// moodCode is required exactly once, like classCode; min and max are both 1.
		/// </summary>
		internal static int moodCodeMinCount {
			get {
				return 1;
			}
		}


		internal static int GetmoodCodeMaxCount() { return 1; }

		internal static int moodCodeMaxCount {
			get {
				return 1;
			}
		}


		internal int GetmoodCodeCount() {
			return DomChildCount(NodeType.Attribute, "", "moodCode");
		}

		/// <summary>
		/// Live count of moodCode attributes in no namespace; each read calls DomChildCount again.
		/// </summary>
		internal int moodCodeCount {
			get {
				return DomChildCount(NodeType.Attribute, "", "moodCode");
			}
		}


		internal bool HasmoodCode() {
			return HasDomChild(NodeType.Attribute, "", "moodCode");
		}


		/// <summary>
		/// Returns an x_DocumentEncounterMood built without a value. It only lands on the node when
		/// given to AddmoodCode, InsertmoodCodeAt or ReplacemoodCodeAt.
		/// </summary>
		internal x_DocumentEncounterMood NewmoodCode() {
			return new x_DocumentEncounterMood();
		}

		/// <summary>
		/// Same read path as GetclassCodeAt; only the wrapper type differs. The attribute string is
		/// passed to the x_DocumentEncounterMood constructor.
		/// </summary>
		internal x_DocumentEncounterMood GetmoodCodeAt(int index) {
			return new x_DocumentEncounterMood(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
		}

		internal XmlNode GetStartingmoodCodeCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "moodCode");
		}

		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode);
		}

		/// <summary>
		/// Reads curNode.Value for the mood; a null cursor, meaning iteration has ended, throws
		/// XmlException.
		/// </summary>
		internal x_DocumentEncounterMood GetmoodCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new x_DocumentEncounterMood(curNode.Value);
		}

		internal x_DocumentEncounterMood GetmoodCode() {
			return GetmoodCodeAt(0);
		}

		internal x_DocumentEncounterMood moodCode {
			get {
				return GetmoodCodeAt(0);
			}
		}


		internal void RemovemoodCodeAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
		}

		/// <summary>
		/// One removal at index 0 clears moodCode, because the attribute occurs at most once.
		/// </summary>
		internal void RemovemoodCode() {
			RemovemoodCodeAt(0);
		}


		/// <summary>
		/// Skips values for which IsNull is true, like the other attribute adders.
		/// </summary>
		internal void AddmoodCode(x_DocumentEncounterMood newValue) {
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
		}

		internal void InsertmoodCodeAt(x_DocumentEncounterMood newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}

		/// <summary>
		/// No IsNull check; the attribute at the index is overwritten with newValue.ToString().
		/// </summary>
		internal void ReplacemoodCodeAt(x_DocumentEncounterMood newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}


		// -- realmCode --
		internal static int GetrealmCodeMinCount() { return 0; }

		/// <summary>
		/// First of the element kinds: from here on, children are matched as elements in
		/// urn:hl7-org:v3 rather than as attributes in no namespace.
		/// </summary>
		internal static int realmCodeMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// Int32.MaxValue serves as the upper bound for kinds that may repeat without a set limit,
		/// such as realmCode.
		/// </summary>
		internal static int GetrealmCodeMaxCount() { return Int32.MaxValue; }

		internal static int realmCodeMaxCount {
			get {
				return Int32.MaxValue;
			}
		}


		/// <summary>
		/// Counts realmCode child elements in urn:hl7-org:v3; elements in other namespaces with the
		/// same local name are not counted.
		/// </summary>
		internal int GetrealmCodeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal int realmCodeCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}


		internal bool HasrealmCode() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}


		/// <summary>
		/// Creates a realmCode element in this node's owner XmlDocument, so it can be attached here
		/// without importing. It stays detached until AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt places it. domNode must have an owner document; for an XmlDocument
		/// itself OwnerDocument is null.
		/// </summary>
		internal CS2 NewrealmCode() {
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the indexed child element itself rather than copying a string out of it, in
		/// contrast to the attribute getters.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index) {
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal XmlNode GetStartingrealmCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		/// <summary>
		/// Wraps curNode as given without checking its name, so only cursors from the realmCode
		/// cursor methods should be passed here.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CS2(curNode);
		}

		internal CS2 GetrealmCode() {
			return GetrealmCodeAt(0);
		}

		internal CS2 realmCode {
			get {
				return GetrealmCodeAt(0);
			}
		}


		internal void RemoverealmCodeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Loops because realmCode can repeat. It removes index 0 until HasrealmCode is false; with
		/// three realmCode children it runs three times. Removing at 0 every time avoids the index
		/// shift that a rising index would run into.
		/// </summary>
		internal void RemoverealmCode() {
			while (HasrealmCode()) RemoverealmCodeAt(0);
		}


		/// <summary>
		/// Element adders hand the wrapper to AppendDomElement with the namespace and local name.
		/// There is no IsNull guard like the one on the attribute adders.
		/// </summary>
		internal void AddrealmCode(CS2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		internal void InsertrealmCodeAt(CS2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		internal void ReplacerealmCodeAt(CS2 newValue, int index) {
			// Passes the wrapper to ReplaceDomElementAt; the choice of element to replace counts
			// only realmCode children in this namespace.
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}


		// -- typeId --
		internal static int GettypeIdMinCount() { return 0; }

		/// <summary>
		/// typeId is optional and single: its bounds are 0 and 1.
		/// </summary>
		internal static int typeIdMinCount {
			get {
				return 0;
			}
		}


		internal static int GettypeIdMaxCount() { return 1; }

		internal static int typeIdMaxCount {
			get {
				return 1;
			}
		}


		internal int GettypeIdCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal int typeIdCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}


		internal bool HastypeId() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}


		/// <summary>
		/// Creates a detached typeId element in the owner document, wrapped in the same type
		/// GettypeIdAt returns.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
			return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal XmlNode GetStartingtypeIdCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		/// <summary>
		/// Null cursor throws XmlException. Otherwise the node is wrapped as
		/// POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() {
			return GettypeIdAt(0);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId {
			get {
				return GettypeIdAt(0);
			}
		}


		internal void RemovetypeIdAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Removes index 0 only, which is enough under the maximum of one. A node that already
		/// holds extra typeId children would keep them.
		/// </summary>
		internal void RemovetypeId() {
			RemovetypeIdAt(0);
		}


		/// <summary>
		/// Appends without checking typeIdMaxCount, so a caller keeping the limit of one should
		/// test HastypeId first.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) {
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}


		// -- templateId --
		internal static int GettemplateIdMinCount() { return 0; }

		/// <summary>
		/// templateId may be absent or repeat without limit (0 to Int32.MaxValue).
		/// </summary>
		internal static int templateIdMinCount {
			get {
				return 0;
			}
		}


		internal static int GettemplateIdMaxCount() { return Int32.MaxValue; }

		internal static int templateIdMaxCount {
			get {
				return Int32.MaxValue;
			}
		}


		internal int GettemplateIdCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal int templateIdCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}


		internal bool HastemplateId() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}


		/// <summary>
		/// Detached templateId element wrapped in II; attach it with AddtemplateId or
		/// InserttemplateIdAt.
		/// </summary>
		internal II NewtemplateId() {
			return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}

		internal II GettemplateIdAt(int index) {
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal XmlNode GetStartingtemplateIdCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		/// <summary>
		/// Returns an II wrapper over the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal II GettemplateIdValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new II(curNode);
		}

		internal II GettemplateId() {
			return GettemplateIdAt(0);
		}

		internal II templateId {
			get {
				return GettemplateIdAt(0);
			}
		}


		internal void RemovetemplateIdAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Clears every templateId by removing index 0 while any remain; with two present it runs
		/// twice.
		/// </summary>
		internal void RemovetemplateId() {
			while (HastemplateId()) RemovetemplateIdAt(0);
		}


		/// <summary>
		/// Appends a further templateId; existing ones are kept, since the kind is unbounded.
		/// </summary>
		internal void AddtemplateId(II newValue) {
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}

		internal void InserttemplateIdAt(II newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		internal void ReplacetemplateIdAt(II newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}


		// -- id --
		internal static int GetidMinCount() { return 0; }

		internal static int idMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// id is unbounded like templateId and shares the II wrapper type, but it is matched by the
		/// local name id.
		/// </summary>
		internal static int GetidMaxCount() { return Int32.MaxValue; }

		internal static int idMaxCount {
			get {
				return Int32.MaxValue;
			}
		}


		internal int GetidCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal int idCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
			}
		}


		internal bool Hasid() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}


		/// <summary>
		/// Detached id element in urn:hl7-org:v3, wrapped in II.
		/// </summary>
		internal II Newid() {
			return new II(domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
		}

		internal II GetidAt(int index) {
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
		}

		internal XmlNode GetStartingidCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal XmlNode GetAdvancedidCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in II; a null cursor, meaning past the last id, throws
		/// XmlException.
		/// </summary>
		internal II GetidValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new II(curNode);
		}

		internal II Getid() {
			return GetidAt(0);
		}

		internal II id {
			get {
				return GetidAt(0);
			}
		}


		internal void RemoveidAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
		}

		/// <summary>
		/// Removes all ids, always at index 0 because each removal moves the next id into that
		/// position.
		/// </summary>
		internal void Removeid() {
			while (Hasid()) RemoveidAt(0);
		}


		/// <summary>
		/// Adds one more id after the existing ones; nothing here checks for duplicates.
		/// </summary>
		internal void Addid(II newValue) {
			AppendDomElement("urn:hl7-org:v3", "id", newValue);
		}

		internal void InsertidAt(II newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}

		internal void ReplaceidAt(II newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}


		// -- code --
		internal static int GetcodeMinCount() { return 0; }

		internal static int codeMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// code is optional and appears at most once.
		/// </summary>
		internal static int GetcodeMaxCount() { return 1; }

		internal static int codeMaxCount {
			get {
				return 1;
			}
		}


		internal int GetcodeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal int codeCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
			}
		}


		internal bool Hascode() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}


		/// <summary>
		/// Detached code element wrapped in CD, created through the owner document of domNode.
		/// </summary>
		internal CD Newcode() {
			return new CD(domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}

		internal CD GetcodeAt(int index) {
			return new CD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
		}

		internal XmlNode GetStartingcodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}

		internal CD GetcodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CD(curNode);
		}

		internal CD Getcode() {
			return GetcodeAt(0);
		}

		internal CD code {
			get {
				return GetcodeAt(0);
			}
		}


		internal void RemovecodeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
		}

		/// <summary>
		/// Removes index 0 only, matching the maximum of one.
		/// </summary>
		internal void Removecode() {
			RemovecodeAt(0);
		}


		/// <summary>
		/// Appends without consulting codeMaxCount; check Hascode first to stay within one.
		/// </summary>
		internal void Addcode(CD newValue) {
			AppendDomElement("urn:hl7-org:v3", "code", newValue);
		}

		internal void InsertcodeAt(CD newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		internal void ReplacecodeAt(CD newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}


		// -- text --
		internal static int GettextMinCount() { return 0; }

		internal static int textMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// text is optional and single, bounds 0 and 1.
		/// </summary>
		internal static int GettextMaxCount() { return 1; }

		internal static int textMaxCount {
			get {
				return 1;
			}
		}


		internal int GettextCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "text");
		}

		internal int textCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "text");
			}
		}


		internal bool Hastext() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "text");
		}


		/// <summary>
		/// Detached text element wrapped in ED; it only joins the tree through Addtext,
		/// InserttextAt or ReplacetextAt.
		/// </summary>
		internal ED Newtext() {
			return new ED(domNode.OwnerDocument.CreateElement("text", "urn:hl7-org:v3"));
		}

		internal ED GettextAt(int index) {
			return new ED(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index));
		}

		internal XmlNode GetStartingtextCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text");
		}

		internal XmlNode GetAdvancedtextCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode);
		}

		/// <summary>
		/// Null cursor throws XmlException; otherwise the node is wrapped in ED.
		/// </summary>
		internal ED GettextValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new ED(curNode);
		}

		internal ED Gettext() {
			return GettextAt(0);
		}

		internal ED text {
			get {
				return GettextAt(0);
			}
		}


		internal void RemovetextAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index);
		}

		/// <summary>
		/// Removes the first text child only, which covers the single allowed occurrence.
		/// </summary>
		internal void Removetext() {
			RemovetextAt(0);
		}


		internal void Addtext(ED newValue) {
			AppendDomElement("urn:hl7-org:v3", "text", newValue);
		}

		internal void InserttextAt(ED newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}

		internal void ReplacetextAt(ED newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}


		// -- statusCode --
		internal static int GetstatusCodeMinCount() { return 0; }

		/// <summary>
		/// statusCode is optional and single.
		/// </summary>
		internal static int statusCodeMinCount {
			get {
				return 0;
			}
		}


		internal static int GetstatusCodeMaxCount() { return 1; }

		internal static int statusCodeMaxCount {
			get {
				return 1;
			}
		}


		internal int GetstatusCodeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

		internal int statusCodeCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "statusCode");
			}
		}


		internal bool HasstatusCode() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}


		/// <summary>
		/// Uses CS2 like realmCode; only the element name statusCode differs.
		/// </summary>
		internal CS2 NewstatusCode() {
			return new CS2(domNode.OwnerDocument.CreateElement("statusCode", "urn:hl7-org:v3"));
		}

		internal CS2 GetstatusCodeAt(int index) {
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index));
		}

		internal XmlNode GetStartingstatusCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

		internal XmlNode GetAdvancedstatusCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode);
		}

		internal CS2 GetstatusCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CS2(curNode);
		}

		internal CS2 GetstatusCode() {
			return GetstatusCodeAt(0);
		}

		internal CS2 statusCode {
			get {
				return GetstatusCodeAt(0);
			}
		}


		internal void RemovestatusCodeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index);
		}

		/// <summary>
		/// Removes index 0 only, unlike RemoverealmCode, which loops over the same wrapper type.
		/// </summary>
		internal void RemovestatusCode() {
			RemovestatusCodeAt(0);
		}


		internal void AddstatusCode(CS2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "statusCode", newValue);
		}

		internal void InsertstatusCodeAt(CS2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "statusCode", index, newValue);
		}

		internal void ReplacestatusCodeAt(CS2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "statusCode", index, newValue);
		}


		// -- effectiveTime --
		internal static int GeteffectiveTimeMinCount() { return 0; }

		internal static int effectiveTimeMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// effectiveTime is optional and single.
		/// </summary>
		internal static int GeteffectiveTimeMaxCount() { return 1; }

		internal static int effectiveTimeMaxCount {
			get {
				return 1;
			}
		}


		internal int GeteffectiveTimeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		internal int effectiveTimeCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
			}
		}


		internal bool HaseffectiveTime() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}


		/// <summary>
		/// Detached effectiveTime element wrapped in IVL_TS.
		/// </summary>
		internal IVL_TS NeweffectiveTime() {
			return new IVL_TS(domNode.OwnerDocument.CreateElement("effectiveTime", "urn:hl7-org:v3"));
		}

		internal IVL_TS GeteffectiveTimeAt(int index) {
			return new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index));
		}

		internal XmlNode GetStartingeffectiveTimeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}

		internal XmlNode GetAdvancedeffectiveTimeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode);
		}

		/// <summary>
		/// A null cursor throws XmlException; otherwise the node is wrapped as IVL_TS.
		/// </summary>
		internal IVL_TS GeteffectiveTimeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new IVL_TS(curNode);
		}

		internal IVL_TS GeteffectiveTime() {
			return GeteffectiveTimeAt(0);
		}

		internal IVL_TS effectiveTime {
			get {
				return GeteffectiveTimeAt(0);
			}
		}


		internal void RemoveeffectiveTimeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index);
		}

		/// <summary>
		/// Removes index 0, which is enough under the maximum of one.
		/// </summary>
		internal void RemoveeffectiveTime() {
			RemoveeffectiveTimeAt(0);
		}


		internal void AddeffectiveTime(IVL_TS newValue) {
			AppendDomElement("urn:hl7-org:v3", "effectiveTime", newValue);
		}

		internal void InserteffectiveTimeAt(IVL_TS newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}

		internal void ReplaceeffectiveTimeAt(IVL_TS newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}


		// -- priorityCode --
		internal static int GetpriorityCodeMinCount() { return 0; }

		internal static int priorityCodeMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// priorityCode is optional and single.
		/// </summary>
		internal static int GetpriorityCodeMaxCount() { return 1; }

		internal static int priorityCodeMaxCount {
			get {
				return 1;
			}
		}


		internal int GetpriorityCodeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}

		internal int priorityCodeCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
			}
		}


		internal bool HaspriorityCode() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}


		/// <summary>
		/// Detached priorityCode element wrapped in CE.
		/// </summary>
		internal CE NewpriorityCode() {
			return new CE(domNode.OwnerDocument.CreateElement("priorityCode", "urn:hl7-org:v3"));
		}

		internal CE GetpriorityCodeAt(int index) {
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "priorityCode", index));
		}

		internal XmlNode GetStartingpriorityCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}

		internal XmlNode GetAdvancedpriorityCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode);
		}

		internal CE GetpriorityCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CE(curNode);
		}

		internal CE GetpriorityCode() {
			return GetpriorityCodeAt(0);
		}

		internal CE priorityCode {
			get {
				return GetpriorityCodeAt(0);
			}
		}


		internal void RemovepriorityCodeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "priorityCode", index);
		}

		/// <summary>
		/// Single removal at index 0, consistent with the maximum of one.
		/// </summary>
		internal void RemovepriorityCode() {
			RemovepriorityCodeAt(0);
		}


		internal void AddpriorityCode(CE newValue) {
			AppendDomElement("urn:hl7-org:v3", "priorityCode", newValue);
		}

		internal void InsertpriorityCodeAt(CE newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "priorityCode", index, newValue);
		}

		internal void ReplacepriorityCodeAt(CE newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "priorityCode", index, newValue);
		}


		// -- performer --
		internal static int GetperformerMinCount() { return 0; }

		internal static int performerMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// performer may repeat without limit.
		/// </summary>
		internal static int GetperformerMaxCount() { return Int32.MaxValue; }

		internal static int performerMaxCount {
			get {
				return Int32.MaxValue;
			}
		}


		internal int GetperformerCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "performer");
		}

		internal int performerCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "performer");
			}
		}


		internal bool Hasperformer() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "performer");
		}


		/// <summary>
		/// Detached performer element wrapped in POCD_MT000040_Performer2; fill it before or after
		/// attaching through Addperformer.
		/// </summary>
		internal POCD_MT000040_Performer2 Newperformer() {
			return new POCD_MT000040_Performer2(domNode.OwnerDocument.CreateElement("performer", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Performer2 GetperformerAt(int index) {
			return new POCD_MT000040_Performer2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index));
		}

		internal XmlNode GetStartingperformerCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer");
		}

		internal XmlNode GetAdvancedperformerCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode);
		}

		/// <summary>
		/// A null cursor throws XmlException; otherwise the node is wrapped as
		/// POCD_MT000040_Performer2.
		/// </summary>
		internal POCD_MT000040_Performer2 GetperformerValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_Performer2(curNode);
		}

		internal POCD_MT000040_Performer2 Getperformer() {
			return GetperformerAt(0);
		}

		internal POCD_MT000040_Performer2 performer {
			get {
				return GetperformerAt(0);
			}
		}


		internal void RemoveperformerAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index);
		}

		/// <summary>
		/// Loops until no performer is left, always at index 0; with four performers it runs four
		/// times.
		/// </summary>
		internal void Removeperformer() {
			while (Hasperformer()) RemoveperformerAt(0);
		}


		/// <summary>
		/// Appends a performer after the existing ones through AppendDomElement.
		/// </summary>
		internal void Addperformer(POCD_MT000040_Performer2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "performer", newValue);
		}

		internal void InsertperformerAt(POCD_MT000040_Performer2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "performer", index, newValue);
		}

		internal void ReplaceperformerAt(POCD_MT000040_Performer2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "performer", index, newValue);
		}


		// -- author --
		internal static int GetauthorMinCount() { return 0; }

		internal static int authorMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// author may repeat without limit.
		/// </summary>
		internal static int GetauthorMaxCount() { return Int32.MaxValue; }

		internal static int authorMaxCount {
			get {
				return Int32.MaxValue;
			}
		}


		internal int GetauthorCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "author");
		}

		internal int authorCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "author");
			}
		}


		internal bool Hasauthor() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "author");
		}


		/// <summary>
		/// Detached author element wrapped in POCD_MT000040_Author.
		/// </summary>
		internal POCD_MT000040_Author Newauthor() {
			return new POCD_MT000040_Author(domNode.OwnerDocument.CreateElement("author", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Author GetauthorAt(int index) {
			return new POCD_MT000040_Author(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index));
		}

		internal XmlNode GetStartingauthorCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author");
		}

		internal XmlNode GetAdvancedauthorCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode);
		}

		internal POCD_MT000040_Author GetauthorValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_Author(curNode);
		}

		internal POCD_MT000040_Author Getauthor() {
			return GetauthorAt(0);
		}

		internal POCD_MT000040_Author author {
			get {
				return GetauthorAt(0);
			}
		}


		internal void RemoveauthorAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index);
		}

		/// <summary>
		/// Removes every author, one index-0 removal per iteration, until Hasauthor is false.
		/// </summary>
		internal void Removeauthor() {
			while (Hasauthor()) RemoveauthorAt(0);
		}


		internal void Addauthor(POCD_MT000040_Author newValue) {
			AppendDomElement("urn:hl7-org:v3", "author", newValue);
		}

		internal void InsertauthorAt(POCD_MT000040_Author newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}

		internal void ReplaceauthorAt(POCD_MT000040_Author newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}


		// -- participant --
		internal static int GetparticipantMinCount() { return 0; }

		internal static int participantMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// participant may repeat without limit.
		/// </summary>
		internal static int GetparticipantMaxCount() { return Int32.MaxValue; }

		internal static int participantMaxCount {
			get {
				return Int32.MaxValue;
			}
		}


		internal int GetparticipantCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "participant");
		}

		internal int participantCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "participant");
			}
		}


		internal bool Hasparticipant() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "participant");
		}


		/// <summary>
		/// Detached participant element wrapped in POCD_MT000040_Participant2.
		/// </summary>
		internal POCD_MT000040_Participant2 Newparticipant() {
			return new POCD_MT000040_Participant2(domNode.OwnerDocument.CreateElement("participant", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Participant2 GetparticipantAt(int index) {
			return new POCD_MT000040_Participant2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index));
		}

		internal XmlNode GetStartingparticipantCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant");
		}

		internal XmlNode GetAdvancedparticipantCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode);
		}

		internal POCD_MT000040_Participant2 GetparticipantValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_Participant2(curNode);
		}

		internal POCD_MT000040_Participant2 Getparticipant() {
			return GetparticipantAt(0);
		}

		internal POCD_MT000040_Participant2 participant {
			get {
				return GetparticipantAt(0);
			}
		}


		internal void RemoveparticipantAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index);
		}

		/// <summary>
		/// Clears all participant children by repeated removal at index 0.
		/// </summary>
		internal void Removeparticipant() {
			while (Hasparticipant()) RemoveparticipantAt(0);
		}


		internal void Addparticipant(POCD_MT000040_Participant2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "participant", newValue);
		}

		internal void InsertparticipantAt(POCD_MT000040_Participant2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "participant", index, newValue);
		}

		internal void ReplaceparticipantAt(POCD_MT000040_Participant2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "participant", index, newValue);
		}


		// -- entryRelationship --
		internal static int GetentryRelationshipMinCount() { return 0; }

		internal static int entryRelationshipMinCount {
			get {
				return 0;
			}
		}


		/// <summary>
		/// entryRelationship may repeat without limit.
		/// </summary>
		internal static int GetentryRelationshipMaxCount() { return Int32.MaxValue; }

		internal static int entryRelationshipMaxCount {
			get {
				return Int32.MaxValue;
			}
		}


		internal int GetentryRelationshipCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}

		internal int entryRelationshipCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
			}
		}


		internal bool HasentryRelationship() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}


		/// <summary>
		/// Detached entryRelationship element wrapped in POCD_MT000040_EntryRelationship.
		/// AdjustPrefix recurses into this same wrapper type once the element is attached.
		/// </summary>
		internal POCD_MT000040_EntryRelationship NewentryRelationship() {
			return new POCD_MT000040_EntryRelationship(domNode.OwnerDocument.CreateElement("entryRelationship", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_EntryRelationship GetentryRelationshipAt(int index) {
			return new POCD_MT000040_EntryRelationship(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index));
		}

		internal XmlNode GetStartingentryRelationshipCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}

		internal XmlNode GetAdvancedentryRelationshipCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode);
		}

		internal POCD_MT000040_EntryRelationship GetentryRelationshipValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_EntryRelationship(curNode);
		}

		internal POCD_MT000040_EntryRelationship GetentryRelationship() {
			return GetentryRelationshipAt(0);
		}

		internal POCD_MT000040_EntryRelationship entryRelationship {
			get {
				return GetentryRelationshipAt(0);
			}
		}


		internal void RemoveentryRelationshipAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index);
		}

		/// <summary>
		/// Removes every entryRelationship by repeatedly taking index 0 until none remains.
		/// </summary>
		internal void RemoveentryRelationship() {
			while (HasentryRelationship()) RemoveentryRelationshipAt(0);
		}


		/// <summary>
		/// Appends one more entryRelationship after any already present.
		/// </summary>
		internal void AddentryRelationship(POCD_MT000040_EntryRelationship newValue) {
			AppendDomElement("urn:hl7-org:v3", "entryRelationship", newValue);
		}

		internal void InsertentryRelationshipAt(POCD_MT000040_EntryRelationship newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "entryRelationship", index, newValue);
		}

		internal void ReplaceentryRelationshipAt(POCD_MT000040_EntryRelationship newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "entryRelationship", index, newValue);
		}

		/// <summary>
		/// Points each of the sixteen collections at this instance. Every collection field must
		/// appear here: one left out keeps a null parent, and the first MoveNext on its enumerator
		/// would throw when it reads the count.
		/// </summary>
		private void SetCollectionParents() {
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MymoodCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myids.Parent = this;
			Mycodes.Parent = this;
			Mytexts.Parent = this;
			MystatusCodes.Parent = this;
			MyeffectiveTimes.Parent = this;
			MypriorityCodes.Parent = this;
			Myperformers.Parent = this;
			Myauthors.Parent = this;
			Myparticipants.Parent = this;
			MyentryRelationships.Parent = this;
		}

		/// <summary>
		/// Holds only the parent reference. The typed GetEnumerator lets foreach over MynullFlavors
		/// yield NullFlavor values, while the explicit IEnumerable member serves non-generic
		/// callers.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			/// <summary>
			/// Write-only property with no getter; SetCollectionParents is what assigns it.
			/// </summary>
			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			/// <summary>
			/// Each call starts a new enumerator at position -1 over the parent as it is at that
			/// moment.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator() {
				return new nullFlavorEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Walks by index, not by node: MoveNext compares against the live nullFlavorCount, and
		/// Current calls GetnullFlavorAt each time it is read.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal nullFlavorEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				// Starts at -1 so that the first MoveNext lands on index 0.
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Increments before comparing. With one nullFlavor the calls return true at index 0
			/// and then false at index 1; with none, the first call already returns false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Not cached: each read builds a new NullFlavor from the attribute text. Reading
			/// before the first MoveNext passes -1 to GetnullFlavorAt.
			/// </summary>
			internal NullFlavor Current {
				get {
					return (parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// The non-generic member forwards to the typed Current, so both paths read the same
			/// index.
			/// </summary>
			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		/// <summary>
		/// Same shape as nullFlavorCollection, yielding SchemaString values read from the classCode
		/// attribute.
		/// </summary>
		internal class classCodeCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal classCodeEnumerator GetEnumerator() {
				return new classCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		internal class classCodeEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal classCodeEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// With the required single classCode present, MoveNext returns true once and then
			/// false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.classCodeCount);
			}

			internal SchemaString Current {
				get {
					return (parent.GetclassCodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		/// <summary>
		/// Enumerable view over moodCode that yields x_DocumentEncounterMood values.
		/// </summary>
		internal class moodCodeCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal moodCodeEnumerator GetEnumerator() {
				return new moodCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		internal class moodCodeEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal moodCodeEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Increments first and then checks against moodCodeCount, which is read fresh on every
			/// call.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.moodCodeCount);
			}

			internal x_DocumentEncounterMood Current {
				get {
					return (parent.GetmoodCodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		/// <summary>
		/// First of the element collections; its enumerator yields CS2 wrappers over realmCode
		/// children.
		/// </summary>
		internal class realmCodeCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal realmCodeEnumerator GetEnumerator() {
				return new realmCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		internal class realmCodeEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal realmCodeEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Because the count is read on every step, removing a realmCode during a foreach
			/// shifts later ones down. For example, with three present, removing index 0 while at
			/// index 0 leaves two, and the next step reads index 1, the original third, so the
			/// original second is skipped. Adding extends the walk instead.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.realmCodeCount);
			}

			/// <summary>
			/// Builds a fresh CS2 wrapper around the indexed element on every read, so two reads
			/// give two wrapper objects over the same node.
			/// </summary>
			internal CS2 Current {
				get {
					return (parent.GetrealmCodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class typeIdCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal typeIdEnumerator GetEnumerator() {
				return new typeIdEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates typeId children, normally zero or one steps given the maximum of one.
		/// </summary>
		internal class typeIdEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal typeIdEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.typeIdCount);
			}

			internal POCD_MT000040_InfrastructureRoot_typeId Current {
				get {
					return (parent.GettypeIdAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class templateIdCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal templateIdEnumerator GetEnumerator() {
				return new templateIdEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates templateId children as II wrappers, rereading templateIdCount at each step.
		/// </summary>
		internal class templateIdEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal templateIdEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.templateIdCount);
			}

			internal II Current {
				get {
					return (parent.GettemplateIdAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class idCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal idEnumerator GetEnumerator() {
				return new idEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates id children in document order as II wrappers.
		/// </summary>
		internal class idEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal idEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Returns false once nIndex reaches idCount; with no ids, the very first call returns
			/// false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.idCount);
			}

			internal II Current {
				get {
					return (parent.GetidAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class codeCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal codeEnumerator GetEnumerator() {
				return new codeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates code children as CD wrappers, normally zero or one steps.
		/// </summary>
		internal class codeEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal codeEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.codeCount);
			}

			internal CD Current {
				get {
					return (parent.GetcodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class textCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal textEnumerator GetEnumerator() {
				return new textEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates text children as ED wrappers.
		/// </summary>
		internal class textEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal textEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.textCount);
			}

			internal ED Current {
				get {
					return (parent.GettextAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class statusCodeCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal statusCodeEnumerator GetEnumerator() {
				return new statusCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates statusCode children as CS2 wrappers; same logic as the realmCode enumerator.
		/// </summary>
		internal class statusCodeEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal statusCodeEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.statusCodeCount);
			}

			internal CS2 Current {
				get {
					return (parent.GetstatusCodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class effectiveTimeCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal effectiveTimeEnumerator GetEnumerator() {
				return new effectiveTimeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates effectiveTime children as IVL_TS wrappers.
		/// </summary>
		internal class effectiveTimeEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal effectiveTimeEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.effectiveTimeCount);
			}

			internal IVL_TS Current {
				get {
					return (parent.GeteffectiveTimeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class priorityCodeCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal priorityCodeEnumerator GetEnumerator() {
				return new priorityCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates priorityCode children as CE wrappers.
		/// </summary>
		internal class priorityCodeEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal priorityCodeEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.priorityCodeCount);
			}

			internal CE Current {
				get {
					return (parent.GetpriorityCodeAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class performerCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal performerEnumerator GetEnumerator() {
				return new performerEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates performer children, building a POCD_MT000040_Performer2 wrapper on each Current
		/// read.
		/// </summary>
		internal class performerEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal performerEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// With two performers the calls return true, true, then false at index 2.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.performerCount);
			}

			internal POCD_MT000040_Performer2 Current {
				get {
					return (parent.GetperformerAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class authorCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal authorEnumerator GetEnumerator() {
				return new authorEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates author children as POCD_MT000040_Author wrappers; any change to the author
		/// count during the loop changes how far it runs.
		/// </summary>
		internal class authorEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal authorEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.authorCount);
			}

			internal POCD_MT000040_Author Current {
				get {
					return (parent.GetauthorAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class participantCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal participantEnumerator GetEnumerator() {
				return new participantEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates participant children as POCD_MT000040_Participant2 wrappers.
		/// </summary>
		internal class participantEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal participantEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.participantCount);
			}

			internal POCD_MT000040_Participant2 Current {
				get {
					return (parent.GetparticipantAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}

		internal class entryRelationshipCollection : IEnumerable {
			POCD_MT000040_Encounter parent;

			internal POCD_MT000040_Encounter Parent {
				set {
					parent = value;
				}
			}

			internal entryRelationshipEnumerator GetEnumerator() {
				return new entryRelationshipEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Iterates entryRelationship children; the step limit is reread from
		/// entryRelationshipCount each time.
		/// </summary>
		internal class entryRelationshipEnumerator : IEnumerator {
			int nIndex;
			POCD_MT000040_Encounter parent;

			internal entryRelationshipEnumerator(POCD_MT000040_Encounter par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Compares the incremented index against the live entryRelationshipCount, so an
			/// entryRelationship appended mid-loop is still visited.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.entryRelationshipCount);
			}

			/// <summary>
			/// Each read calls GetentryRelationshipAt with the current index and wraps the element
			/// it finds.
			/// </summary>
			internal POCD_MT000040_EntryRelationship Current {
				get {
					return (parent.GetentryRelationshipAt(nIndex));
				}
			}

			object IEnumerator.Current {
				get {
					return Current;
				}
			}

		}



	}
}
