/*
 * Wraps one XML DOM node through the Node base class and exposes its child elements templateId,
 * typeId, realmCode and patientRole (in the urn:hl7-org:v3 namespace) and its attributes
 * nullFlavor, typeCode and contextControlCode (in no namespace). Each has members to count, test,
 * get, insert, replace, remove and append, and every one of them goes to the DOM through Node
 * helpers rather than to fields of this class, so results follow the current tree. Element values
 * come back as wrapper objects built over the found child node, and attribute values as NullFlavor
 * or SchemaString objects built from the attribute text. Items can also be walked with a cursor
 * pair (start, then advance until null) or through the nested collection and enumerator classes,
 * whose enumerators re-read the live count on each step. Every constructor calls
 * SetCollectionParents so those collections point back at this instance, and AdjustPrefix walks
 * every child, recursing into the element wrappers.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.DataTypes;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// The static Min/Max members state how many of each child the schema allows, but nothing in
	/// this class compares them with the live counts, so keeping within those bounds is up to the
	/// caller.
	/// </summary>
	internal class POCD_MT000040_RecordTarget : Node
	{
		/// <summary>
		/// Uses the same namespace and local name as GettemplateIdAt, so a position read through
		/// that method addresses the same templateId element here; build newValue with
		/// NewtemplateId so that its node belongs to this document.
		/// </summary>
		internal void InserttemplateIdAt(Types.CDA_R2_NormativeWebEdition2005.II newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "templateId", index, newValue);
		} // InserttemplateIdAt(Types.CDA_R2_NormativeWebEdition2005.II newValue, int index)
		
		/// <summary>
		/// Swaps the templateId at index for newValue's node; when no templateId exists there is
		/// nothing to replace, so use AddtemplateId first.
		/// </summary>
		internal void ReplacetemplateIdAt(Types.CDA_R2_NormativeWebEdition2005.II newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "templateId", index, newValue);
		} // ReplacetemplateIdAt(Types.CDA_R2_NormativeWebEdition2005.II newValue, int index)
		
		/// <summary>
		/// Zero means templateId is optional; together with the unbounded maximum below, any number
		/// of templateId children fits the schema.
		/// </summary>
		internal static int GettemplateIdMinCount()
		{
			return 0;
		} // GettemplateIdMinCount()
		
		internal static int templateIdMinCount
		{
			get
			{
				return 0;
			}
		} // templateIdMinCount: get
		
		/// <summary>
		/// int.MaxValue acts as no upper limit, so a check such as GettemplateIdCount() &lt;
		/// GettemplateIdMaxCount() holds for any realistic count.
		/// </summary>
		internal static int GettemplateIdMaxCount()
		{
			return int.MaxValue;
		} // GettemplateIdMaxCount()
		
		internal static int templateIdMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		} // templateIdMaxCount: get
		
		/// <summary>
		/// Counts matching children on each call by asking the DOM, so the value changes
		/// immediately after any Add, Insert or Remove; the property form below gives the same
		/// number.
		/// </summary>
		internal int GettemplateIdCount()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "templateId");
		} // GettemplateIdCount()
		
		internal int templateIdCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		} // templateIdCount: get
		
		/// <summary>
		/// True when at least one templateId element exists; check it before GettemplateId, which
		/// always reads index 0.
		/// </summary>
		internal bool HastemplateId()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "templateId");
		} // HastemplateId()
		
		/// <summary>
		/// Creates a templateId element owned by this node's document and wraps it, but does not
		/// place it in the tree; it appears only after it is passed to AddtemplateId,
		/// InserttemplateIdAt or ReplacetemplateIdAt. Creating it from OwnerDocument matters
		/// because XmlNode insertion refuses a node that belongs to a different XmlDocument.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.II NewtemplateId()
		{
			return new Types.CDA_R2_NormativeWebEdition2005.II ((XmlNode) domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		} // NewtemplateId()
		
		/// <summary>
		/// Builds a new II over the index-th templateId element on every call, so two calls return
		/// two distinct wrapper objects for the same node.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.II GettemplateIdAt(int index)
		{
			return new Types.CDA_R2_NormativeWebEdition2005.II (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		} // GettemplateIdAt(int index)
		
		/// <summary>
		/// Cursor start: returns the first templateId element, or null when there is none; loop
		/// with GetAdvancedtemplateIdCursor until null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		} // GetStartingtemplateIdCursor()
		
		/// <summary>
		/// Steps from curNode to the next templateId element and returns null after the last one;
		/// curNode should come from the starting cursor or from an earlier advance on this object.
		/// </summary>
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		} // GetAdvancedtemplateIdCursor(XmlNode curNode)
		
		internal Types.CDA_R2_NormativeWebEdition2005.II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			// A null cursor means the walk has gone past the last element, so reading it raises
			// XmlException instead of building a wrapper over nothing.
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new Types.CDA_R2_NormativeWebEdition2005.II (curNode);
		} // GettemplateIdValueAtCursor(XmlNode curNode)
		
		/// <summary>
		/// Gives the first templateId only; when there are several, the others need GettemplateIdAt
		/// or a cursor.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.II GettemplateId()
		{
			return GettemplateIdAt(0);
		} // GettemplateId()
		
		internal Types.CDA_R2_NormativeWebEdition2005.II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		} // templateId: get
		
		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		} // RemovetemplateIdAt(int index)
		
		/// <summary>
		/// Clears every templateId by always deleting index 0 until none are left: with three
		/// children the loop runs three times, and each removal shifts the next element down to
		/// index 0. Removing at rising indexes instead would skip every other element.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
				RemovetemplateIdAt(0);
		} // RemovetemplateId()
		
		/// <summary>
		/// Adds newValue's node as a templateId child; an object from NewtemplateId already belongs
		/// to this document, which the append needs.
		/// </summary>
		internal void AddtemplateId(Types.CDA_R2_NormativeWebEdition2005.II newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "templateId", newValue);
		} // AddtemplateId(Types.CDA_R2_NormativeWebEdition2005.II newValue)
		
		/// <summary>
		/// typeId members follow the templateId pattern, but the schema bounds below allow at most
		/// one typeId child.
		/// </summary>
		internal void InserttypeIdAt(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "typeId", index, newValue);
		} // InserttypeIdAt(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		
		internal void ReplacetypeIdAt(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "typeId", index, newValue);
		} // ReplacetypeIdAt(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		
		internal static int GettypeIdMinCount()
		{
			return 0;
		} // GettypeIdMinCount()
		
		internal static int typeIdMinCount
		{
			get
			{
				return 0;
			}
		} // typeIdMinCount: get
		
		/// <summary>
		/// Maximum 1 with minimum 0: typeId is a single optional child.
		/// </summary>
		internal static int GettypeIdMaxCount()
		{
			return 1;
		} // GettypeIdMaxCount()
		
		internal static int typeIdMaxCount
		{
			get
			{
				return 1;
			}
		} // typeIdMaxCount: get
		
		internal int GettypeIdCount()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "typeId");
		} // GettypeIdCount()
		
		internal int typeIdCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		} // typeIdCount: get
		
		internal bool HastypeId()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "typeId");
		} // HastypeId()
		
		/// <summary>
		/// Same detached-element rule as NewtemplateId: the typeId wrapper is not in the tree until
		/// it is added, inserted or used to replace.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId ((XmlNode) domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		} // NewtypeId()
		
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		} // GettypeIdAt(int index)
		
		internal XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		} // GetStartingtypeIdCursor()
		
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		} // GetAdvancedtypeIdCursor(XmlNode curNode)
		
		/// <summary>
		/// Throws XmlException on a null cursor, so a loop must stop as soon as the advance returns
		/// null.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId (curNode);
		} // GettypeIdValueAtCursor(XmlNode curNode)
		
		/// <summary>
		/// Reads index 0, which suits typeId because the schema allows only one.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		} // GettypeId()
		
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt(0);
			}
		} // typeId: get
		
		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		} // RemovetypeIdAt(int index)
		
		internal void RemovetypeId()
		{
			// Removes only index 0, not a loop like RemovetemplateId; this clears typeId fully
			// when at most one is present, as its maximum expects. With two typeId children in the
			// tree, one would remain after the call.
			RemovetypeIdAt(0);
		} // RemovetypeId()
		
		internal void AddtypeId(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "typeId", newValue);
		} // AddtypeId(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId newValue)
		
		/// <summary>
		/// realmCode members follow the templateId pattern: optional, unbounded and cleared by the
		/// loop in RemoverealmCode.
		/// </summary>
		internal void InsertrealmCodeAt(Types.CDA_R2_NormativeWebEdition2005.CS2 newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "realmCode", index, newValue);
		} // InsertrealmCodeAt(Types.CDA_R2_NormativeWebEdition2005.CS2 newValue, int index)
		
		internal void ReplacerealmCodeAt(Types.CDA_R2_NormativeWebEdition2005.CS2 newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "realmCode", index, newValue);
		} // ReplacerealmCodeAt(Types.CDA_R2_NormativeWebEdition2005.CS2 newValue, int index)
		
		internal static int GetrealmCodeMinCount()
		{
			return 0;
		} // GetrealmCodeMinCount()
		
		internal static int realmCodeMinCount
		{
			get
			{
				return 0;
			}
		} // realmCodeMinCount: get
		
		internal static int GetrealmCodeMaxCount()
		{
			return int.MaxValue;
		} // GetrealmCodeMaxCount()
		
		internal static int realmCodeMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		} // realmCodeMaxCount: get
		
		internal int GetrealmCodeCount()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "realmCode");
		} // GetrealmCodeCount()
		
		internal int realmCodeCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		} // realmCodeCount: get
		
		internal bool HasrealmCode()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "realmCode");
		} // HasrealmCode()
		
		/// <summary>
		/// The CS2 wrapper returned here is detached until passed to AddrealmCode,
		/// InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.CS2 NewrealmCode()
		{
			return new Types.CDA_R2_NormativeWebEdition2005.CS2 ((XmlNode) domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		} // NewrealmCode()
		
		internal Types.CDA_R2_NormativeWebEdition2005.CS2 GetrealmCodeAt(int index)
		{
			return new Types.CDA_R2_NormativeWebEdition2005.CS2 (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		} // GetrealmCodeAt(int index)
		
		internal XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		} // GetStartingrealmCodeCursor()
		
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		} // GetAdvancedrealmCodeCursor(XmlNode curNode)
		
		internal Types.CDA_R2_NormativeWebEdition2005.CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new Types.CDA_R2_NormativeWebEdition2005.CS2 (curNode);
		} // GetrealmCodeValueAtCursor(XmlNode curNode)
		
		/// <summary>
		/// First realmCode only; with several codes present, walk them with the cursor or
		/// MyrealmCodes.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		} // GetrealmCode()
		
		internal Types.CDA_R2_NormativeWebEdition2005.CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		} // realmCode: get
		
		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		} // RemoverealmCodeAt(int index)
		
		internal void RemoverealmCode()
		{
			// Same index-0 loop as RemovetemplateId, so every realmCode goes, however many there
			// are.
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		} // RemoverealmCode()
		
		internal void AddrealmCode(Types.CDA_R2_NormativeWebEdition2005.CS2 newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "realmCode", newValue);
		} // AddrealmCode(Types.CDA_R2_NormativeWebEdition2005.CS2 newValue)
		
		/// <summary>
		/// patientRole is the one child whose minimum and maximum are both 1, so a complete record
		/// target holds exactly one.
		/// </summary>
		internal void InsertpatientRoleAt(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole newValue, int index)
		{
			InsertDomElementAt ("urn:hl7-org:v3", "patientRole", index, newValue);
		} // InsertpatientRoleAt(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole newValue, int index)
		
		internal void ReplacepatientRoleAt(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole newValue, int index)
		{
			ReplaceDomElementAt ("urn:hl7-org:v3", "patientRole", index, newValue);
		} // ReplacepatientRoleAt(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole newValue, int index)
		
		/// <summary>
		/// Minimum 1: compare GetpatientRoleCount() with this value to check that the tree is
		/// complete before writing it out.
		/// </summary>
		internal static int GetpatientRoleMinCount()
		{
			return 1;
		} // GetpatientRoleMinCount()
		
		internal static int patientRoleMinCount
		{
			get
			{
				return 1;
			}
		} // patientRoleMinCount: get
		
		internal static int GetpatientRoleMaxCount()
		{
			return 1;
		} // GetpatientRoleMaxCount()
		
		internal static int patientRoleMaxCount
		{
			get
			{
				return 1;
			}
		} // patientRoleMaxCount: get
		
		internal int GetpatientRoleCount()
		{
			return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "patientRole");
		} // GetpatientRoleCount()
		
		internal int patientRoleCount
		{
			get
			{
				return DomChildCount (NodeType.Element, "urn:hl7-org:v3", "patientRole");
			}
		} // patientRoleCount: get
		
		internal bool HaspatientRole()
		{
			return HasDomChild (NodeType.Element, "urn:hl7-org:v3", "patientRole");
		} // HaspatientRole()
		
		/// <summary>
		/// Build the patientRole here, fill it through the returned wrapper, then call
		/// AddpatientRole; until then the count stays at 0.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole NewpatientRole()
		{
			return new Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole ((XmlNode) domNode.OwnerDocument.CreateElement("patientRole", "urn:hl7-org:v3"));
		} // NewpatientRole()
		
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole GetpatientRoleAt(int index)
		{
			return new Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "patientRole", index));
		} // GetpatientRoleAt(int index)
		
		internal XmlNode GetStartingpatientRoleCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "patientRole");
		} // GetStartingpatientRoleCursor()
		
		internal XmlNode GetAdvancedpatientRoleCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "patientRole", curNode);
		} // GetAdvancedpatientRoleCursor(XmlNode curNode)
		
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole GetpatientRoleValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole (curNode);
		} // GetpatientRoleValueAtCursor(XmlNode curNode)
		
		/// <summary>
		/// Reads index 0, the single patientRole the schema allows; the element must already exist
		/// for this to find anything.
		/// </summary>
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole GetpatientRole()
		{
			return GetpatientRoleAt(0);
		} // GetpatientRole()
		
		internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole patientRole
		{
			get
			{
				return GetpatientRoleAt(0);
			}
		} // patientRole: get
		
		internal void RemovepatientRoleAt(int index)
		{
			RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "patientRole", index);
		} // RemovepatientRoleAt(int index)
		
		internal void RemovepatientRole()
		{
			// Deletes the single patientRole at index 0; since the minimum is 1, the tree stays
			// incomplete until AddpatientRole puts another one back.
			RemovepatientRoleAt(0);
		} // RemovepatientRole()
		
		internal void AddpatientRole(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole newValue)
		{
			AppendDomElement ("urn:hl7-org:v3", "patientRole", newValue);
		} // AddpatientRole(Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole newValue)
		
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			// A null value writes nothing, so no empty nullFlavor attribute is created. The index
			// is passed on unchanged, although XML allows only one attribute of a given name per
			// element.
			if (!newValue.IsNull())
			{
				InsertDomChildAt (NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
			}
		} // InsertnullFlavorAt(NullFlavor newValue, int index)
		
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			// Unlike InsertnullFlavorAt and AddnullFlavor, no IsNull check is made here:
			// newValue.ToString() is written whatever newValue holds.
			ReplaceDomChildAt (NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		} // ReplacenullFlavorAt(NullFlavor newValue, int index)
		
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		} // GetnullFlavorMinCount()
		
		internal static int nullFlavorMinCount
		{
			get
			{
				return 0;
			}
		} // nullFlavorMinCount: get
		
		/// <summary>
		/// Matches XML itself, which permits one attribute of a given name on an element, so the
		/// count below is 0 or 1.
		/// </summary>
		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		} // GetnullFlavorMaxCount()
		
		internal static int nullFlavorMaxCount
		{
			get
			{
				return 1;
			}
		} // nullFlavorMaxCount: get
		
		/// <summary>
		/// Looks for an attribute named nullFlavor with no namespace, so a nullFlavor attribute
		/// carrying a namespace prefix is not counted.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount (NodeType.Attribute, "", "nullFlavor");
		} // GetnullFlavorCount()
		
		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount (NodeType.Attribute, "", "nullFlavor");
			}
		} // nullFlavorCount: get
		
		internal bool HasnullFlavor()
		{
			return HasDomChild (NodeType.Attribute, "", "nullFlavor");
		} // HasnullFlavor()
		
		internal NullFlavor NewnullFlavor()
		{
			// Returns a NullFlavor from its parameterless constructor, tied to no node; nothing is
			// written until it is passed to AddnullFlavor or InsertnullFlavorAt, and if it still
			// reports IsNull then, nothing is written at all.
			return new NullFlavor ();
		} // NewnullFlavor()
		
		internal NullFlavor GetnullFlavorAt(int index)
		{
			// Fetches the attribute node at index, reads its text through GetDomNodeValue and
			// builds a NullFlavor from that text.
			return new NullFlavor (GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		} // GetnullFlavorAt(int index)
		
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		} // GetStartingnullFlavorCursor()
		
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		} // GetAdvancednullFlavorCursor(XmlNode curNode)
		
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			// Reads curNode.Value straight from the attribute node, where GetnullFlavorAt goes
			// through GetDomNodeValue.
			return new NullFlavor (curNode.Value);
		} // GetnullFlavorValueAtCursor(XmlNode curNode)
		
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		} // GetnullFlavor()
		
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		} // nullFlavor: get
		
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt (NodeType.Attribute, "", "nullFlavor", index);
		} // RemovenullFlavorAt(int index)
		
		internal void RemovenullFlavor()
		{
			// A single removal at index 0 is enough, because an element can carry at most one
			// nullFlavor attribute.
			RemovenullFlavorAt(0);
		} // RemovenullFlavor()
		
		internal void AddnullFlavor(NullFlavor newValue)
		{
			// The same IsNull guard as InsertnullFlavorAt: a null value leaves the node unchanged
			// instead of adding an empty attribute.
			if (!newValue.IsNull())
			{
				AppendDomChild (NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			}
		} // AddnullFlavor(NullFlavor newValue)
		
		/// <summary>
		/// typeCode uses the nullFlavor attribute pattern but carries a SchemaString; a null value
		/// writes nothing.
		/// </summary>
		internal void InserttypeCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt (NodeType.Attribute, "", "typeCode", index, newValue.ToString());
			}
		} // InserttypeCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		
		internal void ReplacetypeCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// Writes newValue.ToString() without the IsNull check that Insert and Add make.
			ReplaceDomChildAt (NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		} // ReplacetypeCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		
		internal static int GettypeCodeMinCount()
		{
			return 0;
		} // GettypeCodeMinCount()
		
		internal static int typeCodeMinCount
		{
			get
			{
				return 0;
			}
		} // typeCodeMinCount: get
		
		internal static int GettypeCodeMaxCount()
		{
			return 1;
		} // GettypeCodeMaxCount()
		
		internal static int typeCodeMaxCount
		{
			get
			{
				return 1;
			}
		} // typeCodeMaxCount: get
		
		internal int GettypeCodeCount()
		{
			return DomChildCount (NodeType.Attribute, "", "typeCode");
		} // GettypeCodeCount()
		
		internal int typeCodeCount
		{
			get
			{
				return DomChildCount (NodeType.Attribute, "", "typeCode");
			}
		} // typeCodeCount: get
		
		internal bool HastypeCode()
		{
			return HasDomChild (NodeType.Attribute, "", "typeCode");
		} // HastypeCode()
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewtypeCode()
		{
			// Returns an unattached SchemaString; set it and pass it to AddtypeCode to create the
			// attribute.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ();
		} // NewtypeCode()
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCodeAt(int index)
		{
			// Builds a SchemaString from the text of the typeCode attribute at index.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
		} // GettypeCodeAt(int index)
		
		internal XmlNode GetStartingtypeCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
		} // GetStartingtypeCodeCursor()
		
		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
		} // GetAdvancedtypeCodeCursor(XmlNode curNode)
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			// Reads the attribute text directly from the cursor node.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.Value);
		} // GettypeCodeValueAtCursor(XmlNode curNode)
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCode()
		{
			return GettypeCodeAt(0);
		} // GettypeCode()
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString typeCode
		{
			get
			{
				return GettypeCodeAt(0);
			}
		} // typeCode: get
		
		internal void RemovetypeCodeAt(int index)
		{
			RemoveDomChildAt (NodeType.Attribute, "", "typeCode", index);
		} // RemovetypeCodeAt(int index)
		
		internal void RemovetypeCode()
		{
			// One removal at index 0 clears typeCode, because an element can carry only one
			// attribute of that name.
			RemovetypeCodeAt(0);
		} // RemovetypeCode()
		
		internal void AddtypeCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				// Skips null values, so calling AddtypeCode with a null SchemaString leaves
				// HastypeCode() unchanged.
				AppendDomChild (NodeType.Attribute, "", "typeCode", newValue.ToString());
			}
		} // AddtypeCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		
		/// <summary>
		/// contextControlCode repeats the typeCode attribute pattern with its own name, including
		/// the null skip on Insert and Add.
		/// </summary>
		internal void InsertcontextControlCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt (NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
			}
		} // InsertcontextControlCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		
		internal void ReplacecontextControlCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// Like the other Replace methods for attributes, this writes newValue.ToString() with
			// no IsNull check.
			ReplaceDomChildAt (NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
		} // ReplacecontextControlCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		
		internal static int GetcontextControlCodeMinCount()
		{
			return 0;
		} // GetcontextControlCodeMinCount()
		
		internal static int contextControlCodeMinCount
		{
			get
			{
				return 0;
			}
		} // contextControlCodeMinCount: get
		
		internal static int GetcontextControlCodeMaxCount()
		{
			return 1;
		} // GetcontextControlCodeMaxCount()
		
		internal static int contextControlCodeMaxCount
		{
			get
			{
				return 1;
			}
		} // contextControlCodeMaxCount: get
		
		internal int GetcontextControlCodeCount()
		{
			return DomChildCount (NodeType.Attribute, "", "contextControlCode");
		} // GetcontextControlCodeCount()
		
		internal int contextControlCodeCount
		{
			get
			{
				return DomChildCount (NodeType.Attribute, "", "contextControlCode");
			}
		} // contextControlCodeCount: get
		
		internal bool HascontextControlCode()
		{
			return HasDomChild (NodeType.Attribute, "", "contextControlCode");
		} // HascontextControlCode()
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewcontextControlCode()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ();
		} // NewcontextControlCode()
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCodeAt(int index)
		{
			// Builds a SchemaString from the text of the contextControlCode attribute at index,
			// read through GetDomNodeValue.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "contextControlCode", index)));
		} // GetcontextControlCodeAt(int index)
		
		internal XmlNode GetStartingcontextControlCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "contextControlCode");
		} // GetStartingcontextControlCodeCursor()
		
		internal XmlNode GetAdvancedcontextControlCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "contextControlCode", curNode);
		} // GetAdvancedcontextControlCodeCursor(XmlNode curNode)
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.Value);
		} // GetcontextControlCodeValueAtCursor(XmlNode curNode)
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCode()
		{
			return GetcontextControlCodeAt(0);
		} // GetcontextControlCode()
		
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString contextControlCode
		{
			get
			{
				return GetcontextControlCodeAt(0);
			}
		} // contextControlCode: get
		
		internal void RemovecontextControlCodeAt(int index)
		{
			RemoveDomChildAt (NodeType.Attribute, "", "contextControlCode", index);
		} // RemovecontextControlCodeAt(int index)
		
		internal void RemovecontextControlCode()
		{
			// Index 0 is the only position a single attribute can occupy, so this one call clears
			// it.
			RemovecontextControlCodeAt(0);
		} // RemovecontextControlCode()
		
		internal void AddcontextControlCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				// Only a value that is not null reaches the DOM here.
				AppendDomChild (NodeType.Attribute, "", "contextControlCode", newValue.ToString());
			}
		} // AddcontextControlCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		
		private void SetCollectionParents() 
		{
			// Points each nested collection back at this instance. An enumerator reads counts and
			// items through that parent, so a collection whose Parent was never set would hand out
			// an enumerator with a null parent that fails on its first MoveNext. The collection
			// fields are set by their initializers, which run before any constructor body, so they
			// are non-null here.
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MycontextControlCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MypatientRoles.Parent = this;
		} // SetCollectionParents()
		
		/// <summary>
		/// Every constructor ends by calling SetCollectionParents, whatever the base receives; any
		/// new constructor must do the same or the collections will have no parent.
		/// </summary>
		internal POCD_MT000040_RecordTarget(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		} // POCD_MT000040_RecordTarget(XmlDocument doc)
		
		internal POCD_MT000040_RecordTarget(XmlNode node) : base(node)
		{
			SetCollectionParents();
		} // POCD_MT000040_RecordTarget(XmlNode node)
		
		internal POCD_MT000040_RecordTarget(Node node) : base(node)
		{
			SetCollectionParents();
		} // POCD_MT000040_RecordTarget(Node node)
		
		internal POCD_MT000040_RecordTarget(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		} // POCD_MT000040_RecordTarget(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
		
		/// <summary>
		/// Visits every known child with the cursor pattern: first the three attributes, passing
		/// false, then the four element kinds, passing true. For each element it also builds the
		/// matching wrapper and calls that wrapper's own AdjustPrefix, so the adjustment reaches
		/// the whole subtree, for example the children inside a patientRole.
		/// </summary>
		internal override void AdjustPrefix()
		{
			XmlNode curNode;
			// Attribute loops only call InternalAdjustPrefix, because an attribute has no child
			// elements to recurse into.
			for (curNode = GetDomFirstChild(NodeType.Attribute,"","nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "","nullFlavor", curNode))
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute,"","typeCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "","typeCode", curNode))
				InternalAdjustPrefix(curNode, false);
			for (curNode = GetDomFirstChild(NodeType.Attribute,"","contextControlCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "","contextControlCode", curNode))
				InternalAdjustPrefix(curNode, false);
			// The wrapper is built over curNode only to reach its own AdjustPrefix, so realmCode's
			// children get the same treatment.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				CS2 tempCS2 = new CS2(curNode);
				tempCS2.AdjustPrefix();
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_InfrastructureRoot_typeId tempPOCD_MT000040_InfrastructureRoot_typeId = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				tempPOCD_MT000040_InfrastructureRoot_typeId.AdjustPrefix();
			}
			// The templateId loop handles any number of elements, matching its unbounded maximum.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				II tempII = new II(curNode);
				tempII.AdjustPrefix();
			}
			// patientRole comes last; the loop works for any count, though the schema allows only
			// one.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "patientRole"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "patientRole", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_PatientRole tempPOCD_MT000040_PatientRole = new POCD_MT000040_PatientRole(curNode);
				tempPOCD_MT000040_PatientRole.AdjustPrefix();
			}
		} // AdjustPrefix()
		
		/// <summary>
		/// An enumerable view over the nullFlavor attribute: it stores no items, only the parent
		/// set by SetCollectionParents, and each GetEnumerator call starts a fresh walk over the
		/// live DOM.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_RecordTarget parent;
			internal POCD_MT000040_RecordTarget Parent { set { parent = value; } }
			
			/// <summary>
			/// The typed GetEnumerator lets a foreach inside this assembly receive NullFlavor
			/// values from Current without casting; the explicit IEnumerable version below serves
			/// non-generic callers.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			} // GetEnumerator()
			
			IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			} // System.Collections.IEnumerable.GetEnumerator()
		} // nullFlavorCollection
		
		/// <summary>
		/// An index-based walk that reads through the parent on every step, so it sees DOM changes
		/// made while it runs; removing items mid-walk shifts later ones down and can make the walk
		/// skip them.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_RecordTarget parent;
			
			internal nullFlavorEnumerator(POCD_MT000040_RecordTarget par)
			{
				parent = par;
				// -1 places the enumerator before the first item, so the first MoveNext lands on
				// index 0.
				nIndex = -1;
			} // nullFlavorEnumerator(POCD_MT000040_RecordTarget par)
			
			public void Reset()
			{
				nIndex = -1;
			} // Reset()
			
			public bool MoveNext()
			{
				// With one nullFlavor attribute, the first call gives 0 < 1, which is true, and
				// the second gives 1 < 1, which is false and ends the walk.
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			} // MoveNext()
			
			/// <summary>
			/// Valid only after MoveNext has returned true; before that nIndex is -1, and
			/// GetnullFlavorAt would be asked for index -1.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			} // Current : get
			
			/// <summary>
			/// Returns the typed Current as object for callers that use only IEnumerator.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			} // System.Collections.IEnumerator.Current : get
		} // nullFlavorEnumerator
		
		/// <summary>
		/// Same shape as nullFlavorCollection, with items read as SchemaString through
		/// GettypeCodeAt.
		/// </summary>
		internal class typeCodeCollection : IEnumerable
		{
			private POCD_MT000040_RecordTarget parent;
			internal POCD_MT000040_RecordTarget Parent { set { parent = value; } }
			
			internal typeCodeEnumerator GetEnumerator()
			{
				return new typeCodeEnumerator(parent);
			} // GetEnumerator()
			
			IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			} // System.Collections.IEnumerable.GetEnumerator()
		} // typeCodeCollection
		
		internal class typeCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_RecordTarget parent;
			
			internal typeCodeEnumerator(POCD_MT000040_RecordTarget par)
			{
				parent = par;
				// Starts before the first item, like the other enumerators.
				nIndex = -1;
			} // typeCodeEnumerator(POCD_MT000040_RecordTarget par)
			
			public void Reset()
			{
				nIndex = -1;
			} // Reset()
			
			public bool MoveNext()
			{
				nIndex++;
				// typeCodeCount is re-read on each call, so the end of the walk follows the live
				// DOM and is at most 1 for this attribute.
				return(nIndex < parent.typeCodeCount);
			} // MoveNext()
			
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					// Builds a new SchemaString from the typeCode attribute at nIndex each time
					// Current is read.
					return(parent.GettypeCodeAt(nIndex));
				}
			} // Current : get
			
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			} // System.Collections.IEnumerator.Current : get
		} // typeCodeEnumerator
		
		/// <summary>
		/// Same shape again, for the contextControlCode attribute.
		/// </summary>
		internal class contextControlCodeCollection : IEnumerable
		{
			private POCD_MT000040_RecordTarget parent;
			internal POCD_MT000040_RecordTarget Parent { set { parent = value; } }
			
			internal contextControlCodeEnumerator GetEnumerator()
			{
				return new contextControlCodeEnumerator(parent);
			} // GetEnumerator()
			
			IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			} // System.Collections.IEnumerable.GetEnumerator()
		} // contextControlCodeCollection
		
		internal class contextControlCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_RecordTarget parent;
			
			internal contextControlCodeEnumerator(POCD_MT000040_RecordTarget par)
			{
				parent = par;
				nIndex = -1;
			} // contextControlCodeEnumerator(POCD_MT000040_RecordTarget par)
			
			public void Reset()
			{
				nIndex = -1;
			} // Reset()
			
			public bool MoveNext()
			{
				nIndex++;
				// Compares against the live contextControlCodeCount, so the walk yields at most
				// one item.
				return(nIndex < parent.contextControlCodeCount);
			} // MoveNext()
			
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return(parent.GetcontextControlCodeAt(nIndex));
				}
			} // Current : get
			
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			} // System.Collections.IEnumerator.Current : get
		} // contextControlCodeEnumerator
		
		/// <summary>
		/// An enumerable view over realmCode elements; unlike the attribute collections, this one
		/// can yield many items.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_RecordTarget parent;
			internal POCD_MT000040_RecordTarget Parent { set { parent = value; } }
			
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			} // GetEnumerator()
			
			IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			} // System.Collections.IEnumerable.GetEnumerator()
		} // realmCodeCollection
		
		internal class realmCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_RecordTarget parent;
			
			internal realmCodeEnumerator(POCD_MT000040_RecordTarget par)
			{
				parent = par;
				nIndex = -1;
			} // realmCodeEnumerator(POCD_MT000040_RecordTarget par)
			
			public void Reset()
			{
				nIndex = -1;
			} // Reset()
			
			public bool MoveNext()
			{
				nIndex++;
				// With two realmCodes, nIndex goes -1 to 0 (0 < 2), 0 to 1 (1 < 2), then 1 to 2,
				// where 2 < 2 fails and the walk stops.
				return(nIndex < parent.realmCodeCount);
			} // MoveNext()
			
			internal Types.CDA_R2_NormativeWebEdition2005.CS2 Current
			{
				get
				{
					// Builds a fresh CS2 wrapper over the realmCode at nIndex on each read of
					// Current.
					return(parent.GetrealmCodeAt(nIndex));
				}
			} // Current : get
			
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			} // System.Collections.IEnumerator.Current : get
		} // realmCodeEnumerator
		
		/// <summary>
		/// An enumerable view over typeId elements, which the schema bounds to at most one.
		/// </summary>
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_RecordTarget parent;
			internal POCD_MT000040_RecordTarget Parent { set { parent = value; } }
			
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			} // GetEnumerator()
			
			IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			} // System.Collections.IEnumerable.GetEnumerator()
		} // typeIdCollection
		
		internal class typeIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_RecordTarget parent;
			
			internal typeIdEnumerator(POCD_MT000040_RecordTarget par)
			{
				parent = par;
				nIndex = -1;
			} // typeIdEnumerator(POCD_MT000040_RecordTarget par)
			
			public void Reset()
			{
				// Setting nIndex back to -1 lets the same enumerator walk again from the first
				// item.
				nIndex = -1;
			} // Reset()
			
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.typeIdCount);
			} // MoveNext()
			
			internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return(parent.GettypeIdAt(nIndex));
				}
			} // Current : get
			
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			} // System.Collections.IEnumerator.Current : get
		} // typeIdEnumerator
		
		/// <summary>
		/// An enumerable view over templateId elements, each yielded as an II.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_RecordTarget parent;
			internal POCD_MT000040_RecordTarget Parent { set { parent = value; } }
			
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			} // GetEnumerator()
			
			IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			} // System.Collections.IEnumerable.GetEnumerator()
		} // templateIdCollection
		
		internal class templateIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_RecordTarget parent;
			
			internal templateIdEnumerator(POCD_MT000040_RecordTarget par)
			{
				parent = par;
				nIndex = -1;
			} // templateIdEnumerator(POCD_MT000040_RecordTarget par)
			
			public void Reset()
			{
				nIndex = -1;
			} // Reset()
			
			public bool MoveNext()
			{
				nIndex++;
				// Because the count is read on every step, a templateId appended during the walk
				// is still reached, while one removed ahead of nIndex shifts the rest down.
				return(nIndex < parent.templateIdCount);
			} // MoveNext()
			
			internal Types.CDA_R2_NormativeWebEdition2005.II Current
			{
				get
				{
					return(parent.GettemplateIdAt(nIndex));
				}
			} // Current : get
			
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			} // System.Collections.IEnumerator.Current : get
		} // templateIdEnumerator
		
		/// <summary>
		/// An enumerable view over patientRole elements.
		/// </summary>
		internal class patientRoleCollection : IEnumerable
		{
			private POCD_MT000040_RecordTarget parent;
			internal POCD_MT000040_RecordTarget Parent { set { parent = value; } }
			
			internal patientRoleEnumerator GetEnumerator()
			{
				return new patientRoleEnumerator(parent);
			} // GetEnumerator()
			
			IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			} // System.Collections.IEnumerable.GetEnumerator()
		} // patientRoleCollection
		
		internal class patientRoleEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_RecordTarget parent;
			
			internal patientRoleEnumerator(POCD_MT000040_RecordTarget par)
			{
				parent = par;
				nIndex = -1;
			} // patientRoleEnumerator(POCD_MT000040_RecordTarget par)
			
			public void Reset()
			{
				nIndex = -1;
			} // Reset()
			
			public bool MoveNext()
			{
				nIndex++;
				// For a complete tree patientRoleCount is 1, so the walk yields exactly one item
				// before MoveNext returns false.
				return(nIndex < parent.patientRoleCount);
			} // MoveNext()
			
			internal Types.CDA_R2_NormativeWebEdition2005.POCD_MT000040_PatientRole Current
			{
				get
				{
					// Builds a fresh POCD_MT000040_PatientRole over the element at nIndex on each
					// read of Current.
					return(parent.GetpatientRoleAt(nIndex));
				}
			} // Current : get
			
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			} // System.Collections.IEnumerator.Current : get
		} // patientRoleEnumerator
		
		/// <summary>
		/// The collection fields start with no parent; the constructors link them through
		/// SetCollectionParents, after these initializers have run.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		internal contextControlCodeCollection MycontextControlCodes = new contextControlCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		/// <summary>
		/// A foreach over MypatientRoles inside this assembly yields POCD_MT000040_PatientRole
		/// wrappers built on demand by GetpatientRoleAt.
		/// </summary>
		internal patientRoleCollection MypatientRoles = new patientRoleCollection();
		
	} // POCD_MT000040_RecordTarget
} // GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
