/*
 * Wraps one XML element from an HL7 v3 CDA document and reads and edits it in place in the
 * underlying XmlDocument. It covers two unprefixed attributes, nullFlavor and classCode, and nine
 * child element kinds in the HL7 v3 namespace. Each property is handled by the same set of
 * members: static cardinality bounds, a live count, indexed get, insert, replace and remove, a
 * node cursor, and a nested collection and enumerator pair. Every read goes back to the DOM
 * through the Node base helpers, so nothing is cached. AdjustPrefix walks the same properties and
 * recurses into each child's own wrapper type.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// Holds no data of its own apart from the enumerable views below; the wrapped DOM node held by
    /// the Node base is the single source of truth.
    /// </summary>
    internal class POCD_MT000040_ParticipantRole : Node
	{
		/// <summary>
		/// These collection fields are created before any constructor body runs, but their Parent
		/// stays null until SetCollectionParents is called. Each view holds only that
		/// back-reference, and its enumerators query this object on every step.
		/// </summary>
		internal POCD_MT000040_ParticipantRole.nullFlavorCollection MynullFlavors = new POCD_MT000040_ParticipantRole.nullFlavorCollection();
		internal POCD_MT000040_ParticipantRole.classCodeCollection MyclassCodes = new POCD_MT000040_ParticipantRole.classCodeCollection();
		internal POCD_MT000040_ParticipantRole.realmCodeCollection MyrealmCodes = new POCD_MT000040_ParticipantRole.realmCodeCollection();
		internal POCD_MT000040_ParticipantRole.typeIdCollection MytypeIds = new POCD_MT000040_ParticipantRole.typeIdCollection();
		internal POCD_MT000040_ParticipantRole.templateIdCollection MytemplateIds = new POCD_MT000040_ParticipantRole.templateIdCollection();
		internal POCD_MT000040_ParticipantRole.idCollection Myids = new POCD_MT000040_ParticipantRole.idCollection();
		internal POCD_MT000040_ParticipantRole.codeCollection Mycodes = new POCD_MT000040_ParticipantRole.codeCollection();
		internal POCD_MT000040_ParticipantRole.addrCollection Myaddrs = new POCD_MT000040_ParticipantRole.addrCollection();
		internal POCD_MT000040_ParticipantRole.telecomCollection Mytelecoms = new POCD_MT000040_ParticipantRole.telecomCollection();
		internal POCD_MT000040_ParticipantRole.playingDeviceCollection MyplayingDevices = new POCD_MT000040_ParticipantRole.playingDeviceCollection();
		internal POCD_MT000040_ParticipantRole.playingEntityCollection MyplayingEntitys = new POCD_MT000040_ParticipantRole.playingEntityCollection();

		/// <summary>
		/// Every constructor overload has the same tail: the base sets up the wrapped node, then
		/// SetCollectionParents wires the views. A new overload must keep that call, or enumerating
		/// a collection would dereference a null parent.
		/// </summary>
		internal POCD_MT000040_ParticipantRole(XmlDocument doc): base(doc)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing element node. The role's attributes and children are read from it
		/// later, not copied here.
		/// </summary>
		internal POCD_MT000040_ParticipantRole(XmlNode node): base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Builds a second wrapper from another Node. Edits made through either wrapper act on the
		/// DOM reached through the base class.
		/// </summary>
		internal POCD_MT000040_ParticipantRole(Node node): base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Namespace, prefix and local name go straight to the base constructor; this class adds
		/// only the collection wiring.
		/// </summary>
		internal POCD_MT000040_ParticipantRole(Document doc, System.String namespaceURI, System.String prefix, System.String name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Normalises prefixes over the whole subtree. Attributes are done first, then each child
		/// element kind in a fixed order (realmCode, typeId, templateId, id, code, addr, telecom,
		/// playingDevice, playingEntity). Each element is wrapped in its schema type so that its
		/// own AdjustPrefix handles its descendants.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Both attribute loops look them up with an empty namespace and pass false to
			// InternalAdjustPrefix. The element loops below pass true.
			for (System.Xml.XmlNode curAttr = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curAttr != null; curAttr = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curAttr))
				InternalAdjustPrefix(curAttr, false);
			for (System.Xml.XmlNode curAttr = GetDomFirstChild(NodeType.Attribute, "", "classCode"); curAttr != null; curAttr = GetDomNextChild(NodeType.Attribute, "", "classCode", curAttr))
				InternalAdjustPrefix(curAttr, false);
			// The cursor is advanced from the node just handled. This works because
			// InternalAdjustPrefix is given the same node and the loop keeps no index that a
			// change could shift.
			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				// The recursive call goes through a fresh CS2 wrapper over the same node. Adding a
				// new child kind means adding a loop here with the matching wrapper type, or its
				// subtree is skipped.
				new CS2(curProp).AdjustPrefix();
			}

			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				// The typeId element is handled by the shared InfrastructureRoot_typeId type
				// rather than a role-specific one.
				new POCD_MT000040_InfrastructureRoot_typeId(curProp).AdjustPrefix();
			}

			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				// templateId and id both use II, so both loops recurse in the same way.
				new II(curProp).AdjustPrefix();
			}

			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				new II(curProp).AdjustPrefix();
			}

			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				new CE(curProp).AdjustPrefix();
			}

			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "addr"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "addr", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				new AD(curProp).AdjustPrefix();
			}

			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "telecom"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "telecom", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				new TEL(curProp).AdjustPrefix();
			}

			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "playingDevice"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "playingDevice", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				// playingDevice and playingEntity recurse into full structured wrappers, so
				// adjustment can reach deep into a device or entity subtree.
				new POCD_MT000040_Device(curProp).AdjustPrefix();
			}

			for (System.Xml.XmlNode curProp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "playingEntity"); curProp != null; curProp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "playingEntity", curProp))
			{
				InternalAdjustPrefix(curProp, true);
				new POCD_MT000040_PlayingEntity(curProp).AdjustPrefix();
			}

		}

		/// <summary>
		/// Cardinality bounds are static and fixed: nullFlavor may appear zero or one time. The
		/// method form and the property form return the same constant.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}

		internal static int nullFlavorMinCount
		{
			get { return 0; }
		}

		/// <summary>
		/// Upper bound of 1, as an attribute can occur only once on an element. The Add and Insert
		/// members below append without consulting these bounds.
		/// </summary>
		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}

		internal static int nullFlavorMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Recounted from the DOM on every call through DomChildCount with an empty namespace, so
		/// it reflects edits made through any wrapper since the last call.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}

		internal int nullFlavorCount
		{
			get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); }
		}

		/// <summary>
		/// Tests for the attribute through HasDomChild and does not build a NullFlavor value.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Returns a bare value object that is not attached to the node; it has an effect only when
		/// passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Reads the matched attribute's text with GetDomNodeValue and wraps it in a new
		/// NullFlavor, so the result is a snapshot. Changing it does not write back to the
		/// attribute.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor walk: start here, then feed each node to GetAdvancednullFlavorCursor until it
		/// returns null. This avoids the repeated indexed lookups that GetnullFlavorAt makes.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}

		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}

		/// <summary>
		/// A null cursor means the walk has passed its last match, so reading it throws
		/// XmlException "Out of range". Otherwise the value is taken directly from the attribute
		/// node's Value.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Shortcut for index 0. Since the upper bound is 1, that is the only slot a single
		/// attribute can fill.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}

		internal NullFlavor nullFlavor
		{
			get { return GetnullFlavorAt(0); }
		}

		/// <summary>
		/// Removal goes by position among matching attributes, through RemoveDomChildAt.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes only position 0. With a maximum of one that clears the property, unlike the
		/// loop-based removers used for the repeating elements.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// A value whose IsNull() is true is silently skipped, so calling Add with an empty
		/// NullFlavor leaves the element unchanged. Otherwise the value's ToString() text is
		/// appended as the attribute value.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		/// <summary>
		/// Same IsNull() guard as AddnullFlavor: a null value is a no-op rather than an empty
		/// attribute at that index.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert there is no IsNull() guard here; the ToString() result is handed
		/// to ReplaceDomChildAt as given.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// classCode uses the same 0..1 attribute pattern as nullFlavor, but its values are plain
		/// SchemaString text rather than a dedicated type.
		/// </summary>
		internal static int GetclassCodeMinCount()
		{
			return 0;
		}

		internal static int classCodeMinCount
		{
			get { return 0; }
		}

		internal static int GetclassCodeMaxCount()
		{
			return 1;
		}

		internal static int classCodeMaxCount
		{
			get { return 1; }
		}

		internal int GetclassCodeCount()
		{
			// Counts unprefixed classCode attributes, so an attribute of that name in another
			// namespace is not included.
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}

		internal int classCodeCount
		{
			get { return DomChildCount(NodeType.Attribute, "", "classCode"); }
		}

		internal bool HasclassCode()
		{
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}

		/// <summary>
		/// An unattached SchemaString, the attribute counterpart of the element New* methods;
		/// nothing is created in the DOM.
		/// </summary>
		internal SchemaString NewclassCode()
		{
			return new SchemaString();
		}

		internal SchemaString GetclassCodeAt(int index)
		{
			// Returns a SchemaString copy of the attribute text taken at call time.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
		}

		internal System.Xml.XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "classCode");
		}

		internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor, the value
		/// GetAdvancedclassCodeCursor returns once no classCode attribute is left.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetclassCode()
		{
			return GetclassCodeAt(0);
		}

		internal SchemaString classCode
		{
			get { return GetclassCodeAt(0); }
		}

		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}

		/// <summary>
		/// Index 0 only, which for this 0..1 attribute removes the whole property.
		/// </summary>
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}

		/// <summary>
		/// A SchemaString reporting IsNull() is dropped here rather than written as an attribute.
		/// </summary>
		internal void AddclassCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		}

		internal void InsertclassCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// No IsNull() check, as in ReplacenullFlavorAt; whatever ToString() yields is stored.
		/// </summary>
		internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// realmCode is the first repeating element: zero or more children in the HL7 v3 namespace.
		/// </summary>
		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}

		internal static int realmCodeMinCount
		{
			get { return 0; }
		}

		/// <summary>
		/// int.MaxValue stands for no upper limit on realmCode children.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return int.MaxValue;
		}

		internal static int realmCodeMaxCount
		{
			get { return int.MaxValue; }
		}

		internal int GetrealmCodeCount()
		{
			// Counts only realmCode elements in the HL7 v3 namespace; a realmCode in another
			// namespace, or with none, is not included.
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal int realmCodeCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		}

		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		/// <summary>
		/// Creates the element with the owner document of the wrapped node, so it can be inserted
		/// into this tree, but does not attach it. Follow with AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		internal CS2 GetrealmCodeAt(int index)
		{
			// Wraps the live child node. Unlike the attribute getters, edits made through the
			// returned CS2 change the document.
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal System.Xml.XmlNode GetStartingrealmCodeCursor()
		{
			// The element cursors run over matching child elements only; other siblings in between
			// are skipped by GetDomNextChild.
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}

		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}

		/// <summary>
		/// Same end-of-walk rule as the attribute cursors: null throws XmlException "Out of range",
		/// and otherwise the node is wrapped as CS2.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new CS2(curNode);
		}

		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}

		/// <summary>
		/// Reads the first realmCode only; the rest are reached by index, cursor or MyrealmCodes.
		/// </summary>
		internal CS2 realmCode
		{
			get { return GetrealmCodeAt(0); }
		}

		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Clears every realmCode by deleting index 0 until HasrealmCode is false. With three
		/// children the loop runs three times, each pass shifting the next one to index 0. The
		/// single-valued removers below delete only index 0.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}

		/// <summary>
		/// Hands the wrapper to AppendDomElement together with the element name and namespace,
		/// which place it as a realmCode child.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// The index is a position among realmCode children only, not among all child nodes.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Replaces the realmCode child at that position with newValue through ReplaceDomElementAt.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// typeId is a 0..1 element, like the attributes above but stored as a child element.
		/// </summary>
		internal static int GettypeIdMinCount()
		{
			return 0;
		}

		internal static int typeIdMinCount
		{
			get { return 0; }
		}

		internal static int GettypeIdMaxCount()
		{
			return 1;
		}

		internal static int typeIdMaxCount
		{
			get { return 1; }
		}

		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal int typeIdCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		}

		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		/// <summary>
		/// Builds a detached typeId element for AddtypeId or the insert and replace calls.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			// Edits through the returned wrapper act on the existing typeId child.
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal System.Xml.XmlNode GetStartingtypeIdCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}

		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}

		/// <summary>
		/// A null cursor throws XmlException "Out of range"; otherwise the typeId node is wrapped
		/// in place.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get { return GettypeIdAt(0); }
		}

		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Deletes only the first typeId. If more than one is present, the others stay.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// The count bound is not checked, so a second typeId can be appended beside an existing
		/// one.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
		}

		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
		}

		/// <summary>
		/// templateId repeats without limit, like realmCode, and uses II values.
		/// </summary>
		internal static int GettemplateIdMinCount()
		{
			return 0;
		}

		internal static int templateIdMinCount
		{
			get { return 0; }
		}

		/// <summary>
		/// No practical upper bound: int.MaxValue.
		/// </summary>
		internal static int GettemplateIdMaxCount()
		{
			return int.MaxValue;
		}

		internal static int templateIdMaxCount
		{
			get { return int.MaxValue; }
		}

		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal int templateIdCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		}

		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		/// <summary>
		/// Detached II element named templateId; it must be added before it appears in the
		/// document.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}

		internal II GettemplateIdAt(int index)
		{
			// Positions count templateId children only, in document order.
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal System.Xml.XmlNode GetStartingtemplateIdCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}

		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}

		/// <summary>
		/// A null cursor raises XmlException "Out of range"; otherwise the cursor node itself is
		/// wrapped.
		/// </summary>
		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new II(curNode);
		}

		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}

		internal II templateId
		{
			get { return GettemplateIdAt(0); }
		}

		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Loops until no templateId is left, removing all of them rather than only the first.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
				RemovetemplateIdAt(0);
		}

		/// <summary>
		/// Appends after any existing templateId children through AppendDomElement.
		/// </summary>
		internal void AddtemplateId(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
		}

		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		/// <summary>
		/// id shares the repeating II pattern with templateId; only the element name differs.
		/// </summary>
		internal static int GetidMinCount()
		{
			return 0;
		}

		internal static int idMinCount
		{
			get { return 0; }
		}

		internal static int GetidMaxCount()
		{
			return int.MaxValue;
		}

		internal static int idMaxCount
		{
			get { return int.MaxValue; }
		}

		internal int GetidCount()
		{
			// Counts id elements in the HL7 v3 namespace under this role.
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal int idCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id"); }
		}

		internal bool Hasid()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		/// <summary>
		/// The element is named id but wrapped as II, the same type as templateId, so the name set
		/// here decides which property it joins.
		/// </summary>
		internal II Newid()
		{
			return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
		}

		internal II GetidAt(int index)
		{
			// Live wrapper over the id child at that position.
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
		}

		internal System.Xml.XmlNode GetStartingidCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}

		internal System.Xml.XmlNode GetAdvancedidCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode);
		}

		internal II GetidValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new II(curNode);
		}

		internal II Getid()
		{
			return GetidAt(0);
		}

		internal II id
		{
			get { return GetidAt(0); }
		}

		internal void RemoveidAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
		}

		/// <summary>
		/// Repeated removal at index 0 empties all id children: two ids take two passes.
		/// </summary>
		internal void Removeid()
		{
			while (Hasid())
				RemoveidAt(0);
		}

		/// <summary>
		/// Appends a new id child after any that already exist.
		/// </summary>
		internal void Addid(II newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "id", newValue);
		}

		internal void InsertidAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}

		internal void ReplaceidAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
		}

		/// <summary>
		/// code is a single, optional CE child.
		/// </summary>
		internal static int GetcodeMinCount()
		{
			return 0;
		}

		internal static int codeMinCount
		{
			get { return 0; }
		}

		internal static int GetcodeMaxCount()
		{
			return 1;
		}

		internal static int codeMaxCount
		{
			get { return 1; }
		}

		internal int GetcodeCount()
		{
			// Counted live on every call, so the value is 0 or 1 when the document keeps the
			// bound.
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal int codeCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code"); }
		}

		internal bool Hascode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		/// <summary>
		/// Creates an unattached code element wrapped as CE; it must be added before it is part of
		/// the role.
		/// </summary>
		internal CE Newcode()
		{
			return new CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}

		internal CE GetcodeAt(int index)
		{
			// The CE returned wraps the existing code element, so changes made through it stay in
			// the document.
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
		}

		internal System.Xml.XmlNode GetStartingcodeCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}

		/// <summary>
		/// Null means the cursor walk is finished and throws XmlException "Out of range"; any other
		/// node is wrapped as CE.
		/// </summary>
		internal CE GetcodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new CE(curNode);
		}

		internal CE Getcode()
		{
			return GetcodeAt(0);
		}

		internal CE code
		{
			get { return GetcodeAt(0); }
		}

		internal void RemovecodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
		}

		/// <summary>
		/// Single-valued remover: index 0 only.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}

		/// <summary>
		/// Appended without checking the 0..1 bound, so a caller should test Hascode first to keep
		/// a single code.
		/// </summary>
		internal void Addcode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "code", newValue);
		}

		internal void InsertcodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		internal void ReplacecodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
		}

		/// <summary>
		/// addr is an unbounded repeating AD element.
		/// </summary>
		internal static int GetaddrMinCount()
		{
			return 0;
		}

		internal static int addrMinCount
		{
			get { return 0; }
		}

		internal static int GetaddrMaxCount()
		{
			return int.MaxValue;
		}

		internal static int addrMaxCount
		{
			get { return int.MaxValue; }
		}

		internal int GetaddrCount()
		{
			// Live count of addr elements in the HL7 v3 namespace.
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr");
		}

		internal int addrCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr"); }
		}

		internal bool Hasaddr()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "addr");
		}

		/// <summary>
		/// Detached addr element created with the owner document of this role's node.
		/// </summary>
		internal AD Newaddr()
		{
			return new AD((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("addr", "urn:hl7-org:v3"));
		}

		internal AD GetaddrAt(int index)
		{
			// Wraps the addr child at that position among addr children.
			return new AD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "addr", index));
		}

		internal System.Xml.XmlNode GetStartingaddrCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "addr");
		}

		internal System.Xml.XmlNode GetAdvancedaddrCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "addr", curNode);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor; otherwise the node is wrapped as
		/// AD.
		/// </summary>
		internal AD GetaddrValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new AD(curNode);
		}

		internal AD Getaddr()
		{
			return GetaddrAt(0);
		}

		internal AD addr
		{
			get { return GetaddrAt(0); }
		}

		internal void RemoveaddrAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "addr", index);
		}

		/// <summary>
		/// Removes every addr child, one index-0 deletion per pass.
		/// </summary>
		internal void Removeaddr()
		{
			while (Hasaddr())
				RemoveaddrAt(0);
		}

		/// <summary>
		/// Appends after existing addr children.
		/// </summary>
		internal void Addaddr(AD newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "addr", newValue);
		}

		internal void InsertaddrAt(AD newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
		}

		internal void ReplaceaddrAt(AD newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
		}

		/// <summary>
		/// telecom is an unbounded repeating TEL element.
		/// </summary>
		internal static int GettelecomMinCount()
		{
			return 0;
		}

		internal static int telecomMinCount
		{
			get { return 0; }
		}

		internal static int GettelecomMaxCount()
		{
			return int.MaxValue;
		}

		internal static int telecomMaxCount
		{
			get { return int.MaxValue; }
		}

		internal int GettelecomCount()
		{
			// Counts telecom children afresh from the DOM each time.
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom");
		}

		internal int telecomCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom"); }
		}

		internal bool Hastelecom()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "telecom");
		}

		/// <summary>
		/// Unattached telecom element; it shows up in counts only after it is added.
		/// </summary>
		internal TEL Newtelecom()
		{
			return new TEL((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("telecom", "urn:hl7-org:v3"));
		}

		internal TEL GettelecomAt(int index)
		{
			// The TEL returned is a live view of the indexed telecom child.
			return new TEL(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "telecom", index));
		}

		internal System.Xml.XmlNode GetStartingtelecomCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "telecom");
		}

		internal System.Xml.XmlNode GetAdvancedtelecomCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "telecom", curNode);
		}

		/// <summary>
		/// Null throws XmlException "Out of range"; any other node is wrapped as TEL.
		/// </summary>
		internal TEL GettelecomValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new TEL(curNode);
		}

		internal TEL Gettelecom()
		{
			return GettelecomAt(0);
		}

		internal TEL telecom
		{
			get { return GettelecomAt(0); }
		}

		internal void RemovetelecomAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "telecom", index);
		}

		/// <summary>
		/// Clears all telecom children by deleting the first until none remain.
		/// </summary>
		internal void Removetelecom()
		{
			while (Hastelecom())
				RemovetelecomAt(0);
		}

		/// <summary>
		/// Appends after the last telecom child.
		/// </summary>
		internal void Addtelecom(TEL newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "telecom", newValue);
		}

		internal void InserttelecomAt(TEL newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
		}

		internal void ReplacetelecomAt(TEL newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
		}

		/// <summary>
		/// playingDevice is optional and single.
		/// </summary>
		internal static int GetplayingDeviceMinCount()
		{
			return 0;
		}

		internal static int playingDeviceMinCount
		{
			get { return 0; }
		}

		internal static int GetplayingDeviceMaxCount()
		{
			return 1;
		}

		internal static int playingDeviceMaxCount
		{
			get { return 1; }
		}

		internal int GetplayingDeviceCount()
		{
			// Counts playingDevice elements only; a playingEntity child is not included.
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "playingDevice");
		}

		internal int playingDeviceCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "playingDevice"); }
		}

		internal bool HasplayingDevice()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "playingDevice");
		}

		/// <summary>
		/// Detached playingDevice element wrapped as a full POCD_MT000040_Device, which can be
		/// filled in before it is attached.
		/// </summary>
		internal POCD_MT000040_Device NewplayingDevice()
		{
			return new POCD_MT000040_Device((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("playingDevice", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_Device GetplayingDeviceAt(int index)
		{
			// Wraps the existing playingDevice child so its nested content can be read or changed
			// in place.
			return new POCD_MT000040_Device(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "playingDevice", index));
		}

		internal System.Xml.XmlNode GetStartingplayingDeviceCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "playingDevice");
		}

		internal System.Xml.XmlNode GetAdvancedplayingDeviceCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "playingDevice", curNode);
		}

		/// <summary>
		/// Same cursor contract: null throws XmlException "Out of range".
		/// </summary>
		internal POCD_MT000040_Device GetplayingDeviceValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new POCD_MT000040_Device(curNode);
		}

		internal POCD_MT000040_Device GetplayingDevice()
		{
			return GetplayingDeviceAt(0);
		}

		internal POCD_MT000040_Device playingDevice
		{
			get { return GetplayingDeviceAt(0); }
		}

		internal void RemoveplayingDeviceAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "playingDevice", index);
		}

		/// <summary>
		/// Removes only the first playingDevice, which is the whole property under its 0..1 bound.
		/// </summary>
		internal void RemoveplayingDevice()
		{
			RemoveplayingDeviceAt(0);
		}

		/// <summary>
		/// Appends without a count check, so test HasplayingDevice first to keep a single child.
		/// </summary>
		internal void AddplayingDevice(POCD_MT000040_Device newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "playingDevice", newValue);
		}

		internal void InsertplayingDeviceAt(POCD_MT000040_Device newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "playingDevice", index, newValue);
		}

		internal void ReplaceplayingDeviceAt(POCD_MT000040_Device newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "playingDevice", index, newValue);
		}

		/// <summary>
		/// playingEntity is optional and single, held in a separate child element from
		/// playingDevice.
		/// </summary>
		internal static int GetplayingEntityMinCount()
		{
			return 0;
		}

		internal static int playingEntityMinCount
		{
			get { return 0; }
		}

		internal static int GetplayingEntityMaxCount()
		{
			return 1;
		}

		internal static int playingEntityMaxCount
		{
			get { return 1; }
		}

		internal int GetplayingEntityCount()
		{
			// Counts only playingEntity elements in the HL7 v3 namespace.
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "playingEntity");
		}

		internal int playingEntityCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "playingEntity"); }
		}

		internal bool HasplayingEntity()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "playingEntity");
		}

		/// <summary>
		/// Detached playingEntity element wrapped as POCD_MT000040_PlayingEntity.
		/// </summary>
		internal POCD_MT000040_PlayingEntity NewplayingEntity()
		{
			return new POCD_MT000040_PlayingEntity((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("playingEntity", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_PlayingEntity GetplayingEntityAt(int index)
		{
			// Live wrapper over the indexed playingEntity child.
			return new POCD_MT000040_PlayingEntity(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "playingEntity", index));
		}

		internal System.Xml.XmlNode GetStartingplayingEntityCursor()
		{
			return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "playingEntity");
		}

		internal System.Xml.XmlNode GetAdvancedplayingEntityCursor(System.Xml.XmlNode curNode)
		{
			return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "playingEntity", curNode);
		}

		/// <summary>
		/// A null cursor throws XmlException "Out of range"; otherwise the node is wrapped.
		/// </summary>
		internal POCD_MT000040_PlayingEntity GetplayingEntityValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");

			return new POCD_MT000040_PlayingEntity(curNode);
		}

		internal POCD_MT000040_PlayingEntity GetplayingEntity()
		{
			return GetplayingEntityAt(0);
		}

		internal POCD_MT000040_PlayingEntity playingEntity
		{
			get { return GetplayingEntityAt(0); }
		}

		internal void RemoveplayingEntityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "playingEntity", index);
		}

		/// <summary>
		/// Deletes index 0 only, like the other 0..1 properties.
		/// </summary>
		internal void RemoveplayingEntity()
		{
			RemoveplayingEntityAt(0);
		}

		/// <summary>
		/// Appends a playingEntity child through AppendDomElement without checking the bound.
		/// </summary>
		internal void AddplayingEntity(POCD_MT000040_PlayingEntity newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "playingEntity", newValue);
		}

		internal void InsertplayingEntityAt(POCD_MT000040_PlayingEntity newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "playingEntity", index, newValue);
		}

		internal void ReplaceplayingEntityAt(POCD_MT000040_PlayingEntity newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "playingEntity", index, newValue);
		}

		/// <summary>
		/// Gives every collection view a back-reference to this wrapper. It must run in each
		/// constructor, since the views' enumerators read counts and items through that reference.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myids.Parent = this;
			Mycodes.Parent = this;
			Myaddrs.Parent = this;
			Mytelecoms.Parent = this;
			MyplayingDevices.Parent = this;
			MyplayingEntitys.Parent = this;
		}

		/// <summary>
		/// A stateless view with no storage: each GetEnumerator call starts a new pass over the
		/// parent's current nullFlavor attributes.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				// Set-only; this class reads the field only to pass it to each new enumerator.
				set { parent = value; }
			}

			/// <summary>
			/// Returns the strongly typed enumerator, whose Current is a NullFlavor rather than
			/// object.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

			/// <summary>
			/// The non-generic IEnumerable entry point forwards here, so both paths use the same
			/// enumerator.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Walks the parent by index, calling nullFlavorCount and GetnullFlavorAt, and copies
		/// nothing. Changes to the document during a walk show up in the next step.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal nullFlavorEnumerator(POCD_MT000040_ParticipantRole par)
			{
				parent = par;
				// Starts before the first item, so the first MoveNext moves to index 0.
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with a fresh count. With one nullFlavor, the first
			/// call gives 0 &lt; 1 (true) and the second gives 1 &lt; 1 (false).
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Builds a new NullFlavor from the attribute text each time it is read.
			/// </summary>
			internal NullFlavor Current
			{
				get { return (parent.GetnullFlavorAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// View over the classCode attribute; it holds only the parent reference.
		/// </summary>
		internal class classCodeCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Same index-based walk as nullFlavorEnumerator, using classCodeCount and GetclassCodeAt.
		/// </summary>
		internal class classCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal classCodeEnumerator(POCD_MT000040_ParticipantRole par)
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
				// The count is read again on each step, so removing a classCode during a walk ends
				// it sooner.
				return (nIndex < parent.classCodeCount);
			}

			internal SchemaString Current
			{
				get { return (parent.GetclassCodeAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		/// <summary>
		/// View over the realmCode children, starting a new enumerator on each GetEnumerator call.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Yields live CS2 wrappers, so changes made through Current go into the document.
		/// </summary>
		internal class realmCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal realmCodeEnumerator(POCD_MT000040_ParticipantRole par)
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
				// Example with three realmCode children: indexes 0, 1 and 2 return true, and 3
				// returns false. Each step calls DomChildCount again.
				return (nIndex < parent.realmCodeCount);
			}

			internal CS2 Current
			{
				get { return (parent.GetrealmCodeAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Walks the typeId children; under the 0..1 bound that is at most one step.
		/// </summary>
		internal class typeIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal typeIdEnumerator(POCD_MT000040_ParticipantRole par)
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
				return (nIndex < parent.typeIdCount);
			}

			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get { return (parent.GettypeIdAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Index-based enumerator over templateId children, yielding II wrappers.
		/// </summary>
		internal class templateIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal templateIdEnumerator(POCD_MT000040_ParticipantRole par)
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
				// If templateIds are removed during the walk, later positions move down and the
				// new count can end the walk early.
				return (nIndex < parent.templateIdCount);
			}

			internal II Current
			{
				get { return (parent.GettemplateIdAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		internal class idCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal idEnumerator GetEnumerator()
			{
				return new idEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Same pattern for id children. The Current getter calls GetidAt with the current index on
		/// every read.
		/// </summary>
		internal class idEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal idEnumerator(POCD_MT000040_ParticipantRole par)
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
				return (nIndex < parent.idCount);
			}

			internal II Current
			{
				get { return (parent.GetidAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		internal class codeCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal codeEnumerator GetEnumerator()
			{
				return new codeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Enumerator over the single optional code child.
		/// </summary>
		internal class codeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal codeEnumerator(POCD_MT000040_ParticipantRole par)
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
				return (nIndex < parent.codeCount);
			}

			internal CE Current
			{
				get { return (parent.GetcodeAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		internal class addrCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal addrEnumerator GetEnumerator()
			{
				return new addrEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Enumerator over addr children, yielding AD wrappers built on each Current read.
		/// </summary>
		internal class addrEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal addrEnumerator(POCD_MT000040_ParticipantRole par)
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
				// The stop test uses addrCount as it stands now, not the count when the walk
				// began.
				return (nIndex < parent.addrCount);
			}

			internal AD Current
			{
				get { return (parent.GetaddrAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		internal class telecomCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal telecomEnumerator GetEnumerator()
			{
				return new telecomEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Enumerator over telecom children, with the same reset-to-minus-one and count-per-step
		/// rules.
		/// </summary>
		internal class telecomEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal telecomEnumerator(POCD_MT000040_ParticipantRole par)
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
				return (nIndex < parent.telecomCount);
			}

			internal TEL Current
			{
				get { return (parent.GettelecomAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		internal class playingDeviceCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal playingDeviceEnumerator GetEnumerator()
			{
				return new playingDeviceEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Walks playingDevice children, returning full Device wrappers.
		/// </summary>
		internal class playingDeviceEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal playingDeviceEnumerator(POCD_MT000040_ParticipantRole par)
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
				return (nIndex < parent.playingDeviceCount);
			}

			internal POCD_MT000040_Device Current
			{
				get { return (parent.GetplayingDeviceAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

		internal class playingEntityCollection : IEnumerable
		{
			private POCD_MT000040_ParticipantRole parent;
			internal POCD_MT000040_ParticipantRole Parent
			{
				set { parent = value; }
			}

			internal playingEntityEnumerator GetEnumerator()
			{
				return new playingEntityEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

		}

		/// <summary>
		/// Enumerator over playingEntity children; Reset sets the index back to -1 so the walk can
		/// start over.
		/// </summary>
		internal class playingEntityEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ParticipantRole parent;

			internal playingEntityEnumerator(POCD_MT000040_ParticipantRole par)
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
				// With no playingEntity child the first MoveNext returns false at once: 0 < 0.
				return (nIndex < parent.playingEntityCount);
			}

			internal POCD_MT000040_PlayingEntity Current
			{
				get { return (parent.GetplayingEntityAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return (Current); }
			}

		}

	}

}
