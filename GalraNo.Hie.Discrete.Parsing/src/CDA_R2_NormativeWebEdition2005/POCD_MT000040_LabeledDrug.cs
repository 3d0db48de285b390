/*
 * Wraps one XML node for a labeled drug entry. It exposes the node's three attributes (nullFlavor,
 * classCode and determinerCode, looked up with an empty namespace URI) and its five child element
 * kinds in the urn:hl7-org:v3 namespace (realmCode, typeId, templateId, code and name) through
 * typed accessors. Every accessor reads or edits the underlying DOM through the inherited Node
 * helpers, so nothing is cached and counts are recomputed on each call. Attribute values travel as
 * strings wrapped in small value types, while element children come back as fresh wrapper objects
 * around their nodes. Nested collection and enumerator classes let callers iterate each member,
 * relying on the parent link that every constructor sets.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Derives from Node; the domNode it inherits is the node that every accessor below queries and
	/// edits.
	/// </summary>
	internal class POCD_MT000040_LabeledDrug : Node
	{
		/// <summary>
		/// One enumerable per member. Each is created empty here and becomes usable only after
		/// SetCollectionParents gives it this instance, because its enumerators read counts and
		/// items from that parent.
		/// </summary>
		internal nullFlavorCollection             MynullFlavors       = new nullFlavorCollection();
		internal classCodeCollection              MyclassCodes        = new classCodeCollection();
		internal determinerCodeCollection         MydeterminerCodes   = new determinerCodeCollection();
		internal realmCodeCollection              MyrealmCodes        = new realmCodeCollection();
		internal typeIdCollection                 MytypeIds           = new typeIdCollection();
		internal templateIdCollection             MytemplateIds       = new templateIdCollection();
		internal codeCollection                   Mycodes             = new codeCollection();
		internal nameCollection                   Mynames             = new nameCollection();

		/// <summary>
		/// Each constructor hands its source to the matching Node constructor and then links the
		/// collections. A new overload must also call SetCollectionParents, or enumerating its
		/// collections fails.
		/// </summary>
		internal POCD_MT000040_LabeledDrug(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_LabeledDrug(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_LabeledDrug(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal POCD_MT000040_LabeledDrug(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every nullFlavor, classCode and determinerCode attribute, then every realmCode,
		/// typeId, templateId, code and name element, in that order. Each loop runs from
		/// GetDomFirstChild and stops when GetDomNextChild returns null, so a member that is absent
		/// costs one lookup and nothing more.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attribute lookups pass an empty namespace URI, while the element lookups from
			// realmCode onward pass urn:hl7-org:v3.
			for (XmlNode wrapper = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); wrapper != null; wrapper = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", wrapper))
			{
				InternalAdjustPrefix(wrapper, false);
			}

			for (XmlNode wrapper = GetDomFirstChild(NodeType.Attribute, "", "classCode"); wrapper != null; wrapper = GetDomNextChild(NodeType.Attribute, "", "classCode", wrapper))
			{
				InternalAdjustPrefix(wrapper, false);
			}

			for (XmlNode wrapper = GetDomFirstChild(NodeType.Attribute, "", "determinerCode"); wrapper != null; wrapper = GetDomNextChild(NodeType.Attribute, "", "determinerCode", wrapper))
			{
				InternalAdjustPrefix(wrapper, false);
			}

			// Element members go through two steps: the element itself is adjusted, then it is
			// wrapped in its typed class and that class's AdjustPrefix runs, so the work reaches
			// nested children as well.
			for (XmlNode wrapper = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); wrapper != null; wrapper = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", wrapper))
			{
				// Elements pass true here, while the attribute loops above pass false.
				InternalAdjustPrefix(wrapper, true);
				CS2 newrealmCode = new CS2(wrapper);
				newrealmCode.AdjustPrefix();
			}

			for (XmlNode wrapper = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); wrapper != null; wrapper = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", wrapper))
			{
				InternalAdjustPrefix(wrapper, true);
				POCD_MT000040_InfrastructureRoot_typeId newtypeId = new POCD_MT000040_InfrastructureRoot_typeId(wrapper);
				newtypeId.AdjustPrefix();
			}

			for (XmlNode wrapper = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); wrapper != null; wrapper = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", wrapper))
			{
				InternalAdjustPrefix(wrapper, true);
				II newtemplateId = new II(wrapper);
				newtemplateId.AdjustPrefix();
			}

			for (XmlNode wrapper = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"); wrapper != null; wrapper = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", wrapper))
			{
				InternalAdjustPrefix(wrapper, true);
				CE newcode = new CE(wrapper);
				newcode.AdjustPrefix();
			}

			for (XmlNode wrapper = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name"); wrapper != null; wrapper = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", wrapper))
			{
				InternalAdjustPrefix(wrapper, true);
				EN newname = new EN(wrapper);
				newname.AdjustPrefix();
			}
		}

		/// <summary>
		/// The minimum and maximum counts are fixed constants, each exposed both as a static method
		/// and as a static property with the same value. nullFlavor allows zero or one occurrence.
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
		/// Queries the DOM afresh on each call, so the result reflects edits made through any
		/// accessor. It is 0 or 1 while the node respects nullFlavorMaxCount.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}

		/// <summary>
		/// This property form is what the nullFlavor enumerator reads on every MoveNext.
		/// </summary>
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
		/// Returns a default NullFlavor that is not tied to this node. The DOM changes only when
		/// the value is passed to AddnullFlavor or InsertnullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}

		/// <summary>
		/// Finds the index-th nullFlavor attribute with GetDomChildAt, reads its string through
		/// GetDomNodeValue and wraps that string in a new NullFlavor. With at most one occurrence,
		/// only index 0 normally exists.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor walk: start here, pass each node to GetAdvancednullFlavorCursor and stop at null.
		/// This is the same loop shape AdjustPrefix uses.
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
		/// Reads curNode.Value directly. A null cursor, which is what the walk yields after the
		/// last match, raises XmlException with the message Out of range rather than a
		/// NullReferenceException.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			else
				return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Shorthand for the single-valued case; this method and the property below both read index
		/// 0.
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
		/// Removes only the first nullFlavor, which covers every occurrence as long as the maximum
		/// of 1 holds.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// When newValue.IsNull() is true nothing is written and the node is left unchanged.
		/// Otherwise the value's string form is appended as the attribute.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}

		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// This method has no IsNull check, unlike AddnullFlavor and InsertnullFlavorAt.
		/// newValue.ToString() is written at index as given.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// classCode follows the nullFlavor pattern: an attribute with zero or one occurrence whose
		/// values travel as SchemaString.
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

		internal SchemaString GetclassCodeAt(int index)
		{
			// Wraps the attribute's raw string in a SchemaString; no check is applied to the value
			// when reading.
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
		/// A null cursor throws XmlException; otherwise the cursor node's Value becomes the
		/// SchemaString.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			else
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

		/// <summary>
		/// Deletes index 0 only, matching the single-occurrence limit.
		/// </summary>
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}

		/// <summary>
		/// A newValue whose IsNull() is true leaves the node unchanged.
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
		/// Writes the string form without the IsNull test that AddclassCode applies.
		/// </summary>
		internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// determinerCode is an attribute with zero or one occurrence, typed as
		/// EntityDeterminerDetermined.
		/// </summary>
		internal static int GetdeterminerCodeMinCount()
		{
			return 0;
		}

		internal static int determinerCodeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetdeterminerCodeMaxCount()
		{
			return 1;
		}

		internal static int determinerCodeMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetdeterminerCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "determinerCode");
		}

		internal int determinerCodeCount
		{
			get
			{
				return DomChildCount(NodeType.Attribute, "", "determinerCode");
			}
		}

		internal bool HasdeterminerCode()
		{
			return HasDomChild(NodeType.Attribute, "", "determinerCode");
		}

		internal EntityDeterminerDetermined NewdeterminerCode()
		{
			return new EntityDeterminerDetermined();
		}

		internal EntityDeterminerDetermined GetdeterminerCodeAt(int index)
		{
			// Builds an EntityDeterminerDetermined from the string value of the index-th
			// determinerCode attribute.
			return new EntityDeterminerDetermined(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "determinerCode", index)));
		}

		internal System.Xml.XmlNode GetStartingdeterminerCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "determinerCode");
		}

		internal System.Xml.XmlNode GetAdvanceddeterminerCodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode);
		}

		/// <summary>
		/// Converts the cursor node's Value; a null cursor raises XmlException Out of range.
		/// </summary>
		internal EntityDeterminerDetermined GetdeterminerCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			else
				return new EntityDeterminerDetermined(curNode.Value);
		}

		internal EntityDeterminerDetermined GetdeterminerCode()
		{
			return GetdeterminerCodeAt(0);
		}

		internal EntityDeterminerDetermined determinerCode
		{
			get
			{
				return GetdeterminerCodeAt(0);
			}
		}

		internal void RemovedeterminerCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "determinerCode", index);
		}

		internal void RemovedeterminerCode()
		{
			RemovedeterminerCodeAt(0);
		}

		/// <summary>
		/// Skips writing when newValue.IsNull() is true; otherwise it appends the value's string
		/// form as the attribute.
		/// </summary>
		internal void AdddeterminerCode(EntityDeterminerDetermined newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "determinerCode", newValue.ToString());
		}

		internal void InsertdeterminerCodeAt(EntityDeterminerDetermined newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}

		internal void ReplacedeterminerCodeAt(EntityDeterminerDetermined newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}

		/// <summary>
		/// realmCode repeats. Its minimum is 0 and its maximum is Int32.MaxValue, so in practice
		/// the count has no upper limit.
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
			// Counts matching elements in urn:hl7-org:v3 on each call.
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
		/// Creates the element in the owner document of this node. Because the qualified name
		/// passed to CreateElement has no colon, the element gets no prefix and uses urn:hl7-org:v3
		/// as its namespace. CreateElement leaves it outside the tree until it is passed to
		/// AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Each call returns a new CS2 wrapper around the index-th realmCode element, so two calls
		/// give two distinct wrapper objects.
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
		/// Wraps the cursor node itself rather than its Value, because realmCode is an element.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			else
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
		/// Unlike the single-valued members, this loops until HasrealmCode is false and always
		/// deletes index 0, so the shrinking list never skips an item. With three realmCode
		/// elements the body runs three times; with none it never runs.
		/// </summary>
		internal void RemoverealmCode()
		{
			while (HasrealmCode())
				RemoverealmCodeAt(0);
		}

		/// <summary>
		/// Element members pass the wrapper object to AppendDomElement together with the namespace
		/// and local name, where the attribute members pass a string.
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
		/// typeId is a single optional element in urn:hl7-org:v3, wrapped as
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
		/// Same creation path as NewrealmCode: an unprefixed typeId element in this node's owner
		/// document that is placed only by a later Add, Insert or Replace call.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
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

		/// <summary>
		/// Wraps the cursor node; a null cursor throws XmlException.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			else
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
		/// Removes index 0 only. RemoverealmCode and RemovetemplateId, by contrast, loop until
		/// nothing is left.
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
		/// templateId repeats with no practical limit, like realmCode; its items are II wrappers.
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

		/// <summary>
		/// Int32.MaxValue marks the maximum as effectively unbounded.
		/// </summary>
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

		internal II NewtemplateId()
		{
			return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}

		/// <summary>
		/// Wraps the index-th templateId element in a new II object.
		/// </summary>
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
				throw new System.Xml.XmlException("Out of range");
			else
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
		/// Deletes every templateId by removing index 0 repeatedly. With two elements it removes
		/// twice; with zero the loop body never runs.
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

		/// <summary>
		/// Inserts newValue as a templateId element at index through InsertDomElementAt.
		/// </summary>
		internal void InserttemplateIdAt(II newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		internal void ReplacetemplateIdAt(II newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
		}

		/// <summary>
		/// code is a single optional element in urn:hl7-org:v3, wrapped as CE.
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
		/// Creates a detached, unprefixed code element in this node's owner document and wraps it
		/// as CE.
		/// </summary>
		internal CE Newcode()
		{
			return new CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
		}

		internal CE GetcodeAt(int index)
		{
			return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index));
		}

		internal System.Xml.XmlNode GetStartingcodeCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
		}

		internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode);
		}

		/// <summary>
		/// Wraps the cursor node as CE; a null cursor throws XmlException Out of range.
		/// </summary>
		internal CE GetcodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			else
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
		/// Removes the first code element only.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}

		/// <summary>
		/// Appends the CE's element under this node as code in urn:hl7-org:v3.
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
		/// name is a single optional element in urn:hl7-org:v3, wrapped as EN.
		/// </summary>
		internal static int GetnameMinCount()
		{
			return 0;
		}

		internal static int nameMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int GetnameMaxCount()
		{
			return 1;
		}

		internal static int nameMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int GetnameCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "name");
		}

		internal int nameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "name");
			}
		}

		internal bool Hasname()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "name");
		}

		/// <summary>
		/// Creates a detached, unprefixed name element in this node's owner document and wraps it
		/// as EN.
		/// </summary>
		internal EN Newname()
		{
			return new EN((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("name", "urn:hl7-org:v3"));
		}

		internal EN GetnameAt(int index)
		{
			return new EN(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index));
		}

		internal System.Xml.XmlNode GetStartingnameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name");
		}

		internal System.Xml.XmlNode GetAdvancednameCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", curNode);
		}

		/// <summary>
		/// Wraps the cursor node as EN; a null cursor throws XmlException.
		/// </summary>
		internal EN GetnameValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null)
				throw new System.Xml.XmlException("Out of range");
			else
				return new EN(curNode);
		}

		internal EN Getname()
		{
			return GetnameAt(0);
		}

		internal EN name
		{
			get
			{
				return GetnameAt(0);
			}
		}

		internal void RemovenameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index);
		}

		/// <summary>
		/// Removes index 0 only, in line with the maximum of 1.
		/// </summary>
		internal void Removename()
		{
			RemovenameAt(0);
		}

		internal void Addname(EN newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "name", newValue);
		}

		internal void InsertnameAt(EN newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}

		internal void ReplacenameAt(EN newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "name", index, newValue);
		}

		/// <summary>
		/// Gives every collection its back reference. It runs in every constructor after the base
		/// constructor has finished, so the parent already has its node. Without it, each
		/// collection's parent stays null and the first MoveNext of a foreach throws
		/// NullReferenceException.
		/// </summary>
		void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MydeterminerCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mycodes.Parent = this;
			Mynames.Parent = this;
		}

		/// <summary>
		/// Enumerable view over the nullFlavor values. It holds no data of its own; every
		/// GetEnumerator call creates a fresh enumerator with its own index, so separate loops over
		/// the same collection do not disturb each other.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set only through the write-only Parent property, which SetCollectionParents calls.
			/// </summary>
			POCD_MT000040_LabeledDrug parent;

			internal POCD_MT000040_LabeledDrug Parent
			{
				set
				{
					parent = value;
				}
			}

			/// <summary>
			/// Returns the typed enumerator; the explicit interface member below returns the same
			/// kind of object as a plain IEnumerator.
			/// </summary>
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
		/// Index-based enumerator. nIndex starts at -1, one position before the first item, and
		/// Reset returns it there.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_LabeledDrug parent;

			internal nullFlavorEnumerator(POCD_MT000040_LabeledDrug par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances first, then compares against the live nullFlavorCount. With one nullFlavor
			/// attribute, the first call tests 0 &lt; 1 (true) and the second tests 1 &lt; 1
			/// (false). Because the count is re-read on every call, removing attributes during a
			/// loop makes the walk end earlier.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Builds a new NullFlavor from the current attribute on every read, so two reads of
			/// Current produce two separate objects.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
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
		/// Same shape as nullFlavorCollection, yielding classCode values as SchemaString.
		/// </summary>
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_LabeledDrug parent;

			internal POCD_MT000040_LabeledDrug Parent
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

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_LabeledDrug parent;

			internal classCodeEnumerator(POCD_MT000040_LabeledDrug par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads classCodeCount each time; with no classCode attribute, the first call tests
			/// 0 &lt; 0 and the loop body never runs.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.classCodeCount);
			}

			internal SchemaString Current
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
		/// Enumerable over determinerCode values, linked to its parent by SetCollectionParents.
		/// </summary>
		internal class determinerCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_LabeledDrug parent;

			internal POCD_MT000040_LabeledDrug Parent
			{
				set
				{
					parent = value;
				}
			}

			internal determinerCodeEnumerator GetEnumerator()
			{
				return new determinerCodeEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class determinerCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_LabeledDrug parent;

			internal determinerCodeEnumerator(POCD_MT000040_LabeledDrug par)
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
				// Stops once nIndex reaches the live determinerCodeCount.
				return(nIndex < parent.determinerCodeCount);
			}

			internal EntityDeterminerDetermined Current
			{
				get
				{
					return(parent.GetdeterminerCodeAt(nIndex));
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
		/// Enumerable over realmCode elements; unlike the attribute collections, it can yield any
		/// number of items.
		/// </summary>
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_LabeledDrug parent;

			internal POCD_MT000040_LabeledDrug Parent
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

		internal class realmCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_LabeledDrug parent;

			internal realmCodeEnumerator(POCD_MT000040_LabeledDrug par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With three realmCode elements, this returns true for nIndex 0, 1 and 2 and false at
			/// 3.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			internal CS2 Current
			{
				get
				{
					// Wraps the element at nIndex in a new CS2 on each read.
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
		/// Enumerable over typeId elements, which number at most one under typeIdMaxCount.
		/// </summary>
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_LabeledDrug parent;

			internal POCD_MT000040_LabeledDrug Parent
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

		internal class typeIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_LabeledDrug parent;

			internal typeIdEnumerator(POCD_MT000040_LabeledDrug par)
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
				// Re-checks typeIdCount after each increment, so a typeId removed during the loop
				// ends it early.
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
		/// Enumerable over templateId elements, yielding II wrappers.
		/// </summary>
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_LabeledDrug parent;

			internal POCD_MT000040_LabeledDrug Parent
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

		internal class templateIdEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_LabeledDrug parent;

			internal templateIdEnumerator(POCD_MT000040_LabeledDrug par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// For a drug entry with two templateId elements, this returns true for nIndex 0 and 1
			/// and false at 2; Current at index 1 calls GettemplateIdAt(1).
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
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
		/// Enumerable over code elements, yielding CE wrappers.
		/// </summary>
		internal class codeCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_LabeledDrug parent;

			internal POCD_MT000040_LabeledDrug Parent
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

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class codeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_LabeledDrug parent;

			internal codeEnumerator(POCD_MT000040_LabeledDrug par)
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
				// Compares the advanced index with the live codeCount.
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
		/// Enumerable over name elements, yielding EN wrappers.
		/// </summary>
		internal class nameCollection : System.Collections.IEnumerable
		{
			POCD_MT000040_LabeledDrug parent;

			internal POCD_MT000040_LabeledDrug Parent
			{
				set
				{
					parent = value;
				}
			}

			internal nameEnumerator GetEnumerator()
			{
				return new nameEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class nameEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_LabeledDrug parent;

			internal nameEnumerator(POCD_MT000040_LabeledDrug par)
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
				// Advances, then checks against nameCount: the first call is true only when a name
				// element exists.
				return(nIndex < parent.nameCount);
			}

			internal EN Current
			{
				get
				{
					// Wraps the element at nIndex in a new EN on each read.
					return(parent.GetnameAt(nIndex));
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
	}
}
