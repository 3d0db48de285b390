/*
 * Wraps an XML element in the urn:hl7-org:v3 namespace and gives typed read, write and iteration
 * access to its three attributes (nullFlavor, typeCode and contextControlCode) and its six child
 * element kinds (realmCode, typeId, templateId, functionCode, time and assignedAuthor). Every
 * accessor goes straight to the underlying DOM through base-class helpers, keyed by node type,
 * namespace and local name, so this object keeps no member values of its own. Child elements come
 * back as wrapper objects built around the child node itself. Attribute values come back as value
 * objects built from the attribute's text. The nested collection and enumerator pairs let callers
 * foreach over each member; each constructor wires them to this instance, and AdjustPrefix walks
 * every member and recurses into the child wrappers.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	using System;
	using System.Xml;
	using System.Collections;

	internal class POCD_MT000040_Author: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Each of these nine collection fields holds only a back-reference to this wrapper, set in
		/// SetCollectionParents. They are entry points for foreach and read the DOM afresh on every
		/// step rather than holding items.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		internal contextControlCodeCollection MycontextControlCodes = new contextControlCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal functionCodeCollection MyfunctionCodes = new functionCodeCollection();
		internal timeCollection Mytimes = new timeCollection();
		internal assignedAuthorCollection MyassignedAuthors = new assignedAuthorCollection();

		#region Constructors

		/// <summary>
		/// Each of the four constructors passes its argument to the base class and then calls
		/// SetCollectionParents. Without that call every collection's parent stays null, and the
		/// first MoveNext on any of them would throw NullReferenceException when it reads the
		/// count.
		/// </summary>
		internal POCD_MT000040_Author(XmlDocument doc) : 
				base(doc)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_Author(XmlNode node) : 
				base(node)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_Author(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
				base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// The namespace URI, prefix and name go unchanged to the base constructor; this class adds
		/// only the collection wiring.
		/// </summary>
		internal POCD_MT000040_Author(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : 
				base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		#endregion

		/// <summary>
		/// Visits every member of this element in a fixed order: first the three attributes, each
		/// passed to InternalAdjustPrefix with false, then each child element kind, passed with
		/// true. Each child element is also wrapped in its typed class, and that wrapper's
		/// AdjustPrefix is called, so the adjustment reaches the whole subtree below this node.
		/// Every loop starts at GetDomFirstChild and advances with GetDomNextChild until it gets
		/// null.
		/// </summary>
		internal override void AdjustPrefix()
		{

			// Attributes are matched with an empty namespace string, while the element loops below
			// match in urn:hl7-org:v3.
			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", DomNode))
				InternalAdjustPrefix(DomNode, false);

			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "typeCode", DomNode))
				InternalAdjustPrefix(DomNode, false);

			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "contextControlCode", DomNode))
				InternalAdjustPrefix(DomNode, false);

			// This node is adjusted first and then visited through a CS2 wrapper, so its own
			// children are handled by CS2's AdjustPrefix; each element kind below uses its own
			// wrapper type in the same way.
			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				new CS2(DomNode).AdjustPrefix();
			}

			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				new POCD_MT000040_InfrastructureRoot_typeId(DomNode).AdjustPrefix();
			}

			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				new II(DomNode).AdjustPrefix();
			}

			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "functionCode"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "functionCode", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				new CE(DomNode).AdjustPrefix();
			}

			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "time"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "time", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				new TS2(DomNode).AdjustPrefix();
			}

			for (XmlNode DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedAuthor"); DomNode != null; DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "assignedAuthor", DomNode))
			{
				InternalAdjustPrefix(DomNode, true);
				new POCD_MT000040_AssignedAuthor(DomNode).AdjustPrefix();
			}

		}

		/// <summary>
		/// The Min/Max pairs are fixed cardinalities returned as constants; here nullFlavor may
		/// occur zero or one time. No Add or Insert method in this class checks these bounds, so
		/// callers that care must compare them with the live count.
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
		/// The count is recomputed from the DOM on every call, so a count taken before an Add or
		/// Remove is stale afterwards.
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
		/// Returns a fresh NullFlavor not tied to this node; if its IsNull() reports true, passing
		/// it to AddnullFlavor writes nothing.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Reads the attribute's text through GetDomNodeValue and builds a new NullFlavor from that
		/// string, unlike the element getters further down, which wrap the child node itself.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor protocol: start with GetStartingnullFlavorCursor, read with
		/// GetnullFlavorValueAtCursor, move with GetAdvancednullFlavorCursor, and stop when the
		/// cursor is null, as the loops in AdjustPrefix do.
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
		/// A null cursor marks the end of iteration, so reading one throws XmlException with "Out
		/// of range" instead of returning an empty value.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Shortcut for the single-valued case, index 0; the nullFlavor property below does the
		/// same.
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
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Deletes only the attribute at index 0, which with a maximum of 1 is the whole member.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// Appends only when newValue.IsNull() is false and otherwise silently does nothing. The
		/// attribute is written as newValue.ToString().
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this writes newValue.ToString() with no IsNull check.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}



		/// <summary>
		/// typeCode follows the nullFlavor pattern exactly, with SchemaString in place of
		/// NullFlavor and the same zero-or-one cardinality.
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

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewtypeCode()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// The value is a SchemaString built from the attribute text found at this index.
		/// </summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
		}

		internal XmlNode GetStartingtypeCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
		}

		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCode()
		{
			return GettypeCodeAt(0);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString typeCode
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

		/// <summary>
		/// A SchemaString for which IsNull() is true adds nothing, so a plain NewtypeCode() result
		/// may produce no attribute.
		/// </summary>
		internal void AddtypeCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
		}

		internal void InserttypeCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}

		/// <summary>
		/// Writes without the IsNull check that Add and Insert apply.
		/// </summary>
		internal void ReplacetypeCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}



		/// <summary>
		/// contextControlCode repeats the same attribute pattern: SchemaString values, zero or one
		/// occurrence.
		/// </summary>
		internal static int GetcontextControlCodeMinCount()
		{
			return 0;
		}
		internal static int contextControlCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetcontextControlCodeMaxCount()
		{
			return 1;
		}
		internal static int contextControlCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetcontextControlCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "contextControlCode");
		}
		internal int contextControlCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "contextControlCode");
			}
		}


		internal bool HascontextControlCode()
		{
			return HasDomChild(NodeType.Attribute, "", "contextControlCode");
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewcontextControlCode()
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCodeAt(int index)
		{
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "contextControlCode", index)));
		}

		internal XmlNode GetStartingcontextControlCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "contextControlCode");
		}

		internal XmlNode GetAdvancedcontextControlCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "contextControlCode", curNode);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCode()
		{
			return GetcontextControlCodeAt(0);
		}

		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString contextControlCode
		{
			get
			{
				return GetcontextControlCodeAt(0);
			}
		}

		internal void RemovecontextControlCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "contextControlCode", index);
		}

		internal void RemovecontextControlCode()
		{
			RemovecontextControlCodeAt(0);
		}

		/// <summary>
		/// Skips null-reporting values like the other attribute adders; the text written is
		/// newValue.ToString().
		/// </summary>
		internal void AddcontextControlCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "contextControlCode", newValue.ToString());
		}

		internal void InsertcontextControlCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
		}

		internal void ReplacecontextControlCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
		}



		/// <summary>
		/// realmCode is the first repeating member, with minimum 0 and maximum int.MaxValue, so in
		/// practice any count fits.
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

		internal static int GetrealmCodeMaxCount()
		{
			return int.MaxValue;
		}

		internal static int realmCodeMaxCount
		{
			get
			{
				return int.MaxValue;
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
		/// Creates a realmCode element in domNode's owner document and in the urn:hl7-org:v3
		/// namespace, but does not attach it. The caller fills the returned CS2 and then passes it
		/// to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Returns a CS2 built around the child node itself rather than around a copy of its text.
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
		/// Same cursor protocol as the attributes, but the result wraps the cursor node itself
		/// instead of reading its Value.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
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
		/// Removes every realmCode by deleting index 0 until HasrealmCode reports false. Deleting
		/// at a fixed index avoids the shift that a forward loop over a shrinking list would hit.
		/// The single-valued members' Remove methods delete only index 0.
		/// </summary>
		internal void RemoverealmCode()
		{

			while(HasrealmCode()) RemoverealmCodeAt(0);

		}

		/// <summary>
		/// The element Add, Insert and Replace methods have no IsNull check, unlike the attribute
		/// versions, so every call reaches the base-class DOM helper with the given wrapper.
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
		/// typeId is single-valued, zero or one occurrence, and is read through the
		/// POCD_MT000040_InfrastructureRoot_typeId wrapper.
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
		/// Creates an unattached typeId element in the owner document; it appears under this
		/// element only after AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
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
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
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
		/// Removes only the child at index 0. With a maximum of 1 that is the whole member, but a
		/// document holding two typeId children would keep the second.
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
		/// templateId repeats without practical limit, like realmCode, and its items are II
		/// wrappers.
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
			return int.MaxValue;
		}

		internal static int templateIdMaxCount
		{
			get
			{
				return int.MaxValue;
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
		/// Builds an unattached templateId element for use with AddtemplateId or
		/// InserttemplateIdAt.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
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
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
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
		/// Example: with three templateId children, the loop removes at index 0 three times, and
		/// the fourth HastemplateId call returns false and ends it.
		/// </summary>
		internal void RemovetemplateId()
		{

			while(HastemplateId()) RemovetemplateIdAt(0);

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
		/// functionCode is optional and single-valued, zero or one occurrence, wrapped as CE.
		/// </summary>
		internal static int GetfunctionCodeMinCount()
		{
			return 0;
		}
		internal static int functionCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetfunctionCodeMaxCount()
		{
			return 1;
		}
		internal static int functionCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetfunctionCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "functionCode");
		}


		internal int functionCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "functionCode");
			}
		}

		internal bool HasfunctionCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "functionCode");
		}

		/// <summary>
		/// The new CE element is created in this node's owner document and namespace but stays
		/// detached until it is added.
		/// </summary>
		internal CE NewfunctionCode()
		{
			return new CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("functionCode", "urn:hl7-org:v3"));
		}

		internal CE GetfunctionCodeAt(int index)
		{
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "functionCode", index));
		}

		internal XmlNode GetStartingfunctionCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "functionCode");
		}

		internal XmlNode GetAdvancedfunctionCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "functionCode", curNode);
		}

		internal CE GetfunctionCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new CE(curNode);
		}

		internal CE GetfunctionCode()
		{
			return GetfunctionCodeAt(0);
		}

		internal CE functionCode
		{
			get
			{
				return GetfunctionCodeAt(0);
			}
		}

		internal void RemovefunctionCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "functionCode", index);
		}

		/// <summary>
		/// Deletes index 0 only, which covers the single allowed occurrence.
		/// </summary>
		internal void RemovefunctionCode()
		{
			RemovefunctionCodeAt(0);
		}

		internal void AddfunctionCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "functionCode", newValue);
		}



		internal void InsertfunctionCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "functionCode", index, newValue);
		}

		internal void ReplacefunctionCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "functionCode", index, newValue);
		}



		/// <summary>
		/// time is required: its minimum and maximum are both 1. Nothing in this class adds one
		/// automatically, so callers build it with Newtime and attach it with Addtime.
		/// </summary>
		internal static int GettimeMinCount()
		{
			return 1;
		}
		internal static int timeMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GettimeMaxCount()
		{
			return 1;
		}
		internal static int timeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GettimeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
		}


		internal int timeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
			}
		}

		internal bool Hastime()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "time");
		}

		/// <summary>
		/// Creates a detached time element wrapped as TS2; it is not counted by timeCount until it
		/// is added.
		/// </summary>
		internal TS2 Newtime()
		{
			return new TS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("time", "urn:hl7-org:v3"));
		}

		internal TS2 GettimeAt(int index)
		{
			return new TS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index));
		}

		internal XmlNode GetStartingtimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time");
		}

		internal XmlNode GetAdvancedtimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", curNode);
		}

		internal TS2 GettimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new TS2(curNode);
		}

		internal TS2 Gettime()
		{
			return GettimeAt(0);
		}

		internal TS2 time
		{
			get
			{
				return GettimeAt(0);
			}
		}

		internal void RemovetimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index);
		}

		/// <summary>
		/// Deleting index 0 can leave the element below its minimum of 1; no check here prevents
		/// that.
		/// </summary>
		internal void Removetime()
		{
			RemovetimeAt(0);
		}

		internal void Addtime(TS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "time", newValue);
		}



		internal void InserttimeAt(TS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "time", index, newValue);
		}

		internal void ReplacetimeAt(TS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "time", index, newValue);
		}



		/// <summary>
		/// assignedAuthor is required too, exactly one occurrence, wrapped as
		/// POCD_MT000040_AssignedAuthor.
		/// </summary>
		internal static int GetassignedAuthorMinCount()
		{
			return 1;
		}
		internal static int assignedAuthorMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetassignedAuthorMaxCount()
		{
			return 1;
		}
		internal static int assignedAuthorMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetassignedAuthorCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedAuthor");
		}


		internal int assignedAuthorCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedAuthor");
			}
		}

		internal bool HasassignedAuthor()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "assignedAuthor");
		}

		/// <summary>
		/// The returned wrapper is detached until AddassignedAuthor or InsertassignedAuthorAt
		/// places it. Once placed, AdjustPrefix recurses into it like the other child elements.
		/// </summary>
		internal POCD_MT000040_AssignedAuthor NewassignedAuthor()
		{
			return new POCD_MT000040_AssignedAuthor((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("assignedAuthor", "urn:hl7-org:v3"));
		}

		internal POCD_MT000040_AssignedAuthor GetassignedAuthorAt(int index)
		{
			return new POCD_MT000040_AssignedAuthor(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedAuthor", index));
		}

		internal XmlNode GetStartingassignedAuthorCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedAuthor");
		}

		internal XmlNode GetAdvancedassignedAuthorCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedAuthor", curNode);
		}

		internal POCD_MT000040_AssignedAuthor GetassignedAuthorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new System.Xml.XmlException("Out of range");
			return new POCD_MT000040_AssignedAuthor(curNode);
		}

		internal POCD_MT000040_AssignedAuthor GetassignedAuthor()
		{
			return GetassignedAuthorAt(0);
		}

		internal POCD_MT000040_AssignedAuthor assignedAuthor
		{
			get
			{
				return GetassignedAuthorAt(0);
			}
		}

		internal void RemoveassignedAuthorAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedAuthor", index);
		}

		/// <summary>
		/// Removes index 0 only and may leave the required assignedAuthor missing.
		/// </summary>
		internal void RemoveassignedAuthor()
		{
			RemoveassignedAuthorAt(0);
		}

		internal void AddassignedAuthor(POCD_MT000040_AssignedAuthor newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "assignedAuthor", newValue);
		}



		internal void InsertassignedAuthorAt(POCD_MT000040_AssignedAuthor newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "assignedAuthor", index, newValue);
		}

		internal void ReplaceassignedAuthorAt(POCD_MT000040_AssignedAuthor newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "assignedAuthor", index, newValue);
		}
		/// <summary>
		/// Gives each collection its back-reference to this wrapper. It must run in every
		/// constructor before any collection is enumerated.
		/// </summary>
		private void SetCollectionParents()
		{

			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MycontextControlCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			MyfunctionCodes.Parent = this;
			Mytimes.Parent = this;
			MyassignedAuthors.Parent = this;
		}

		/// <summary>
		/// Holds only the parent. GetEnumerator returns a new enumerator on each call, so repeated
		/// or nested foreach loops never share a position.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// This typed GetEnumerator lets foreach yield NullFlavor directly; the explicit
			/// IEnumerable version returns the same enumerator typed as IEnumerator.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}
		}

		/// <summary>
		/// Walks by index: nIndex starts at -1, MoveNext increments it and compares it with the
		/// live count, and Current calls GetnullFlavorAt(nIndex). Example: with one nullFlavor
		/// attribute, the first MoveNext gives 0 &lt; 1, true, and the second gives 1 &lt; 1,
		/// false.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal nullFlavorEnumerator(POCD_MT000040_Author par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Puts the index back before the first item; because nothing is cached, a new pass
			/// sees the DOM as it is at that time.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The count is read on every step, so removing the current item mid-loop shifts later
			/// items down. With three items, removing index 0 while at index 0 makes the next
			/// MoveNext land on what was the third item.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get { return Current;}
			}
		}

		/// <summary>
		/// Same collection and enumerator pair as for nullFlavor, yielding typeCode values as
		/// SchemaString.
		/// </summary>
		internal class typeCodeCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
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
				return (IEnumerator)GetEnumerator();
			}
		}

		internal class typeCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal typeCodeEnumerator(POCD_MT000040_Author par)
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
				// Compares against typeCodeCount, which is recomputed from the DOM at each step.
				return(nIndex < parent.typeCodeCount);
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return(parent.GettypeCodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get { return Current;}
			}
		}

		/// <summary>
		/// Enumerates contextControlCode values through the same index-based scheme.
		/// </summary>
		internal class contextControlCodeCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
			{
				set
				{
					parent = value;
				}
			}

			internal contextControlCodeEnumerator GetEnumerator()
			{
				return new contextControlCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}
		}

		internal class contextControlCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal contextControlCodeEnumerator(POCD_MT000040_Author par)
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
				return(nIndex < parent.contextControlCodeCount);
			}
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get
				{
					return(parent.GetcontextControlCodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get { return Current;}
			}
		}

		/// <summary>
		/// The realmCode collection is the first whose items are element wrappers rather than
		/// attribute values.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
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
				return (IEnumerator)GetEnumerator();
			}
		}

		/// <summary>
		/// Each Current read builds a new CS2 around the realmCode child at nIndex, so two reads of
		/// Current give two distinct wrapper objects over the same node.
		/// </summary>
		internal class realmCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal realmCodeEnumerator(POCD_MT000040_Author par)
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
					return(parent.GetrealmCodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get { return Current;}
			}
		}

		/// <summary>
		/// Enumerates typeId children; normally this yields zero or one item.
		/// </summary>
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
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
				return (IEnumerator)GetEnumerator();
			}
		}

		internal class typeIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal typeIdEnumerator(POCD_MT000040_Author par)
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
				get
				{
					return(parent.GettypeIdAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get { return Current;}
			}
		}

		/// <summary>
		/// Enumerates templateId children, any number of them, by index against the live count.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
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
				return (IEnumerator)GetEnumerator();
			}
		}

		internal class templateIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal templateIdEnumerator(POCD_MT000040_Author par)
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
				// Adding a templateId during the loop raises templateIdCount, so the new child is
				// also visited if it lands after nIndex.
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
				get { return Current;}
			}
		}

		/// <summary>
		/// Enumerates functionCode children as CE wrappers.
		/// </summary>
		internal class functionCodeCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
			{
				set
				{
					parent = value;
				}
			}

			internal functionCodeEnumerator GetEnumerator()
			{
				return new functionCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}
		}

		internal class functionCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal functionCodeEnumerator(POCD_MT000040_Author par)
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
				return(nIndex < parent.functionCodeCount);
			}
			internal CE Current
			{
				get
				{
					return(parent.GetfunctionCodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get { return Current;}
			}
		}

		/// <summary>
		/// Enumerates time children as TS2 wrappers; a valid element yields exactly one.
		/// </summary>
		internal class timeCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
			{
				set
				{
					parent = value;
				}
			}

			internal timeEnumerator GetEnumerator()
			{
				return new timeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}
		}

		internal class timeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal timeEnumerator(POCD_MT000040_Author par)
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
				return(nIndex < parent.timeCount);
			}
			internal TS2 Current
			{
				get
				{
					return(parent.GettimeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get { return Current;}
			}
		}

		/// <summary>
		/// Enumerates assignedAuthor children through the same parent back-reference set in
		/// SetCollectionParents.
		/// </summary>
		internal class assignedAuthorCollection : IEnumerable
		{
			private POCD_MT000040_Author parent;

			internal POCD_MT000040_Author Parent
			{
				set
				{
					parent = value;
				}
			}

			internal assignedAuthorEnumerator GetEnumerator()
			{
				return new assignedAuthorEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator)GetEnumerator();
			}
		}

		/// <summary>
		/// Reads assignedAuthorCount on each MoveNext and wraps the child at nIndex when Current is
		/// read, like the other enumerators.
		/// </summary>
		internal class assignedAuthorEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Author parent;

			internal assignedAuthorEnumerator(POCD_MT000040_Author par)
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
				return(nIndex < parent.assignedAuthorCount);
			}
			/// <summary>
			/// Returns a new POCD_MT000040_AssignedAuthor around the child at the current index on
			/// every read.
			/// </summary>
			internal POCD_MT000040_AssignedAuthor Current
			{
				get
				{
					return(parent.GetassignedAuthorAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get { return Current;}
			}
		}
	}
}
