/*
 * Wraps one XML element and gives typed, index-based access to three unqualified attributes
 * (nullFlavor, classCode and moodCode) and six child elements in the urn:hl7-org:v3 namespace
 * (realmCode, typeId, templateId, text, confidentialityCode and languageCode). The instance
 * accessors keep no values of their own. Each call reads or edits the DOM through the Node base
 * helpers, so it always sees the current tree. Attribute reads return new NullFlavor or
 * SchemaString values built from the attribute text, while element reads return new wrapper
 * objects built over the matching child XmlNode. Each member also has a nested collection whose
 * enumerator walks by position against the live count. All four constructors link those
 * collections back to this instance. AdjustPrefix handles the attributes first, then the child
 * elements, and recurses into each child through its wrapper type.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005//urn:hl7-org:v3
{
	/// <summary>
	/// The only per-instance state declared here is the nine collection fields; all element content
	/// sits in the DOM node passed to the base class, which the element factories reach as domNode.
	/// </summary>
	internal class POCD_MT000040_NonXMLBody : Node
	{
		/// <summary>
		/// Each constructor hands its argument to the matching Node constructor and then calls
		/// SetCollectionParents. C# runs the field initializers of the My... collections before the
		/// base constructor, so those fields already exist when their Parent is set.
		/// </summary>
		internal POCD_MT000040_NonXMLBody(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_NonXMLBody(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_NonXMLBody(Node node) : base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Builds from a Document plus namespace, prefix and local name instead of an existing
		/// node. The collections are linked exactly as in the other constructors.
		/// </summary>
		internal POCD_MT000040_NonXMLBody(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits members in a fixed order: the three attributes with the second argument false,
		/// then each child element in declaration order with true. For an element it adjusts the
		/// element itself, then wraps it in its member type and calls that type's AdjustPrefix, so
		/// one call here reaches the whole subtree. Attributes hold only text and get no recursion.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The first/next loop handles any number of matches, including none, even for members
			// whose max count is 1.
			for (XmlNode pNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); pNode != null; pNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", pNode))
			{
				InternalAdjustPrefix(pNode, false);
			}
			for (XmlNode pNode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); pNode != null; pNode = GetDomNextChild(NodeType.Attribute, "", "classCode", pNode))
			{
				InternalAdjustPrefix(pNode, false);
			}
			for (XmlNode pNode = GetDomFirstChild(NodeType.Attribute, "", "moodCode"); pNode != null; pNode = GetDomNextChild(NodeType.Attribute, "", "moodCode", pNode))
			{
				InternalAdjustPrefix(pNode, false);
			}
			for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); pNode != null; pNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", pNode))
			{
				InternalAdjustPrefix(pNode, true);
				// A fresh CS2 is built over the same node only to reach its AdjustPrefix; it is
				// dropped after the call.
				new CS2(pNode).AdjustPrefix();
			}
			for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); pNode != null; pNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", pNode))
			{
				InternalAdjustPrefix(pNode, true);
				// Same pattern for typeId, using its dedicated wrapper type.
				new POCD_MT000040_InfrastructureRoot_typeId(pNode).AdjustPrefix();
			}
			for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); pNode != null; pNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", pNode))
			{
				InternalAdjustPrefix(pNode, true);
				new II(pNode).AdjustPrefix();
			}
			for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text"); pNode != null; pNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", pNode))
			{
				InternalAdjustPrefix(pNode, true);
				// The required text element goes through the same loop; if it is absent the loop
				// body never runs and no error is raised.
				new ED(pNode).AdjustPrefix();
			}
			for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode"); pNode != null; pNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", pNode))
			{
				InternalAdjustPrefix(pNode, true);
				new CE(pNode).AdjustPrefix();
			}
			for (XmlNode pNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "languageCode"); pNode != null; pNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "languageCode", pNode))
			{
				InternalAdjustPrefix(pNode, true);
				// languageCode shares the CS2 wrapper with realmCode, so both recurse through the
				// same AdjustPrefix.
				new CS2(pNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// The static min and max counts give each member's cardinality: nullFlavor may be absent
		/// (0) and occur at most once (1). Each limit is exposed both as a Get method and as a
		/// property returning the same constant. Nothing in this class checks them on Add or
		/// Insert.
		/// </summary>
		static internal int GetnullFlavorMinCount()
		{
			return 0;
		}

		static internal int nullFlavorMinCount
		{
			get { return 0; }
		}

		static internal int GetnullFlavorMaxCount()
		{
			return 1;
		}

		static internal int nullFlavorMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Asks the DOM for the count on every call. For an attribute the result can only be 0 or
		/// 1, because XML does not allow an element to repeat an attribute name.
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
		/// True when the attribute is present. Callers can use it to guard the index-0 getters.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// Returns an empty NullFlavor for the caller to fill. Unlike the element factories,
		/// nothing touches the DOM until AddnullFlavor is called with a non-null value.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Reads the attribute text through GetDomNodeValue and builds a new NullFlavor from that
		/// string, which holds no reference to the node. To change the document, write the value
		/// back with ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Starts a cursor walk. Pass the returned node to GetAdvancednullFlavorCursor to step and
		/// to GetnullFlavorValueAtCursor to read, and stop when the cursor becomes null.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"
			);
		}

		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode
			);
		}

		/// <summary>
		/// A null cursor, which is what the advance call returns past the last match, throws
		/// XmlException "Out of range". This method reads curNode.Value directly rather than going
		/// through GetDomNodeValue as GetnullFlavorAt does.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Shortcut for index 0, the only index an attribute can have; the nullFlavor property
		/// below does the same.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}//nullFlavor

		internal NullFlavor nullFlavor//nullFlavor
		{
			get { return GetnullFlavorAt(0); }
		}

		/// <summary>
		/// Deletes by position among matching attributes; for an attribute that position can only
		/// be 0.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes only index 0, which covers the whole member since its max count is 1.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// Skips the write when newValue.IsNull() is true, so adding a null value leaves the
		/// element unchanged. Otherwise the value's ToString() text becomes the attribute value.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		/// <summary>
		/// Uses the same IsNull guard as AddnullFlavor before inserting at the given index.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check, so newValue.ToString() is written
		/// whatever the value's state.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// classCode has the same cardinality as nullFlavor: optional and at most one.
		/// </summary>
		static internal int GetclassCodeMinCount()
		{
			return 0;
		}

		static internal int classCodeMinCount
		{
			get { return 0; }
		}

		static internal int GetclassCodeMaxCount()
		{
			return 1;
		}

		static internal int classCodeMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Live count of unqualified classCode attributes, so either 0 or 1.
		/// </summary>
		internal int GetclassCodeCount()
		{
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
		/// Returns an empty SchemaString; nothing enters the DOM until AddclassCode receives a
		/// non-null value.
		/// </summary>
		internal SchemaString NewclassCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Builds a new SchemaString from the attribute text at the given position.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
		}

		internal XmlNode GetStartingclassCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "classCode"
			);
		}

		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode
			);
		}

		/// <summary>
		/// Throws XmlException "Out of range" for a null cursor; otherwise wraps the cursor node's
		/// Value.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new SchemaString(curNode.Value);
		}

		/// <summary>
		/// Index-0 shortcut, matching the classCode property.
		/// </summary>
		internal SchemaString GetclassCode()
		{
			return GetclassCodeAt(0);
		}//classCode

		internal SchemaString classCode//classCode
		{
			get { return GetclassCodeAt(0); }
		}

		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}

		/// <summary>
		/// Deletes only the first match, which is the whole member for a single attribute.
		/// </summary>
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}

		/// <summary>
		/// A null SchemaString is skipped, so the element is left without a classCode attribute.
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
		/// No IsNull guard here, unlike AddclassCode and InsertclassCodeAt.
		/// </summary>
		internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// moodCode follows the same pattern as classCode: optional, at most one, and stored as
		/// SchemaString text.
		/// </summary>
		static internal int GetmoodCodeMinCount()
		{
			return 0;
		}

		static internal int moodCodeMinCount
		{
			get { return 0; }
		}

		static internal int GetmoodCodeMaxCount()
		{
			return 1;
		}

		static internal int moodCodeMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Counted live from the DOM on every call.
		/// </summary>
		internal int GetmoodCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "moodCode");
		}

		internal int moodCodeCount
		{
			get { return DomChildCount(NodeType.Attribute, "", "moodCode"); }
		}

		internal bool HasmoodCode()
		{
			return HasDomChild(NodeType.Attribute, "", "moodCode");
		}

		internal SchemaString NewmoodCode()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Builds a new SchemaString from the moodCode attribute text.
		/// </summary>
		internal SchemaString GetmoodCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
		}

		internal XmlNode GetStartingmoodCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "moodCode"
			);
		}

		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode
			);
		}

		/// <summary>
		/// A null cursor throws XmlException "Out of range" rather than returning an empty value.
		/// </summary>
		internal SchemaString GetmoodCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GetmoodCode()
		{
			return GetmoodCodeAt(0);
		}//moodCode

		internal SchemaString moodCode//moodCode
		{
			get { return GetmoodCodeAt(0); }
		}

		internal void RemovemoodCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
		}

		/// <summary>
		/// Deletes index 0 only, the sole possible moodCode attribute.
		/// </summary>
		internal void RemovemoodCode()
		{
			RemovemoodCodeAt(0);
		}

		/// <summary>
		/// Null values are ignored, so calling this with an empty SchemaString changes nothing.
		/// </summary>
		internal void AddmoodCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
		}

		internal void InsertmoodCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() with no IsNull check.
		/// </summary>
		internal void ReplacemoodCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}

		/// <summary>
		/// realmCode may be absent or repeat; Int32.MaxValue stands for no upper bound here and
		/// elsewhere in this class.
		/// </summary>
		static internal int GetrealmCodeMinCount()
		{
			return 0;
		}

		static internal int realmCodeMinCount
		{
			get { return 0; }
		}

		static internal int GetrealmCodeMaxCount()
		{
			return System.Int32.MaxValue;
		}

		static internal int realmCodeMaxCount
		{
			get { return System.Int32.MaxValue; }
		}

		/// <summary>
		/// Counts realmCode child elements in the urn:hl7-org:v3 namespace; elements in other
		/// namespaces are not counted.
		/// </summary>
		internal int GetrealmCodeCount()
		{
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
		/// Creates a realmCode element in the urn:hl7-org:v3 namespace with no prefix, using this
		/// node's owner document. XmlDocument.CreateElement leaves it outside the tree until it is
		/// passed to AddrealmCode or InsertrealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the index-th realmCode child in a new CS2 on each call; two calls with the same
		/// index give two wrapper objects over the same node.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal XmlNode GetStartingrealmCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"
			);
		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode
			);
		}

		/// <summary>
		/// Throws XmlException "Out of range" on a null cursor, which ends a cursor walk past the
		/// last realmCode.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new CS2(curNode);
		}

		/// <summary>
		/// Returns only the first realmCode even when several exist; use the At or cursor methods
		/// to reach the rest.
		/// </summary>
		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}//realmCode

		internal CS2 realmCode//realmCode
		{
			get { return GetrealmCodeAt(0); }
		}

		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Because realmCode repeats, this removes every occurrence. Each pass deletes index 0 and
		/// the rest shift down until HasrealmCode is false. With three realmCode children the loop
		/// runs three times and the count ends at 0.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}

		/// <summary>
		/// Hands the CS2 to AppendDomElement under the realmCode name in the urn:hl7-org:v3
		/// namespace.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// Insert places the element at a position among the realmCode siblings.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Replaces the realmCode at the given index with newValue.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// typeId is optional and single.
		/// </summary>
		static internal int GettypeIdMinCount()
		{
			return 0;
		}

		static internal int typeIdMinCount
		{
			get { return 0; }
		}

		static internal int GettypeIdMaxCount()
		{
			return 1;
		}

		static internal int typeIdMaxCount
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
		/// Makes a detached typeId element in this node's document, ready for AddtypeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the index-th typeId child in a new POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal XmlNode GetStartingtypeIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"
			);
		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode
			);
		}

		/// <summary>
		/// Null cursor throws XmlException "Out of range".
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}//typeId

		internal POCD_MT000040_InfrastructureRoot_typeId typeId//typeId
		{
			get { return GettypeIdAt(0); }
		}

		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Removes index 0 only; with a max count of 1 that clears the member.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// Appends without checking typeIdMaxCount, so a second call adds a second typeId element.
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
		/// templateId is unbounded, like realmCode.
		/// </summary>
		static internal int GettemplateIdMinCount()
		{
			return 0;
		}

		static internal int templateIdMinCount
		{
			get { return 0; }
		}

		static internal int GettemplateIdMaxCount()
		{
			return System.Int32.MaxValue;
		}

		static internal int templateIdMaxCount
		{
			get { return System.Int32.MaxValue; }
		}

		/// <summary>
		/// Live count of templateId children in the urn:hl7-org:v3 namespace.
		/// </summary>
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
		/// Creates a detached templateId element, wrapped in II, to be filled and then added.
		/// </summary>
		internal II NewtemplateId()
		{
			return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// New II over the index-th templateId child.
		/// </summary>
		internal II GettemplateIdAt(int index)
		{
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal XmlNode GetStartingtemplateIdCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"
			);
		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode
			);
		}

		/// <summary>
		/// Null cursor throws XmlException "Out of range".
		/// </summary>
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new II(curNode);
		}

		/// <summary>
		/// First templateId only; others need an index or a cursor walk.
		/// </summary>
		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}//templateId

		internal II templateId//templateId
		{
			get { return GettemplateIdAt(0); }
		}

		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Loops until none remain, so every templateId is removed, unlike single-valued members
		/// where Remove drops only index 0.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
				RemovetemplateIdAt(0);
		}

		/// <summary>
		/// Appends after any existing templateId siblings.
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
		/// text is the one required member: both its min and max counts are 1. Nothing here stops
		/// Removetext from leaving the count at 0, below this minimum.
		/// </summary>
		static internal int GettextMinCount()
		{
			return 1;
		}

		static internal int textMinCount
		{
			get { return 1; }
		}

		static internal int GettextMaxCount()
		{
			return 1;
		}

		static internal int textMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Normally 1 for a document that meets textMinCount; reads 0 if the element is missing.
		/// </summary>
		internal int GettextCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "text");
		}

		internal int textCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "text"); }
		}

		internal bool Hastext()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "text");
		}

		/// <summary>
		/// Creates a detached text element wrapped in ED for the caller to fill before Addtext.
		/// </summary>
		internal ED Newtext()
		{
			return new ED(domNode.OwnerDocument.CreateElement("text", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// New ED over the index-th text child.
		/// </summary>
		internal ED GettextAt(int index)
		{
			return new ED(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index));
		}

		internal XmlNode GetStartingtextCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "text"
			);
		}

		internal XmlNode GetAdvancedtextCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "text", curNode
			);
		}

		/// <summary>
		/// Null cursor throws XmlException "Out of range".
		/// </summary>
		internal ED GettextValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new ED(curNode);
		}

		/// <summary>
		/// Reads index 0, the single required text element.
		/// </summary>
		internal ED Gettext()
		{
			return GettextAt(0);
		}//text

		internal ED text//text
		{
			get { return GettextAt(0); }
		}

		internal void RemovetextAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "text", index);
		}

		/// <summary>
		/// Removes the first text element, which can drop the member below its minimum of 1.
		/// </summary>
		internal void Removetext()
		{
			RemovetextAt(0);
		}

		/// <summary>
		/// Appends without checking textMaxCount, so calling this while text already exists adds a
		/// second text element.
		/// </summary>
		internal void Addtext(ED newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "text", newValue);
		}

		internal void InserttextAt(ED newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}

		internal void ReplacetextAt(ED newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "text", index, newValue);
		}

		/// <summary>
		/// confidentialityCode is optional and single.
		/// </summary>
		static internal int GetconfidentialityCodeMinCount()
		{
			return 0;
		}

		static internal int confidentialityCodeMinCount
		{
			get { return 0; }
		}

		static internal int GetconfidentialityCodeMaxCount()
		{
			return 1;
		}

		static internal int confidentialityCodeMaxCount
		{
			get { return 1; }
		}

		internal int GetconfidentialityCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}

		internal int confidentialityCodeCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode"); }
		}

		internal bool HasconfidentialityCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode");
		}

		/// <summary>
		/// Creates a detached confidentialityCode element wrapped in CE.
		/// </summary>
		internal CE NewconfidentialityCode()
		{
			return new CE(domNode.OwnerDocument.CreateElement("confidentialityCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// New CE over the index-th confidentialityCode child.
		/// </summary>
		internal CE GetconfidentialityCodeAt(int index)
		{
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", index));
		}

		internal XmlNode GetStartingconfidentialityCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode"
			);
		}

		internal XmlNode GetAdvancedconfidentialityCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", curNode
			);
		}

		/// <summary>
		/// Null cursor throws XmlException "Out of range".
		/// </summary>
		internal CE GetconfidentialityCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new CE(curNode);
		}

		internal CE GetconfidentialityCode()
		{
			return GetconfidentialityCodeAt(0);
		}//confidentialityCode

		internal CE confidentialityCode//confidentialityCode
		{
			get { return GetconfidentialityCodeAt(0); }
		}

		internal void RemoveconfidentialityCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "confidentialityCode", index);
		}

		/// <summary>
		/// Drops index 0 only, which is the whole member at max count 1.
		/// </summary>
		internal void RemoveconfidentialityCode()
		{
			RemoveconfidentialityCodeAt(0);
		}

		/// <summary>
		/// Appends without checking the max count.
		/// </summary>
		internal void AddconfidentialityCode(CE newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "confidentialityCode", newValue);
		}

		internal void InsertconfidentialityCodeAt(CE newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "confidentialityCode", index, newValue);
		}

		internal void ReplaceconfidentialityCodeAt(CE newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "confidentialityCode", index, newValue);
		}

		/// <summary>
		/// languageCode uses the same CS2 wrapper as realmCode but is limited to one occurrence.
		/// </summary>
		static internal int GetlanguageCodeMinCount()
		{
			return 0;
		}

		static internal int languageCodeMinCount
		{
			get { return 0; }
		}

		static internal int GetlanguageCodeMaxCount()
		{
			return 1;
		}

		static internal int languageCodeMaxCount
		{
			get { return 1; }
		}

		internal int GetlanguageCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		internal int languageCodeCount
		{
			get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "languageCode"); }
		}

		internal bool HaslanguageCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "languageCode");
		}

		/// <summary>
		/// Creates a detached languageCode element wrapped in CS2.
		/// </summary>
		internal CS2 NewlanguageCode()
		{
			return new CS2(domNode.OwnerDocument.CreateElement("languageCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// New CS2 over the index-th languageCode child.
		/// </summary>
		internal CS2 GetlanguageCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "languageCode", index));
		}

		internal XmlNode GetStartinglanguageCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "languageCode"
			);
		}

		internal XmlNode GetAdvancedlanguageCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "languageCode", curNode
			);
		}

		/// <summary>
		/// Null cursor throws XmlException "Out of range".
		/// </summary>
		internal CS2 GetlanguageCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range"
				);
			return new CS2(curNode);
		}

		internal CS2 GetlanguageCode()
		{
			return GetlanguageCodeAt(0);
		}//languageCode

		internal CS2 languageCode//languageCode
		{
			get { return GetlanguageCodeAt(0); }
		}

		internal void RemovelanguageCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "languageCode", index);
		}

		/// <summary>
		/// Removes only the first languageCode, unlike RemoverealmCode, which loops over all
		/// occurrences.
		/// </summary>
		internal void RemovelanguageCode()
		{
			RemovelanguageCodeAt(0);
		}

		/// <summary>
		/// Appends without checking languageCodeMaxCount.
		/// </summary>
		internal void AddlanguageCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "languageCode", newValue);
		}

		internal void InsertlanguageCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}

		internal void ReplacelanguageCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "languageCode", index, newValue);
		}

		/// <summary>
		/// Gives each of the nine collections a back-reference to this instance. Without it, their
		/// enumerators would be built with a null parent and would throw on the first MoveNext when
		/// they read the count.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MymoodCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mytexts.Parent = this;
			MyconfidentialityCodes.Parent = this;
			MylanguageCodes.Parent = this;
		}

		/// <summary>
		/// Enumerable view over nullFlavor. A foreach over MynullFlavors binds to the typed
		/// GetEnumerator and yields NullFlavor values.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		/// <summary>
		/// Stores only the parent reference, set through the write-only Parent property. Every
		/// GetEnumerator call returns a new enumerator positioned before the first item.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

			/// <summary>
			/// The non-generic interface form returns the same typed enumerator, upcast to
			/// IEnumerator.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Walks by position rather than by node. nIndex starts at -1, so the first MoveNext moves
		/// to 0.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal nullFlavorEnumerator(POCD_MT000040_NonXMLBody par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Rechecks the live count on every step, so an attribute added or removed mid-walk
			/// changes where the walk stops.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Builds a new NullFlavor from the DOM on each read, calling GetnullFlavorAt with the
			/// current nIndex.
			/// </summary>
			internal NullFlavor Current
			{
				get { return( parent.GetnullFlavorAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Enumerable view over classCode, linked to its parent by SetCollectionParents.
		/// </summary>
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal class classCodeCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Same index walk as nullFlavorEnumerator, yielding SchemaString values.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal classCodeEnumerator(POCD_MT000040_NonXMLBody par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Stops once nIndex reaches the live classCode count, which is 0 or 1.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.classCodeCount);
			}

			internal SchemaString Current
			{
				get { return( parent.GetclassCodeAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Enumerable view over moodCode.
		/// </summary>
		internal moodCodeCollection MymoodCodes = new moodCodeCollection();
		internal class moodCodeCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal moodCodeEnumerator GetEnumerator()
			{
				return new moodCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Index walk yielding SchemaString values read from the moodCode attribute.
		/// </summary>
		internal class moodCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal moodCodeEnumerator(POCD_MT000040_NonXMLBody par)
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

			internal SchemaString Current
			{
				get { return( parent.GetmoodCodeAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Enumerable view over the repeating realmCode children.
		/// </summary>
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Index walk over realmCode children; each Current is a new CS2 over the child at nIndex.
		/// </summary>
		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal realmCodeEnumerator(POCD_MT000040_NonXMLBody par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// The bound is the live count, so removing items mid-walk shifts positions. With
			/// children A, B and C, removing A while at index 0 makes B index 0, and the next
			/// MoveNext lands on C, so B is never visited.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			/// <summary>
			/// Recomputed on each access from GetrealmCodeAt(nIndex), so it tracks whichever node
			/// is now at that position.
			/// </summary>
			internal CS2 Current
			{
				get { return( parent.GetrealmCodeAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Enumerable view over typeId.
		/// </summary>
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Index walk yielding POCD_MT000040_InfrastructureRoot_typeId wrappers.
		/// </summary>
		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal typeIdEnumerator(POCD_MT000040_NonXMLBody par)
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
				get { return( parent.GettypeIdAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Enumerable view over the repeating templateId children.
		/// </summary>
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Index walk yielding a new II for each templateId.
		/// </summary>
		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal templateIdEnumerator(POCD_MT000040_NonXMLBody par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Rechecks templateIdCount on each step, so the same position shift on removal applies
			/// as for realmCode.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.templateIdCount);
			}

			internal II Current
			{
				get { return( parent.GettemplateIdAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Enumerable view over text, which normally yields exactly one item.
		/// </summary>
		internal textCollection Mytexts = new textCollection();
		internal class textCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal textEnumerator GetEnumerator()
			{
				return new textEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Index walk yielding a new ED over the text child at nIndex.
		/// </summary>
		internal class textEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal textEnumerator(POCD_MT000040_NonXMLBody par)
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
				return(nIndex < parent.textCount);
			}

			internal ED Current
			{
				get { return( parent.GettextAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Enumerable view over confidentialityCode.
		/// </summary>
		internal confidentialityCodeCollection MyconfidentialityCodes = new confidentialityCodeCollection();
		internal class confidentialityCodeCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal confidentialityCodeEnumerator GetEnumerator()
			{
				return new confidentialityCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Index walk yielding a new CE for each confidentialityCode.
		/// </summary>
		internal class confidentialityCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal confidentialityCodeEnumerator(POCD_MT000040_NonXMLBody par)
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
				return(nIndex < parent.confidentialityCodeCount);
			}

			internal CE Current
			{
				get { return( parent.GetconfidentialityCodeAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Enumerable view over languageCode.
		/// </summary>
		internal languageCodeCollection MylanguageCodes = new languageCodeCollection();
		internal class languageCodeCollection : IEnumerable
		{
			private POCD_MT000040_NonXMLBody parent;
			internal POCD_MT000040_NonXMLBody Parent
			{
				set { parent = value; }
			}

			internal languageCodeEnumerator GetEnumerator()
			{
				return new languageCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator)GetEnumerator();
			}

		}

		/// <summary>
		/// Index walk yielding a new CS2 over the languageCode child.
		/// </summary>
		internal class languageCodeEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_NonXMLBody parent;
			internal languageCodeEnumerator(POCD_MT000040_NonXMLBody par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Ends once nIndex reaches the live languageCode count, at most 1 in a document that
			/// keeps the max count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.languageCodeCount);
			}

			internal CS2 Current
			{
				get { return( parent.GetlanguageCodeAt(nIndex) ); }
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

	}
}
