/*
 * Wraps one XML node as an authorization entry and gives typed access to its two attributes
 * (nullFlavor, typeCode) and its four child element kinds (realmCode, typeId, templateId,
 * consent). Each item kind can be reached by index, by cursor or by foreach. Every accessor reads
 * or writes the underlying DOM through base-class helpers keyed by node type, namespace URI and
 * local name, and this class stores no counts or values of its own. Each constructor links six
 * nested collection wrappers back to this object, and their enumerators call back into the
 * matching count and GetXAt members. AdjustPrefix walks the same six names and recurses into the
 * typed child element wrappers.
 */
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.DataTypes;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System;
using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {

	/// <summary>
	/// 
	///                         Authorization -- an authorization can be documented in a CDA R2 document using this
	///                         class. An authorization is an identified piece of information that allows a toplevel
	///                         act to occur.
	///                      
	/// </summary>

	internal class POCD_MT000040_Authorization : Hie.Discrete.Parsing.Utils.Xml.Node {
		/// <summary>
		/// The six collection fields hold no items, only a back-reference set by
		/// SetCollectionParents, and exist so that each attribute or child kind can be walked with
		/// foreach.
		/// </summary>
		internal  POCD_MT000040_Authorization.nullFlavorCollection        MynullFlavors = new POCD_MT000040_Authorization.nullFlavorCollection();
		internal  POCD_MT000040_Authorization.typeCodeCollection          MytypeCodes = new POCD_MT000040_Authorization.typeCodeCollection();
		internal  POCD_MT000040_Authorization.realmCodeCollection         MyrealmCodes = new POCD_MT000040_Authorization.realmCodeCollection();
		internal  POCD_MT000040_Authorization.typeIdCollection            MytypeIds = new POCD_MT000040_Authorization.typeIdCollection();
		internal  POCD_MT000040_Authorization.templateIdCollection        MytemplateIds = new POCD_MT000040_Authorization.templateIdCollection();
		internal  POCD_MT000040_Authorization.consentCollection           Myconsents = new POCD_MT000040_Authorization.consentCollection();
		/// <summary>
		/// Every constructor ends with SetCollectionParents; without it the collections would keep
		/// a null parent and their enumerators would throw on the first MoveNext when they read the
		/// parent's count.
		/// </summary>
		internal POCD_MT000040_Authorization(System.Xml.XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}

		internal POCD_MT000040_Authorization(System.Xml.XmlNode node) : base(node) {
			SetCollectionParents();
		}

		internal POCD_MT000040_Authorization(Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) {
			SetCollectionParents();
		}

		internal POCD_MT000040_Authorization(Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}

		/// <summary>
		/// Attributes are visited first and passed false, then elements in schema order and passed
		/// true. Each element is then wrapped in its typed class so that the adjustment continues
		/// into that element's own children.
		/// </summary>
		internal override void AdjustPrefix() {
			for (System.Xml.XmlNode node = GetDomFirstChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); node != null; node = GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", node))
				InternalAdjustPrefix(node, false);
			for (System.Xml.XmlNode node = GetDomFirstChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"); node != null; node = GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", node))
				InternalAdjustPrefix(node, false);
			// Element names are matched in the urn:hl7-org:v3 namespace, while the two attribute
			// loops above match on an empty namespace.
			for (System.Xml.XmlNode node = GetDomFirstChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); node != null; node = GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", node)) {
				InternalAdjustPrefix(node, true);
				new CS2(node).AdjustPrefix();
			}
			for (System.Xml.XmlNode node = GetDomFirstChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); node != null; node = GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", node)) {
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_InfrastructureRoot_typeId(node).AdjustPrefix();
			}
			for (System.Xml.XmlNode node = GetDomFirstChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); node != null; node = GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", node)) {
				InternalAdjustPrefix(node, true);
				new II(node).AdjustPrefix();
			}
			for (System.Xml.XmlNode node = GetDomFirstChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent"); node != null; node = GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent", node)) {
				InternalAdjustPrefix(node, true);
				new POCD_MT000040_Consent(node).AdjustPrefix();
			}
		}

		/// <summary>
		/// nullFlavor may occur 0 to 1 times. Each bound is exposed as a static method and a static
		/// property that return the same value. The bounds are only reported; the add and insert
		/// methods below do not consult them.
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
		/// The count is taken from the DOM on every call, so it reflects an add or remove at once.
		/// The enumerators rely on this to decide when to stop.
		/// </summary>
		internal int GetnullFlavorCount() {
			return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		internal int nullFlavorCount {
			get {
				return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
			}

		}
		internal bool HasnullFlavor() {
			return HasDomChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Returns a value not tied to any node. It enters the tree only when passed to
		/// AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor() {
		    return new NullFlavor();
		}

	    /// <summary>
	    /// Reads the text of the index-th matching attribute through GetDomNodeValue and wraps it
	    /// in a NullFlavor. With a maximum of one, callers normally pass 0.
	    /// </summary>
	    internal NullFlavor GetnullFlavorAt(int index) {
			return new NullFlavor(Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor walk: get the first node here, read it with GetnullFlavorValueAtCursor, and step
		/// with GetAdvancednullFlavorCursor until the cursor comes back null.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor() {
			return GetDomFirstChild(Hie.Discrete.Parsing.Utils. Xml.Node.NodeType.Attribute, "", "nullFlavor");
		}

		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
		}

		/// <summary>
		/// A null cursor means the walk has passed the last match, so reading it throws
		/// XmlException "Out of range" instead of wrapping a missing value. For an attribute, the
		/// value is the node's Value text.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// The method and the property both read position 0.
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
			RemoveDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes only the first nullFlavor attribute, unlike RemoverealmCode, which loops until
		/// none remain.
		/// </summary>
		internal void RemovenullFlavor() {
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// A value whose IsNull reports true is dropped without an error, so the count may stay
		/// unchanged. Any other value is stored as its ToString text.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue) {
			if (!newValue.IsNull()) AppendDomChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
			if (!newValue.IsNull()) InsertDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, Replace writes newValue.ToString() without an IsNull check.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
			ReplaceDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// typeCode may occur 0 to 1 times. It follows the nullFlavor attribute pattern, but its
		/// values are wrapped as SchemaString.
		/// </summary>
		internal static int GettypeCodeMinCount() {
			return 0;
		}

		internal static int typeCodeMinCount {
			get {
				return 0;
			}
		}

		internal static int GettypeCodeMaxCount() {
			return 1;
		}

		internal static int typeCodeMaxCount {
			get {
				return 1;
			}
		}

		internal int GettypeCodeCount() {
			return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode");
		}

		internal int typeCodeCount {
			get {
				return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode");
			}

		}
		internal bool HastypeCode() {
			return HasDomChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode");
		}

		internal SchemaString NewtypeCode() {
		    return new SchemaString();
		}

	    /// <summary>
	    /// Like GetnullFlavorAt, this reads the attribute's text at the given index and wraps it;
	    /// it does not wrap the node itself.
	    /// </summary>
	    internal SchemaString GettypeCodeAt(int index) {
			return new SchemaString(Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index)));
		}

		internal System.Xml.XmlNode GetStartingtypeCodeCursor() {
			return GetDomFirstChild(Hie.Discrete.Parsing.Utils. Xml.Node.NodeType.Attribute, "", "typeCode");
		}

		internal System.Xml.XmlNode GetAdvancedtypeCodeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", curNode);
		}

		internal SchemaString GettypeCodeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GettypeCode() {
			return GettypeCodeAt(0);
		}

		internal SchemaString typeCode {
			get {
				return GettypeCodeAt(0);
			}

		}
		internal void RemovetypeCodeAt(int index) {
			RemoveDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index);
		}

		internal void RemovetypeCode() {
			RemovetypeCodeAt(0);
		}

		/// <summary>
		/// Same rule as AddnullFlavor: a null SchemaString is skipped and anything else is stored
		/// as text.
		/// </summary>
		internal void AddtypeCode(SchemaString newValue) {
			if (!newValue.IsNull()) AppendDomChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", newValue.ToString());
		}

		internal void InserttypeCodeAt(SchemaString newValue, int index) {
			if (!newValue.IsNull()) InsertDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}

		internal void ReplacetypeCodeAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}

		internal static int GetrealmCodeMinCount() {
			return 0;
		}

		internal static int realmCodeMinCount {
			get {
				return 0;
			}
		}

		/// <summary>
		/// Int32.MaxValue leaves realmCode with no practical upper bound; it may occur from zero up
		/// to any number of times.
		/// </summary>
		internal static int GetrealmCodeMaxCount() {
			return Int32.MaxValue;
		}

		internal static int realmCodeMaxCount {
			get {
				return Int32.MaxValue;
			}
		}

		internal int GetrealmCodeCount() {
			return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal int realmCodeCount {
			get {
				return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}

		}
		internal bool HasrealmCode() {
			return HasDomChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		/// <summary>
		/// Creates a realmCode element in this node's owner document under urn:hl7-org:v3 and wraps
		/// it in a CS2. The element is not yet attached; it enters the tree only through
		/// AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode() {
		return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Element accessors wrap the child node itself rather than its text, unlike the attribute
		/// accessors above.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index) {
			return new CS2(GetDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal System.Xml.XmlNode GetStartingrealmCodeCursor() {
			return GetDomFirstChild(Hie.Discrete.Parsing.Utils. Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		/// <summary>
		/// As with the attribute cursors, a null cursor throws XmlException "Out of range".
		/// Otherwise the node is wrapped directly.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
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
			RemoveDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Removes index 0 until HasrealmCode is false, because each removal shifts the later
		/// siblings down. With three realmCode children the loop removes at 0 three times. Removing
		/// at 0, 1 and 2 instead would skip the second element and then ask for a position that no
		/// longer exists.
		/// </summary>
		internal void RemoverealmCode() {
			while(HasrealmCode()) RemoverealmCodeAt(0);
		}

		internal void AddrealmCode(CS2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		internal void InsertrealmCodeAt(CS2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		internal void ReplacerealmCodeAt(CS2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// typeId may occur 0 to 1 times, so its Remove method below deletes only the first match
		/// instead of looping.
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

		internal int GettypeIdCount() {
			return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal int typeIdCount {
			get {
				return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
			}

		}
		internal bool HastypeId() {
			return HasDomChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		/// <summary>
		/// Same pattern as NewrealmCode: the typeId element is created in the owner document but is
		/// not attached until it is passed to an add, insert or replace method.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
		return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal System.Xml.XmlNode GetStartingtypeIdCursor() {
			return GetDomFirstChild(Hie.Discrete.Parsing.Utils. Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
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
		/// <summary>
		/// Removes the index-th typeId child; the later typeId children, if any, move down one
		/// position.
		/// </summary>
		internal void RemovetypeIdAt(int index) {
			RemoveDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		internal void RemovetypeId() {
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// The element name and namespace are supplied here, so the caller only provides the typed
		/// wrapper.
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

		internal static int GettemplateIdMinCount() {
			return 0;
		}

		internal static int templateIdMinCount {
			get {
				return 0;
			}
		}

		/// <summary>
		/// templateId may occur from zero up to any number of times, so clearing it requires the
		/// loop in RemovetemplateId.
		/// </summary>
		internal static int GettemplateIdMaxCount() {
			return Int32.MaxValue;
		}

		internal static int templateIdMaxCount {
			get {
				return Int32.MaxValue;
			}
		}

		internal int GettemplateIdCount() {
			return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal int templateIdCount {
			get {
				return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
			}

		}
		internal bool HastemplateId() {
			return HasDomChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal II NewtemplateId() {
		return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the index-th templateId element node in an II.
		/// </summary>
		internal II GettemplateIdAt(int index) {
			return new II(GetDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal System.Xml.XmlNode GetStartingtemplateIdCursor() {
			return GetDomFirstChild(Hie.Discrete.Parsing.Utils. Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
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
			RemoveDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Same drain loop as RemoverealmCode, always removing at position 0.
		/// </summary>
		internal void RemovetemplateId() {
			while(HastemplateId()) RemovetemplateIdAt(0);
		}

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
		/// consent is the only item here with a minimum of 1, and its maximum is also 1, so exactly
		/// one consent is expected. No constructor in this class creates one; it must come from the
		/// wrapped node or from Addconsent.
		/// </summary>
		internal static int GetconsentMinCount() {
			return 1;
		}

		internal static int consentMinCount {
			get {
				return 1;
			}
		}

		internal static int GetconsentMaxCount() {
			return 1;
		}

		internal static int consentMaxCount {
			get {
				return 1;
			}
		}

		internal int GetconsentCount() {
			return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent");
		}

		internal int consentCount {
			get {
				return DomChildCount(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent");
			}

		}
		internal bool Hasconsent() {
			return HasDomChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent");
		}

		/// <summary>
		/// Builds a detached consent element in the same owner document, ready to be filled and
		/// then passed to Addconsent.
		/// </summary>
		internal POCD_MT000040_Consent Newconsent() {
		return new POCD_MT000040_Consent((XmlNode)domNode.OwnerDocument.CreateElement("consent", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Consent GetconsentAt(int index) {
			return new POCD_MT000040_Consent(GetDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent", index));
		}

		internal System.Xml.XmlNode GetStartingconsentCursor() {
			return GetDomFirstChild(Hie.Discrete.Parsing.Utils. Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent");
		}

		internal System.Xml.XmlNode GetAdvancedconsentCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent", curNode);
		}

		internal POCD_MT000040_Consent GetconsentValueAtCursor(System.Xml.XmlNode curNode) {
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new POCD_MT000040_Consent(curNode);
		}

		internal POCD_MT000040_Consent Getconsent() {
			return GetconsentAt(0);
		}

		internal POCD_MT000040_Consent consent {
			get {
				return GetconsentAt(0);
			}

		}
		internal void RemoveconsentAt(int index) {
			RemoveDomChildAt(Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "consent", index);
		}

		/// <summary>
		/// Deletes the first consent, which can drop the count below consentMinCount; nothing in
		/// this class checks that bound.
		/// </summary>
		internal void Removeconsent() {
			RemoveconsentAt(0);
		}

		internal void Addconsent(POCD_MT000040_Consent newValue) {
			AppendDomElement("urn:hl7-org:v3", "consent", newValue);
		}

		internal void InsertconsentAt(POCD_MT000040_Consent newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "consent", index, newValue);
		}

		internal void ReplaceconsentAt(POCD_MT000040_Consent newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "consent", index, newValue);
		}

		/// <summary>
		/// Called from every constructor, so each collection has the back-reference its enumerators
		/// read from.
		/// </summary>
		private void SetCollectionParents() {
				MynullFlavors.Parent = this;
				MytypeCodes.Parent = this;
				MyrealmCodes.Parent = this;
				MytypeIds.Parent = this;
				MytemplateIds.Parent = this;
				Myconsents.Parent = this;
		}
		/// <summary>
		/// Holds only the parent. Each GetEnumerator call builds a fresh enumerator, so two foreach
		/// loops over the same collection do not share a position.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable {
			private POCD_MT000040_Authorization parent;

			internal POCD_MT000040_Authorization Parent {
				set {
					parent = value;
				}
			}

			/// <summary>
			/// The typed GetEnumerator lets foreach yield NullFlavor directly. The explicit
			/// IEnumerable version returns the same enumerator as a plain IEnumerator.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator() {
				return new nullFlavorEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		/// <summary>
		/// nIndex starts at -1, so the first MoveNext moves to position 0. With one nullFlavor
		/// attribute, MoveNext returns true at index 0 and false at index 1.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator {
			private int nIndex;
			private POCD_MT000040_Authorization parent;
			internal nullFlavorEnumerator(POCD_MT000040_Authorization par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Resetting to -1 restarts the walk; the next MoveNext rereads the count from the
			/// parent.
			/// </summary>
			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Current calls GetnullFlavorAt on every access, so the value is read from the DOM
			/// again each time rather than held by the enumerator.
			/// </summary>
			internal NullFlavor Current {get {
					return(parent.GetnullFlavorAt(nIndex));
			}
			}

			object IEnumerator.Current {get {
					return(Current);
			}
			}

		}
		/// <summary>
		/// Same collection pattern as nullFlavorCollection, yielding typeCode values as
		/// SchemaString.
		/// </summary>
		internal class typeCodeCollection : IEnumerable {
			private POCD_MT000040_Authorization parent;

			internal POCD_MT000040_Authorization Parent {
				set {
					parent = value;
				}
			}

			internal typeCodeEnumerator GetEnumerator() {
				return new typeCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		internal class typeCodeEnumerator : IEnumerator {
			private int nIndex;
			private POCD_MT000040_Authorization parent;
			internal typeCodeEnumerator(POCD_MT000040_Authorization par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// The stop test rereads typeCodeCount each step rather than fixing the length at the
			/// start of the walk.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.typeCodeCount);
			}

			internal SchemaString Current {get {
					return(parent.GettypeCodeAt(nIndex));
			}
			}

			object IEnumerator.Current {get {
					return(Current);
			}
			}

		}
		/// <summary>
		/// Exposes the realmCode children to foreach through realmCodeEnumerator.
		/// </summary>
		internal class realmCodeCollection : IEnumerable {
			private POCD_MT000040_Authorization parent;

			internal POCD_MT000040_Authorization Parent {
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
			private int nIndex;
			private POCD_MT000040_Authorization parent;
			internal realmCodeEnumerator(POCD_MT000040_Authorization par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Because the count is reread on every step, changing realmCode children during a
			/// foreach changes the walk. With three children, removing at 0 after the first item
			/// makes index 1 point at what was the third child, so the old second child is never
			/// visited.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			/// <summary>
			/// Current wraps the realmCode element found at nIndex in a new CS2.
			/// </summary>
			internal CS2 Current {get {
					return(parent.GetrealmCodeAt(nIndex));
			}
			}

			object IEnumerator.Current {get {
					return(Current);
			}
			}

		}
		/// <summary>
		/// Exposes the typeId children to foreach; with a maximum of one, a walk normally yields
		/// zero or one item.
		/// </summary>
		internal class typeIdCollection : IEnumerable {
			private POCD_MT000040_Authorization parent;

			internal POCD_MT000040_Authorization Parent {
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

		internal class typeIdEnumerator : IEnumerator {
			private int nIndex;
			private POCD_MT000040_Authorization parent;
			internal typeIdEnumerator(POCD_MT000040_Authorization par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// The walk ends when nIndex reaches the live typeIdCount.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.typeIdCount);
			}

			internal POCD_MT000040_InfrastructureRoot_typeId Current {get {
					return(parent.GettypeIdAt(nIndex));
			}
			}

			object IEnumerator.Current {get {
					return(Current);
			}
			}

		}
		/// <summary>
		/// Exposes the templateId children, of which there may be any number, to foreach.
		/// </summary>
		internal class templateIdCollection : IEnumerable {
			private POCD_MT000040_Authorization parent;

			internal POCD_MT000040_Authorization Parent {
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

		internal class templateIdEnumerator : IEnumerator {
			private int nIndex;
			private POCD_MT000040_Authorization parent;
			internal templateIdEnumerator(POCD_MT000040_Authorization par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// With two templateId children, MoveNext returns true at indexes 0 and 1 and false at
			/// index 2.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}

			internal II Current {get {
					return(parent.GettemplateIdAt(nIndex));
			}
			}

			object IEnumerator.Current {get {
					return(Current);
			}
			}

		}
		/// <summary>
		/// Exposes the consent child to foreach through consentEnumerator.
		/// </summary>
		internal class consentCollection : IEnumerable {
			private POCD_MT000040_Authorization parent;

			internal POCD_MT000040_Authorization Parent {
				set {
					parent = value;
				}
			}

			internal consentEnumerator GetEnumerator() {
				return new consentEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

		}

		internal class consentEnumerator : IEnumerator {
			private int nIndex;
			private POCD_MT000040_Authorization parent;
			internal consentEnumerator(POCD_MT000040_Authorization par) {
				parent = par;
				nIndex = -1;
			}

			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// With the expected single consent, a complete walk calls MoveNext twice: true at
			/// index 0, then false at index 1.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.consentCount);
			}

			/// <summary>
			/// Current wraps the consent element found at nIndex in a new POCD_MT000040_Consent.
			/// </summary>
			internal POCD_MT000040_Consent Current {get {
					return(parent.GetconsentAt(nIndex));
			}
			}

			object IEnumerator.Current {get {
					return(Current);
			}
			}

		}
	}
}
