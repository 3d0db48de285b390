/*
 * Wraps one XML DOM element so that its three attributes (nullFlavor, classCode and moodCode,
 * matched with an empty namespace) and its six child elements in the urn:hl7-org:v3 namespace can
 * be counted, read, walked and edited. Every accessor goes through the Node base class, passing a
 * node type, a namespace and a local name. The class keeps no values of its own, so each count or
 * read asks the DOM again. Attribute members come back as NullFlavor or SchemaString values built
 * from text, and element members come back as CS2, II, CE or typeId wrappers around the child
 * node. Each member also has a nested collection and enumerator pair for index-based iteration,
 * and every constructor links those collections to the new instance before they can be used.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    using System;
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;


	internal class POCD_MT000040_Consent : Node
	{
		/// <summary>
		/// The nine collection fields are created empty together with the object. They hold no
		/// items, only a back reference to this instance. That reference is filled in by
		/// SetCollectionParents, which every constructor calls.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal moodCodeCollection MymoodCodes = new moodCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal idCollection Myids = new idCollection();
		internal codeCollection Mycodes = new codeCollection();
		internal statusCodeCollection MystatusCodes = new statusCodeCollection();

		/// <summary>
		/// All four constructors pass their argument to the matching Node constructor and then call
		/// SetCollectionParents. Field initializers run before the base constructor, so the
		/// collections already exist and the call only supplies their back references.
		/// </summary>
		internal POCD_MT000040_Consent(XmlDocument doc)
			:base(doc)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_Consent(XmlNode node)
			:base(node)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_Consent(Node node)
			:base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Passes the namespace URI, prefix and local name unchanged to Node. The collections are
		/// then linked in the same way as in the other constructors.
		/// </summary>
		internal POCD_MT000040_Consent(Document doc, string namespaceURI, string prefix, string name)
			:base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every member in declaration order. Attributes go to InternalAdjustPrefix with
		/// false and are not descended into. Each child element goes to InternalAdjustPrefix with
		/// true, is then wrapped in its own type, and that wrapper's AdjustPrefix repeats the
		/// process one level down. Every loop starts at the first match and ends when the
		/// next-child lookup returns null, so a member with no matches costs only one lookup.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for(XmlNode nodeextnullFlavor = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); nodeextnullFlavor != null; nodeextnullFlavor = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", nodeextnullFlavor))
				InternalAdjustPrefix(nodeextnullFlavor, false);
			for(XmlNode nodeextclassCode = GetDomFirstChild(NodeType.Attribute, "", "classCode"); nodeextclassCode != null; nodeextclassCode = GetDomNextChild(NodeType.Attribute, "", "classCode", nodeextclassCode))
				InternalAdjustPrefix(nodeextclassCode, false);
			for(XmlNode nodeextmoodCode = GetDomFirstChild(NodeType.Attribute, "", "moodCode"); nodeextmoodCode != null; nodeextmoodCode = GetDomNextChild(NodeType.Attribute, "", "moodCode", nodeextmoodCode))
				InternalAdjustPrefix(nodeextmoodCode, false);
			// From here on, matches are child elements in the urn:hl7-org:v3 namespace, whereas
			// the three attribute loops above look up names with an empty namespace.
			for(XmlNode nodeextrealmCode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); nodeextrealmCode != null; nodeextrealmCode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", nodeextrealmCode))
			{
				// The element's own prefix is adjusted before its wrapper handles the element's
				// children, so each subtree is processed parent first.
				InternalAdjustPrefix(nodeextrealmCode, true);
				(new CS2(nodeextrealmCode)).AdjustPrefix();
			}
			for(XmlNode nodeexttypeId = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); nodeexttypeId != null; nodeexttypeId = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", nodeexttypeId))
			{
				InternalAdjustPrefix(nodeexttypeId, true);
				(new POCD_MT000040_InfrastructureRoot_typeId(nodeexttypeId)).AdjustPrefix();
			}
			// templateId and id are both wrapped in II, so the same code adjusts the subtrees of
			// both.
			for(XmlNode nodeexttemplateId = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); nodeexttemplateId != null; nodeexttemplateId = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", nodeexttemplateId))
			{
				InternalAdjustPrefix(nodeexttemplateId, true);
				(new II(nodeexttemplateId)).AdjustPrefix();
			}
			for(XmlNode nodeextid = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); nodeextid != null; nodeextid = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", nodeextid))
			{
				InternalAdjustPrefix(nodeextid, true);
				(new II(nodeextid)).AdjustPrefix();
			}
			for(XmlNode nodeextcode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); nodeextcode != null; nodeextcode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", nodeextcode))
			{
				InternalAdjustPrefix(nodeextcode, true);
				(new CE(nodeextcode)).AdjustPrefix();
			}
			for(XmlNode nodeextstatusCode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode"); nodeextstatusCode != null; nodeextstatusCode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", nodeextstatusCode))
			{
				InternalAdjustPrefix(nodeextstatusCode, true);
				(new CS2(nodeextstatusCode)).AdjustPrefix();
			}
		}
#region nullFlavor
		/// <summary>
		/// Each member's minimum and maximum counts are fixed constants, exposed twice: once as a
		/// static method and once as a static property with the same value. For nullFlavor the
		/// range is 0 to 1. The Add and Insert methods do not consult these limits, so a caller
		/// that must keep the range checks the Count members first.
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
		/// Counts the matching attributes on every call. Nothing is cached in this class, so the
		/// result reflects whatever the DOM holds at that moment. The nullFlavorCount property
		/// below does exactly the same thing.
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
		/// Reports presence without building a value. Check it before calling GetnullFlavor, which
		/// reads index 0 whether or not an attribute exists.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return HasDomChild(NodeType.Attribute, "", "nullFlavor");
		}

        /// <summary>
        /// Returns a NullFlavor with no DOM node behind it. Nothing is written to the element until
        /// the value is passed to AddnullFlavor or InsertnullFlavorAt, and both of those skip any
        /// value whose IsNull is true.
        /// </summary>
        internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

        /// <summary>
        /// Finds the index-th nullFlavor attribute, reads its text through GetDomNodeValue and
        /// parses that text into a new NullFlavor. While the maximum count of 1 holds, index 0 is
        /// the only index that can match.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Starts a cursor walk. Pass the returned node to GetAdvancednullFlavorCursor to move on,
		/// and stop when a call yields null. This is the same loop shape AdjustPrefix uses.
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
        /// Reads curNode.Value directly instead of going through GetDomNodeValue. A null cursor,
        /// which is what the walk returns after the last match, becomes an XmlException with the
        /// message Out of range.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Shorthand for GetnullFlavorAt(0), as is the nullFlavor property below.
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
		/// Removes only the first match. With a maximum count of 1 that clears the member, unlike
		/// RemoverealmCode, which loops.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

        /// <summary>
        /// Writes the value's ToString text as a new nullFlavor attribute, but only when IsNull is
        /// false. Adding a null value therefore leaves the element unchanged and raises no error.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
		{
			if (! newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (! newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
#endregion

#region classCode
		/// <summary>
		/// classCode follows the nullFlavor pattern exactly: an optional attribute with an empty
		/// namespace and a range of 0 to 1. The only difference is that it is read and written as
		/// SchemaString instead of NullFlavor.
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

        internal SchemaString NewclassCode()
		{
			return new SchemaString();
		}

        /// <summary>
        /// Reads the index-th classCode attribute's text through GetDomNodeValue and wraps that
        /// text in a SchemaString.
        /// </summary>
        internal SchemaString GetclassCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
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
        /// Like the nullFlavor version, it reads curNode.Value directly and turns a null cursor
        /// into an Out of range XmlException.
        /// </summary>
        internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

        internal SchemaString GetclassCode()
		{
			return GetclassCodeAt(0);
		}

        internal SchemaString classCode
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
        /// Has the same IsNull guard as AddnullFlavor, so a null SchemaString writes nothing.
        /// </summary>
        internal void AddclassCode(SchemaString newValue)
		{
			if (! newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
		}

        internal void InsertclassCodeAt(SchemaString newValue, int index)
		{
			if (! newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

        internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}
#endregion

#region moodCode
		/// <summary>
		/// moodCode is handled the same way as classCode: an optional attribute with an empty
		/// namespace, read and written as SchemaString text, range 0 to 1.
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

        internal SchemaString NewmoodCode()
		{
			return new SchemaString();
		}

        internal SchemaString GetmoodCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "moodCode", index)));
		}

		internal XmlNode GetStartingmoodCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "moodCode");
		}

		internal XmlNode GetAdvancedmoodCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "moodCode", curNode);
		}

        internal SchemaString GetmoodCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}

        /// <summary>
        /// Reads the first moodCode attribute. The moodCode property below does the same, so the
        /// two can be used interchangeably.
        /// </summary>
        internal SchemaString GetmoodCode()
		{
			return GetmoodCodeAt(0);
		}

        internal SchemaString moodCode
		{
			get
			{
				return GetmoodCodeAt(0);
			}
		}

		/// <summary>
		/// Removes the moodCode attribute at the given position. With at most one present, only
		/// index 0 is meaningful.
		/// </summary>
		internal void RemovemoodCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "moodCode", index);
		}

		internal void RemovemoodCode()
		{
			RemovemoodCodeAt(0);
		}

        internal void AddmoodCode(SchemaString newValue)
		{
			if (! newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "moodCode", newValue.ToString());
		}

        internal void InsertmoodCodeAt(SchemaString newValue, int index)
		{
			// Skips null values in the same way AddmoodCode does; only a non-null SchemaString is
			// inserted.
			if (! newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}

        internal void ReplacemoodCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "moodCode", index, newValue.ToString());
		}
#endregion

#region realmCode
		/// <summary>
		/// realmCode is the first repeating member. Its maximum is int.MaxValue, which these limits
		/// use to mean no upper bound, and it is stored as child elements in urn:hl7-org:v3 rather
		/// than as attributes.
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
        /// Creates a realmCode element in this node's owner document and wraps it in CS2.
        /// XmlDocument.CreateElement does not insert the element, so it joins the tree only when
        /// passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
        /// </summary>
        internal CS2 NewrealmCode()
		{
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

        /// <summary>
        /// Wraps the index-th realmCode element in a CS2 instead of reading a text value, so the
        /// caller works with the element through CS2's accessors.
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
        /// Wraps the cursor node itself in CS2. A null cursor raises the same Out of range
        /// XmlException as the attribute versions.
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

		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Clears every realmCode element by deleting index 0 until HasrealmCode is false. Presence
		/// is checked again after each deletion, so a list of any length ends empty. With three
		/// realmCode elements, the loop deletes three times, and the fourth check stops it.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}

        /// <summary>
        /// Passes the CS2 wrapper, together with the realmCode name and namespace, to
        /// AppendDomElement. The rules for placing the element are in the base class, not here.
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
#endregion

#region typeId
		/// <summary>
		/// typeId is an optional single child element, range 0 to 1, wrapped in
		/// POCD_MT000040_InfrastructureRoot_typeId.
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
        /// Builds a detached typeId element in the owner document, just as NewrealmCode does for
        /// realmCode.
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
		/// Removes only index 0. That clears typeId as long as at most one is present, as its
		/// maximum of 1 requires.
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
#endregion

#region templateId
		/// <summary>
		/// templateId is unbounded and wrapped in II, like id further down. Within this class the
		/// two differ only in element name.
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
        /// Creates a detached templateId element and wraps it in II. Add, Insert or Replace is
        /// needed to attach it.
        /// </summary>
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
		/// Uses the same drain loop as RemoverealmCode, so every templateId is removed, not only
		/// the first one.
		/// </summary>
		internal void RemovetemplateId()
		{
			while (HastemplateId())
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
#endregion

#region id
		/// <summary>
		/// id repeats without limit and, like templateId, is read and written through II wrappers.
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

        internal II Newid()
		{
			return new II(domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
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
        /// Wraps the node at the cursor in II. A null cursor is reported as Out of range.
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
		/// Deletes index 0 until Hasid is false. With two ids it runs twice, and the third presence
		/// check ends it.
		/// </summary>
		internal void Removeid()
		{
			while (Hasid())
				RemoveidAt(0);
		}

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
#endregion

#region code
		/// <summary>
		/// code is an optional single child element, range 0 to 1, wrapped as CE.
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
        /// Creates a detached code element wrapped in CE. Nothing is written until Addcode,
        /// InsertcodeAt or ReplacecodeAt receives it.
        /// </summary>
        internal CE Newcode()
		{
			return new CE(domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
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
		/// Removes index 0 only, which is enough for a member whose maximum is 1.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}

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
#endregion

#region statusCode
		/// <summary>
		/// statusCode is the only member whose minimum is 1, so a consent node that meets these
		/// limits has exactly one statusCode element. No code in this class adds one automatically.
		/// A caller building a node from scratch creates it with NewstatusCode and passes it to
		/// AddstatusCode.
		/// </summary>
		internal static int GetstatusCodeMinCount()
		{
			return 1;
		}

		internal static int statusCodeMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int GetstatusCodeMaxCount()
		{
			return 1;
		}

		internal static int statusCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetstatusCodeCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

		internal int statusCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "statusCode");
			}
		}

		internal bool HasstatusCode()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

        internal CS2 NewstatusCode()
		{
			return new CS2(domNode.OwnerDocument.CreateElement("statusCode", "urn:hl7-org:v3"));
		}

        /// <summary>
        /// Wraps the index-th statusCode element in CS2, the same wrapper type realmCode uses.
        /// </summary>
        internal CS2 GetstatusCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index));
		}

		internal XmlNode GetStartingstatusCodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "statusCode");
		}

		internal XmlNode GetAdvancedstatusCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "statusCode", curNode);
		}

        internal CS2 GetstatusCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new CS2(curNode);
		}

        internal CS2 GetstatusCode()
		{
			return GetstatusCodeAt(0);
		}

        internal CS2 statusCode
		{
			get
			{
				return GetstatusCodeAt(0);
			}
		}

		internal void RemovestatusCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "statusCode", index);
		}

		/// <summary>
		/// Removes index 0. Doing so leaves the node below statusCode's minimum of 1 until another
		/// statusCode is added.
		/// </summary>
		internal void RemovestatusCode()
		{
			RemovestatusCodeAt(0);
		}

        internal void AddstatusCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "statusCode", newValue);
		}

        internal void InsertstatusCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "statusCode", index, newValue);
		}

        internal void ReplacestatusCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "statusCode", index, newValue);
		}
#endregion

		/// <summary>
		/// Gives each of the nine collections its back reference to this instance. The Parent
		/// setters have no getter, and each enumerator reads the parent on every step. A collection
		/// used before this call would therefore pass a null parent to the enumerator it creates.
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
			MystatusCodes.Parent = this;
		}

		#region nullFlavorCollection,Enumerator
		/// <summary>
		/// A lightweight view over the nullFlavor attributes. It stores only the parent and creates
		/// a fresh enumerator on each GetEnumerator call, so two loops over it do not share a
		/// position.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			public nullFlavorCollection() {}

			/// <summary>
			/// Write-only. SetCollectionParents sets it in every constructor of the outer class.
			/// </summary>
			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}

			/// <summary>
			/// The explicit IEnumerable implementation returns the same typed enumerator as an
			/// IEnumerator, for callers that only see the interface.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// An index-based enumerator over the parent's DOM. It keeps only a position and asks the
		/// parent for the count and for the item at every step.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			internal nullFlavorEnumerator(POCD_MT000040_Consent par)
			{
				parent = par;
				// -1 places the enumerator before the first item, which is where IEnumerator
				// requires it to start before the first MoveNext.
				nIndex = -1;
			}

			/// <summary>
			/// Returns to the position before the first item, so the same enumerator can walk again
			/// from index 0.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances first, then compares the new index with the live count. With one attribute
			/// present, -1 becomes 0 and 0 &lt; 1 returns true; the next call gives 1 &lt; 1 and
			/// returns false. Because the count is read again each time, adding or removing
			/// attributes during a loop changes where the loop stops.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
                return (nIndex < parent.nullFlavorCount);
			}

            /// <summary>
            /// Builds a new NullFlavor from the attribute at nIndex on every access, so reading
            /// Current twice parses the attribute text twice.
            /// </summary>
            internal NullFlavor Current
			{
				get
				{
					return (parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// The non-generic Current returns the typed Current as object.
			/// </summary>
			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			/// <summary>
			/// nIndex is the zero-based position of Current, and parent is the node whose
			/// attributes are counted and read.
			/// </summary>
			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
		#region classCodeCollection,Enumerator
		/// <summary>
		/// Has the same shape as nullFlavorCollection but yields SchemaString items for the
		/// classCode attribute.
		/// </summary>
		internal class classCodeCollection : IEnumerable
		{
			public classCodeCollection() {}

			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

			internal classCodeEnumerator GetEnumerator()
			{
				return new classCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class classCodeEnumerator : IEnumerator
		{
			internal classCodeEnumerator(POCD_MT000040_Consent par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Uses the same advance-then-compare step as the nullFlavor enumerator, with the count
			/// taken from classCodeCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
                return (nIndex < parent.classCodeCount);
			}

            internal SchemaString Current
			{
				get
				{
					return (parent.GetclassCodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
		#region moodCodeCollection,Enumerator
		/// <summary>
		/// Has the same shape again, for moodCode attributes read as SchemaString.
		/// </summary>
		internal class moodCodeCollection : IEnumerable
		{
			public moodCodeCollection() {}

			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

			internal moodCodeEnumerator GetEnumerator()
			{
				return new moodCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class moodCodeEnumerator : IEnumerator
		{
			internal moodCodeEnumerator(POCD_MT000040_Consent par)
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
                return (nIndex < parent.moodCodeCount);
			}

            internal SchemaString Current
			{
				get
				{
					return (parent.GetmoodCodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
		#region realmCodeCollection,Enumerator
		/// <summary>
		/// The first collection whose member can repeat. Its enumerator can return many CS2
		/// wrappers, one for each realmCode element.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			public realmCodeCollection() {}

			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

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
			internal realmCodeEnumerator(POCD_MT000040_Consent par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With three realmCode elements, MoveNext returns true at indexes 0, 1 and 2 and false
			/// at 3.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
                return (nIndex < parent.realmCodeCount);
			}

            /// <summary>
            /// Each access wraps the element at nIndex in a new CS2 through GetrealmCodeAt.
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

			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
		#region typeIdCollection,Enumerator
		/// <summary>
		/// Enumerates the single optional typeId element, so a loop runs zero times or once while
		/// the maximum of 1 holds.
		/// </summary>
		internal class typeIdCollection : IEnumerable
		{
			public typeIdCollection() {}

			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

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
			internal typeIdEnumerator(POCD_MT000040_Consent par)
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

			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
		#region templateIdCollection,Enumerator
		/// <summary>
		/// Walks every templateId element by index, returning a new II wrapper for each one.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
			public templateIdCollection() {}

			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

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
			internal templateIdEnumerator(POCD_MT000040_Consent par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Compares against templateIdCount, which is read again on each call, so templateIds
			/// added during the loop are still reached.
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

			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
		#region idCollection,Enumerator
		/// <summary>
		/// Walks the id elements by index, returning II wrappers, in the same way as the templateId
		/// collection.
		/// </summary>
		internal class idCollection : IEnumerable
		{
			public idCollection() {}

			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

			internal idEnumerator GetEnumerator()
			{
				return new idEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}


		internal class idEnumerator : IEnumerator
		{
			internal idEnumerator(POCD_MT000040_Consent par)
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
				get
				{
					return (parent.GetidAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
		#region codeCollection,Enumerator
		/// <summary>
		/// Enumerates the optional code element, returning CE wrappers.
		/// </summary>
		internal class codeCollection : IEnumerable
		{
			public codeCollection() {}

			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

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
			internal codeEnumerator(POCD_MT000040_Consent par)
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
				get
				{
					return (parent.GetcodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
		#region statusCodeCollection,Enumerator
		/// <summary>
		/// For the required statusCode, a node that meets its limits makes this enumerator yield
		/// exactly one CS2.
		/// </summary>
		internal class statusCodeCollection : IEnumerable
		{
			public statusCodeCollection() {}

			internal POCD_MT000040_Consent Parent
			{
				set
				{
					parent = value;
				}
			}

			private POCD_MT000040_Consent parent;

			internal statusCodeEnumerator GetEnumerator()
			{
				return new statusCodeEnumerator(parent);
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}


		internal class statusCodeEnumerator : IEnumerator
		{
			internal statusCodeEnumerator(POCD_MT000040_Consent par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Stops after index 0 whenever exactly one statusCode is present, since 1 &lt; 1 is
			/// false on the second call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
                return (nIndex < parent.statusCodeCount);
			}

            internal CS2 Current
			{
				get
				{
					return (parent.GetstatusCodeAt(nIndex));
				}
			}

			object IEnumerator.Current
			{
				get
				{
					return (Current);
				}
			}

			private int nIndex;
			private POCD_MT000040_Consent parent;
		}
		#endregion
	}
}
