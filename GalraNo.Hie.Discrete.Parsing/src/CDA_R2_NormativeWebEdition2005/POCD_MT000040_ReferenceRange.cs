/*
 * Wraps one DOM element as a typed view that reads and edits six members: the attributes
 * nullFlavor and typeCode, which have no namespace, and the realmCode, typeId, templateId and
 * observationRange child elements in the urn:hl7-org:v3 namespace. Each accessor goes to the
 * underlying XML through the inherited Dom helpers, and this class keeps no copy of the values, so
 * every call sees the tree as it is at that moment. Element getters wrap the child node they find,
 * while attribute getters wrap the attribute's string value. Nested collection classes give
 * foreach access, and each constructor must point them back at this instance before they are used.
 * AdjustPrefix walks the same six members and recurses into each child element's own wrapper.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	internal class POCD_MT000040_ReferenceRange : Node
	{
		/// <summary>
		/// Each collection holds only a back reference, set by SetCollectionParents, and
		/// enumerating one reads the current children of this node rather than stored items.
		/// </summary>
		internal POCD_MT000040_ReferenceRange.nullFlavorCollection MynullFlavors = new POCD_MT000040_ReferenceRange.nullFlavorCollection();
		internal POCD_MT000040_ReferenceRange.typeCodeCollection MytypeCodes = new POCD_MT000040_ReferenceRange.typeCodeCollection();
		internal POCD_MT000040_ReferenceRange.realmCodeCollection MyrealmCodes = new POCD_MT000040_ReferenceRange.realmCodeCollection();
		internal POCD_MT000040_ReferenceRange.typeIdCollection MytypeIds = new POCD_MT000040_ReferenceRange.typeIdCollection();
		internal POCD_MT000040_ReferenceRange.templateIdCollection MytemplateIds = new POCD_MT000040_ReferenceRange.templateIdCollection();
		internal POCD_MT000040_ReferenceRange.observationRangeCollection MyobservationRanges = new POCD_MT000040_ReferenceRange.observationRangeCollection();

		/// <summary>
		/// Every constructor ends with SetCollectionParents. A constructor that skipped it would
		/// leave all six collections with a null parent, and their enumerators would throw a
		/// NullReferenceException on the first MoveNext.
		/// </summary>
		internal POCD_MT000040_ReferenceRange(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_ReferenceRange(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_ReferenceRange(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_ReferenceRange(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits the two attribute members first and then the four element members in a fixed
		/// order, passing false to InternalAdjustPrefix for attributes and true for elements.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "nullFlavor", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Attribute, "", "typeCode"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Attribute, "", "typeCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				// After the element itself is handled, it is wrapped in its typed class and that
				// class's AdjustPrefix is called, so the adjustment reaches its descendants and
				// not just this level.
				InternalAdjustPrefix(curNode, true);
				CS2 tmpNode = new CS2(curNode);
				tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_InfrastructureRoot_typeId tmpNode = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
				tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				II tmpNode = new II(curNode);
				tmpNode.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observationRange"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observationRange", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				POCD_MT000040_ObservationRange tmpNode = new POCD_MT000040_ObservationRange(curNode);
				tmpNode.AdjustPrefix();
			}
		}

		/// <summary>
		/// Each Min/Max pair below is a constant giving the allowed number of occurrences. No add,
		/// insert or remove method in this class checks these counts, so callers must keep within
		/// them.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return 0;
		}
		internal static int nullFlavorMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetnullFlavorMaxCount()
		{
			return 1;
		}
		internal static int nullFlavorMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// XML allows an attribute only once per element, so this count is 0 or 1 in practice.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
		internal int nullFlavorCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "nullFlavor");
			}
		}
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// The value is built without any node, so it has no effect on the document until it is
		/// passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
		/// <summary>
		/// Finds the attribute by position and wraps its string value. To change the attribute in
		/// the document, use ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "nullFlavor", index)));
		}
		/// <summary>
		/// Use the cursor pair to walk the matches without indexes: start with
		/// GetStartingnullFlavorCursor, pass each node to GetAdvancednullFlavorCursor, and stop
		/// when the cursor is null, as the loops in AdjustPrefix do.
		/// </summary>
		internal System.Xml.XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(Node.NodeType.Attribute, "", "nullFlavor");
		}
		internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Attribute, "", "nullFlavor", curNode);
		}
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			// A null cursor means the walk has already passed the last match, so reading it raises
			// an XmlException instead of wrapping nothing.
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new NullFlavor(curNode.Value);
		}
		/// <summary>
		/// Reads index 0 only. Because the maximum count is one, that is the only occurrence.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}
		internal NullFlavor nullFlavor
		{
			get
			{
				return GetnullFlavorAt(0);
			}
		}
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Attribute, "", "nullFlavor", index);
		}
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// A value whose IsNull() is true is dropped without notice, so no attribute is written for
		/// it. ReplacenullFlavorAt has no such check and writes whatever ToString returns.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			}
		}
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
			}
		}
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		internal static int GettypeCodeMinCount()
		{
			return 0;
		}
		internal static int typeCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GettypeCodeMaxCount()
		{
			return 1;
		}
		internal static int typeCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GettypeCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "typeCode");
		}
		internal int typeCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "typeCode");
			}
		}
		internal bool HastypeCode()
		{
			return HasDomChild(NodeType.Attribute, "", "typeCode");
		}
		/// <summary>
		/// Follows the same pattern as nullFlavor; only the wrapped type differs, SchemaString
		/// here.
		/// </summary>
		internal SchemaString NewtypeCode()
		{
			return new SchemaString();
		}
		internal SchemaString GettypeCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, "", "typeCode", index)));
		}
		internal System.Xml.XmlNode GetStartingtypeCodeCursor()
		{
			return GetDomFirstChild(Node.NodeType.Attribute, "", "typeCode");
		}
		internal System.Xml.XmlNode GetAdvancedtypeCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Attribute, "", "typeCode", curNode);
		}
		internal SchemaString GettypeCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new SchemaString(curNode.Value);
		}
		internal SchemaString GettypeCode()
		{
			return GettypeCodeAt(0);
		}
		internal SchemaString typeCode
		{
			get
			{
				return GettypeCodeAt(0);
			}
		}
		internal void RemovetypeCodeAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Attribute, "", "typeCode", index);
		}
		internal void RemovetypeCode()
		{
			RemovetypeCodeAt(0);
		}
		/// <summary>
		/// The IsNull guard works as in AddnullFlavor: a null-valued SchemaString leaves the node
		/// unchanged.
		/// </summary>
		internal void AddtypeCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(Node.NodeType.Attribute, "", "typeCode", newValue.ToString());
			}
		}
		internal void InserttypeCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
			}
		}
		internal void ReplacetypeCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}

		internal static int GetrealmCodeMinCount()
		{
			return 0;
		}
		internal static int realmCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		/// <summary>
		/// Int32.MaxValue is used as the upper count when any number of realmCode elements may
		/// appear.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return Int32.MaxValue;
		}
		internal static int realmCodeMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}
		}
		internal int GetrealmCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal int realmCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			}
		}
		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		/// <summary>
		/// CreateElement makes the element in this node's owner document with the HL7 v3 namespace
		/// but does not insert it into the tree. Pass the result to AddrealmCode or
		/// InsertrealmCodeAt to place it.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Unlike the attribute getters, this wraps the child node returned by GetDomChildAt rather
		/// than a string value.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
		internal System.Xml.XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}
		/// <summary>
		/// Same null-cursor rule as the attribute cursors: a finished walk raises an XmlException
		/// rather than returning a wrapper over null.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new CS2(curNode);
		}
		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}
		internal CS2 realmCode
		{
			get
			{
				return GetrealmCodeAt(0);
			}
		}
		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		/// <summary>
		/// Keeps removing index 0 until none are left, because each removal moves the later
		/// realmCode elements down one place. With three elements [a, b, c], removing 0 three times
		/// gives [b, c], then [c], then [], and HasrealmCode turns false. Removing by rising index
		/// would skip every other element.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
			{
				RemoverealmCodeAt(0);
			}
		}
		/// <summary>
		/// This member has no upper bound, so repeated calls keep adding elements and no count is
		/// checked.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		internal static int GettypeIdMinCount()
		{
			return 0;
		}
		internal static int typeIdMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GettypeIdMaxCount()
		{
			return 1;
		}
		internal static int typeIdMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal int typeIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
			}
		}
		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		/// <summary>
		/// The new typeId element is created in the owner document but left unattached until it is
		/// passed to AddtypeId or InserttypeIdAt.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
		internal System.Xml.XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return GettypeIdAt(0);
			}
		}
		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
		/// <summary>
		/// Removes only the first typeId, whereas RemoverealmCode removes all of them. With a
		/// declared maximum of one, this normally leaves none.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}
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

		internal static int GettemplateIdMinCount()
		{
			return 0;
		}
		internal static int templateIdMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GettemplateIdMaxCount()
		{
			return Int32.MaxValue;
		}
		internal static int templateIdMaxCount
		{
			get
			{
				return Int32.MaxValue;
			}
		}
		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal int templateIdCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
			}
		}
		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		/// <summary>
		/// Created unattached in the owner document, like NewrealmCode.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}
		internal II GettemplateIdAt(int index)
		{
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
		internal System.Xml.XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}
		internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new II(curNode);
		}
		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}
		internal II templateId
		{
			get
			{
				return GettemplateIdAt(0);
			}
		}
		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		/// <summary>
		/// Clears every templateId with the same index-0 loop as RemoverealmCode, since this member
		/// is also unbounded.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
			{
				RemovetemplateIdAt(0);
			}
		}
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
		/// This is the only member with a minimum of one. Together with the maximum of one, the
		/// node should carry exactly one observationRange, but RemoveobservationRange does not stop
		/// a caller from removing it.
		/// </summary>
		internal static int GetobservationRangeMinCount()
		{
			return 1;
		}
		internal static int observationRangeMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetobservationRangeMaxCount()
		{
			return 1;
		}
		internal static int observationRangeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetobservationRangeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observationRange");
		}
		internal int observationRangeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "observationRange");
			}
		}
		internal bool HasobservationRange()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "observationRange");
		}
		/// <summary>
		/// The returned element only counts toward that required single occurrence once it is
		/// placed with AddobservationRange, InsertobservationRangeAt or ReplaceobservationRangeAt.
		/// </summary>
		internal POCD_MT000040_ObservationRange NewobservationRange()
		{
			return new POCD_MT000040_ObservationRange((XmlNode)domNode.OwnerDocument.CreateElement("observationRange", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// With no observationRange present, index 0 has no match, so the getter without an index
		/// and the property depend on the element having been added.
		/// </summary>
		internal POCD_MT000040_ObservationRange GetobservationRangeAt(int index)
		{
			return new POCD_MT000040_ObservationRange(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observationRange", index));
		}
		internal System.Xml.XmlNode GetStartingobservationRangeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "observationRange");
		}
		internal System.Xml.XmlNode GetAdvancedobservationRangeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "observationRange", curNode);
		}
		internal POCD_MT000040_ObservationRange GetobservationRangeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new POCD_MT000040_ObservationRange(curNode);
		}
		internal POCD_MT000040_ObservationRange GetobservationRange()
		{
			return GetobservationRangeAt(0);
		}
		internal POCD_MT000040_ObservationRange observationRange
		{
			get
			{
				return GetobservationRangeAt(0);
			}
		}
		internal void RemoveobservationRangeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "observationRange", index);
		}
		/// <summary>
		/// Removes index 0 only, which with min and max both one is the whole member. The node then
		/// falls below its required count.
		/// </summary>
		internal void RemoveobservationRange()
		{
			RemoveobservationRangeAt(0);
		}
		internal void AddobservationRange(POCD_MT000040_ObservationRange newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "observationRange", newValue);
		}
		internal void InsertobservationRangeAt(POCD_MT000040_ObservationRange newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "observationRange", index, newValue);
		}
		internal void ReplaceobservationRangeAt(POCD_MT000040_ObservationRange newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "observationRange", index, newValue);
		}

		/// <summary>
		/// The collection fields are initialised by their declarations before any constructor body
		/// runs, so they already exist when this assigns their parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MyobservationRanges.Parent = this;
		}

		/// <summary>
		/// Holds no items itself. GetEnumerator hands the parent to a new enumerator, so each
		/// foreach starts a fresh walk from index -1.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_ReferenceRange parent;
			internal POCD_MT000040_ReferenceRange Parent
			{
				set
				{
					parent = value;
				}
			}
			/// <summary>
			/// foreach binds to this typed GetEnumerator and gets NullFlavor items without a cast.
			/// The explicit IEnumerable version returns the same enumerator for non-generic
			/// callers.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// An index-based enumerator: nIndex starts at -1 so that the first MoveNext lands on 0,
		/// and Reset returns it there.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			int nIndex;
			POCD_MT000040_ReferenceRange parent;
			internal nullFlavorEnumerator(POCD_MT000040_ReferenceRange par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Advances first and then compares with the current count. A node with one nullFlavor
			/// gives index 0 (0 &lt; 1, true) and then stops (1 &lt; 1, false). The count is read
			/// on every step, so adding or removing members during the loop changes how far the
			/// walk goes.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.nullFlavorCount);
			}
			/// <summary>
			/// Looks the item up by index on every read, so reading Current twice builds two
			/// wrappers over the same attribute.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return (parent.GetnullFlavorAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		/// <summary>
		/// Same shape as nullFlavorCollection, with typeCodeEnumerator giving SchemaString items.
		/// </summary>
		internal class typeCodeCollection : IEnumerable
		{
			private POCD_MT000040_ReferenceRange parent;
			internal POCD_MT000040_ReferenceRange Parent
			{
				set
				{
					parent = value;
				}
			}
			internal typeCodeEnumerator GetEnumerator()
			{
				return new typeCodeEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class typeCodeEnumerator : IEnumerator
		{
			int nIndex;
			POCD_MT000040_ReferenceRange parent;
			internal typeCodeEnumerator(POCD_MT000040_ReferenceRange par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Stops once nIndex reaches typeCodeCount, which is 0 or 1 for an attribute.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.typeCodeCount);
			}
			internal SchemaString Current
			{
				get
				{
					return (parent.GettypeCodeAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		/// <summary>
		/// Gives foreach access to every realmCode child, which may be any number.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_ReferenceRange parent;
			internal POCD_MT000040_ReferenceRange Parent
			{
				set
				{
					parent = value;
				}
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
			POCD_MT000040_ReferenceRange parent;
			internal realmCodeEnumerator(POCD_MT000040_ReferenceRange par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With three realmCode children, MoveNext returns true for indices 0, 1 and 2 and
			/// false at 3. Calling RemoverealmCodeAt inside the loop shifts the later elements and
			/// makes the walk skip one.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.realmCodeCount);
			}
			/// <summary>
			/// Each read wraps the child at nIndex through GetrealmCodeAt rather than caching it.
			/// </summary>
			internal CS2 Current
			{
				get
				{
					return (parent.GetrealmCodeAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		/// <summary>
		/// Enumerates the typeId children, of which at most one is declared.
		/// </summary>
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_ReferenceRange parent;
			internal POCD_MT000040_ReferenceRange Parent
			{
				set
				{
					parent = value;
				}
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
			POCD_MT000040_ReferenceRange parent;
			internal typeIdEnumerator(POCD_MT000040_ReferenceRange par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Compares against the current typeIdCount, so an absent typeId ends the walk on the
			/// first call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.typeIdCount);
			}
			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return (parent.GettypeIdAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		/// <summary>
		/// Gives foreach access to the unbounded templateId children, in document order as indexed
		/// by GettemplateIdAt.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_ReferenceRange parent;
			internal POCD_MT000040_ReferenceRange Parent
			{
				set
				{
					parent = value;
				}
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
			POCD_MT000040_ReferenceRange parent;
			internal templateIdEnumerator(POCD_MT000040_ReferenceRange par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Rereads templateIdCount on each step, in the same way as the realmCode enumerator.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.templateIdCount);
			}
			internal II Current
			{
				get
				{
					return (parent.GettemplateIdAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
		/// <summary>
		/// Enumerates the single required observationRange. The loop still runs zero times if the
		/// element is missing.
		/// </summary>
		internal class observationRangeCollection : IEnumerable
		{
			private POCD_MT000040_ReferenceRange parent;
			internal POCD_MT000040_ReferenceRange Parent
			{
				set
				{
					parent = value;
				}
			}
			internal observationRangeEnumerator GetEnumerator()
			{
				return new observationRangeEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		internal class observationRangeEnumerator : IEnumerator
		{
			int nIndex;
			POCD_MT000040_ReferenceRange parent;
			internal observationRangeEnumerator(POCD_MT000040_ReferenceRange par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With the one expected element, index 0 passes (0 &lt; 1) and index 1 ends the walk.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.observationRangeCount);
			}
			/// <summary>
			/// Builds a new POCD_MT000040_ObservationRange over the child at nIndex on each read.
			/// </summary>
			internal POCD_MT000040_ObservationRange Current
			{
				get
				{
					return (parent.GetobservationRangeAt(nIndex));
				}
			}
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}
		}
	}
}
