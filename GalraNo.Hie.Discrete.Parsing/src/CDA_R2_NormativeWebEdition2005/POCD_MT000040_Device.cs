/*
 * Wraps one XML DOM element that describes a device and gives typed access to three unqualified
 * attributes (nullFlavor, classCode, determinerCode) and six child elements in the urn:hl7-org:v3
 * namespace. Each accessor hands the work to DOM helpers inherited from Node on every call, and
 * keeps no member values in fields of this class. Attribute reads build a small value object from
 * the attribute's string. Element reads return a wrapper bound to the child node itself. Nested
 * collection and enumerator classes add foreach support through a back-reference that every
 * constructor sets via SetCollectionParents, and AdjustPrefix walks the same nine members and
 * recurses into each child wrapper.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Types;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
	/// <summary>
	/// The members repeat one pattern per XML item: static min and max counts, a live count, a
	/// presence test, a factory, indexed and cursor-based reads, a first-item shortcut, and remove,
	/// add, insert and replace operations keyed by the item's namespace and local name.
	/// </summary>
	internal class POCD_MT000040_Device : Node {
		
		/// <summary>
		/// One collection object per item, made by field initializers so they exist before any
		/// constructor body runs; they hold no items, only a parent reference that
		/// SetCollectionParents fills in, and foreach over any of them reads the DOM through that
		/// parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal determinerCodeCollection MydeterminerCodes = new determinerCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal codeCollection Mycodes = new codeCollection();
		internal manufacturerModelNameCollection MymanufacturerModelNames = new manufacturerModelNameCollection();
		internal softwareNameCollection MysoftwareNames = new softwareNameCollection();
		/// <summary>
		/// All four constructors differ only in what they pass to the Node base; each then calls
		/// SetCollectionParents, so the nine collections point back to this instance whichever
		/// constructor was used.
		/// </summary>
		internal POCD_MT000040_Device(XmlDocument doc) : base(doc) {SetCollectionParents();}
		
		internal POCD_MT000040_Device(XmlNode node) : base(node) {SetCollectionParents();}
		
		internal POCD_MT000040_Device(Node node) : base(node) {SetCollectionParents();}
		
		/// <summary>
		/// Takes a document plus namespace URI, prefix and element name for the base class; the
		/// collection wiring that follows is the same as in the other constructors.
		/// </summary>
		internal POCD_MT000040_Device(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}
		
		/// <summary>
		/// Visits every nullFlavor, classCode and determinerCode attribute and every realmCode,
		/// typeId, templateId, code, manufacturerModelName and softwareName child in that fixed
		/// order. Each node goes to InternalAdjustPrefix with false for attributes and true for
		/// elements, and each element is then wrapped in its own type so that type's AdjustPrefix
		/// handles its descendants, making the call reach the whole subtree below this node.
		/// </summary>
		internal override void AdjustPrefix() {
			
			// Attributes are matched with an empty namespace URI, so only unqualified nullFlavor
			// attributes are visited; nothing is recursed into because attributes have no typed
			// children here.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "classCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "determinerCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			// Elements are matched on both namespace URI and local name, so a realmCode child in
			// another namespace is skipped. The cursor loop stops when GetDomNextChild returns
			// null.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				// A fresh CS2 wrapper around the same node, made only to call its AdjustPrefix and
				// then dropped.
				CS2 inst = new CS2(curNode);
				inst.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_InfrastructureRoot_typeId inst = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				inst.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				II inst = new II(curNode);
				inst.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode)) {
				InternalAdjustPrefix(curNode, true);
				CE inst = new CE(curNode);
				inst.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName", curNode)) {
				InternalAdjustPrefix(curNode, true);
				SC inst = new SC(curNode);
				inst.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "softwareName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "softwareName", curNode)) {
				InternalAdjustPrefix(curNode, true);
				SC inst = new SC(curNode);
				inst.AdjustPrefix();
			}
		}
		
		//===========================
		// nullFlavor
		//===========================
		internal static int GetnullFlavorMinCount() {return 0;}
		/// <summary>
		/// The property and the Get method return the same constant; 0 means the attribute may be
		/// absent. None of the methods in this class check these bounds when adding or removing.
		/// </summary>
		internal static int nullFlavorMinCount {get {return 0;}}
		
		internal static int GetnullFlavorMaxCount() {return 1;}
		/// <summary>
		/// At most one nullFlavor is expected; an XML element can carry only one attribute of a
		/// given name anyway.
		/// </summary>
		internal static int nullFlavorMaxCount {get {return 1;}}
		
		/// <summary>
		/// Counted from the DOM on each call, so the result reflects edits made through any wrapper
		/// of the same node since the last call.
		/// </summary>
		internal int GetnullFlavorCount() {
			int count = DomChildCount(NodeType.Attribute, "", "nullFlavor");
			return count;
		}
		
		internal int nullFlavorCount {
			get {
				int count = DomChildCount(NodeType.Attribute, "", "nullFlavor");
				return count;
			}
		}
		
		
		/// <summary>
		/// A cheap way to avoid reading a missing attribute: GetnullFlavor reads index 0, which
		/// this shows exists.
		/// </summary>
		internal bool HasnullFlavor() {
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		
		/// <summary>
		/// Returns a detached value object; nothing is written to the DOM until it is passed to
		/// AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor() {
			return new NullFlavor();
		}
		
		/// <summary>
		/// Finds the index-th matching attribute node, takes its string value, and builds a
		/// NullFlavor from it; the result is a copy, so changing it does not change the DOM.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index) {return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));}
		/// <summary>
		/// Cursor iteration: start here, then feed each node into GetAdvancednullFlavorCursor until
		/// it returns null. A null start means there is no nullFlavor attribute.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}
		
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}
		
		/// <summary>
		/// Null signals the end of a cursor walk, so passing it here raises XmlException with "Out
		/// of range" instead of dereferencing it.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		}
		
		
		/// <summary>
		/// Same as GetnullFlavorAt(0): the single allowed value when present.
		/// </summary>
		internal NullFlavor GetnullFlavor() {return GetnullFlavorAt(0);}
		
		internal NullFlavor nullFlavor {
			get {return GetnullFlavorAt(0);}
		}
		
		internal void RemovenullFlavorAt(int index) {RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);}
		/// <summary>
		/// Removes only the item at index 0, which for a member capped at one occurrence is the
		/// whole member.
		/// </summary>
		internal void RemovenullFlavor() {RemovenullFlavorAt(0);}
		
		/// <summary>
		/// A value whose IsNull reports true is skipped without error, so
		/// AddnullFlavor(NewnullFlavor()) may leave the DOM unchanged; otherwise the value's
		/// ToString text becomes the attribute value.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue) {
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
		
		/// <summary>
		/// Same null-skip rule as AddnullFlavor; the index picks the position among the existing
		/// nullFlavor attributes.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike Add and Insert there is no IsNull test here; whatever ToString yields for the
		/// value is written in place of the index-th attribute.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		
		//===========================
		// classCode
		//===========================
		internal static int GetclassCodeMinCount() {return 0;}
		/// <summary>
		/// classCode follows the nullFlavor pattern exactly: an optional unqualified attribute, at
		/// most one, read and written through EntityClassDevice values.
		/// </summary>
		internal static int classCodeMinCount {get {return 0;}}
		
		internal static int GetclassCodeMaxCount() {return 1;}
		internal static int classCodeMaxCount {get {return 1;}}
		
		internal int GetclassCodeCount() {
			int count = DomChildCount(NodeType.Attribute, "", "classCode");
			return count;
		}
		
		internal int classCodeCount {
			get {
				int count = DomChildCount(NodeType.Attribute, "", "classCode");
				return count;
			}
		}
		
		
		internal bool HasclassCode() {
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}
		
		internal EntityClassDevice NewclassCode() {
			return new EntityClassDevice();
		}
		
		/// <summary>
		/// Builds an EntityClassDevice from the attribute's string; reading an absent classCode
		/// should be guarded with HasclassCode or classCodeCount.
		/// </summary>
		internal EntityClassDevice GetclassCodeAt(int index) {return new EntityClassDevice(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));}
		internal XmlNode GetStartingclassCodeCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "classCode");
		}
		
		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
		}
		
		internal EntityClassDevice GetclassCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new EntityClassDevice(curNode.Value);
		}
		
		
		internal EntityClassDevice GetclassCode() {return GetclassCodeAt(0);}
		
		internal EntityClassDevice classCode {
			get {return GetclassCodeAt(0);}
		}
		
		internal void RemoveclassCodeAt(int index) {RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);}
		internal void RemoveclassCode() {RemoveclassCodeAt(0);}
		
		/// <summary>
		/// Skips values whose IsNull is true; the text stored is the value's ToString result.
		/// </summary>
		internal void AddclassCode(EntityClassDevice newValue) {
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		}
		
		internal void InsertclassCodeAt(EntityClassDevice newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
		internal void ReplaceclassCodeAt(EntityClassDevice newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
		
		//===========================
		// determinerCode
		//===========================
		internal static int GetdeterminerCodeMinCount() {return 0;}
		internal static int determinerCodeMinCount {get {return 0;}}
		
		internal static int GetdeterminerCodeMaxCount() {return 1;}
		internal static int determinerCodeMaxCount {get {return 1;}}
		
		internal int GetdeterminerCodeCount() {
			int count = DomChildCount(NodeType.Attribute, "", "determinerCode");
			return count;
		}
		
		internal int determinerCodeCount {
			get {
				int count = DomChildCount(NodeType.Attribute, "", "determinerCode");
				return count;
			}
		}
		
		
		internal bool HasdeterminerCode() {
			return HasDomChild(NodeType.Attribute, "", "determinerCode");
		}
		
		/// <summary>
		/// determinerCode is held as a plain SchemaString, so this wrapper applies no code-specific
		/// type to its text.
		/// </summary>
		internal SchemaString NewdeterminerCode() {
			return new SchemaString();
		}
		
		/// <summary>
		/// Copies the attribute string into a new SchemaString; edits to the returned object are
		/// not written back.
		/// </summary>
		internal SchemaString GetdeterminerCodeAt(int index) {return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "determinerCode", index)));}
		internal XmlNode GetStartingdeterminerCodeCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "determinerCode");
		}
		
		internal XmlNode GetAdvanceddeterminerCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode);
		}
		
		internal SchemaString GetdeterminerCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		
		
		internal SchemaString GetdeterminerCode() {return GetdeterminerCodeAt(0);}
		
		internal SchemaString determinerCode {
			get {return GetdeterminerCodeAt(0);}
		}
		
		internal void RemovedeterminerCodeAt(int index) {RemoveDomChildAt(NodeType.Attribute, "", "determinerCode", index);}
		internal void RemovedeterminerCode() {RemovedeterminerCodeAt(0);}
		
		internal void AdddeterminerCode(SchemaString newValue) {
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "determinerCode", newValue.ToString());
		}
		
		internal void InsertdeterminerCodeAt(SchemaString newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}
		internal void ReplacedeterminerCodeAt(SchemaString newValue, int index) {
			ReplaceDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}
		
		//===========================
		// realmCode
		//===========================
		internal static int GetrealmCodeMinCount() {return 0;}
		internal static int realmCodeMinCount {get {return 0;}}
		
		/// <summary>
		/// Int32.MaxValue stands for an unbounded count: realmCode may repeat any number of times.
		/// </summary>
		internal static int GetrealmCodeMaxCount() {return Int32.MaxValue;}
		internal static int realmCodeMaxCount {get {return Int32.MaxValue;}}
		
		internal int GetrealmCodeCount() {
			int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			return count;
		}
		
		internal int realmCodeCount {
			get {
				int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
				return count;
			}
		}
		
		
		internal bool HasrealmCode() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		
		/// <summary>
		/// Creates a realmCode element in the owning document and wraps it, but does not attach it
		/// to this node; it only joins the tree once passed to AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode() {
			return new CS2((XmlNode)this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
		
		/// <summary>
		/// The CS2 wraps the live child node, so changes made through it change this element's
		/// subtree directly.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index) {return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));}
		internal XmlNode GetStartingrealmCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}
		
		/// <summary>
		/// Wraps the cursor node as is; any node from GetStartingrealmCodeCursor or
		/// GetAdvancedrealmCodeCursor is a realmCode element of this node.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CS2(curNode);
		}
		
		
		internal CS2 GetrealmCode() {return GetrealmCodeAt(0);}
		
		internal CS2 realmCode {
			get {return GetrealmCodeAt(0);}
		}
		
		internal void RemoverealmCodeAt(int index) {RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);}
		/// <summary>
		/// Since realmCode may repeat, this keeps removing index 0 until HasrealmCode is false;
		/// with three realmCode children it runs three times and leaves none.
		/// </summary>
		internal void RemoverealmCode() {while (HasrealmCode()) RemoverealmCodeAt(0);}
		
		/// <summary>
		/// Element adders take the wrapper object itself and have no IsNull check like the
		/// attribute adders; the namespace and local name passed set where the new child is placed.
		/// </summary>
		internal void AddrealmCode(CS2 newValue) {
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		
		internal void InsertrealmCodeAt(CS2 newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		internal void ReplacerealmCodeAt(CS2 newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		
		//===========================
		// typeId
		//===========================
		internal static int GettypeIdMinCount() {return 0;}
		internal static int typeIdMinCount {get {return 0;}}
		
		/// <summary>
		/// typeId is optional and single, so the typed API treats index 0 as the only occurrence.
		/// </summary>
		internal static int GettypeIdMaxCount() {return 1;}
		internal static int typeIdMaxCount {get {return 1;}}
		
		internal int GettypeIdCount() {
			int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
			return count;
		}
		
		internal int typeIdCount {
			get {
				int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
				return count;
			}
		}
		
		
		internal bool HastypeId() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
			return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}
		
		/// <summary>
		/// Returns a wrapper over the index-th typeId child in the urn:hl7-org:v3 namespace.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));}
		internal XmlNode GetStartingtypeIdCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}
		
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}
		
		
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() {return GettypeIdAt(0);}
		
		internal POCD_MT000040_InfrastructureRoot_typeId typeId {
			get {return GettypeIdAt(0);}
		}
		
		internal void RemovetypeIdAt(int index) {RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);}
		/// <summary>
		/// Removes only the first typeId; if a document holds more than one, the rest stay.
		/// </summary>
		internal void RemovetypeId() {RemovetypeIdAt(0);}
		
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) {
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}
		
		/// <summary>
		/// The index counts only typeId siblings.
		/// </summary>
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}
		
		//===========================
		// templateId
		//===========================
		internal static int GettemplateIdMinCount() {return 0;}
		internal static int templateIdMinCount {get {return 0;}}
		
		/// <summary>
		/// templateId may repeat without limit, like realmCode.
		/// </summary>
		internal static int GettemplateIdMaxCount() {return Int32.MaxValue;}
		internal static int templateIdMaxCount {get {return Int32.MaxValue;}}
		
		internal int GettemplateIdCount() {
			int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
			return count;
		}
		
		internal int templateIdCount {
			get {
				int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
				return count;
			}
		}
		
		
		internal bool HastemplateId() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		
		internal II NewtemplateId() {
			return new II((XmlNode)this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}
		
		/// <summary>
		/// Each call builds a new II wrapper over the same child node, so two calls with the same
		/// index edit the same element.
		/// </summary>
		internal II GettemplateIdAt(int index) {return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));}
		internal XmlNode GetStartingtemplateIdCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}
		
		internal II GettemplateIdValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new II(curNode);
		}
		
		
		internal II GettemplateId() {return GettemplateIdAt(0);}
		
		internal II templateId {
			get {return GettemplateIdAt(0);}
		}
		
		internal void RemovetemplateIdAt(int index) {RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);}
		/// <summary>
		/// Loops on HastemplateId and removes index 0 each time, so every templateId child goes,
		/// not just the first.
		/// </summary>
		internal void RemovetemplateId() {while (HastemplateId()) RemovetemplateIdAt(0);}
		
		internal void AddtemplateId(II newValue) {
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}
		
		internal void InserttemplateIdAt(II newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		internal void ReplacetemplateIdAt(II newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}
		
		//===========================
		// code
		//===========================
		internal static int GetcodeMinCount() {return 0;}
		internal static int codeMinCount {get {return 0;}}
		
		/// <summary>
		/// code is optional and single; its value type is CE.
		/// </summary>
		internal static int GetcodeMaxCount() {return 1;}
		internal static int codeMaxCount {get {return 1;}}
		
		internal int GetcodeCount() {
			int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
			return count;
		}
		
		internal int codeCount {
			get {
				int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
				return count;
			}
		}
		
		
		internal bool Hascode() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}
		
		/// <summary>
		/// The element is created in this node's owner document but left unattached until it is
		/// added.
		/// </summary>
		internal CE Newcode() {
			return new CE((XmlNode)this.domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}
		
		internal CE GetcodeAt(int index) {return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));}
		internal XmlNode GetStartingcodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}
		
		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}
		
		internal CE GetcodeValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CE(curNode);
		}
		
		
		internal CE Getcode() {return GetcodeAt(0);}
		
		internal CE code {
			get {return GetcodeAt(0);}
		}
		
		internal void RemovecodeAt(int index) {RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);}
		/// <summary>
		/// Removes index 0 only, matching the one allowed occurrence.
		/// </summary>
		internal void Removecode() {RemovecodeAt(0);}
		
		internal void Addcode(CE newValue) {
			AppendDomElement("urn:hl7-org:v3", "code", newValue);
		}
		
		internal void InsertcodeAt(CE newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}
		internal void ReplacecodeAt(CE newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}
		
		//===========================
		// manufacturerModelName
		//===========================
		internal static int GetmanufacturerModelNameMinCount() {return 0;}
		internal static int manufacturerModelNameMinCount {get {return 0;}}
		
		/// <summary>
		/// At most one manufacturerModelName is expected.
		/// </summary>
		internal static int GetmanufacturerModelNameMaxCount() {return 1;}
		internal static int manufacturerModelNameMaxCount {get {return 1;}}
		
		internal int GetmanufacturerModelNameCount() {
			int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName");
			return count;
		}
		
		internal int manufacturerModelNameCount {
			get {
				int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName");
				return count;
			}
		}
		
		
		internal bool HasmanufacturerModelName() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName");
		}
		
		/// <summary>
		/// Detached SC element; add it with AddmanufacturerModelName to make it part of the tree.
		/// </summary>
		internal SC NewmanufacturerModelName() {
			return new SC((XmlNode)this.domNode.OwnerDocument.CreateElement("manufacturerModelName", "urn:hl7-org:v3"));
		}
		
		internal SC GetmanufacturerModelNameAt(int index) {return new SC(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName", index));}
		internal XmlNode GetStartingmanufacturerModelNameCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName");
		}
		
		internal XmlNode GetAdvancedmanufacturerModelNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName", curNode);
		}
		
		internal SC GetmanufacturerModelNameValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SC(curNode);
		}
		
		
		internal SC GetmanufacturerModelName() {return GetmanufacturerModelNameAt(0);}
		
		internal SC manufacturerModelName {
			get {return GetmanufacturerModelNameAt(0);}
		}
		
		internal void RemovemanufacturerModelNameAt(int index) {RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "manufacturerModelName", index);}
		/// <summary>
		/// Removes the first manufacturerModelName only.
		/// </summary>
		internal void RemovemanufacturerModelName() {RemovemanufacturerModelNameAt(0);}
		
		internal void AddmanufacturerModelName(SC newValue) {
			AppendDomElement("urn:hl7-org:v3", "manufacturerModelName", newValue);
		}
		
		internal void InsertmanufacturerModelNameAt(SC newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "manufacturerModelName", index, newValue);
		}
		internal void ReplacemanufacturerModelNameAt(SC newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "manufacturerModelName", index, newValue);
		}
		
		//===========================
		// softwareName
		//===========================
		internal static int GetsoftwareNameMinCount() {return 0;}
		internal static int softwareNameMinCount {get {return 0;}}
		
		/// <summary>
		/// At most one softwareName is expected; it shares the SC type with manufacturerModelName
		/// and differs only by element name.
		/// </summary>
		internal static int GetsoftwareNameMaxCount() {return 1;}
		internal static int softwareNameMaxCount {get {return 1;}}
		
		internal int GetsoftwareNameCount() {
			int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "softwareName");
			return count;
		}
		
		internal int softwareNameCount {
			get {
				int count = DomChildCount(NodeType.Element, "urn:hl7-org:v3", "softwareName");
				return count;
			}
		}
		
		
		internal bool HassoftwareName() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "softwareName");
		}
		
		/// <summary>
		/// Detached SC element named softwareName; nothing changes in the tree until it is added.
		/// </summary>
		internal SC NewsoftwareName() {
			return new SC((XmlNode)this.domNode.OwnerDocument.CreateElement("softwareName", "urn:hl7-org:v3"));
		}
		
		internal SC GetsoftwareNameAt(int index) {return new SC(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "softwareName", index));}
		internal XmlNode GetStartingsoftwareNameCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "softwareName");
		}
		
		internal XmlNode GetAdvancedsoftwareNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "softwareName", curNode);
		}
		
		internal SC GetsoftwareNameValueAtCursor(XmlNode curNode) {
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SC(curNode);
		}
		
		
		internal SC GetsoftwareName() {return GetsoftwareNameAt(0);}
		
		internal SC softwareName {
			get {return GetsoftwareNameAt(0);}
		}
		
		internal void RemovesoftwareNameAt(int index) {RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "softwareName", index);}
		/// <summary>
		/// Removes the first softwareName only.
		/// </summary>
		internal void RemovesoftwareName() {RemovesoftwareNameAt(0);}
		
		internal void AddsoftwareName(SC newValue) {
			AppendDomElement("urn:hl7-org:v3", "softwareName", newValue);
		}
		
		internal void InsertsoftwareNameAt(SC newValue, int index) {
			InsertDomElementAt("urn:hl7-org:v3", "softwareName", index, newValue);
		}
		internal void ReplacesoftwareNameAt(SC newValue, int index) {
			ReplaceDomElementAt("urn:hl7-org:v3", "softwareName", index, newValue);
		}
		
		//For each of the element items there is a "Collection" class and an "Enumerator" class.
		//These handle the "for each" concept.
		//"nullFlavor"
		internal class nullFlavorCollection : IEnumerable
		{
			/// <summary>
			/// Set once by SetCollectionParents; until then GetEnumerator would pass null to the
			/// enumerator, and its MoveNext would then fail on the null reference.
			/// </summary>
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			/// <summary>
			/// The strongly typed GetEnumerator lets foreach yield NullFlavor without casts; a new
			/// enumerator each call means separate loops do not share a position.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
	
			/// <summary>
			/// The non-generic interface version just returns the typed enumerator as an
			/// IEnumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		internal class nullFlavorEnumerator : IEnumerator
		{
		    /// <summary>
		    /// Starts at -1, before the first item, as IEnumerator requires; the first MoveNext
		    /// moves it to 0.
		    /// </summary>
		    int nIndex;
		    POCD_MT000040_Device parent;
		    internal nullFlavorEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    /// <summary>
		    /// Rereads nullFlavorCount on each step, so the bound follows the live DOM; removing
		    /// items while looping changes which item each index reaches.
		    /// </summary>
		    public bool MoveNext()
		    {
		        nIndex++;
		        return(nIndex < parent.nullFlavorCount);
		    }
		    /// <summary>
		    /// Reads the attribute anew on each access, giving a fresh NullFlavor copy rather than
		    /// a stored one.
		    /// </summary>
		    internal NullFlavor Current   
		    {
		        get
		        {
		            return(parent.GetnullFlavorAt(nIndex));
		        }
		    }
		    /// <summary>
		    /// Boxes the typed Current for the non-generic IEnumerator interface.
		    /// </summary>
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		//"classCode"
		internal class classCodeCollection : IEnumerable
		{
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		/// <summary>
		/// Same index-driven walk as the nullFlavor enumerator, over classCode attributes.
		/// </summary>
		internal class classCodeEnumerator : IEnumerator
		{
		    int nIndex;
		    POCD_MT000040_Device parent;
		    internal classCodeEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    public bool MoveNext()
		    {
		        nIndex++;
		        // The loop ends when the index reaches the current count: with one classCode,
		        // MoveNext returns true once and then false.
		        return(nIndex < parent.classCodeCount);
		    }
		    internal EntityClassDevice Current   
		    {
		        get
		        {
		            return(parent.GetclassCodeAt(nIndex));
		        }
		    }
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		//"determinerCode"
		internal class determinerCodeCollection : IEnumerable
		{
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			internal determinerCodeEnumerator GetEnumerator()
			{
				return new determinerCodeEnumerator(parent);
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		internal class determinerCodeEnumerator : IEnumerator
		{
		    int nIndex;
		    POCD_MT000040_Device parent;
		    /// <summary>
		    /// Stores the parent and starts before the first item, like the other enumerators.
		    /// </summary>
		    internal determinerCodeEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    public bool MoveNext()
		    {
		        nIndex++;
		        return(nIndex < parent.determinerCodeCount);
		    }
		    internal SchemaString Current   
		    {
		        get
		        {
		            return(parent.GetdeterminerCodeAt(nIndex));
		        }
		    }
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		//"realmCode"
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		internal class realmCodeEnumerator : IEnumerator
		{
		    int nIndex;
		    POCD_MT000040_Device parent;
		    /// <summary>
		    /// Walks realmCode children by index; with N children, MoveNext returns true N times.
		    /// </summary>
		    internal realmCodeEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    public bool MoveNext()
		    {
		        nIndex++;
		        return(nIndex < parent.realmCodeCount);
		    }
		    internal CS2 Current   
		    {
		        get
		        {
		            // Each Current returns a new CS2 bound to the live child node, so changes
		            // through it reach the DOM.
		            return(parent.GetrealmCodeAt(nIndex));
		        }
		    }
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		//"typeId"
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		internal class typeIdEnumerator : IEnumerator
		{
		    int nIndex;
		    POCD_MT000040_Device parent;
		    internal typeIdEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    public bool MoveNext()
		    {
		        nIndex++;
		        // typeIdCount is at most one in valid input, so this loop normally yields zero or
		        // one item.
		        return(nIndex < parent.typeIdCount);
		    }
		    internal POCD_MT000040_InfrastructureRoot_typeId Current   
		    {
		        get
		        {
		            return(parent.GettypeIdAt(nIndex));
		        }
		    }
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		//"templateId"
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		internal class templateIdEnumerator : IEnumerator
		{
		    int nIndex;
		    POCD_MT000040_Device parent;
		    internal templateIdEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    public bool MoveNext()
		    {
		        nIndex++;
		        // Repeated templateId children are yielded in document order, one per index.
		        return(nIndex < parent.templateIdCount);
		    }
		    internal II Current   
		    {
		        get
		        {
		            return(parent.GettemplateIdAt(nIndex));
		        }
		    }
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		//"code"
		internal class codeCollection : IEnumerable
		{
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			internal codeEnumerator GetEnumerator()
			{
				return new codeEnumerator(parent);
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		internal class codeEnumerator : IEnumerator
		{
		    int nIndex;
		    POCD_MT000040_Device parent;
		    internal codeEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    public bool MoveNext()
		    {
		        nIndex++;
		        // The count is read from the DOM on each step, not fixed when the loop starts.
		        return(nIndex < parent.codeCount);
		    }
		    internal CE Current   
		    {
		        get
		        {
		            return(parent.GetcodeAt(nIndex));
		        }
		    }
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		//"manufacturerModelName"
		internal class manufacturerModelNameCollection : IEnumerable
		{
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			internal manufacturerModelNameEnumerator GetEnumerator()
			{
				return new manufacturerModelNameEnumerator(parent);
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		internal class manufacturerModelNameEnumerator : IEnumerator
		{
		    int nIndex;
		    POCD_MT000040_Device parent;
		    internal manufacturerModelNameEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    public bool MoveNext()
		    {
		        nIndex++;
		        // Ends when the index reaches manufacturerModelNameCount; Reset puts the index
		        // back to -1 so the walk can run again.
		        return(nIndex < parent.manufacturerModelNameCount);
		    }
		    internal SC Current   
		    {
		        get
		        {
		            return(parent.GetmanufacturerModelNameAt(nIndex));
		        }
		    }
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		//"softwareName"
		internal class softwareNameCollection : IEnumerable
		{
			private POCD_MT000040_Device parent;
			internal POCD_MT000040_Device Parent {
				set {parent = value;}
			}
			internal softwareNameEnumerator GetEnumerator()
			{
				return new softwareNameEnumerator(parent);
			}
	
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		
		internal class softwareNameEnumerator : IEnumerator
		{
		    int nIndex;
		    POCD_MT000040_Device parent;
		    internal softwareNameEnumerator(POCD_MT000040_Device par)
		    {
		        parent = par;
		        nIndex = -1;
		    }
		    public void Reset()
		    {
		        nIndex = -1;
		    }
		    public bool MoveNext()
		    {
		        nIndex++;
		        // Uses the live softwareNameCount as its bound, like the other enumerators.
		        return(nIndex < parent.softwareNameCount);
		    }
		    internal SC Current   
		    {
		        get
		        {
		            return(parent.GetsoftwareNameAt(nIndex));
		        }
		    }
		    object IEnumerator.Current 	
		    { 
		        get 	
		        { 
		            return(Current); 
		        } 
		    }
		}
		
		/// <summary>
		/// Must run in every constructor: each collection reaches the DOM only through this parent
		/// reference, and without it any foreach over a collection field would fail on a null
		/// parent.
		/// </summary>
		private void SetCollectionParents()
		{
				MynullFlavors.Parent = this;
				MyclassCodes.Parent = this;
				MydeterminerCodes.Parent = this;
				MyrealmCodes.Parent = this;
				MytypeIds.Parent = this;
				MytemplateIds.Parent = this;
				Mycodes.Parent = this;
				MymanufacturerModelNames.Parent = this;
				MysoftwareNames.Parent = this;
		}
		
	}
}
