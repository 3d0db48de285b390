/*
 * Wraps one CDA component XML element, whose DOM node the base Node holds, and gives typed access
 * to three attributes with no namespace (nullFlavor, typeCode, contextConductionInd) and four
 * child element kinds in the urn:hl7-org:v3 namespace (realmCode, typeId, templateId, section).
 * Each kind gets the same family of members: static minimum and maximum occurrence counts, a live
 * count and presence test, and indexed get, insert, replace and remove, plus append and a cursor
 * pair for walking the matching DOM nodes. No values are cached in fields, and every read goes
 * back to the DOM through base helpers; attribute values are rebuilt from their text each time.
 * Every constructor calls SetCollectionParents so the seven nested collections can give their
 * enumerators a parent. AdjustPrefix walks every attribute and child element and recurses into the
 * child wrappers.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{




	    public class POCD_MT000040_Component5   : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Enumerable views over each attribute or child kind. They hold no items, only a back
		/// reference set by SetCollectionParents, and the enumerators they create read counts and
		/// values from this object on every step.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		internal contextConductionIndCollection MycontextConductionInds = new contextConductionIndCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal sectionCollection Mysections = new sectionCollection();

		/// <summary>
		/// Each overload passes its source to the matching base constructor and then wires the
		/// collection fields. An overload that skipped SetCollectionParents would leave those
		/// collections with a null parent, and the first MoveNext on one of their enumerators would
		/// throw NullReferenceException.
		/// </summary>
		internal POCD_MT000040_Component5(System.Xml.XmlDocument doc)
			:base(doc)
		{
			SetCollectionParents();
    	}
		internal POCD_MT000040_Component5(System.Xml.XmlNode node)
			:base(node)
		{
			SetCollectionParents();
    	}
		internal POCD_MT000040_Component5(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
			:base(node)
		{
			SetCollectionParents();
    	}
		internal POCD_MT000040_Component5(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
			:base(doc,namespaceURI,prefix,name)
		{
			SetCollectionParents();
    	}
		/// <summary>
		/// Visits attributes first, then child elements, in a fixed order of kinds. Attributes go
		/// to InternalAdjustPrefix with false and elements with true, and each element is then
		/// wrapped in its own type so that type's AdjustPrefix repeats the walk one level down; the
		/// section loop carries the walk into the section subtree.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Each step fetches the next match from the current node and stops when
			// GetDomNextChild returns null; with no match at all, GetDomFirstChild yields null and
			// the body never runs.
			for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}//end for each
			for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "typeCode"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}//end for each
			for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "contextConductionInd"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "contextConductionInd", curNode))
			{
				InternalAdjustPrefix(curNode, false);
			}//end for each
			// Child elements are matched by namespace URI as well as name, so a realmCode element
			// in another namespace, or in none, is not visited here or by any realmCode member
			// below.
			for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new CS2(curNode)).AdjustPrefix();
			}//end for each
			for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_InfrastructureRoot_typeId(curNode)).AdjustPrefix();
			}//end for each
			for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new II(curNode)).AdjustPrefix();
			}//end for each
			for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "section"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "section", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				(new POCD_MT000040_Section(curNode)).AdjustPrefix();
			}//end for each
		}//end AdjustPrefix 

		/// <summary>
		/// Static occurrence bounds for nullFlavor, exposed both as methods and as properties: 0
		/// means it may be absent and 1 means at most one. No member of this class compares the
		/// bounds with the live count, so callers that need validation check GetnullFlavorCount
		/// against them.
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
		}internal int GetnullFlavorCount()
		{
			// Counted on the DOM at each call rather than stored, so it reflects every change made
			// through this object since the last call.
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
		/// Returns a value built by the parameterless constructor and not attached anywhere; it
		/// reaches the DOM only when passed to AddnullFlavor, InsertnullFlavorAt or
		/// ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
  	/// <summary>
  	/// Finds the attribute at index, reads its text and parses it into a new NullFlavor.
  	/// GetnullFlavor and the nullFlavor property pass index 0, and the enumerator passes its own
  	/// position.
  	/// </summary>
  	internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}
		/// <summary>
		/// Cursor pair for callers that walk the DOM directly: start here, read with
		/// GetnullFlavorValueAtCursor, and advance with GetAdvancednullFlavorCursor until it
		/// returns null. A null start means no nullFlavor attribute exists.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
		}
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
		}
		/// <summary>
		/// A null cursor means the walk has gone past the last match, so it is reported as an
		/// XmlException instead of being turned into a value. Otherwise the value comes straight
		/// from the node's Value, without the index lookup that GetnullFlavorAt does.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}//end if
			return new NullFlavor(curNode.Value);
		}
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
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// Removes only the first match, unlike RemoverealmCode and RemovetemplateId, which loop
		/// until none is left.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// A value whose IsNull() is true is dropped without any error, and the element is left
		/// unchanged. Any other value is stored as its ToString() text, which GetnullFlavorAt later
		/// parses back.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
			}//end if
		}
		/// <summary>
		/// Same IsNull() filter as AddnullFlavor, but the attribute goes to the given index instead
		/// of the end.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
			}//end if
		}
		/// <summary>
		/// Unlike Add and Insert, Replace has no IsNull() check and writes newValue.ToString() in
		/// every case.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// typeCode follows the nullFlavor pattern exactly, with bounds 0 and 1, and its text is
		/// parsed into ActRelationshipHasComponent.
		/// </summary>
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
		}internal int GettypeCodeCount()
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
		internal ActRelationshipHasComponent NewtypeCode()
		{
			return new ActRelationshipHasComponent();
		}
  	internal ActRelationshipHasComponent GettypeCodeAt(int index)
		{
			return new ActRelationshipHasComponent(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
		}
		internal XmlNode GetStartingtypeCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
		}
		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
		}
		internal ActRelationshipHasComponent GettypeCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}//end if
			return new ActRelationshipHasComponent(curNode.Value);
		}
		internal ActRelationshipHasComponent GettypeCode()
		{ 
			return GettypeCodeAt(0);
		}
		internal ActRelationshipHasComponent typeCode
		{
			get
			{
				return GettypeCodeAt(0);
			}
		}
		internal void RemovetypeCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
		}
		internal void RemovetypeCode()
		{
			RemovetypeCodeAt(0);
		}
		internal void AddtypeCode(ActRelationshipHasComponent newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
			}//end if
		}
		internal void InserttypeCodeAt(ActRelationshipHasComponent newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
			}//end if
		}
		internal void ReplacetypeCodeAt(ActRelationshipHasComponent newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}

		/// <summary>
		/// contextConductionInd follows the same attribute pattern, with bounds 0 and 1, and its
		/// text is read and written through bl.
		/// </summary>
		internal static int GetcontextConductionIndMinCount()
		{
			return 0;
		}
		internal static int contextConductionIndMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetcontextConductionIndMaxCount()
		{
			return 1;
		}
		internal static int contextConductionIndMaxCount
		{
			get
			{
				return 1;
			}
		}internal int GetcontextConductionIndCount()
		{
			return DomChildCount(NodeType.Attribute, "", "contextConductionInd");
		}
		internal int contextConductionIndCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "contextConductionInd");
			}
		}
		internal bool HascontextConductionInd()
		{
			return HasDomChild(NodeType.Attribute, "", "contextConductionInd");
		}
		internal bl NewcontextConductionInd()
		{
			return new bl();
		}
  	internal bl GetcontextConductionIndAt(int index)
		{
			return new bl(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "contextConductionInd", index)));
		}
		internal XmlNode GetStartingcontextConductionIndCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "contextConductionInd");
		}
		internal XmlNode GetAdvancedcontextConductionIndCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "contextConductionInd", curNode);
		}
		internal bl GetcontextConductionIndValueAtCursor(XmlNode curNode)
		{
			if (curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}//end if
			return new bl(curNode.Value);
		}
		internal bl GetcontextConductionInd()
		{ 
			return GetcontextConductionIndAt(0);
		}
		internal bl contextConductionInd
		{
			get
			{
				return GetcontextConductionIndAt(0);
			}
		}
		internal void RemovecontextConductionIndAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "contextConductionInd", index);
		}
		internal void RemovecontextConductionInd()
		{
			RemovecontextConductionIndAt(0);
		}
		internal void AddcontextConductionInd(bl newValue)
		{
			if (!newValue.IsNull())
			{
				AppendDomChild(NodeType.Attribute, "", "contextConductionInd", newValue.ToString());
			}//end if
		}
		internal void InsertcontextConductionIndAt(bl newValue, int index)
		{
			if (!newValue.IsNull())
			{
				InsertDomChildAt(NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
			}//end if
		}
		internal void ReplacecontextConductionIndAt(bl newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
		}

		/// <summary>
		/// The element kinds from here on differ from the attributes: getters wrap the child
		/// XmlNode instead of parsing text, and Add, Insert and Replace take a wrapper with no
		/// IsNull() filter.
		/// </summary>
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
		/// The upper bound is Int32.MaxValue, so in practice any number of realmCode children is
		/// allowed.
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
		}internal int GetrealmCodeCount()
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
		/// Creates a realmCode element in the urn:hl7-org:v3 namespace in this node's owner
		/// document but does not insert it. The caller fills the returned wrapper and then passes
		/// it to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt. Using domNode.OwnerDocument
		/// keeps the new node in the same document as this one.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode" , "urn:hl7-org:v3"));
		}
  	/// <summary>
  	/// Builds a new CS2 wrapper around the matching element at index on each call.
  	/// </summary>
  	internal CS2 GetrealmCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}
		internal XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
		}
		/// <summary>
		/// Same null check as the attribute cursors; a cursor that is not null is wrapped directly.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}//end if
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
		/// Removes every realmCode, not just the first: each pass deletes index 0, and the loop
		/// ends when HasrealmCode turns false. With three realmCode children the body runs three
		/// times, and after each removal the remaining children shift down so the next one is at
		/// index 0.
		/// </summary>
		internal void RemoverealmCode()
		{while(HasrealmCode()){
			RemoverealmCodeAt(0);
		}
		}
		/// <summary>
		/// The wrapper is passed to the base helper together with the namespace and element name.
		/// No IsNull() filter applies to element kinds.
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

		/// <summary>
		/// typeId is an optional single element, with bounds 0 and 1.
		/// </summary>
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
		}internal int GettypeIdCount()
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
		/// Detached in the same way as NewrealmCode; the element appears in the document only after
		/// AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId" , "urn:hl7-org:v3"));
		}
  	internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}
		internal XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}//end if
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
		/// Deletes only index 0; if more than one typeId is present, the others stay.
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

		/// <summary>
		/// templateId can repeat like realmCode, with bounds 0 and Int32.MaxValue, and each element
		/// is wrapped in II.
		/// </summary>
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
		}internal int GettemplateIdCount()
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
		internal II NewtemplateId()
		{
			return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId" , "urn:hl7-org:v3"));
		}
  	internal II GettemplateIdAt(int index)
		{
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}
		internal XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
		}
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}//end if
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
		/// Clears all templateId children the same way RemoverealmCode does: with two templateIds
		/// the loop runs twice, and then HastemplateId is false.
		/// </summary>
		internal void RemovetemplateId()
		{while(HastemplateId()){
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
		/// section is the only kind with a minimum of 1, so it is required exactly once. No member
		/// here adds one automatically; Addsection or InsertsectionAt must be called to supply it.
		/// </summary>
		internal static int GetsectionMinCount()
		{
			return 1;
		}
		internal static int sectionMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetsectionMaxCount()
		{
			return 1;
		}
		internal static int sectionMaxCount
		{
			get
			{
				return 1;
			}
		}internal int GetsectionCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "section");
		}
		internal int sectionCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "section");
			}
		}
		internal bool Hassection()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "section");
		}
		/// <summary>
		/// Detached section element in the owner document, which must be attached through
		/// Addsection, InsertsectionAt or ReplacesectionAt before it appears under this component.
		/// </summary>
		internal POCD_MT000040_Section Newsection()
		{
			return new POCD_MT000040_Section((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("section" , "urn:hl7-org:v3"));
		}
  	internal POCD_MT000040_Section GetsectionAt(int index)
		{
			return new POCD_MT000040_Section(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "section", index));
		}
		internal XmlNode GetStartingsectionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "section");
		}
		internal XmlNode GetAdvancedsectionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "section", curNode);
		}
		internal POCD_MT000040_Section GetsectionValueAtCursor(XmlNode curNode)
		{
			if (curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}//end if
			return new POCD_MT000040_Section(curNode);
		}
		internal POCD_MT000040_Section Getsection()
		{ 
			return GetsectionAt(0);
		}
		internal POCD_MT000040_Section section
		{
			get
			{
				return GetsectionAt(0);
			}
		}
		internal void RemovesectionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "section", index);
		}
		/// <summary>
		/// Removes only the first section; under the 1 to 1 bounds this leaves the component below
		/// its minimum until another section is added.
		/// </summary>
		internal void Removesection()
		{
			RemovesectionAt(0);
		}
		internal void Addsection(POCD_MT000040_Section newValue)
		{
				AppendDomElement("urn:hl7-org:v3", "section", newValue);
		}
		internal void InsertsectionAt(POCD_MT000040_Section newValue, int index)
		{
				InsertDomElementAt("urn:hl7-org:v3", "section", index, newValue);
		}
		internal void ReplacesectionAt(POCD_MT000040_Section newValue, int index)
		{
				ReplaceDomElementAt("urn:hl7-org:v3", "section", index, newValue);
		}
    	/// <summary>
    	/// Runs at the end of every constructor. Field initializers have already created the
    	/// collections, so only the back references remain to be set; each assignment is
    	/// independent of the others.
    	/// </summary>
    	void SetCollectionParents()
    	{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MycontextConductionInds.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mysections.Parent = this;
    	}

		/// <summary>
		/// Each GetEnumerator call creates a fresh enumerator over the same parent, so repeated or
		/// nested foreach loops never share a position.
		/// </summary>
		internal class nullFlavorCollection
		: System.Collections.IEnumerable
		{
			POCD_MT000040_Component5 parent;
			internal POCD_MT000040_Component5 Parent
			{
				set
				{
					parent = value;
				}
			}
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Position-based enumerator. nIndex starts at -1, before the first item, and Reset returns
		/// it there.
		/// </summary>
		internal class nullFlavorEnumerator
		: System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Component5 parent;
			internal nullFlavorEnumerator(POCD_MT000040_Component5 par)
			{
				parent = par;
				nIndex = -1;
			}//end constructor

			public void Reset()
			{
				nIndex = -1;
			}//end Reset

			/// <summary>
			/// The count is read again on every step. With one nullFlavor, the first call sets
			/// nIndex to 0 and returns true, and the second sets it to 1 and returns false. When an
			/// item is removed during a loop, later items shift down one index, so the item that
			/// follows it is not visited.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}//end MoveNext

			/// <summary>
			/// Fetches through GetnullFlavorAt on every read, so reading Current twice builds two
			/// separate NullFlavor values.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}//Current
			/// <summary>
			/// Non-generic member used by foreach over IEnumerable; it returns the typed Current as
			/// object.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}//end nullFlavorEnumerator
		/// <summary>
		/// Same collection and enumerator shape as the nullFlavor pair, over typeCode values.
		/// </summary>
		internal class typeCodeCollection
		: System.Collections.IEnumerable
		{
			POCD_MT000040_Component5 parent;
			internal POCD_MT000040_Component5 Parent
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
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class typeCodeEnumerator
		: System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Component5 parent;
			internal typeCodeEnumerator(POCD_MT000040_Component5 par)
			{
				parent = par;
				nIndex = -1;
			}//end constructor

			public void Reset()
			{
				nIndex = -1;
			}//end Reset

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.typeCodeCount);
			}//end MoveNext

			internal ActRelationshipHasComponent Current
			{
				get
				{
					return(parent.GettypeCodeAt(nIndex));
				}
			}//Current
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}//end typeCodeEnumerator
		/// <summary>
		/// Same collection and enumerator shape as the nullFlavor pair, over contextConductionInd
		/// values.
		/// </summary>
		internal class contextConductionIndCollection
		: System.Collections.IEnumerable
		{
			POCD_MT000040_Component5 parent;
			internal POCD_MT000040_Component5 Parent
			{
				set
				{
					parent = value;
				}
			}
			internal contextConductionIndEnumerator GetEnumerator()
			{
				return new contextConductionIndEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class contextConductionIndEnumerator
		: System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Component5 parent;
			internal contextConductionIndEnumerator(POCD_MT000040_Component5 par)
			{
				parent = par;
				nIndex = -1;
			}//end constructor

			public void Reset()
			{
				nIndex = -1;
			}//end Reset

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.contextConductionIndCount);
			}//end MoveNext

			internal bl Current
			{
				get
				{
					return(parent.GetcontextConductionIndAt(nIndex));
				}
			}//Current
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}//end contextConductionIndEnumerator
		/// <summary>
		/// Same collection and enumerator shape, over realmCode elements; the count can exceed one
		/// here.
		/// </summary>
		internal class realmCodeCollection
		: System.Collections.IEnumerable
		{
			POCD_MT000040_Component5 parent;
			internal POCD_MT000040_Component5 Parent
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
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class realmCodeEnumerator
		: System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Component5 parent;
			internal realmCodeEnumerator(POCD_MT000040_Component5 par)
			{
				parent = par;
				nIndex = -1;
			}//end constructor

			public void Reset()
			{
				nIndex = -1;
			}//end Reset

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}//end MoveNext

			/// <summary>
			/// Returns a new CS2 wrapper from GetrealmCodeAt for the current position.
			/// </summary>
			internal CS2 Current
			{
				get
				{
					return(parent.GetrealmCodeAt(nIndex));
				}
			}//Current
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}//end realmCodeEnumerator
		/// <summary>
		/// Same collection and enumerator shape, over the single optional typeId element.
		/// </summary>
		internal class typeIdCollection
		: System.Collections.IEnumerable
		{
			POCD_MT000040_Component5 parent;
			internal POCD_MT000040_Component5 Parent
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
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class typeIdEnumerator
		: System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Component5 parent;
			internal typeIdEnumerator(POCD_MT000040_Component5 par)
			{
				parent = par;
				nIndex = -1;
			}//end constructor

			public void Reset()
			{
				nIndex = -1;
			}//end Reset

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.typeIdCount);
			}//end MoveNext

			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get
				{
					return(parent.GettypeIdAt(nIndex));
				}
			}//Current
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}//end typeIdEnumerator
		/// <summary>
		/// Same collection and enumerator shape, over repeatable templateId elements.
		/// </summary>
		internal class templateIdCollection
		: System.Collections.IEnumerable
		{
			POCD_MT000040_Component5 parent;
			internal POCD_MT000040_Component5 Parent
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
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class templateIdEnumerator
		: System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Component5 parent;
			internal templateIdEnumerator(POCD_MT000040_Component5 par)
			{
				parent = par;
				nIndex = -1;
			}//end constructor

			public void Reset()
			{
				nIndex = -1;
			}//end Reset

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}//end MoveNext

			internal II Current
			{
				get
				{
					return(parent.GettemplateIdAt(nIndex));
				}
			}//Current
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}//end templateIdEnumerator
		/// <summary>
		/// Declared public, unlike the other six pairs, together with its Parent setter and its
		/// enumerator's constructor; otherwise it behaves like the nullFlavor pair.
		/// </summary>
		public class sectionCollection
		: System.Collections.IEnumerable
		{
			POCD_MT000040_Component5 parent;
			public POCD_MT000040_Component5 Parent
			{
				set
				{
					parent = value;
				}
			}
			public sectionEnumerator GetEnumerator()
			{
				return new sectionEnumerator(parent);
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		public class sectionEnumerator
		: System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_Component5 parent;
			public sectionEnumerator(POCD_MT000040_Component5 par)
			{
				parent = par;
				nIndex = -1;
			}//end constructor

			public void Reset()
			{
				nIndex = -1;
			}//end Reset

			public bool MoveNext()
			{
				nIndex++;
				// When the 1 to 1 section bounds are met, this returns true exactly once, so a
				// loop yields a single POCD_MT000040_Section.
				return(nIndex < parent.sectionCount);
			}//end MoveNext

			public POCD_MT000040_Section Current
			{
				get
				{
					return(parent.GetsectionAt(nIndex));
				}
			}//Current
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}//end sectionEnumerator
	}
}
