/*--1-1----1---------2---------3---------4---------5---------6---------7---------8---------9---------0---------1---------2---------3--------*/
#region Directives

using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Schema;
using System.Xml.XPath;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

#endregion Directives

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{

	/// <summary>
	/// Wraps one XML DOM node and gives typed access to its nullFlavor and typeCode attributes and
	/// to its realmCode, typeId, templateId and manufacturedProduct child elements, reading and
	/// writing the DOM on every call instead of keeping values in fields. Each group follows one
	/// pattern: static minimum and maximum counts, a live count and presence test, indexed get,
	/// insert, replace and remove, an append, and a cursor pair for walking matching nodes in
	/// order. Attributes are looked up with an empty namespace and converted to and from strings
	/// through NullFlavor or SchemaString. Elements are looked up in the urn:hl7-org:v3 namespace
	/// and wrapped in their own node classes. Nested collection and enumerator pairs let callers
	/// use foreach over each group, and every constructor links those collections back to this
	/// instance first.
	/// </summary>
	internal class POCD_MT000040_Consumable : Node
	{
		/// <summary>
		/// Each collection field is a foreach view over the DOM, not a store, and it works only
		/// after SetCollectionParents has given it this instance as its parent.
		/// </summary>
		internal POCD_MT000040_Consumable.nullFlavorCollection MynullFlavors = new POCD_MT000040_Consumable.nullFlavorCollection();
		internal POCD_MT000040_Consumable.typeCodeCollection MytypeCodes = new POCD_MT000040_Consumable.typeCodeCollection();
		internal POCD_MT000040_Consumable.realmCodeCollection MyrealmCodes = new POCD_MT000040_Consumable.realmCodeCollection();
		internal POCD_MT000040_Consumable.typeIdCollection MytypeIds = new POCD_MT000040_Consumable.typeIdCollection();
		internal POCD_MT000040_Consumable.templateIdCollection MytemplateIds = new POCD_MT000040_Consumable.templateIdCollection();
		internal POCD_MT000040_Consumable.manufacturedProductCollection MymanufacturedProducts = new POCD_MT000040_Consumable.manufacturedProductCollection();

#region Constructors

		/// <summary>
		/// Each overload hands its source to the Node base and then wires the six collections to
		/// this instance; an overload that skipped SetCollectionParents would leave every
		/// enumerator with a null parent.
		/// </summary>
		internal POCD_MT000040_Consumable(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_Consumable(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_Consumable(Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Passes the namespace URI, prefix and local name on to the Node base, then wires the
		/// collections like the other overloads.
		/// </summary>
		internal POCD_MT000040_Consumable(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

#endregion

		/// <summary>
		/// Visits the groups in a fixed order and calls InternalAdjustPrefix on every matching
		/// node, passing false for the two attributes and true for elements. For each element it
		/// then wraps the node in its typed class and calls that class's AdjustPrefix, so the
		/// adjustment continues down the subtree.
		/// </summary>
		internal override void AdjustPrefix()
		{
			XmlNode curNode;
			// Each loop is the same first-then-next walk that the GetStarting and GetAdvanced
			// cursor methods expose, and it stops when the next lookup returns null.
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			for (curNode = GetDomFirstChild(NodeType.Attribute, "", "typeCode");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode)) {
				InternalAdjustPrefix(curNode, false);
			}
			// Element groups are looked up with the urn:hl7-org:v3 namespace, unlike the
			// attributes above, which use an empty namespace.
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new CS2(curNode).AdjustPrefix();
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new II(curNode).AdjustPrefix();
			}
			for (curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "manufacturedProduct");
				curNode != null;
				curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "manufacturedProduct", curNode)) {
				InternalAdjustPrefix(curNode, true);
				new POCD_MT000040_ManufacturedProduct(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Static bounds for the attribute: 0 and 1 make it optional and single. The add and insert
		/// methods below do not consult these values; they are reported to callers.
		/// </summary>
		internal static int GetnullFlavorMinCount() 
		{
			return 0;
		}
		internal static int nullFlavorMinCount
		{
			get { return GetnullFlavorMinCount(); }
		} 
		internal static int GetnullFlavorMaxCount() 
		{
			return 1;
		}
		internal static int nullFlavorMaxCount
		{
			get { return GetnullFlavorMaxCount(); }
		} 
		/// <summary>
		/// The count is asked of the DOM on every call, so it reflects changes made through any
		/// member or directly on the node.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
		internal int nullFlavorCount
		{
			get { return GetnullFlavorCount(); }
		}
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// Returns a NullFlavor from its parameterless constructor without touching the DOM;
		/// nothing is written until a value is passed to an add, insert or replace method.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
		/// <summary>
		/// Finds the index-th nullFlavor attribute, reads its string value and builds a NullFlavor
		/// from it. An XML element can hold only one attribute of a given name, so index 0 is the
		/// only position that can match.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}
		/// <summary>
		/// Cursor pair for manual iteration: start here, pass each node to
		/// GetAdvancednullFlavorCursor until it returns null, and read each value with
		/// GetnullFlavorValueAtCursor.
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
		/// A null cursor is what the walk yields after the last match, so it is turned into an
		/// XmlException rather than reading Value from null.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new NullFlavor(curNode.Value);
		}
		/// <summary>
		/// Single-valued shortcut that reads index 0.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}
		internal NullFlavor nullFlavor
		{
			get { return GetnullFlavor(); }
		}
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// Removes only the first match, which clears the attribute because its name is unique on
		/// the element; RemoverealmCode loops instead because elements can repeat.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// A value whose IsNull is true is dropped and the DOM is left as it was; otherwise its
		/// string form is written as the attribute.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (newValue.IsNull())
				return;
			AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (newValue.IsNull())
				return;
			InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// Replace has no IsNull test and writes newValue.ToString() whatever the value holds.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// typeCode follows the nullFlavor pattern with the same 0 and 1 bounds, but its value is
		/// wrapped in SchemaString instead of NullFlavor.
		/// </summary>
		internal static int GettypeCodeMinCount() 
		{
			return 0;
		}
		internal static int typeCodeMinCount
		{
			get { return GettypeCodeMinCount(); }
		} 
		internal static int GettypeCodeMaxCount() 
		{
			return 1;
		}
		internal static int typeCodeMaxCount
		{
			get { return GettypeCodeMaxCount(); }
		} 
		internal int GettypeCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "typeCode");
		}
		internal int typeCodeCount
		{
			get { return GettypeCodeCount(); }
		}
		internal bool HastypeCode()
		{
			return HasDomChild(NodeType.Attribute, "", "typeCode");
		}
		internal SchemaString NewtypeCode()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Reads the attribute's string and wraps it; as with nullFlavor, only index 0 can match.
		/// </summary>
		internal SchemaString GettypeCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
		}
		internal XmlNode GetStartingtypeCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
		}
		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
		}
		internal SchemaString GettypeCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new SchemaString(curNode.Value);
		}
		internal SchemaString GettypeCode()
		{
			return GettypeCodeAt(0);
		}
		internal SchemaString typeCode
		{
			get { return GettypeCode(); }
		}
		internal void RemovetypeCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
		}
		internal void RemovetypeCode()
		{
			RemovetypeCodeAt(0);
		}
		/// <summary>
		/// Skips a value whose IsNull is true, so no empty typeCode attribute is written.
		/// </summary>
		internal void AddtypeCode(SchemaString newValue)
		{
			if (newValue.IsNull())
				return;
			AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
		}
		internal void InserttypeCodeAt(SchemaString newValue, int index)
		{
			if (newValue.IsNull())
				return;
			InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		internal void ReplacetypeCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		/// <summary>
		/// realmCode is a repeating element: the minimum is 0 and the maximum is Int32.MaxValue,
		/// the largest int, so the count is not capped here.
		/// </summary>
		internal static int GetrealmCodeMinCount() 
		{
			return 0;
		}
		internal static int realmCodeMinCount
		{
			get { return GetrealmCodeMinCount(); }
		} 
		internal static int GetrealmCodeMaxCount() 
		{
			return Int32.MaxValue;
		}
		internal static int realmCodeMaxCount
		{
			get { return GetrealmCodeMaxCount(); }
		} 
		internal int GetrealmCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		internal int realmCodeCount
		{
			get { return GetrealmCodeCount(); }
		}
		internal bool HasrealmCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		/// <summary>
		/// Creates a detached realmCode element through this node's owner document and wraps it in
		/// CS2; it joins the tree only when passed to AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Wraps the index-th realmCode element in document order; index 0 is the first.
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
		/// Wraps the cursor node in CS2 as it is; nothing checks that the node is a realmCode
		/// element, so the cursor should come from the realmCode cursor methods.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new CS2(curNode);
		}
		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}
		internal CS2 realmCode
		{
			get { return GetrealmCode(); }
		}
		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		/// <summary>
		/// Removes index 0 for as long as any realmCode remains, so all of them go. With three
		/// elements it runs three times, each removal moving the next element to index 0.
		/// </summary>
		internal void RemoverealmCode()
		{
			while(HasrealmCode())
				RemoverealmCodeAt(0);
		}
		/// <summary>
		/// Element adds take the wrapper object instead of a string and, unlike the attribute adds,
		/// have no IsNull test.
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
		/// typeId is an optional single element, with bounds 0 and 1, so RemovetypeId clears it by
		/// removing index 0 only.
		/// </summary>
		internal static int GettypeIdMinCount() 
		{
			return 0;
		}
		internal static int typeIdMinCount
		{
			get { return GettypeIdMinCount(); }
		} 
		internal static int GettypeIdMaxCount() 
		{
			return 1;
		}
		internal static int typeIdMaxCount
		{
			get { return GettypeIdMaxCount(); }
		} 
		internal int GettypeIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal int typeIdCount
		{
			get { return GettypeIdCount(); }
		}
		internal bool HastypeId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		/// <summary>
		/// Creates a detached typeId element in the owner document; it is not in the tree until
		/// passed to an add, insert or replace method.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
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
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get { return GettypeId(); }
		}
		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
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
		/// templateId repeats like realmCode, with the same bounds of 0 and Int32.MaxValue, and its
		/// elements are wrapped in II.
		/// </summary>
		internal static int GettemplateIdMinCount() 
		{
			return 0;
		}
		internal static int templateIdMinCount
		{
			get { return GettemplateIdMinCount(); }
		} 
		internal static int GettemplateIdMaxCount() 
		{
			return Int32.MaxValue;
		}
		internal static int templateIdMaxCount
		{
			get { return GettemplateIdMaxCount(); }
		} 
		internal int GettemplateIdCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal int templateIdCount
		{
			get { return GettemplateIdCount(); }
		}
		internal bool HastemplateId()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal II NewtemplateId()
		{
			return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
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
		/// <summary>
		/// Wraps the cursor node in II without checking its name.
		/// </summary>
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new II(curNode);
		}
		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}
		internal II templateId
		{
			get { return GettemplateId(); }
		}
		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		/// <summary>
		/// Loops like RemoverealmCode so that every templateId element is removed, not just the
		/// first.
		/// </summary>
		internal void RemovetemplateId()
		{
			while(HastemplateId())
				RemovetemplateIdAt(0);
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
		/// manufacturedProduct is the only group here with a minimum of 1, and its maximum is also
		/// 1, so exactly one element is expected. Add and remove use the same DOM calls as the
		/// optional groups and do not read these bounds.
		/// </summary>
		internal static int GetmanufacturedProductMinCount() 
		{
			return 1;
		}
		internal static int manufacturedProductMinCount
		{
			get { return GetmanufacturedProductMinCount(); }
		} 
		internal static int GetmanufacturedProductMaxCount() 
		{
			return 1;
		}
		internal static int manufacturedProductMaxCount
		{
			get { return GetmanufacturedProductMaxCount(); }
		} 
		internal int GetmanufacturedProductCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "manufacturedProduct");
		}
		internal int manufacturedProductCount
		{
			get { return GetmanufacturedProductCount(); }
		}
		internal bool HasmanufacturedProduct()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "manufacturedProduct");
		}
		/// <summary>
		/// Creates a detached manufacturedProduct element in the owner document, ready to be added
		/// to this node.
		/// </summary>
		internal POCD_MT000040_ManufacturedProduct NewmanufacturedProduct()
		{
			return new POCD_MT000040_ManufacturedProduct(domNode.OwnerDocument.CreateElement("manufacturedProduct", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_ManufacturedProduct GetmanufacturedProductAt(int index)
		{
			return new POCD_MT000040_ManufacturedProduct(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "manufacturedProduct", index));
		}
		internal XmlNode GetStartingmanufacturedProductCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "manufacturedProduct");
		}
		internal XmlNode GetAdvancedmanufacturedProductCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "manufacturedProduct", curNode);
		}
		internal POCD_MT000040_ManufacturedProduct GetmanufacturedProductValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new POCD_MT000040_ManufacturedProduct(curNode);
		}
		/// <summary>
		/// Reads index 0, the position of the single expected manufacturedProduct.
		/// </summary>
		internal POCD_MT000040_ManufacturedProduct GetmanufacturedProduct()
		{
			return GetmanufacturedProductAt(0);
		}
		internal POCD_MT000040_ManufacturedProduct manufacturedProduct
		{
			get { return GetmanufacturedProduct(); }
		}
		internal void RemovemanufacturedProductAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "manufacturedProduct", index);
		}
		/// <summary>
		/// Removes index 0 only, since at most one manufacturedProduct is expected.
		/// </summary>
		internal void RemovemanufacturedProduct()
		{
			RemovemanufacturedProductAt(0);
		}
		internal void AddmanufacturedProduct(POCD_MT000040_ManufacturedProduct newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "manufacturedProduct", newValue);
		}
		internal void InsertmanufacturedProductAt(POCD_MT000040_ManufacturedProduct newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "manufacturedProduct", index, newValue);
		}
		internal void ReplacemanufacturedProductAt(POCD_MT000040_ManufacturedProduct newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "manufacturedProduct", index, newValue);
		}

		/// <summary>
		/// Points each collection at this instance; the collections hold no data of their own, so
		/// without this step their enumerators would get a null parent and throw on the first
		/// MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MymanufacturedProducts.Parent = this;
		}
		/// <summary>
		/// Hands foreach a typed enumerator bound to the parent, so the loop yields NullFlavor
		/// values without a cast; the explicit IEnumerable version serves callers of the
		/// non-generic interface.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			POCD_MT000040_Consumable parent;

			internal POCD_MT000040_Consumable Parent
			{
				set { parent = value; }
			}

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
		/// Iterates by index rather than by cursor: nIndex starts at -1, MoveNext increments it and
		/// compares it with the live count, and Current reads the attribute at that index. The
		/// count is read again on every MoveNext, so adding or removing items while iterating
		/// changes how many steps remain.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			int nIndex;
			POCD_MT000040_Consumable parent;

			internal nullFlavorEnumerator(POCD_MT000040_Consumable par)
			{
				parent = par;
				// -1 puts the enumerator before the first item, so the first MoveNext lands on
				// index 0.
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With one nullFlavor attribute, the first call moves to 0 and returns true because 0
			/// &lt; 1; the second moves to 1 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Builds a new NullFlavor from the DOM on each read; reading it before the first
			/// MoveNext or after MoveNext returns false passes an index with no matching attribute
			/// to GetnullFlavorAt.
			/// </summary>
			internal NullFlavor Current
			{
				get { return(parent.GetnullFlavorAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}
		/// <summary>
		/// Same shape as nullFlavorCollection, yielding SchemaString values for typeCode.
		/// </summary>
		internal class typeCodeCollection : IEnumerable
		{
			POCD_MT000040_Consumable parent;

			internal POCD_MT000040_Consumable Parent
			{
				set { parent = value; }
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

		/// <summary>
		/// Walks typeCode attributes by index, starting at -1 and re-reading typeCodeCount on each
		/// step.
		/// </summary>
		internal class typeCodeEnumerator : IEnumerator
		{
			int nIndex;
			POCD_MT000040_Consumable parent;

			internal typeCodeEnumerator(POCD_MT000040_Consumable par)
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
				return(nIndex < parent.typeCodeCount);
			}

			internal SchemaString Current
			{
				get { return(parent.GettypeCodeAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}
		/// <summary>
		/// Same shape as the other collections, yielding CS2 wrappers for the realmCode elements.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			POCD_MT000040_Consumable parent;

			internal POCD_MT000040_Consumable Parent
			{
				set { parent = value; }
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
			POCD_MT000040_Consumable parent;

			internal realmCodeEnumerator(POCD_MT000040_Consumable par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With three realmCode elements MoveNext returns true for indexes 0, 1 and 2 and false
			/// at 3.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			internal CS2 Current
			{
				get { return(parent.GetrealmCodeAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}
		/// <summary>
		/// Same shape as the other collections, yielding typeId wrappers.
		/// </summary>
		internal class typeIdCollection : IEnumerable
		{
			POCD_MT000040_Consumable parent;

			internal POCD_MT000040_Consumable Parent
			{
				set { parent = value; }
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

		/// <summary>
		/// At most one typeId is expected, so a conforming node gives at most one step.
		/// </summary>
		internal class typeIdEnumerator : IEnumerator
		{
			int nIndex;
			POCD_MT000040_Consumable parent;

			internal typeIdEnumerator(POCD_MT000040_Consumable par)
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
				return(nIndex < parent.typeIdCount);
			}

			internal POCD_MT000040_InfrastructureRoot_typeId Current
			{
				get { return(parent.GettypeIdAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}
		/// <summary>
		/// Same shape as the other collections, yielding II wrappers for templateId elements.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
			POCD_MT000040_Consumable parent;

			internal POCD_MT000040_Consumable Parent
			{
				set { parent = value; }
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

		/// <summary>
		/// Walks templateId elements by index; removing one during iteration shifts the later ones
		/// down, so the next step skips one.
		/// </summary>
		internal class templateIdEnumerator : IEnumerator
		{
			int nIndex;
			POCD_MT000040_Consumable parent;

			internal templateIdEnumerator(POCD_MT000040_Consumable par)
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
				return(nIndex < parent.templateIdCount);
			}

			internal II Current
			{
				get { return(parent.GettemplateIdAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}
		/// <summary>
		/// Same shape as the other collections, yielding manufacturedProduct wrappers.
		/// </summary>
		internal class manufacturedProductCollection : IEnumerable
		{
			POCD_MT000040_Consumable parent;

			internal POCD_MT000040_Consumable Parent
			{
				set { parent = value; }
			}

			internal manufacturedProductEnumerator GetEnumerator()
			{
				return new manufacturedProductEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class manufacturedProductEnumerator : IEnumerator
		{
			int nIndex;
			POCD_MT000040_Consumable parent;

			internal manufacturedProductEnumerator(POCD_MT000040_Consumable par)
			{
				parent = par;
				nIndex = -1;
			}


			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With the single expected manufacturedProduct, index 0 &lt; 1 returns true and index
			/// 1 &lt; 1 returns false, so the loop runs once.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.manufacturedProductCount);
			}

			/// <summary>
			/// Wraps the element at the current index in a new POCD_MT000040_ManufacturedProduct on
			/// each read.
			/// </summary>
			internal POCD_MT000040_ManufacturedProduct Current
			{
				get { return(parent.GetmanufacturedProductAt(nIndex)); }
			}

			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}
	}
}
