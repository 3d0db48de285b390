/*
 * Wraps an XML DOM node of a CDA service event and gives typed access to its three attributes
 * (nullFlavor, classCode, moodCode) and seven kinds of child elements in the urn:hl7-org:v3
 * namespace. Each member gets the same set of helpers: static minimum and maximum occurrence
 * bounds, a count and presence test read live from the DOM, indexed get/insert/replace/remove,
 * cursor-style walking over raw XmlNodes, and a nested collection with its enumerator. Attribute
 * text is wrapped as NullFlavor or SchemaString values, and child elements are wrapped in node
 * types such as CS2, II, CE, IVL_TS and POCD_MT000040_Performer1. The DOM is the only store, so
 * every read reflects the current tree. Each constructor links the collection fields back to the
 * new instance, and AdjustPrefix walks every known attribute and element, descending into the
 * child element wrappers.
 */
using System;
using System.Collections;
using System.Xml;
using ng = GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Apart from the ten collection fields at the end, the class keeps no data of its own; every
	/// accessor reads or writes through the DOM node held by the Node base class.
	/// </summary>
	internal class POCD_MT000040_ServiceEvent : Node
	{
		/// <summary>
		/// Each of the four constructors passes its argument to the matching Node constructor and
		/// then calls SetCollectionParents. The collection fields are created by their initializers
		/// before any constructor body runs, so the Parent assignments always have objects to land
		/// on.
		/// </summary>
		internal POCD_MT000040_ServiceEvent(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Wraps an existing XmlNode. The linking call is repeated in every overload because any
		/// one of them may be the only constructor that runs.
		/// </summary>
		internal POCD_MT000040_ServiceEvent(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Builds a wrapper from another Node and links the collections in the same way as the
		/// other overloads.
		/// </summary>
		internal POCD_MT000040_ServiceEvent(Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Creates the wrapper from a namespace, prefix and name inside the given Document, then
		/// links the collections.
		/// </summary>
		internal POCD_MT000040_ServiceEvent(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits the attributes first, then the elements in the order realmCode, typeId,
		/// templateId, id, code, effectiveTime, performer. Attributes are passed false and elements
		/// true as the second argument of InternalAdjustPrefix. Each element is then wrapped in its
		/// own type, and that type's AdjustPrefix is called, so the adjustment reaches down through
		/// the whole subtree.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attributes are looked up with an empty namespace URI, while elements use
			// urn:hl7-org:v3. The first/next loop handles any number of matches, even for members
			// whose maximum count is 1.
			for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); child != null; child = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", child))
			{
				InternalAdjustPrefix(child, false);
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "classCode"); child != null; child = GetDomNextChild(NodeType.Attribute, "", "classCode", child))
			{
				InternalAdjustPrefix(child, false);
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "moodCode"); child != null; child = GetDomNextChild(NodeType.Attribute, "", "moodCode", child))
			{
				InternalAdjustPrefix(child, false);
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); child != null; child = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", child))
			{
				// The child's own prefix is handled before the call below descends into its
				// contents.
				InternalAdjustPrefix(child, true);
				new CS2(child).AdjustPrefix();
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); child != null; child = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", child))
			{
				InternalAdjustPrefix(child, true);
				// typeId children are wrapped as POCD_MT000040_InfrastructureRoot_typeId, so that
				// type's own AdjustPrefix rules apply to their contents.
				new POCD_MT000040_InfrastructureRoot_typeId(child).AdjustPrefix();
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); child != null; child = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", child))
			{
				InternalAdjustPrefix(child, true);
				new II(child).AdjustPrefix();
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); child != null; child = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", child))
			{
				InternalAdjustPrefix(child, true);
				new II(child).AdjustPrefix();
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); child != null; child = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", child))
			{
				InternalAdjustPrefix(child, true);
				new CE(child).AdjustPrefix();
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime"); child != null; child = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", child))
			{
				InternalAdjustPrefix(child, true);
				new IVL_TS(child).AdjustPrefix();
			}
			for (XmlNode child = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer"); child != null; child = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", child))
			{
				InternalAdjustPrefix(child, true);
				// performer children recurse through POCD_MT000040_Performer1, which carries the
				// adjustment down into their own subtrees.
				new POCD_MT000040_Performer1(child).AdjustPrefix();
			}
		}
		/// <summary>
		/// Occurrence bounds come in pairs: a static method and a static property that return the
		/// same constant. nullFlavor may appear zero or one time. No method in this class reads
		/// these bounds, and the add, insert and replace methods do not consult them.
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
		/// <summary>
		/// The upper bound for nullFlavor is one occurrence.
		/// </summary>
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
		/// Counts on every call instead of caching, so the result changes as soon as the DOM is
		/// edited. For an attribute the result can only be 0 or 1, because an XML element cannot
		/// carry two attributes with the same name.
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
		/// <summary>
		/// Presence test for the nullFlavor attribute, with the same empty namespace used
		/// throughout this block.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}
		/// <summary>
		/// Returns a standalone value that is not connected to the DOM. Nothing is written until it
		/// is passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
		/// <summary>
		/// Finds the attribute at the given index, reads its text through GetDomNodeValue and wraps
		/// that text in a NullFlavor.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}
		/// <summary>
		/// Starts a cursor walk at the first matching attribute node. Pass each node to
		/// GetAdvancednullFlavorCursor until it yields null, as the loops in AdjustPrefix do.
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
		/// Throws XmlException with "Out of range" when the cursor has run off the end and is null.
		/// Otherwise it reads the node's Value directly, without going through GetDomNodeValue.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		}
		/// <summary>
		/// Shorthand for index 0. Both this method and the property below read the same single
		/// attribute.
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
		/// <summary>
		/// Removes the attribute at the given index through the base-class helper.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// Removes only the first occurrence, which for this single-valued attribute is all there
		/// can be.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		/// <summary>
		/// Writes nothing when the value reports IsNull, so adding an unset value leaves the
		/// element unchanged. Otherwise the value's ToString text becomes the attribute text.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
		/// <summary>
		/// Follows the same IsNull rule as AddnullFlavor, placing the new attribute at the given
		/// index instead of appending it.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// Overwrites the attribute at the given index with the value's ToString text.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// The classCode block has the same shape as the nullFlavor block, with values typed as
		/// SchemaString. classCode may appear zero or one time.
		/// </summary>
		internal static int GetclassCodeMinCount()
		{
			return 0;
		}
		internal static int classCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetclassCodeMaxCount()
		{
			return 1;
		}
		internal static int classCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of the classCode attribute, which can only be 0 or 1.
		/// </summary>
		internal int GetclassCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "classCode");
		}
		internal int classCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "classCode");
			}
		}
		internal bool HasclassCode()
		{
			return HasDomChild(NodeType.Attribute, "", "classCode");
		}
		/// <summary>
		/// Returns a standalone SchemaString that is not attached to any node.
		/// </summary>
		internal ng.SchemaString NewclassCode()
		{
			return new ng.SchemaString();
		}
		/// <summary>
		/// Reads the attribute text at the given index and wraps it in a SchemaString.
		/// </summary>
		internal ng.SchemaString GetclassCodeAt(int index)
		{
			return new ng.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
		}
		internal XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "classCode");
		}
		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
		}
		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor. Otherwise it wraps the node's
		/// Value.
		/// </summary>
		internal ng.SchemaString GetclassCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new ng.SchemaString(curNode.Value);
		}
		internal ng.SchemaString GetclassCode()
		{
			return GetclassCodeAt(0);
		}
		internal ng.SchemaString classCode
		{
			get
			{
				return GetclassCodeAt(0);
			}
		}
		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}
		/// <summary>
		/// Skips the write entirely when the value reports IsNull. Otherwise it appends the
		/// attribute with the value's string form.
		/// </summary>
		internal void AddclassCode(ng.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		}
		internal void InsertclassCodeAt(ng.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
		internal void ReplaceclassCodeAt(ng.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
		/// <summary>
		/// The moodCode block mirrors classCode: an optional single attribute held as SchemaString.
		/// </summary>
		internal static int GetmoodCodeMinCount()
		{
			return 0;
		}
		internal static int moodCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetmoodCodeMaxCount()
		{
			return 1;
		}
		internal static int moodCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Read from the DOM on every call, like the other counts.
		/// </summary>
		internal int GetmoodCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "moodCode");
		}
		internal int moodCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "moodCode");
			}
		}
		internal bool HasmoodCode()
		{
			return HasDomChild(NodeType.Attribute, "", "moodCode");
		}
		internal ng.SchemaString NewmoodCode()
		{
			return new ng.SchemaString();
		}
		/// <summary>
		/// Reads the text of the moodCode attribute at the given index and wraps it.
		/// </summary>
		internal ng.SchemaString GetmoodCodeAt(int index)
		{
			return new ng.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
		}
		internal XmlNode GetStartingmoodCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "moodCode");
		}
		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode);
		}
		internal ng.SchemaString GetmoodCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new ng.SchemaString(curNode.Value);
		}
		internal ng.SchemaString GetmoodCode()
		{
			return GetmoodCodeAt(0);
		}
		internal ng.SchemaString moodCode
		{
			get
			{
				return GetmoodCodeAt(0);
			}
		}
		internal void RemovemoodCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
		}
		internal void RemovemoodCode()
		{
			RemovemoodCodeAt(0);
		}
		/// <summary>
		/// Values that report IsNull are not written, so the element keeps whatever moodCode it
		/// already had.
		/// </summary>
		internal void AddmoodCode(ng.SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
		}
		internal void InsertmoodCodeAt(ng.SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}
		internal void ReplacemoodCodeAt(ng.SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}
		/// <summary>
		/// realmCode is the first repeating member. Its maximum is int.MaxValue, so a count
		/// compared against it never reaches the limit.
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
		/// <summary>
		/// Counts realmCode child elements in the HL7 namespace. Elements with the same local name
		/// in another namespace are not included.
		/// </summary>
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
		/// Creates a realmCode element in the HL7 namespace from this node's owner document, so it
		/// belongs to the document it will join. The element is not a child of this event until it
		/// is passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Wraps the realmCode child element at the given index in a CS2.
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
		/// Throws XmlException "Out of range" for a null cursor. Otherwise it wraps the cursor node
		/// itself, not its text.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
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
		/// <summary>
		/// Removes the single realmCode element at the given index.
		/// </summary>
		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		/// <summary>
		/// Clears every realmCode by always removing index 0 while any remain, which works because
		/// the remaining children move down after each removal. With three children the loop runs
		/// three times, and then HasrealmCode returns false.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}
		/// <summary>
		/// Appends the value as a realmCode element in the HL7 namespace through the base-class
		/// helper.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}
		/// <summary>
		/// Places the value at the given position among the realmCode children.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		/// <summary>
		/// Puts the value in place of the realmCode element at the given index.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}
		/// <summary>
		/// typeId is a single optional element, with bounds of 0 and 1.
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
		/// <summary>
		/// Live count of typeId elements in the HL7 namespace.
		/// </summary>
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
		/// Creates a detached typeId element in the owner document and wraps it as
		/// POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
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
		/// <summary>
		/// Throws XmlException "Out of range" when the cursor is null.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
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
		/// Removes only index 0, unlike the loop used for the repeating members, because at most
		/// one typeId is expected.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}
		/// <summary>
		/// Appends the wrapped node as a typeId element.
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
		/// templateId repeats without a limit, and each occurrence is wrapped as II.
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
		/// <summary>
		/// Live count of templateId elements.
		/// </summary>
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
		/// Creates a detached templateId element and wraps it as II. It must be added before it
		/// appears in the tree.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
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
		/// Throws XmlException "Out of range" on a null cursor. Otherwise it wraps the node as II.
		/// </summary>
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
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
		/// Removes every templateId by repeatedly deleting index 0 until HastemplateId reports
		/// none.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
				RemovetemplateIdAt(0);
		}
		/// <summary>
		/// Appends another templateId after the existing ones.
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
		/// id is unbounded like templateId, and it shares the II wrapper type.
		/// </summary>
		internal static int GetidMinCount()
		{
			return 0;
		}
		internal static int idMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetidMaxCount()
		{
			return int.MaxValue;
		}
		internal static int idMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Counts id elements in the HL7 namespace.
		/// </summary>
		internal int GetidCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
		}
		internal int idCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
			}
		}
		internal bool Hasid()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}
		/// <summary>
		/// Creates a detached id element and wraps it as II.
		/// </summary>
		internal II Newid()
		{
			return new II((XmlNode)domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
		}
		internal II GetidAt(int index)
		{
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
		}
		internal XmlNode GetStartingidCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id");
		}
		internal XmlNode GetAdvancedidCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode);
		}
		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor.
		/// </summary>
		internal II GetidValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new II(curNode);
		}
		internal II Getid()
		{
			return GetidAt(0);
		}
		internal II id
		{
			get
			{
				return GetidAt(0);
			}
		}
		internal void RemoveidAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
		}
		/// <summary>
		/// Clears all id elements. With two ids, RemoveidAt(0) runs twice and Hasid then returns
		/// false.
		/// </summary>
		internal void Removeid()
		{
			while (Hasid())
				RemoveidAt(0);
		}
		/// <summary>
		/// Appends a new id element built from the given II.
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
		/// code is a single optional element wrapped as CE.
		/// </summary>
		internal static int GetcodeMinCount()
		{
			return 0;
		}
		internal static int codeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetcodeMaxCount()
		{
			return 1;
		}
		internal static int codeMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of code elements.
		/// </summary>
		internal int GetcodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
		}
		internal int codeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "code");
			}
		}
		internal bool Hascode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}
		/// <summary>
		/// Creates a detached code element and wraps it as CE.
		/// </summary>
		internal CE Newcode()
		{
			return new CE((XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}
		internal CE GetcodeAt(int index)
		{
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
		}
		internal XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}
		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}
		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor.
		/// </summary>
		internal CE GetcodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CE(curNode);
		}
		internal CE Getcode()
		{
			return GetcodeAt(0);
		}
		internal CE code
		{
			get
			{
				return GetcodeAt(0);
			}
		}
		internal void RemovecodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
		}
		/// <summary>
		/// Removes only the first code element.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}
		/// <summary>
		/// Appends the value as a code element.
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
		/// effectiveTime is a single optional element wrapped as IVL_TS.
		/// </summary>
		internal static int GeteffectiveTimeMinCount()
		{
			return 0;
		}
		internal static int effectiveTimeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GeteffectiveTimeMaxCount()
		{
			return 1;
		}
		internal static int effectiveTimeMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Live count of effectiveTime elements.
		/// </summary>
		internal int GeteffectiveTimeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}
		internal int effectiveTimeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
			}
		}
		internal bool HaseffectiveTime()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}
		/// <summary>
		/// Creates a detached effectiveTime element and wraps it as IVL_TS.
		/// </summary>
		internal IVL_TS NeweffectiveTime()
		{
			return new IVL_TS((XmlNode)domNode.OwnerDocument.CreateElement("effectiveTime", "urn:hl7-org:v3"));
		}
		internal IVL_TS GeteffectiveTimeAt(int index)
		{
			return new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index));
		}
		internal XmlNode GetStartingeffectiveTimeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime");
		}
		internal XmlNode GetAdvancedeffectiveTimeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", curNode);
		}
		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor.
		/// </summary>
		internal IVL_TS GeteffectiveTimeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new IVL_TS(curNode);
		}
		internal IVL_TS GeteffectiveTime()
		{
			return GeteffectiveTimeAt(0);
		}
		internal IVL_TS effectiveTime
		{
			get
			{
				return GeteffectiveTimeAt(0);
			}
		}
		internal void RemoveeffectiveTimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "effectiveTime", index);
		}
		/// <summary>
		/// Removes only the first effectiveTime element.
		/// </summary>
		internal void RemoveeffectiveTime()
		{
			RemoveeffectiveTimeAt(0);
		}
		/// <summary>
		/// Appends the value as an effectiveTime element.
		/// </summary>
		internal void AddeffectiveTime(IVL_TS newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "effectiveTime", newValue);
		}
		internal void InserteffectiveTimeAt(IVL_TS newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}
		internal void ReplaceeffectiveTimeAt(IVL_TS newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "effectiveTime", index, newValue);
		}
		/// <summary>
		/// performer repeats without a limit, and each occurrence is wrapped as
		/// POCD_MT000040_Performer1.
		/// </summary>
		internal static int GetperformerMinCount()
		{
			return 0;
		}
		internal static int performerMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetperformerMaxCount()
		{
			return int.MaxValue;
		}
		internal static int performerMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}
		/// <summary>
		/// Live count of performer elements.
		/// </summary>
		internal int GetperformerCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "performer");
		}
		internal int performerCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "performer");
			}
		}
		internal bool Hasperformer()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "performer");
		}
		/// <summary>
		/// Creates a detached performer element and wraps it as POCD_MT000040_Performer1.
		/// </summary>
		internal POCD_MT000040_Performer1 Newperformer()
		{
			return new POCD_MT000040_Performer1((XmlNode)domNode.OwnerDocument.CreateElement("performer", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_Performer1 GetperformerAt(int index)
		{
			return new POCD_MT000040_Performer1(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index));
		}
		internal XmlNode GetStartingperformerCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "performer");
		}
		internal XmlNode GetAdvancedperformerCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "performer", curNode);
		}
		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor.
		/// </summary>
		internal POCD_MT000040_Performer1 GetperformerValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new POCD_MT000040_Performer1(curNode);
		}
		internal POCD_MT000040_Performer1 Getperformer()
		{
			return GetperformerAt(0);
		}
		internal POCD_MT000040_Performer1 performer
		{
			get
			{
				return GetperformerAt(0);
			}
		}
		internal void RemoveperformerAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "performer", index);
		}
		/// <summary>
		/// Removes every performer element by repeatedly deleting index 0.
		/// </summary>
		internal void Removeperformer()
		{
			while (Hasperformer())
				RemoveperformerAt(0);
		}
		/// <summary>
		/// Appends another performer after the existing ones.
		/// </summary>
		internal void Addperformer(POCD_MT000040_Performer1 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "performer", newValue);
		}
		internal void InsertperformerAt(POCD_MT000040_Performer1 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "performer", index, newValue);
		}
		internal void ReplaceperformerAt(POCD_MT000040_Performer1 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "performer", index, newValue);
		}
		/// <summary>
		/// Points each of the ten collection fields at this instance. Without this step their
		/// parent stays null, and the first MoveNext on any of their enumerators would throw
		/// NullReferenceException while reading the count.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MymoodCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myids.Parent = this;
			Mycodes.Parent = this;
			MyeffectiveTimes.Parent = this;
			Myperformers.Parent = this;
		}
		/// <summary>
		/// A view over the DOM rather than a store. It keeps only the back-reference set through
		/// the write-only Parent property.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
			{
				set
				{
					parent = value;
				}
			}
			/// <summary>
			/// Each call returns a fresh enumerator positioned before the first item. The typed
			/// return lets foreach inside the assembly see NullFlavor items directly.
			/// </summary>
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			/// <summary>
			/// The explicit interface version returns the same enumerator, typed as the non-generic
			/// IEnumerator.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Walks by index instead of by cursor. nIndex starts at -1 so that the first MoveNext
		/// lands on 0.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal nullFlavorEnumerator(POCD_MT000040_ServiceEvent par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Re-reads the live count on every step. With one nullFlavor, the first call checks 0
			/// &lt; 1 and returns true, and the second checks 1 &lt; 1 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}
			/// <summary>
			/// Meaningful only after MoveNext has returned true. Before that, nIndex is -1 and -1
			/// is passed to GetnullFlavorAt.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}
			/// <summary>
			/// The non-generic Current returns the same value as an object.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Same design as nullFlavorCollection, yielding classCode values as SchemaString.
		/// </summary>
		internal class classCodeCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
			{
				set
				{
					parent = value;
				}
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
		/// Index-based enumerator over classCode, with nIndex starting at -1.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal classCodeEnumerator(POCD_MT000040_ServiceEvent par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The bound is re-read from classCodeCount on every step.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.classCodeCount);
			}
			internal ng.SchemaString Current
			{
				get
				{
					return(parent.GetclassCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection view over the moodCode attribute.
		/// </summary>
		internal class moodCodeCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
			{
				set
				{
					parent = value;
				}
			}
			internal moodCodeEnumerator GetEnumerator()
			{
				return new moodCodeEnumerator(parent);
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Index-based enumerator over moodCode, which yields at most one item.
		/// </summary>
		internal class moodCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal moodCodeEnumerator(POCD_MT000040_ServiceEvent par)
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
				return(nIndex < parent.moodCodeCount);
			}
			internal ng.SchemaString Current
			{
				get
				{
					return(parent.GetmoodCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection view over the repeating realmCode elements.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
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
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Index-based enumerator yielding CS2 wrappers.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal realmCodeEnumerator(POCD_MT000040_ServiceEvent par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Because the bound is recomputed, removing children during a walk shortens it. With
			/// three realmCodes and one removed after the first item, the walk visits indexes 0 and
			/// 1 of the shrunken list, then stops at 2 &lt; 2. The original second child is
			/// skipped.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}
			/// <summary>
			/// Looks up the child again on every access through GetrealmCodeAt. Reading Current
			/// twice returns two separate wrappers.
			/// </summary>
			internal CS2 Current
			{
				get
				{
					return(parent.GetrealmCodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection view over typeId elements.
		/// </summary>
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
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
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Index-based enumerator yielding POCD_MT000040_InfrastructureRoot_typeId wrappers.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal typeIdEnumerator(POCD_MT000040_ServiceEvent par)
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
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection view over the repeating templateId elements.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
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
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Index-based enumerator yielding II wrappers for templateId.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal templateIdEnumerator(POCD_MT000040_ServiceEvent par)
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
				// Bounded by the live templateIdCount, so additions made during a walk are reached
				// as well.
				return(nIndex < parent.templateIdCount);
			}
			internal II Current
			{
				get
				{
					return(parent.GettemplateIdAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection view over the repeating id elements.
		/// </summary>
		internal class idCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
			{
				set
				{
					parent = value;
				}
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
		/// Index-based enumerator yielding II wrappers for id.
		/// </summary>
		internal class idEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal idEnumerator(POCD_MT000040_ServiceEvent par)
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
				return(nIndex < parent.idCount);
			}
			internal II Current
			{
				get
				{
					return(parent.GetidAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection view over the code element.
		/// </summary>
		internal class codeCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
			{
				set
				{
					parent = value;
				}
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
		/// Index-based enumerator yielding CE wrappers.
		/// </summary>
		internal class codeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal codeEnumerator(POCD_MT000040_ServiceEvent par)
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
				return(nIndex < parent.codeCount);
			}
			internal CE Current
			{
				get
				{
					return(parent.GetcodeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection view over the effectiveTime element.
		/// </summary>
		internal class effectiveTimeCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
			{
				set
				{
					parent = value;
				}
			}
			internal effectiveTimeEnumerator GetEnumerator()
			{
				return new effectiveTimeEnumerator(parent);
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Index-based enumerator yielding IVL_TS wrappers.
		/// </summary>
		internal class effectiveTimeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal effectiveTimeEnumerator(POCD_MT000040_ServiceEvent par)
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
				return(nIndex < parent.effectiveTimeCount);
			}
			internal IVL_TS Current
			{
				get
				{
					return(parent.GeteffectiveTimeAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Collection view over the repeating performer elements.
		/// </summary>
		internal class performerCollection : IEnumerable
		{
			private POCD_MT000040_ServiceEvent parent;
			internal POCD_MT000040_ServiceEvent Parent
			{
				set
				{
					parent = value;
				}
			}
			internal performerEnumerator GetEnumerator()
			{
				return new performerEnumerator(parent);
			}
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		/// <summary>
		/// Index-based enumerator yielding POCD_MT000040_Performer1 wrappers.
		/// </summary>
		internal class performerEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_ServiceEvent parent;
			internal performerEnumerator(POCD_MT000040_ServiceEvent par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// Stops once nIndex reaches the live performerCount. With no performers, the first
			/// call checks 0 &lt; 0 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.performerCount);
			}
			/// <summary>
			/// Wraps the performer at the current index through GetperformerAt.
			/// </summary>
			internal POCD_MT000040_Performer1 Current
			{
				get
				{
					return(parent.GetperformerAt(nIndex));
				}
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// One collection field per member. Each is created here before any constructor body runs,
		/// so SetCollectionParents finds it ready.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();

		internal classCodeCollection MyclassCodes = new classCodeCollection();

		internal moodCodeCollection MymoodCodes = new moodCodeCollection();

		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();

		internal typeIdCollection MytypeIds = new typeIdCollection();

		internal templateIdCollection MytemplateIds = new templateIdCollection();

		internal idCollection Myids = new idCollection();

		internal codeCollection Mycodes = new codeCollection();

		internal effectiveTimeCollection MyeffectiveTimes = new effectiveTimeCollection();

		/// <summary>
		/// Enumerate with foreach over Myperformers to visit each performer element in document
		/// order.
		/// </summary>
		internal performerCollection Myperformers = new performerCollection();

	}
}
