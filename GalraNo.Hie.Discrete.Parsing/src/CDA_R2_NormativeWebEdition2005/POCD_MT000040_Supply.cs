/*
 * Wraps one supply element of an HL7 v3 clinical document, held as a System.Xml DOM node through
 * the Node base class. It gives typed read and write access to its nullFlavor and moodCode
 * attributes and to seventeen kinds of child elements in the urn:hl7-org:v3 namespace. Every
 * accessor goes to the DOM on each call: counts, lookups, inserts and removals are passed to Node
 * helpers keyed by node kind, namespace and local name, and getters build new wrapper objects
 * around the existing DOM nodes. AdjustPrefix walks the same attributes and elements, plus
 * classCode, and recurses into each child's own wrapper type. Each constructor points the nineteen
 * collection fields back at the instance, which is what lets foreach over them read the live
 * children.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System;
	using System.Xml;
	using System.Collections.Generic;

	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	/// <summary>
	/// POCD_MT000040_Supply.
	/// </summary>
	
	internal class POCD_MT000040_Supply : Node {
		/// <summary>
		/// The nineteen My* fields are enumerable views, one per attribute or child element kind.
		/// They hold no items of their own and read only through the parent that
		/// SetCollectionParents assigns, so until that assignment their enumerators would have a
		/// null parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal moodCodeCollection MymoodCodes = new moodCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal idCollection Myids = new idCollection();
		internal codeCollection Mycodes = new codeCollection();
		internal textCollection Mytexts = new textCollection();
		internal statusCodeCollection MystatusCodes = new statusCodeCollection();
		internal effectiveTimeCollection MyeffectiveTimes = new effectiveTimeCollection();
		internal priorityCodeCollection MypriorityCodes = new priorityCodeCollection();
		internal repeatNumberCollection MyrepeatNumbers = new repeatNumberCollection();
		internal independentIndCollection MyindependentInds = new independentIndCollection();
		internal quantityCollection Myquantitys = new quantityCollection();
		internal expectedUseTimeCollection MyexpectedUseTimes = new expectedUseTimeCollection();
		internal performerCollection Myperformers = new performerCollection();
		internal authorCollection Myauthors = new authorCollection();
		internal participantCollection Myparticipants = new participantCollection();
		internal entryRelationshipCollection MyentryRelationships = new entryRelationshipCollection();
		/// <summary>
		/// Each constructor lets the base Node bind or create the DOM node first and then points
		/// the collection views at this instance. C# runs the field initializers above before the
		/// base constructor call, so the collections already exist when SetCollectionParents runs.
		/// </summary>
		internal POCD_MT000040_Supply(System.Xml.XmlDocument doc) : 
				base(doc) {
			// Must follow the base call in every constructor; a constructor that skipped it would
			// leave all nineteen views without a parent.
			SetCollectionParents();
		}
		/// <summary>
		/// Wraps an existing DOM node; the child wrappers created in this class are built the same
		/// way on their own types, for example new CD(curNode).
		/// </summary>
		internal POCD_MT000040_Supply(System.Xml.XmlNode node) : 
				base(node) {
			SetCollectionParents();
		}
		/// <summary>
		/// Takes another Node wrapper; what it shares with that wrapper is decided by the base
		/// constructor.
		/// </summary>
		internal POCD_MT000040_Supply(Node node) : 
				base(node) {
			SetCollectionParents();
		}
		/// <summary>
		/// Builds the element from a namespace URI, prefix and local name within a Document, as the
		/// base constructor resolves them.
		/// </summary>
		internal POCD_MT000040_Supply(Document doc, string namespaceURI, string prefix, string name) : 
				base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		/// <summary>
		/// Visits the three attributes first and then each child element kind in a fixed order.
		/// Attributes are passed to InternalAdjustPrefix with false and elements with true, and
		/// every element is then wrapped in its own type so that type's AdjustPrefix handles the
		/// element's own attributes and descendants.
		/// </summary>
		internal override void AdjustPrefix()  {
			// Attributes are matched with an empty namespace, meaning unqualified attributes. XML
			// allows only one attribute of a given name on an element, so this loop and the next
			// two run at most once.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Attribute, "", "nullFlavor", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			// classCode is visited here even though this class has no accessors for it, so a
			// supply element that carries it still has that attribute adjusted.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Attribute, "", "classCode"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Attribute, "", "classCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Attribute, "", "moodCode"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Attribute, "", "moodCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			// Elements are matched in the HL7 v3 namespace. After the element's own prefix is
			// handled, the CS2 wrapper carries the adjustment into realmCode's content.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new CS2(curNode).AdjustPrefix();
			}
			// typeId children recurse through POCD_MT000040_InfrastructureRoot_typeId, the same
			// type NewtypeId and GettypeIdAt return.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
			}
			// templateId and the id loop below both recurse through II, matching the wrapper type
			// their accessors use.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new II(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new II(curNode).AdjustPrefix();
			}
			// code recurses through CD, the same type as the code accessors.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "code", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new CD(curNode).AdjustPrefix();
			}
			// text recurses through ED.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "text"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "text", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new ED(curNode).AdjustPrefix();
			}
			// statusCode uses CS2, the same wrapper as realmCode.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "statusCode"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new CS2(curNode).AdjustPrefix();
			}
			// effectiveTime recurses through SXCM_TS, while expectedUseTime further down uses
			// IVL_TS; each loop must use the type that matches its accessors so the right nested
			// names are visited.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new SXCM_TS(curNode).AdjustPrefix();
			}
			// priorityCode recurses through CE.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new CE(curNode).AdjustPrefix();
			}
			// repeatNumber recurses through IVL_INT.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "repeatNumber", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new IVL_INT(curNode).AdjustPrefix();
			}
			// independentInd recurses through BL2.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "independentInd"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "independentInd", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new BL2(curNode).AdjustPrefix();
			}
			// quantity recurses through PQ.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "quantity"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "quantity", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new PQ(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "expectedUseTime"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "expectedUseTime", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new IVL_TS(curNode).AdjustPrefix();
			}
			// The participation children (performer, author, participant, entryRelationship)
			// recurse through their own POCD_MT000040 wrapper types, which carries the adjustment
			// down into their nested content.
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "performer"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "performer", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_Performer2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "author"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "author", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_Author(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "participant"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "participant", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_Participant2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship"); curNode != null; curNode = this.GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_EntryRelationship(curNode).AdjustPrefix();
			}
		}
		/// <summary>
		/// nullFlavor may occur zero or one time. The static method and the static property return
		/// the same constant, for callers that check occurrence limits; none of the accessors in
		/// this class compares the live count with these limits.
		/// </summary>
		internal static int GetnullFlavorMinCount() {
			return 0;
		}
		internal static int nullFlavorMinCount {
			get {
				return 0;
			}
		}
		internal static int GetnullFlavorMaxCount() {
			return 1;
		}
		internal static int nullFlavorMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts unqualified attributes named nullFlavor on this element; since it is an
		/// attribute, the result can only be 0 or 1.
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
		/// Check this before GetnullFlavor or the nullFlavor property, which both read index 0.
		/// </summary>
		internal bool HasnullFlavor() {
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// Returns an empty NullFlavor value rather than a DOM node. The attribute is created only
		/// when AddnullFlavor or InsertnullFlavorAt writes the value's string form.
		/// </summary>
		internal NullFlavor NewnullFlavor() {
			return new NullFlavor();
		}
		/// <summary>
		/// Reads the attribute text through GetDomNodeValue and wraps it in a NullFlavor. Only
		/// index 0 can match an attribute.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index) {
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}
		/// <summary>
		/// Cursor form of iteration: start with this node, move on with
		/// GetAdvancednullFlavorCursor, and stop when it returns null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}
		/// <summary>
		/// Reads curNode.Value directly instead of going through GetDomNodeValue. A null cursor,
		/// such as one that has run past the last match, raises XmlException "Out of range".
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new NullFlavor(curNode.Value);
		}
		/// <summary>
		/// Both this method and the property below read index 0, so they are meaningful only when
		/// HasnullFlavor is true.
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
		/// Removes index 0 only, which for a single attribute is all there is.
		/// </summary>
		internal void RemovenullFlavor() {
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// A value whose IsNull() is true is dropped, so adding an empty NullFlavor leaves the
		/// element unchanged. Otherwise its ToString() text becomes the attribute value.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue) {
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			}
		}
		/// <summary>
		/// Applies the same IsNull filter as AddnullFlavor; the index is passed on to
		/// InsertDomChildAt as given.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Unlike Add and Insert, Replace has no IsNull check and always writes newValue.ToString()
		/// at the index.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// moodCode has both minimum and maximum 1, which makes it the only required member among
		/// all the accessors here; every other minimum is 0.
		/// </summary>
		internal static int GetmoodCodeMinCount() {
			return 1;
		}
		internal static int moodCodeMinCount {
			get {
				return 1;
			}
		}
		internal static int GetmoodCodeMaxCount() {
			return 1;
		}
		internal static int moodCodeMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts the unqualified moodCode attribute, so a valid element gives exactly 1 and an
		/// element still under construction may give 0.
		/// </summary>
		internal int GetmoodCodeCount() {
			return DomChildCount(NodeType.Attribute, "", "moodCode");
		}
		internal int moodCodeCount {
			get {
				return DomChildCount(NodeType.Attribute, "", "moodCode");
			}
		}
		internal bool HasmoodCode() {
			return HasDomChild(NodeType.Attribute, "", "moodCode");
		}
		/// <summary>
		/// Returns an empty x_DocumentSubstanceMood value; nothing is written until AddmoodCode or
		/// InsertmoodCodeAt receives a value that is not null.
		/// </summary>
		internal x_DocumentSubstanceMood NewmoodCode() {
			return new x_DocumentSubstanceMood();
		}
		/// <summary>
		/// Wraps the attribute's text from GetDomNodeValue in x_DocumentSubstanceMood; only index 0
		/// can exist.
		/// </summary>
		internal x_DocumentSubstanceMood GetmoodCodeAt(int index) {
			return new x_DocumentSubstanceMood(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
		}
		internal System.Xml.XmlNode GetStartingmoodCodeCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "moodCode");
		}
		internal System.Xml.XmlNode GetAdvancedmoodCodeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode);
		}
		/// <summary>
		/// Same cursor rule as nullFlavor: a null cursor throws XmlException "Out of range", and
		/// otherwise curNode.Value is wrapped.
		/// </summary>
		internal x_DocumentSubstanceMood GetmoodCodeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new x_DocumentSubstanceMood(curNode.Value);
		}
		/// <summary>
		/// The method and the property both read index 0; because moodCode is required, callers may
		/// treat its absence as a malformed element, and HasmoodCode tells them which case applies.
		/// </summary>
		internal x_DocumentSubstanceMood GetmoodCode() {
			return GetmoodCodeAt(0);
		}
		internal x_DocumentSubstanceMood moodCode {
			get {
				return GetmoodCodeAt(0);
			}
		}
		internal void RemovemoodCodeAt(int index) {
			RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
		}
		/// <summary>
		/// Deletes the single moodCode attribute and leaves the element below its required minimum
		/// of 1 until a new value is added.
		/// </summary>
		internal void RemovemoodCode() {
			RemovemoodCodeAt(0);
		}
		/// <summary>
		/// Values whose IsNull() is true are skipped, as with nullFlavor, so
		/// AddmoodCode(NewmoodCode()) writes nothing unless the value was set in between.
		/// </summary>
		internal void AddmoodCode(x_DocumentSubstanceMood newValue) {
			if (!newValue.IsNull()) {
				AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
			}
		}
		internal void InsertmoodCodeAt(x_DocumentSubstanceMood newValue, int index) {
			if (!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
			}
		}
		/// <summary>
		/// Writes newValue.ToString() with no IsNull check, unlike the Add and Insert methods
		/// above.
		/// </summary>
		internal void ReplacemoodCodeAt(x_DocumentSubstanceMood newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}
		/// <summary>
		/// realmCode may repeat: the minimum is 0 and the maximum is int.MaxValue, the largest int,
		/// which these accessors use wherever an element has no practical upper limit.
		/// </summary>
		internal static int GetrealmCodeMinCount() {
			return 0;
		}
		internal static int realmCodeMinCount {
			get {
				return 0;
			}
		}
		internal static int GetrealmCodeMaxCount() {
			return int.MaxValue;
		}
		internal static int realmCodeMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts only realmCode elements in the HL7 v3 namespace; other children do not change the
		/// result.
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
		/// Creates a detached realmCode element in the same owner document, in the HL7 v3 namespace
		/// with no prefix, and wraps it in CS2. It is not part of the tree until it is passed to
		/// AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode() {
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Wraps the index-th realmCode child, counted among realmCode elements only, so index 1 is
		/// the second realmCode even when other children lie between the two.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index) {
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
		internal System.Xml.XmlNode GetStartingrealmCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		/// <summary>
		/// Each step searches onward from curNode for the next realmCode, so the loop visits
		/// children in document order without looking up indices again.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}
		/// <summary>
		/// Wraps the cursor node directly in CS2; a null cursor throws XmlException "Out of range"
		/// instead of producing a wrapper over nothing.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new CS2(curNode);
		}
		/// <summary>
		/// Reads the first realmCode only; use the index, cursor or MyrealmCodes forms to reach the
		/// others.
		/// </summary>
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
		/// Because realmCode may repeat, this removes every one: each pass deletes the current
		/// first element until HasrealmCode is false, so three realmCode children take three
		/// passes.
		/// </summary>
		internal void RemoverealmCode() {
			while (HasrealmCode()) {
				RemoverealmCodeAt(0);
			}
		}
		/// <summary>
		/// Hands the wrapper to AppendDomElement under the realmCode name; the count is not
		/// compared with realmCodeMaxCount here.
		/// </summary>
		internal void AddrealmCode(CS2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		/// <summary>
		/// The index counts realmCode elements, as in GetrealmCodeAt.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		internal void ReplacerealmCodeAt(CS2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		/// <summary>
		/// typeId may occur zero or one time.
		/// </summary>
		internal static int GettypeIdMinCount() {
			return 0;
		}
		internal static int typeIdMinCount {
			get {
				return 0;
			}
		}
		internal static int GettypeIdMaxCount() {
			return 1;
		}
		internal static int typeIdMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts typeId elements in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached typeId element in this owner document and wraps it; it joins the tree
		/// only through AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
			return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new POCD_MT000040_InfrastructureRoot_typeId wrapper over the index-th typeId
		/// child on each call.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
		internal System.Xml.XmlNode GetStartingtypeIdCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}
		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor; otherwise wraps the node as is.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}
		/// <summary>
		/// Index 0 is the only valid position under the 0..1 limit; test HastypeId first if the
		/// element may be absent.
		/// </summary>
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
		/// With a maximum of 1, Remove deletes only index 0. If a document held two typeId
		/// elements, the second would remain after one call.
		/// </summary>
		internal void RemovetypeId() {
			RemovetypeIdAt(0);
		}
		/// <summary>
		/// Appends without checking the count, so calling it when HastypeId is already true gives
		/// two typeId children.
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
		/// <summary>
		/// templateId may repeat, from 0 up to int.MaxValue.
		/// </summary>
		internal static int GettemplateIdMinCount() {
			return 0;
		}
		internal static int templateIdMinCount {
			get {
				return 0;
			}
		}
		internal static int GettemplateIdMaxCount() {
			return int.MaxValue;
		}
		internal static int templateIdMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts templateId children in the HL7 v3 namespace.
		/// </summary>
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
		/// Returns a detached templateId element wrapped in II, the same wrapper type used for id;
		/// it must still be added to the tree.
		/// </summary>
		internal II NewtemplateId() {
			return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Index n picks the (n+1)th templateId element, skipping children with other names.
		/// </summary>
		internal II GettemplateIdAt(int index) {
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
		internal System.Xml.XmlNode GetStartingtemplateIdCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range"; otherwise the node is wrapped in II.
		/// </summary>
		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new II(curNode);
		}
		/// <summary>
		/// Gives the first templateId only; the others are reached by index, cursor or
		/// MytemplateIds.
		/// </summary>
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
		/// Clears every templateId by deleting index 0 until none remain, for example two passes
		/// for two children.
		/// </summary>
		internal void RemovetemplateId() {
			while (HastemplateId()) {
				RemovetemplateIdAt(0);
			}
		}
		/// <summary>
		/// AppendDomElement receives the II wrapper under the templateId name.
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
		/// <summary>
		/// id may repeat, from 0 up to int.MaxValue.
		/// </summary>
		internal static int GetidMinCount() {
			return 0;
		}
		internal static int idMinCount {
			get {
				return 0;
			}
		}
		internal static int GetidMaxCount() {
			return int.MaxValue;
		}
		internal static int idMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts id children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached id element wrapped in II; it is attached only when passed to Addid,
		/// InsertidAt or ReplaceidAt.
		/// </summary>
		internal II Newid() {
			return new II(domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new II wrapper around the index-th id child on each call.
		/// </summary>
		internal II GetidAt(int index) {
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
		}
		internal System.Xml.XmlNode GetStartingidCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}
		internal System.Xml.XmlNode GetAdvancedidCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode);
		}
		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor.
		/// </summary>
		internal II GetidValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new II(curNode);
		}
		/// <summary>
		/// Reads index 0, so use Hasid first when the element may have no id.
		/// </summary>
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
		/// Removes all id children, one pass per element, always deleting the current first one.
		/// </summary>
		internal void Removeid() {
			while (Hasid()) {
				RemoveidAt(0);
			}
		}
		/// <summary>
		/// Appends under the id name; templateId and id share the II type but are kept apart by
		/// element name.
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
		/// <summary>
		/// code may occur zero or one time.
		/// </summary>
		internal static int GetcodeMinCount() {
			return 0;
		}
		internal static int codeMinCount {
			get {
				return 0;
			}
		}
		internal static int GetcodeMaxCount() {
			return 1;
		}
		internal static int codeMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts code children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached code element wrapped in CD; it must be passed to Addcode,
		/// InsertcodeAt or ReplacecodeAt to enter the tree.
		/// </summary>
		internal CD Newcode() {
			return new CD(domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new CD wrapper over the index-th code child.
		/// </summary>
		internal CD GetcodeAt(int index) {
			return new CD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
		}
		internal System.Xml.XmlNode GetStartingcodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}
		internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal CD GetcodeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new CD(curNode);
		}
		/// <summary>
		/// Index 0 is the only position allowed by the 0..1 limit.
		/// </summary>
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
		/// Removes only index 0, as for the other single-occurrence elements.
		/// </summary>
		internal void Removecode() {
			RemovecodeAt(0);
		}
		/// <summary>
		/// No count check, so a second Addcode gives two code children.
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
		/// <summary>
		/// text may occur zero or one time.
		/// </summary>
		internal static int GettextMinCount() {
			return 0;
		}
		internal static int textMinCount {
			get {
				return 0;
			}
		}
		internal static int GettextMaxCount() {
			return 1;
		}
		internal static int textMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts text children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached text element wrapped in ED; it is attached only through Addtext,
		/// InserttextAt or ReplacetextAt.
		/// </summary>
		internal ED Newtext() {
			return new ED(domNode.OwnerDocument.CreateElement("text", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new ED wrapper over the index-th text child.
		/// </summary>
		internal ED GettextAt(int index) {
			return new ED(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index));
		}
		internal System.Xml.XmlNode GetStartingtextCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text");
		}
		internal System.Xml.XmlNode GetAdvancedtextCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal ED GettextValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new ED(curNode);
		}
		/// <summary>
		/// Reads index 0; check Hastext first when the element may be absent.
		/// </summary>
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
		/// Removes only the first text element.
		/// </summary>
		internal void Removetext() {
			RemovetextAt(0);
		}
		/// <summary>
		/// Appends through AppendDomElement without comparing the count with textMaxCount.
		/// </summary>
		internal void Addtext(ED newValue) {
			AppendDomElement("urn:hl7-org:v3", "text", newValue);
		}
		internal void InserttextAt(ED newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}
		internal void ReplacetextAt(ED newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}
		/// <summary>
		/// statusCode may occur zero or one time.
		/// </summary>
		internal static int GetstatusCodeMinCount() {
			return 0;
		}
		internal static int statusCodeMinCount {
			get {
				return 0;
			}
		}
		internal static int GetstatusCodeMaxCount() {
			return 1;
		}
		internal static int statusCodeMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts statusCode children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached statusCode element wrapped in CS2, the same wrapper type realmCode
		/// uses.
		/// </summary>
		internal CS2 NewstatusCode() {
			return new CS2(domNode.OwnerDocument.CreateElement("statusCode", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new CS2 wrapper over the index-th statusCode child.
		/// </summary>
		internal CS2 GetstatusCodeAt(int index) {
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index));
		}
		internal System.Xml.XmlNode GetStartingstatusCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}
		internal System.Xml.XmlNode GetAdvancedstatusCodeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal CS2 GetstatusCodeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new CS2(curNode);
		}
		/// <summary>
		/// Reads index 0 only.
		/// </summary>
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
		/// Removes only the first statusCode, which is enough under the limit of one.
		/// </summary>
		internal void RemovestatusCode() {
			RemovestatusCodeAt(0);
		}
		/// <summary>
		/// Appends without checking against statusCodeMaxCount.
		/// </summary>
		internal void AddstatusCode(CS2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "statusCode", newValue);
		}
		internal void InsertstatusCodeAt(CS2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "statusCode", index, newValue);
		}
		internal void ReplacestatusCodeAt(CS2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "statusCode", index, newValue);
		}
		/// <summary>
		/// effectiveTime may repeat, from 0 up to int.MaxValue.
		/// </summary>
		internal static int GeteffectiveTimeMinCount() {
			return 0;
		}
		internal static int effectiveTimeMinCount {
			get {
				return 0;
			}
		}
		internal static int GeteffectiveTimeMaxCount() {
			return int.MaxValue;
		}
		internal static int effectiveTimeMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts effectiveTime children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached effectiveTime element wrapped in SXCM_TS; it joins the tree only
		/// through Add, Insert or Replace.
		/// </summary>
		internal SXCM_TS NeweffectiveTime() {
			return new SXCM_TS(domNode.OwnerDocument.CreateElement("effectiveTime", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new SXCM_TS wrapper over the index-th effectiveTime child.
		/// </summary>
		internal SXCM_TS GeteffectiveTimeAt(int index) {
			return new SXCM_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index));
		}
		internal System.Xml.XmlNode GetStartingeffectiveTimeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}
		internal System.Xml.XmlNode GetAdvancedeffectiveTimeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal SXCM_TS GeteffectiveTimeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new SXCM_TS(curNode);
		}
		/// <summary>
		/// Returns only the first effectiveTime; the others are reached by index, cursor or
		/// MyeffectiveTimes.
		/// </summary>
		internal SXCM_TS GeteffectiveTime() {
			return GeteffectiveTimeAt(0);
		}
		internal SXCM_TS effectiveTime {
			get {
				return GeteffectiveTimeAt(0);
			}
		}
		internal void RemoveeffectiveTimeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index);
		}
		/// <summary>
		/// Clears every effectiveTime by deleting index 0 while any remain.
		/// </summary>
		internal void RemoveeffectiveTime() {
			while (HaseffectiveTime()) {
				RemoveeffectiveTimeAt(0);
			}
		}
		/// <summary>
		/// Appends an SXCM_TS wrapper under the effectiveTime name.
		/// </summary>
		internal void AddeffectiveTime(SXCM_TS newValue) {
			AppendDomElement("urn:hl7-org:v3", "effectiveTime", newValue);
		}
		internal void InserteffectiveTimeAt(SXCM_TS newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}
		internal void ReplaceeffectiveTimeAt(SXCM_TS newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}
		/// <summary>
		/// priorityCode may repeat, from 0 up to int.MaxValue.
		/// </summary>
		internal static int GetpriorityCodeMinCount() {
			return 0;
		}
		internal static int priorityCodeMinCount {
			get {
				return 0;
			}
		}
		internal static int GetpriorityCodeMaxCount() {
			return int.MaxValue;
		}
		internal static int priorityCodeMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts priorityCode children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached priorityCode element wrapped in CE.
		/// </summary>
		internal CE NewpriorityCode() {
			return new CE(domNode.OwnerDocument.CreateElement("priorityCode", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new CE wrapper over the index-th priorityCode child.
		/// </summary>
		internal CE GetpriorityCodeAt(int index) {
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "priorityCode", index));
		}
		internal System.Xml.XmlNode GetStartingpriorityCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode");
		}
		internal System.Xml.XmlNode GetAdvancedpriorityCodeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "priorityCode", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal CE GetpriorityCodeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new CE(curNode);
		}
		/// <summary>
		/// Reads only the first priorityCode.
		/// </summary>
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
		/// Because priorityCode may repeat, this loops until none remain, one deletion per pass.
		/// </summary>
		internal void RemovepriorityCode() {
			while (HaspriorityCode()) {
				RemovepriorityCodeAt(0);
			}
		}
		/// <summary>
		/// Appends a CE wrapper under the priorityCode name.
		/// </summary>
		internal void AddpriorityCode(CE newValue) {
			AppendDomElement("urn:hl7-org:v3", "priorityCode", newValue);
		}
		internal void InsertpriorityCodeAt(CE newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "priorityCode", index, newValue);
		}
		internal void ReplacepriorityCodeAt(CE newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "priorityCode", index, newValue);
		}
		/// <summary>
		/// repeatNumber may occur zero or one time.
		/// </summary>
		internal static int GetrepeatNumberMinCount() {
			return 0;
		}
		internal static int repeatNumberMinCount {
			get {
				return 0;
			}
		}
		internal static int GetrepeatNumberMaxCount() {
			return 1;
		}
		internal static int repeatNumberMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts repeatNumber children in the HL7 v3 namespace.
		/// </summary>
		internal int GetrepeatNumberCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "repeatNumber");
		}
		internal int repeatNumberCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "repeatNumber");
			}
		}
		internal bool HasrepeatNumber() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "repeatNumber");
		}
		/// <summary>
		/// Creates a detached repeatNumber element wrapped in IVL_INT.
		/// </summary>
		internal IVL_INT NewrepeatNumber() {
			return new IVL_INT(domNode.OwnerDocument.CreateElement("repeatNumber", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new IVL_INT wrapper over the index-th repeatNumber child.
		/// </summary>
		internal IVL_INT GetrepeatNumberAt(int index) {
			return new IVL_INT(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "repeatNumber", index));
		}
		internal System.Xml.XmlNode GetStartingrepeatNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "repeatNumber");
		}
		internal System.Xml.XmlNode GetAdvancedrepeatNumberCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "repeatNumber", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal IVL_INT GetrepeatNumberValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new IVL_INT(curNode);
		}
		/// <summary>
		/// Reads index 0 only.
		/// </summary>
		internal IVL_INT GetrepeatNumber() {
			return GetrepeatNumberAt(0);
		}
		internal IVL_INT repeatNumber {
			get {
				return GetrepeatNumberAt(0);
			}
		}
		internal void RemoverepeatNumberAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "repeatNumber", index);
		}
		/// <summary>
		/// Removes only the first repeatNumber.
		/// </summary>
		internal void RemoverepeatNumber() {
			RemoverepeatNumberAt(0);
		}
		/// <summary>
		/// Appends without checking against repeatNumberMaxCount.
		/// </summary>
		internal void AddrepeatNumber(IVL_INT newValue) {
			AppendDomElement("urn:hl7-org:v3", "repeatNumber", newValue);
		}
		internal void InsertrepeatNumberAt(IVL_INT newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "repeatNumber", index, newValue);
		}
		internal void ReplacerepeatNumberAt(IVL_INT newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "repeatNumber", index, newValue);
		}
		/// <summary>
		/// independentInd may occur zero or one time.
		/// </summary>
		internal static int GetindependentIndMinCount() {
			return 0;
		}
		internal static int independentIndMinCount {
			get {
				return 0;
			}
		}
		internal static int GetindependentIndMaxCount() {
			return 1;
		}
		internal static int independentIndMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts independentInd children in the HL7 v3 namespace.
		/// </summary>
		internal int GetindependentIndCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "independentInd");
		}
		internal int independentIndCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "independentInd");
			}
		}
		internal bool HasindependentInd() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "independentInd");
		}
		/// <summary>
		/// Creates a detached independentInd element wrapped in BL2.
		/// </summary>
		internal BL2 NewindependentInd() {
			return new BL2(domNode.OwnerDocument.CreateElement("independentInd", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new BL2 wrapper over the index-th independentInd child.
		/// </summary>
		internal BL2 GetindependentIndAt(int index) {
			return new BL2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "independentInd", index));
		}
		internal System.Xml.XmlNode GetStartingindependentIndCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "independentInd");
		}
		internal System.Xml.XmlNode GetAdvancedindependentIndCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "independentInd", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal BL2 GetindependentIndValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new BL2(curNode);
		}
		/// <summary>
		/// Reads index 0 only.
		/// </summary>
		internal BL2 GetindependentInd() {
			return GetindependentIndAt(0);
		}
		internal BL2 independentInd {
			get {
				return GetindependentIndAt(0);
			}
		}
		internal void RemoveindependentIndAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "independentInd", index);
		}
		/// <summary>
		/// Removes only the first independentInd.
		/// </summary>
		internal void RemoveindependentInd() {
			RemoveindependentIndAt(0);
		}
		/// <summary>
		/// Appends without a count check.
		/// </summary>
		internal void AddindependentInd(BL2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "independentInd", newValue);
		}
		internal void InsertindependentIndAt(BL2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "independentInd", index, newValue);
		}
		internal void ReplaceindependentIndAt(BL2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "independentInd", index, newValue);
		}
		/// <summary>
		/// quantity may occur zero or one time.
		/// </summary>
		internal static int GetquantityMinCount() {
			return 0;
		}
		internal static int quantityMinCount {
			get {
				return 0;
			}
		}
		internal static int GetquantityMaxCount() {
			return 1;
		}
		internal static int quantityMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts quantity children in the HL7 v3 namespace.
		/// </summary>
		internal int GetquantityCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "quantity");
		}
		internal int quantityCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "quantity");
			}
		}
		internal bool Hasquantity() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "quantity");
		}
		/// <summary>
		/// Creates a detached quantity element wrapped in PQ; it is attached only when passed to
		/// Addquantity, InsertquantityAt or ReplacequantityAt.
		/// </summary>
		internal PQ Newquantity() {
			return new PQ(domNode.OwnerDocument.CreateElement("quantity", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new PQ wrapper over the index-th quantity child.
		/// </summary>
		internal PQ GetquantityAt(int index) {
			return new PQ(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "quantity", index));
		}
		internal System.Xml.XmlNode GetStartingquantityCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "quantity");
		}
		internal System.Xml.XmlNode GetAdvancedquantityCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "quantity", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal PQ GetquantityValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new PQ(curNode);
		}
		/// <summary>
		/// Reads index 0 only.
		/// </summary>
		internal PQ Getquantity() {
			return GetquantityAt(0);
		}
		internal PQ quantity {
			get {
				return GetquantityAt(0);
			}
		}
		internal void RemovequantityAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "quantity", index);
		}
		/// <summary>
		/// Removes only the first quantity.
		/// </summary>
		internal void Removequantity() {
			RemovequantityAt(0);
		}
		/// <summary>
		/// Appends without checking against quantityMaxCount.
		/// </summary>
		internal void Addquantity(PQ newValue) {
			AppendDomElement("urn:hl7-org:v3", "quantity", newValue);
		}
		internal void InsertquantityAt(PQ newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "quantity", index, newValue);
		}
		internal void ReplacequantityAt(PQ newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "quantity", index, newValue);
		}
		/// <summary>
		/// expectedUseTime may occur zero or one time.
		/// </summary>
		internal static int GetexpectedUseTimeMinCount() {
			return 0;
		}
		internal static int expectedUseTimeMinCount {
			get {
				return 0;
			}
		}
		internal static int GetexpectedUseTimeMaxCount() {
			return 1;
		}
		internal static int expectedUseTimeMaxCount {
			get {
				return 1;
			}
		}
		/// <summary>
		/// Counts expectedUseTime children in the HL7 v3 namespace.
		/// </summary>
		internal int GetexpectedUseTimeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "expectedUseTime");
		}
		internal int expectedUseTimeCount {
			get {
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "expectedUseTime");
			}
		}
		internal bool HasexpectedUseTime() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "expectedUseTime");
		}
		/// <summary>
		/// Creates a detached expectedUseTime element wrapped in IVL_TS, unlike effectiveTime,
		/// which uses SXCM_TS.
		/// </summary>
		internal IVL_TS NewexpectedUseTime() {
			return new IVL_TS(domNode.OwnerDocument.CreateElement("expectedUseTime", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new IVL_TS wrapper over the index-th expectedUseTime child.
		/// </summary>
		internal IVL_TS GetexpectedUseTimeAt(int index) {
			return new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "expectedUseTime", index));
		}
		internal System.Xml.XmlNode GetStartingexpectedUseTimeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "expectedUseTime");
		}
		internal System.Xml.XmlNode GetAdvancedexpectedUseTimeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "expectedUseTime", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal IVL_TS GetexpectedUseTimeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new IVL_TS(curNode);
		}
		/// <summary>
		/// Reads index 0 only.
		/// </summary>
		internal IVL_TS GetexpectedUseTime() {
			return GetexpectedUseTimeAt(0);
		}
		internal IVL_TS expectedUseTime {
			get {
				return GetexpectedUseTimeAt(0);
			}
		}
		internal void RemoveexpectedUseTimeAt(int index) {
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "expectedUseTime", index);
		}
		/// <summary>
		/// Removes only the first expectedUseTime.
		/// </summary>
		internal void RemoveexpectedUseTime() {
			RemoveexpectedUseTimeAt(0);
		}
		/// <summary>
		/// Appends without a count check.
		/// </summary>
		internal void AddexpectedUseTime(IVL_TS newValue) {
			AppendDomElement("urn:hl7-org:v3", "expectedUseTime", newValue);
		}
		internal void InsertexpectedUseTimeAt(IVL_TS newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "expectedUseTime", index, newValue);
		}
		internal void ReplaceexpectedUseTimeAt(IVL_TS newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "expectedUseTime", index, newValue);
		}
		/// <summary>
		/// performer may repeat, from 0 up to int.MaxValue.
		/// </summary>
		internal static int GetperformerMinCount() {
			return 0;
		}
		internal static int performerMinCount {
			get {
				return 0;
			}
		}
		internal static int GetperformerMaxCount() {
			return int.MaxValue;
		}
		internal static int performerMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts performer children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached performer element wrapped in POCD_MT000040_Performer2; it must still
		/// be added to the tree.
		/// </summary>
		internal POCD_MT000040_Performer2 Newperformer() {
			return new POCD_MT000040_Performer2(domNode.OwnerDocument.CreateElement("performer", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new POCD_MT000040_Performer2 wrapper over the index-th performer child.
		/// </summary>
		internal POCD_MT000040_Performer2 GetperformerAt(int index) {
			return new POCD_MT000040_Performer2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index));
		}
		internal System.Xml.XmlNode GetStartingperformerCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer");
		}
		internal System.Xml.XmlNode GetAdvancedperformerCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal POCD_MT000040_Performer2 GetperformerValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new POCD_MT000040_Performer2(curNode);
		}
		/// <summary>
		/// Returns only the first performer.
		/// </summary>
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
		/// Removes every performer, one deletion of index 0 per pass.
		/// </summary>
		internal void Removeperformer() {
			while (Hasperformer()) {
				RemoveperformerAt(0);
			}
		}
		/// <summary>
		/// Appends a performer wrapper under the performer name.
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
		/// <summary>
		/// author may repeat, from 0 up to int.MaxValue.
		/// </summary>
		internal static int GetauthorMinCount() {
			return 0;
		}
		internal static int authorMinCount {
			get {
				return 0;
			}
		}
		internal static int GetauthorMaxCount() {
			return int.MaxValue;
		}
		internal static int authorMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts author children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached author element wrapped in POCD_MT000040_Author.
		/// </summary>
		internal POCD_MT000040_Author Newauthor() {
			return new POCD_MT000040_Author(domNode.OwnerDocument.CreateElement("author", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new POCD_MT000040_Author wrapper over the index-th author child.
		/// </summary>
		internal POCD_MT000040_Author GetauthorAt(int index) {
			return new POCD_MT000040_Author(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "author", index));
		}
		internal System.Xml.XmlNode GetStartingauthorCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "author");
		}
		internal System.Xml.XmlNode GetAdvancedauthorCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "author", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal POCD_MT000040_Author GetauthorValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new POCD_MT000040_Author(curNode);
		}
		/// <summary>
		/// Returns only the first author.
		/// </summary>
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
		/// Removes every author by deleting index 0 until HasAuthor is false.
		/// </summary>
		internal void Removeauthor() {
			while (Hasauthor()) {
				RemoveauthorAt(0);
			}
		}
		/// <summary>
		/// Appends an author wrapper under the author name.
		/// </summary>
		internal void Addauthor(POCD_MT000040_Author newValue) {
			AppendDomElement("urn:hl7-org:v3", "author", newValue);
		}
		internal void InsertauthorAt(POCD_MT000040_Author newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}
		internal void ReplaceauthorAt(POCD_MT000040_Author newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "author", index, newValue);
		}
		/// <summary>
		/// participant may repeat, from 0 up to int.MaxValue.
		/// </summary>
		internal static int GetparticipantMinCount() {
			return 0;
		}
		internal static int participantMinCount {
			get {
				return 0;
			}
		}
		internal static int GetparticipantMaxCount() {
			return int.MaxValue;
		}
		internal static int participantMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts participant children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached participant element wrapped in POCD_MT000040_Participant2.
		/// </summary>
		internal POCD_MT000040_Participant2 Newparticipant() {
			return new POCD_MT000040_Participant2(domNode.OwnerDocument.CreateElement("participant", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new POCD_MT000040_Participant2 wrapper over the index-th participant child.
		/// </summary>
		internal POCD_MT000040_Participant2 GetparticipantAt(int index) {
			return new POCD_MT000040_Participant2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participant", index));
		}
		internal System.Xml.XmlNode GetStartingparticipantCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participant");
		}
		internal System.Xml.XmlNode GetAdvancedparticipantCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participant", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal POCD_MT000040_Participant2 GetparticipantValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new POCD_MT000040_Participant2(curNode);
		}
		/// <summary>
		/// Returns only the first participant.
		/// </summary>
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
		/// Removes every participant, one pass per element.
		/// </summary>
		internal void Removeparticipant() {
			while (Hasparticipant()) {
				RemoveparticipantAt(0);
			}
		}
		/// <summary>
		/// Appends a participant wrapper under the participant name.
		/// </summary>
		internal void Addparticipant(POCD_MT000040_Participant2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "participant", newValue);
		}
		internal void InsertparticipantAt(POCD_MT000040_Participant2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "participant", index, newValue);
		}
		internal void ReplaceparticipantAt(POCD_MT000040_Participant2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "participant", index, newValue);
		}
		/// <summary>
		/// entryRelationship may repeat, from 0 up to int.MaxValue.
		/// </summary>
		internal static int GetentryRelationshipMinCount() {
			return 0;
		}
		internal static int entryRelationshipMinCount {
			get {
				return 0;
			}
		}
		internal static int GetentryRelationshipMaxCount() {
			return int.MaxValue;
		}
		internal static int entryRelationshipMaxCount {
			get {
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts entryRelationship children in the HL7 v3 namespace.
		/// </summary>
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
		/// Creates a detached entryRelationship element wrapped in POCD_MT000040_EntryRelationship.
		/// </summary>
		internal POCD_MT000040_EntryRelationship NewentryRelationship() {
			return new POCD_MT000040_EntryRelationship(domNode.OwnerDocument.CreateElement("entryRelationship", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Returns a new POCD_MT000040_EntryRelationship wrapper over the index-th
		/// entryRelationship child.
		/// </summary>
		internal POCD_MT000040_EntryRelationship GetentryRelationshipAt(int index) {
			return new POCD_MT000040_EntryRelationship(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", index));
		}
		internal System.Xml.XmlNode GetStartingentryRelationshipCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship");
		}
		internal System.Xml.XmlNode GetAdvancedentryRelationshipCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "entryRelationship", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range".
		/// </summary>
		internal POCD_MT000040_EntryRelationship GetentryRelationshipValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new POCD_MT000040_EntryRelationship(curNode);
		}
		/// <summary>
		/// Returns only the first entryRelationship.
		/// </summary>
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
		/// Removes every entryRelationship by repeatedly deleting index 0.
		/// </summary>
		internal void RemoveentryRelationship() {
			while (HasentryRelationship()) {
				RemoveentryRelationshipAt(0);
			}
		}
		/// <summary>
		/// Appends an entryRelationship wrapper under the entryRelationship name.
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
		/// Gives each view a back-reference to this wrapper. Every constructor calls it because the
		/// views read counts and items only through that reference.
		/// </summary>
		private void SetCollectionParents() {
			this.MynullFlavors.Parent = this;
			this.MymoodCodes.Parent = this;
			this.MyrealmCodes.Parent = this;
			this.MytypeIds.Parent = this;
			this.MytemplateIds.Parent = this;
			this.Myids.Parent = this;
			this.Mycodes.Parent = this;
			this.Mytexts.Parent = this;
			this.MystatusCodes.Parent = this;
			this.MyeffectiveTimes.Parent = this;
			this.MypriorityCodes.Parent = this;
			this.MyrepeatNumbers.Parent = this;
			this.MyindependentInds.Parent = this;
			this.Myquantitys.Parent = this;
			this.MyexpectedUseTimes.Parent = this;
			this.Myperformers.Parent = this;
			this.Myauthors.Parent = this;
			this.Myparticipants.Parent = this;
			this.MyentryRelationships.Parent = this;
		}
		/// <summary>
		/// Enumerable view over the nullFlavor attribute. GetEnumerator is typed, so foreach inside
		/// the assembly yields NullFlavor values directly, while the explicit interface version
		/// serves non-generic callers.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			/// <summary>
			/// Each call creates a new enumerator on the same parent, so separate foreach loops do
			/// not share a position.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator() {
				return new nullFlavorEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Index-based enumerator that reads the parent's live count and items at each step rather
		/// than taking a snapshot.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator {
			
			/// <summary>
			/// nIndex starts at -1, one position before the first item, as IEnumerator expects
			/// before the first MoveNext.
			/// </summary>
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal nullFlavorEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			/// <summary>
			/// Returning to -1 lets the same enumerator walk the attribute again from the start.
			/// </summary>
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Increments and then compares with the current count. With one nullFlavor, the first
			/// call moves from -1 to 0 and returns true, and the second moves to 1 and returns
			/// false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.nullFlavorCount);
			}
			
			/// <summary>
			/// Builds a new NullFlavor from the attribute at nIndex each time it is read.
			/// </summary>
			internal NullFlavor Current {
				get {
					return parent.GetnullFlavorAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the moodCode attribute, giving x_DocumentSubstanceMood values
		/// through the typed GetEnumerator.
		/// </summary>
		internal class moodCodeCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal moodCodeEnumerator GetEnumerator() {
				return new moodCodeEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Same scheme as the nullFlavor enumerator: the position starts at -1 and every step asks
		/// the parent again.
		/// </summary>
		internal class moodCodeEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal moodCodeEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// A well-formed element has exactly one moodCode, so MoveNext returns true once and
			/// then false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.moodCodeCount);
			}
			
			/// <summary>
			/// Each read builds a new x_DocumentSubstanceMood from the attribute text at nIndex.
			/// </summary>
			internal x_DocumentSubstanceMood Current {
				get {
					return parent.GetmoodCodeAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the realmCode children, giving CS2 wrappers.
		/// </summary>
		internal class realmCodeCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal realmCodeEnumerator GetEnumerator() {
				return new realmCodeEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks realmCode by index against the live count.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal realmCodeEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Because the count is read again on every call, removing the current realmCode during
			/// a loop shifts the later ones down and the next one is skipped, while appending one
			/// extends the loop.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.realmCodeCount);
			}
			
			/// <summary>
			/// Returns a new CS2 wrapper over the realmCode at nIndex on each read.
			/// </summary>
			internal CS2 Current {
				get {
					return parent.GetrealmCodeAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the typeId child, at most one under its limit.
		/// </summary>
		internal class typeIdCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal typeIdEnumerator GetEnumerator() {
				return new typeIdEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks typeId by index against the live count.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal typeIdEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// With one typeId, MoveNext is true once; with none, the first call moves to 0,
			/// compares with a count of 0 and returns false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.typeIdCount);
			}
			
			/// <summary>
			/// Returns a new typeId wrapper on each read.
			/// </summary>
			internal POCD_MT000040_InfrastructureRoot_typeId Current {
				get {
					return parent.GettypeIdAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the templateId children, giving II wrappers.
		/// </summary>
		internal class templateIdCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal templateIdEnumerator GetEnumerator() {
				return new templateIdEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks templateId by index against the live count.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal templateIdEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// With two templateId children, MoveNext moves -1 to 0 (true), 0 to 1 (true), then 1
			/// to 2 and returns false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.templateIdCount);
			}
			
			/// <summary>
			/// Each read calls GettemplateIdAt(nIndex) again, giving a new II wrapper.
			/// </summary>
			internal II Current {
				get {
					return parent.GettemplateIdAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the id children, giving II wrappers.
		/// </summary>
		internal class idCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal idEnumerator GetEnumerator() {
				return new idEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks id by index against the live count.
		/// </summary>
		internal class idEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal idEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Compares with the live idCount, so changes to the id children during the loop affect
			/// which ids are visited.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.idCount);
			}
			
			/// <summary>
			/// Two reads of Current give two separate II wrappers over the same DOM node.
			/// </summary>
			internal II Current {
				get {
					return parent.GetidAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the code child, at most one under its limit.
		/// </summary>
		internal class codeCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal codeEnumerator GetEnumerator() {
				return new codeEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks code by index against the live count.
		/// </summary>
		internal class codeEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal codeEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Returns true at most once for a document that keeps to the 0..1 limit.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.codeCount);
			}
			
			/// <summary>
			/// Returns a new CD wrapper on each read.
			/// </summary>
			internal CD Current {
				get {
					return parent.GetcodeAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the text child, giving ED wrappers.
		/// </summary>
		internal class textCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal textEnumerator GetEnumerator() {
				return new textEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks text by index against the live count.
		/// </summary>
		internal class textEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal textEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Returns true once per text child present, usually at most once.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.textCount);
			}
			
			/// <summary>
			/// Returns a new ED wrapper on each read.
			/// </summary>
			internal ED Current {
				get {
					return parent.GettextAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the statusCode child, giving CS2 wrappers.
		/// </summary>
		internal class statusCodeCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal statusCodeEnumerator GetEnumerator() {
				return new statusCodeEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks statusCode by index against the live count.
		/// </summary>
		internal class statusCodeEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal statusCodeEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Increments first, so the first call checks index 0 against statusCodeCount.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.statusCodeCount);
			}
			
			/// <summary>
			/// Returns a new CS2 wrapper on each read.
			/// </summary>
			internal CS2 Current {
				get {
					return parent.GetstatusCodeAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the effectiveTime children, giving SXCM_TS wrappers.
		/// </summary>
		internal class effectiveTimeCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal effectiveTimeEnumerator GetEnumerator() {
				return new effectiveTimeEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks effectiveTime by index against the live count.
		/// </summary>
		internal class effectiveTimeEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal effectiveTimeEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// With three effectiveTime children the loop sees indices 0, 1 and 2, and the fourth
			/// call returns false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.effectiveTimeCount);
			}
			
			/// <summary>
			/// Returns a new SXCM_TS wrapper over the element at nIndex.
			/// </summary>
			internal SXCM_TS Current {
				get {
					return parent.GeteffectiveTimeAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the priorityCode children, giving CE wrappers.
		/// </summary>
		internal class priorityCodeCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal priorityCodeEnumerator GetEnumerator() {
				return new priorityCodeEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks priorityCode by index against the live count.
		/// </summary>
		internal class priorityCodeEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal priorityCodeEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// The count is read again on each step, so the loop follows the element's current
			/// children.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.priorityCodeCount);
			}
			
			/// <summary>
			/// Returns a new CE wrapper on each read.
			/// </summary>
			internal CE Current {
				get {
					return parent.GetpriorityCodeAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the repeatNumber child, giving IVL_INT wrappers.
		/// </summary>
		internal class repeatNumberCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal repeatNumberEnumerator GetEnumerator() {
				return new repeatNumberEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks repeatNumber by index against the live count.
		/// </summary>
		internal class repeatNumberEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal repeatNumberEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Returns true at most once for a document that keeps to the 0..1 limit.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.repeatNumberCount);
			}
			
			/// <summary>
			/// Returns a new IVL_INT wrapper on each read.
			/// </summary>
			internal IVL_INT Current {
				get {
					return parent.GetrepeatNumberAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the independentInd child, giving BL2 wrappers.
		/// </summary>
		internal class independentIndCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal independentIndEnumerator GetEnumerator() {
				return new independentIndEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks independentInd by index against the live count.
		/// </summary>
		internal class independentIndEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal independentIndEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Increments before comparing, so an empty element ends the loop on the first call.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.independentIndCount);
			}
			
			/// <summary>
			/// Returns a new BL2 wrapper on each read.
			/// </summary>
			internal BL2 Current {
				get {
					return parent.GetindependentIndAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the quantity child, giving PQ wrappers.
		/// </summary>
		internal class quantityCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal quantityEnumerator GetEnumerator() {
				return new quantityEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks quantity by index against the live count.
		/// </summary>
		internal class quantityEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal quantityEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Returns true once per quantity child present.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.quantityCount);
			}
			
			/// <summary>
			/// Returns a new PQ wrapper on each read.
			/// </summary>
			internal PQ Current {
				get {
					return parent.GetquantityAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the expectedUseTime child, giving IVL_TS wrappers.
		/// </summary>
		internal class expectedUseTimeCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal expectedUseTimeEnumerator GetEnumerator() {
				return new expectedUseTimeEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks expectedUseTime by index against the live count.
		/// </summary>
		internal class expectedUseTimeEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal expectedUseTimeEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Returns true once per expectedUseTime child present.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.expectedUseTimeCount);
			}
			
			/// <summary>
			/// Returns a new IVL_TS wrapper on each read.
			/// </summary>
			internal IVL_TS Current {
				get {
					return parent.GetexpectedUseTimeAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the performer children, giving POCD_MT000040_Performer2 wrappers.
		/// </summary>
		internal class performerCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal performerEnumerator GetEnumerator() {
				return new performerEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks performer by index against the live count.
		/// </summary>
		internal class performerEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal performerEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Because the count is live, calling Removeperformer inside the loop makes the next
			/// MoveNext return false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.performerCount);
			}
			
			/// <summary>
			/// Returns a new performer wrapper over the element at nIndex.
			/// </summary>
			internal POCD_MT000040_Performer2 Current {
				get {
					return parent.GetperformerAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the author children, giving POCD_MT000040_Author wrappers.
		/// </summary>
		internal class authorCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal authorEnumerator GetEnumerator() {
				return new authorEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks author by index against the live count.
		/// </summary>
		internal class authorEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal authorEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// With two authors, the third call moves to index 2 and returns false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.authorCount);
			}
			
			/// <summary>
			/// Returns a new author wrapper on each read.
			/// </summary>
			internal POCD_MT000040_Author Current {
				get {
					return parent.GetauthorAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the participant children, giving POCD_MT000040_Participant2
		/// wrappers.
		/// </summary>
		internal class participantCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal participantEnumerator GetEnumerator() {
				return new participantEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks participant by index against the live count.
		/// </summary>
		internal class participantEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal participantEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Compares with the live participantCount, so the loop follows any changes made while
			/// it runs.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.participantCount);
			}
			
			/// <summary>
			/// Returns a new participant wrapper on each read.
			/// </summary>
			internal POCD_MT000040_Participant2 Current {
				get {
					return parent.GetparticipantAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
		
		/// <summary>
		/// Enumerable view over the entryRelationship children, giving
		/// POCD_MT000040_EntryRelationship wrappers.
		/// </summary>
		internal class entryRelationshipCollection : System.Collections.IEnumerable {
			private POCD_MT000040_Supply parent;
			internal POCD_MT000040_Supply Parent {
				set {
					parent = value;
				}
			}
			internal entryRelationshipEnumerator GetEnumerator() {
				return new entryRelationshipEnumerator(parent);
			}
			// Explicit non-generic interface implementation for IEnumerable extended by type-specific version.
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return this.GetEnumerator();
			}
		}
		
		/// <summary>
		/// Walks entryRelationship by index against the live count.
		/// </summary>
		internal class entryRelationshipEnumerator : System.Collections.IEnumerator {
			
			private int nIndex;
			
			private POCD_MT000040_Supply parent;
			
			internal entryRelationshipEnumerator(POCD_MT000040_Supply par) {
				parent = par;
				nIndex = -1;
			}
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// Increments and then compares with entryRelationshipCount, so the loop ends the first
			/// time nIndex reaches the count.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.entryRelationshipCount);
			}
			
			/// <summary>
			/// Returns a new entryRelationship wrapper over the element at nIndex.
			/// </summary>
			internal POCD_MT000040_EntryRelationship Current {
				get {
					return parent.GetentryRelationshipAt(nIndex);
				}
			}
			// Explicit non-generic interface implementation for IEnumerator extended by type-specific version.
			object System.Collections.IEnumerator.Current {
				get {
					return this.Current;
				}
			}
		}
	}
}
