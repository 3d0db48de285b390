/*
 * Wraps one custodian-organization element in an XML DOM and gives typed access to its three
 * unqualified attributes (nullFlavor, classCode, determinerCode) and its seven child elements in
 * the urn:hl7-org:v3 namespace. Every accessor works directly on the underlying XmlNode through
 * helpers inherited from Node, so counts, values and positions are read live from the DOM on each
 * call and nothing is cached in this class. Each member has the same set of parts: constant schema
 * bounds, index-based get/insert/replace/remove, a null-terminated cursor walk, and a nested
 * collection and enumerator pair for foreach. Every constructor runs SetCollectionParents to bind
 * the collections to this instance. AdjustPrefix visits the same members and recurses into each
 * child's own wrapper type.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Members fall into ten groups, one per attribute or child element. Within a group, the At
	/// methods pass an index to the Dom helpers along with that group's node type, namespace and
	/// name, so positions are counted among that group's own nodes.
	/// </summary>
	internal class POCD_MT000040_CustodianOrganization : Node
	{
		/// <summary>
		/// All four constructors pass their argument to the matching Node constructor and then bind
		/// the ten collections. Any new constructor must also call SetCollectionParents, or
		/// enumerating one of the collections would dereference a null parent.
		/// </summary>
		internal POCD_MT000040_CustodianOrganization(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal POCD_MT000040_CustodianOrganization(XmlNode node) : base(node) { SetCollectionParents(); }
		internal POCD_MT000040_CustodianOrganization(Node node) : base(node) { SetCollectionParents(); }
		internal POCD_MT000040_CustodianOrganization(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

		/// <summary>
		/// Attributes are matched with an empty namespace and elements with urn:hl7-org:v3, the
		/// same keys the accessors below use. Attributes are passed false and elements true. For
		/// each child element, the matching wrapper type is built over that same node and its own
		/// AdjustPrefix is run, so one call here also reaches the children those wrappers handle.
		/// Child elements whose names are not among the seven listed are not visited.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The loop variable serves as a cursor. GetDomNextChild yields null after the last
			// match, which ends the loop, and when there is no match at all the body never runs.
			for (XmlNode _nFirstAttribute = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); _nFirstAttribute != null; _nFirstAttribute = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", _nFirstAttribute))
				InternalAdjustPrefix(_nFirstAttribute, false);

			for (XmlNode _nFirstAttribute = GetDomFirstChild(NodeType.Attribute, "", "classCode"); _nFirstAttribute != null; _nFirstAttribute = GetDomNextChild(NodeType.Attribute, "", "classCode", _nFirstAttribute))
				InternalAdjustPrefix(_nFirstAttribute, false);

			for (XmlNode _nFirstAttribute = GetDomFirstChild(NodeType.Attribute, "", "determinerCode"); _nFirstAttribute != null; _nFirstAttribute = GetDomNextChild(NodeType.Attribute, "", "determinerCode", _nFirstAttribute))
				InternalAdjustPrefix(_nFirstAttribute, false);

			// For each element, InternalAdjustPrefix is applied to the element itself before its
			// wrapper's AdjustPrefix descends into that element's contents.
			for (XmlNode _nFirstChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); _nFirstChild != null; _nFirstChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", _nFirstChild))
			{
				InternalAdjustPrefix(_nFirstChild, true);
				new CS2(_nFirstChild).AdjustPrefix();
			}

			for (XmlNode _nFirstChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); _nFirstChild != null; _nFirstChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", _nFirstChild))
			{
				InternalAdjustPrefix(_nFirstChild, true);
				new POCD_MT000040_InfrastructureRoot_typeId(_nFirstChild).AdjustPrefix();
			}

			// templateId and id share the II wrapper, so both kinds of element get identical
			// nested handling.
			for (XmlNode _nFirstChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); _nFirstChild != null; _nFirstChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", _nFirstChild))
			{
				InternalAdjustPrefix(_nFirstChild, true);
				new II(_nFirstChild).AdjustPrefix();
			}

			for (XmlNode _nFirstChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); _nFirstChild != null; _nFirstChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", _nFirstChild))
			{
				InternalAdjustPrefix(_nFirstChild, true);
				new II(_nFirstChild).AdjustPrefix();
			}

			// name, telecom and addr use the ON, TEL and AD wrappers, matching the types their
			// accessors below return.
			for (XmlNode _nFirstChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name"); _nFirstChild != null; _nFirstChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", _nFirstChild))
			{
				InternalAdjustPrefix(_nFirstChild, true);
				new ON(_nFirstChild).AdjustPrefix();
			}

			for (XmlNode _nFirstChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "telecom"); _nFirstChild != null; _nFirstChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "telecom", _nFirstChild))
			{
				InternalAdjustPrefix(_nFirstChild, true);
				new TEL(_nFirstChild).AdjustPrefix();
			}

			for (XmlNode _nFirstChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "addr"); _nFirstChild != null; _nFirstChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "addr", _nFirstChild))
			{
				InternalAdjustPrefix(_nFirstChild, true);
				new AD(_nFirstChild).AdjustPrefix();
			}
		}

		/// <summary>
		/// Bounds are constants taken from the schema rather than read from the document:
		/// nullFlavor may occur zero or one time. The add, insert and replace methods do not
		/// consult these values, so a caller that must stay within range checks the count first.
		/// </summary>
		internal static int GetnullFlavorMinCount() { return 0; }
		internal static int nullFlavorMinCount { get { return 0; } }
		internal static int GetnullFlavorMaxCount() { return 1; }
		internal static int nullFlavorMaxCount { get { return 1; } }
		/// <summary>
		/// Counts the attribute live. For an attribute the result is 0 or 1, because an XML element
		/// cannot carry two attributes with the same name.
		/// </summary>
		internal int GetnullFlavorCount() { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); }
		internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }
		internal bool HasnullFlavor() { return HasDomChild(NodeType.Attribute, "", "nullFlavor"); }
		/// <summary>
		/// Returns a value that is not bound to this node. It has effect only once it is passed to
		/// AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor() { return new NullFlavor(); }

		/// <summary>
		/// Reads the attribute's text through GetDomNodeValue and wraps it in a new NullFlavor.
		/// Since the attribute occurs at most once, index 0 is the only position that can hold a
		/// value.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index) { return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index))); }
		/// <summary>
		/// Cursor walk: start with GetStartingnullFlavorCursor, advance with
		/// GetAdvancednullFlavorCursor until it yields null, and read each position with
		/// GetnullFlavorValueAtCursor.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor() { return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); }
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode); }
		/// <summary>
		/// Reads curNode.Value directly instead of going through GetDomNodeValue. A null cursor
		/// raises an XmlException, so reading past the end of a walk fails at once.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new NullFlavor(curNode.Value); }
		/// <summary>
		/// GetnullFlavor and the nullFlavor property are shorthands for index 0. Because the
		/// attribute is optional, check HasnullFlavor first.
		/// </summary>
		internal NullFlavor GetnullFlavor() { return GetnullFlavorAt(0); }
		internal NullFlavor nullFlavor { get { return GetnullFlavorAt(0); } }

		internal void RemovenullFlavorAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index); }
		/// <summary>
		/// Removes only position 0, which for a single attribute is the whole member.
		/// </summary>
		internal void RemovenullFlavor() { RemovenullFlavorAt(0); }

		/// <summary>
		/// The value is stored as its ToString() text. Add and Insert write nothing when IsNull()
		/// reports true, while ReplacenullFlavorAt has no such check.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString()); }
		internal void InsertnullFlavorAt(NullFlavor newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); }
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); }

		/// <summary>
		/// Supports foreach over MynullFlavors. The collection holds only the parent reference set
		/// by SetCollectionParents and creates a fresh enumerator for each loop.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal nullFlavorEnumerator GetEnumerator() { return new nullFlavorEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// Index-based enumerator. nIndex starts at -1 so that the first MoveNext lands on index 0,
		/// and Reset restores that starting point.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal nullFlavorEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// The live count is re-read on every call. With one nullFlavor attribute, the first
			/// call returns true (0 &lt; 1) and the next returns false (1 &lt; 1 fails). If the
			/// attribute is removed mid-loop, the loop ends early.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.nullFlavorCount;
			}
			/// <summary>
			/// Builds a new value from the DOM on every access instead of keeping one, so it
			/// reflects edits made between reads.
			/// </summary>
			internal NullFlavor Current { get { return parent.GetnullFlavorAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// classCode repeats the nullFlavor pattern with SchemaString values: an optional attribute
		/// in the empty namespace, bounded 0 to 1.
		/// </summary>
		internal static int GetclassCodeMinCount() { return 0; }
		internal static int classCodeMinCount { get { return 0; } }
		internal static int GetclassCodeMaxCount() { return 1; }
		internal static int classCodeMaxCount { get { return 1; } }
		internal int GetclassCodeCount() { return DomChildCount(NodeType.Attribute, "", "classCode"); }
		internal int classCodeCount { get { return DomChildCount(NodeType.Attribute, "", "classCode"); } }
		internal bool HasclassCode() { return HasDomChild(NodeType.Attribute, "", "classCode"); }
		/// <summary>
		/// Returns a detached SchemaString. It reaches the document only through AddclassCode,
		/// InsertclassCodeAt or ReplaceclassCodeAt.
		/// </summary>
		internal SchemaString NewclassCode() { return new SchemaString(); }

		internal SchemaString GetclassCodeAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index))); }
		internal XmlNode GetStartingclassCodeCursor() { return GetDomFirstChild(NodeType.Attribute, "", "classCode"); }
		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode); }
		/// <summary>
		/// As with nullFlavor, the cursor form reads Value straight off the attribute node and
		/// throws XmlException on a null cursor.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new SchemaString(curNode.Value); }
		internal SchemaString GetclassCode() { return GetclassCodeAt(0); }
		internal SchemaString classCode { get { return GetclassCodeAt(0); } }

		internal void RemoveclassCodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "classCode", index); }
		internal void RemoveclassCode() { RemoveclassCodeAt(0); }

		/// <summary>
		/// Values whose IsNull() is true are skipped by Add and Insert. Otherwise the ToString()
		/// text becomes the attribute value.
		/// </summary>
		internal void AddclassCode(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString()); }
		internal void InsertclassCodeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString()); }
		internal void ReplaceclassCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString()); }

		internal class classCodeCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal classCodeEnumerator GetEnumerator() { return new classCodeEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// Works like nullFlavorEnumerator, but bounds its loop by classCodeCount.
		/// </summary>
		internal class classCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal classCodeEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.classCodeCount;
			}
			internal SchemaString Current { get { return parent.GetclassCodeAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// determinerCode follows the same attribute pattern: SchemaString values, empty namespace,
		/// 0 to 1 occurrences.
		/// </summary>
		internal static int GetdeterminerCodeMinCount() { return 0; }
		internal static int determinerCodeMinCount { get { return 0; } }
		internal static int GetdeterminerCodeMaxCount() { return 1; }
		internal static int determinerCodeMaxCount { get { return 1; } }
		internal int GetdeterminerCodeCount() { return DomChildCount(NodeType.Attribute, "", "determinerCode"); }
		internal int determinerCodeCount { get { return DomChildCount(NodeType.Attribute, "", "determinerCode"); } }
		internal bool HasdeterminerCode() { return HasDomChild(NodeType.Attribute, "", "determinerCode"); }
		internal SchemaString NewdeterminerCode() { return new SchemaString(); }

		internal SchemaString GetdeterminerCodeAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "determinerCode", index))); }
		internal XmlNode GetStartingdeterminerCodeCursor() { return GetDomFirstChild(NodeType.Attribute, "", "determinerCode"); }
		internal XmlNode GetAdvanceddeterminerCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode); }
		/// <summary>
		/// Throws XmlException on a null cursor, which is what GetAdvanceddeterminerCodeCursor
		/// returns after the last match.
		/// </summary>
		internal SchemaString GetdeterminerCodeValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new SchemaString(curNode.Value); }
		internal SchemaString GetdeterminerCode() { return GetdeterminerCodeAt(0); }
		internal SchemaString determinerCode { get { return GetdeterminerCodeAt(0); } }

		internal void RemovedeterminerCodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "determinerCode", index); }
		/// <summary>
		/// Removes position 0, the only position an attribute can occupy.
		/// </summary>
		internal void RemovedeterminerCode() { RemovedeterminerCodeAt(0); }

		/// <summary>
		/// Writes the ToString() text unless IsNull() is true. Replace passes the text without that
		/// test.
		/// </summary>
		internal void AdddeterminerCode(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "determinerCode", newValue.ToString()); }
		internal void InsertdeterminerCodeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString()); }
		internal void ReplacedeterminerCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString()); }

		internal class determinerCodeCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal determinerCodeEnumerator GetEnumerator() { return new determinerCodeEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// The index advances before the comparison, so an element without a determinerCode
		/// attribute yields no iterations (0 &lt; 0 fails).
		/// </summary>
		internal class determinerCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal determinerCodeEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.determinerCodeCount;
			}
			internal SchemaString Current { get { return parent.GetdeterminerCodeAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// realmCode is the first repeating member: zero up to int.MaxValue occurrences, in the HL7
		/// v3 namespace.
		/// </summary>
		internal static int GetrealmCodeMinCount() { return 0; }
		internal static int realmCodeMinCount { get { return 0; } }
		internal static int GetrealmCodeMaxCount() { return int.MaxValue; }
		internal static int realmCodeMaxCount { get { return int.MaxValue; } }
		internal int GetrealmCodeCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		internal int realmCodeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); } }
		internal bool HasrealmCode() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		/// <summary>
		/// Creates a realmCode element in the HL7 v3 namespace, owned by the same XmlDocument but
		/// not yet attached. It appears in the tree only after AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode() { return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")); }

		/// <summary>
		/// Wraps the existing element node itself rather than a copy of its text, so changes made
		/// through the returned CS2 affect this document.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index) { return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index)); }
		internal XmlNode GetStartingrealmCodeCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); }
		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode); }
		/// <summary>
		/// Builds the wrapper over the cursor node, which GetStartingrealmCodeCursor or
		/// GetAdvancedrealmCodeCursor produced. A null cursor throws XmlException.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new CS2(curNode); }
		internal CS2 GetrealmCode() { return GetrealmCodeAt(0); }
		internal CS2 realmCode { get { return GetrealmCodeAt(0); } }

		internal void RemoverealmCodeAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index); }
		/// <summary>
		/// Unlike the single-valued groups, this removes every realmCode. Each pass deletes index 0
		/// until HasrealmCode is false, so three elements take three passes.
		/// </summary>
		internal void RemoverealmCode() { while (HasrealmCode()) RemoverealmCodeAt(0); }

		/// <summary>
		/// Element adds take the wrapper object rather than a string and have no IsNull guard.
		/// </summary>
		internal void AddrealmCode(CS2 newValue) { AppendDomElement("urn:hl7-org:v3", "realmCode", newValue); }
		internal void InsertrealmCodeAt(CS2 newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue); }
		internal void ReplacerealmCodeAt(CS2 newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue); }

		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal realmCodeEnumerator GetEnumerator() { return new realmCodeEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// Same index scheme as the attribute enumerators, bounded by the live realmCodeCount, so
		/// it can step through many elements.
		/// </summary>
		internal class realmCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal realmCodeEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.realmCodeCount;
			}
			internal CS2 Current { get { return parent.GetrealmCodeAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// typeId is a single optional element (0 to 1) wrapped as
		/// POCD_MT000040_InfrastructureRoot_typeId.
		/// </summary>
		internal static int GettypeIdMinCount() { return 0; }
		internal static int typeIdMinCount { get { return 0; } }
		internal static int GettypeIdMaxCount() { return 1; }
		internal static int typeIdMaxCount { get { return 1; } }
		internal int GettypeIdCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		internal int typeIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); } }
		internal bool HastypeId() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		/// <summary>
		/// Creates a detached typeId element in the owner document. Attach it with AddtypeId or one
		/// of the positional methods before expecting it in output.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() { return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")); }

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) { return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index)); }
		internal XmlNode GetStartingtypeIdCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); }
		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode); }
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new POCD_MT000040_InfrastructureRoot_typeId(curNode); }
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() { return GettypeIdAt(0); }
		/// <summary>
		/// Returns the wrapper over the first typeId element. Check HastypeId first when the
		/// element is absent.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId typeId { get { return GettypeIdAt(0); } }

		internal void RemovetypeIdAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index); }
		/// <summary>
		/// Removes only the first typeId element. Unlike the repeating groups, it does not loop.
		/// </summary>
		internal void RemovetypeId() { RemovetypeIdAt(0); }

		/// <summary>
		/// AddtypeId appends without checking typeIdMaxCount, so compare typeIdCount against it
		/// first if only one is wanted.
		/// </summary>
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) { AppendDomElement("urn:hl7-org:v3", "typeId", newValue); }
		internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue); }
		internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue); }

		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal typeIdEnumerator GetEnumerator() { return new typeIdEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// Bounded by typeIdCount, so it yields at most as many items as there are typeId elements
		/// at each step.
		/// </summary>
		internal class typeIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal typeIdEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.typeIdCount;
			}
			internal POCD_MT000040_InfrastructureRoot_typeId Current { get { return parent.GettypeIdAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// templateId repeats without an upper limit (int.MaxValue) and uses the II wrapper, like
		/// id.
		/// </summary>
		internal static int GettemplateIdMinCount() { return 0; }
		internal static int templateIdMinCount { get { return 0; } }
		internal static int GettemplateIdMaxCount() { return int.MaxValue; }
		internal static int templateIdMaxCount { get { return int.MaxValue; } }
		internal int GettemplateIdCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		internal int templateIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); } }
		internal bool HastemplateId() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		/// <summary>
		/// Creates a detached templateId element. It needs AddtemplateId, InserttemplateIdAt or
		/// ReplacetemplateIdAt to become part of the tree.
		/// </summary>
		internal II NewtemplateId() { return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")); }

		internal II GettemplateIdAt(int index) { return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index)); }
		internal XmlNode GetStartingtemplateIdCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); }
		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode); }
		/// <summary>
		/// Wraps the cursor node directly. A null cursor means the walk is finished, and passing it
		/// here throws XmlException.
		/// </summary>
		internal II GettemplateIdValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new II(curNode); }
		internal II GettemplateId() { return GettemplateIdAt(0); }
		internal II templateId { get { return GettemplateIdAt(0); } }

		internal void RemovetemplateIdAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index); }
		/// <summary>
		/// Clears all templateId elements by repeatedly removing index 0 while any remain.
		/// </summary>
		internal void RemovetemplateId() { while (HastemplateId()) RemovetemplateIdAt(0); }

		/// <summary>
		/// The wrapper is passed whole, along with the namespace and element name, to the Node
		/// helpers.
		/// </summary>
		internal void AddtemplateId(II newValue) { AppendDomElement("urn:hl7-org:v3", "templateId", newValue); }
		internal void InserttemplateIdAt(II newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue); }
		internal void ReplacetemplateIdAt(II newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue); }

		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal templateIdEnumerator GetEnumerator() { return new templateIdEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// With two templateId elements, MoveNext returns true for indices 0 and 1, then false at
		/// 2.
		/// </summary>
		internal class templateIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal templateIdEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.templateIdCount;
			}
			internal II Current { get { return parent.GettemplateIdAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// id is the only member here with a minimum of one. Every other attribute or element may
		/// be absent.
		/// </summary>
		internal static int GetidMinCount() { return 1; }
		internal static int idMinCount { get { return 1; } }
		internal static int GetidMaxCount() { return int.MaxValue; }
		internal static int idMaxCount { get { return int.MaxValue; } }
		internal int GetidCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id"); }
		internal int idCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id"); } }
		internal bool Hasid() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id"); }
		/// <summary>
		/// Creates a detached id element in the HL7 v3 namespace, ready to be filled in through II
		/// and then added.
		/// </summary>
		internal II Newid() { return new II(domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3")); }

		internal II GetidAt(int index) { return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index)); }
		internal XmlNode GetStartingidCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); }
		internal XmlNode GetAdvancedidCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode); }
		/// <summary>
		/// Returns an II over the node at the cursor. It throws XmlException when the cursor is
		/// null.
		/// </summary>
		internal II GetidValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new II(curNode); }
		internal II Getid() { return GetidAt(0); }
		internal II id { get { return GetidAt(0); } }

		internal void RemoveidAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index); }
		/// <summary>
		/// Removes every id element. Afterwards the element is below idMinCount until a new id is
		/// added.
		/// </summary>
		internal void Removeid() { while (Hasid()) RemoveidAt(0); }

		/// <summary>
		/// Nothing here checks idMinCount or idMaxCount when adding, inserting or removing. Callers
		/// keep the count at one or more themselves.
		/// </summary>
		internal void Addid(II newValue) { AppendDomElement("urn:hl7-org:v3", "id", newValue); }
		internal void InsertidAt(II newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue); }
		internal void ReplaceidAt(II newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue); }

		internal class idCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal idEnumerator GetEnumerator() { return new idEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// Enumerates ids by index against the live idCount, so removing an id mid-loop shifts the
		/// later ones down by one position.
		/// </summary>
		internal class idEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal idEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.idCount;
			}
			internal II Current { get { return parent.GetidAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// name is a single optional element (0 to 1) wrapped as ON.
		/// </summary>
		internal static int GetnameMinCount() { return 0; }
		internal static int nameMinCount { get { return 0; } }
		internal static int GetnameMaxCount() { return 1; }
		internal static int nameMaxCount { get { return 1; } }
		internal int GetnameCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "name"); }
		internal int nameCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "name"); } }
		internal bool Hasname() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "name"); }
		/// <summary>
		/// Creates a detached name element. It is not part of the tree until it is added, inserted
		/// or used as a replacement.
		/// </summary>
		internal ON Newname() { return new ON(domNode.OwnerDocument.CreateElement("name", "urn:hl7-org:v3")); }

		internal ON GetnameAt(int index) { return new ON(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index)); }
		internal XmlNode GetStartingnameCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name"); }
		internal XmlNode GetAdvancednameCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", curNode); }
		/// <summary>
		/// Null cursor raises XmlException, and any other node is wrapped as ON without checking
		/// its name.
		/// </summary>
		internal ON GetnameValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new ON(curNode); }
		internal ON Getname() { return GetnameAt(0); }
		internal ON name { get { return GetnameAt(0); } }

		internal void RemovenameAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index); }
		/// <summary>
		/// Removes only the first name element.
		/// </summary>
		internal void Removename() { RemovenameAt(0); }

		/// <summary>
		/// Appends through AppendDomElement, with no check against nameMaxCount.
		/// </summary>
		internal void Addname(ON newValue) { AppendDomElement("urn:hl7-org:v3", "name", newValue); }
		internal void InsertnameAt(ON newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "name", index, newValue); }
		internal void ReplacenameAt(ON newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "name", index, newValue); }

		internal class nameCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal nameEnumerator GetEnumerator() { return new nameEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// Enumerates name elements by index, bounded by the live nameCount.
		/// </summary>
		internal class nameEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal nameEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.nameCount;
			}
			internal ON Current { get { return parent.GetnameAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// telecom is bounded 0 to 1 here and wrapped as TEL.
		/// </summary>
		internal static int GettelecomMinCount() { return 0; }
		internal static int telecomMinCount { get { return 0; } }
		internal static int GettelecomMaxCount() { return 1; }
		internal static int telecomMaxCount { get { return 1; } }
		internal int GettelecomCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom"); }
		internal int telecomCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom"); } }
		internal bool Hastelecom() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "telecom"); }
		/// <summary>
		/// Creates a detached telecom element owned by this node's document.
		/// </summary>
		internal TEL Newtelecom() { return new TEL(domNode.OwnerDocument.CreateElement("telecom", "urn:hl7-org:v3")); }

		internal TEL GettelecomAt(int index) { return new TEL(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "telecom", index)); }
		internal XmlNode GetStartingtelecomCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "telecom"); }
		internal XmlNode GetAdvancedtelecomCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "telecom", curNode); }
		/// <summary>
		/// Wraps the cursor node as TEL. A null cursor throws XmlException.
		/// </summary>
		internal TEL GettelecomValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new TEL(curNode); }
		internal TEL Gettelecom() { return GettelecomAt(0); }
		internal TEL telecom { get { return GettelecomAt(0); } }

		internal void RemovetelecomAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "telecom", index); }
		/// <summary>
		/// Removes only index 0. With the schema limit of one, that clears the member.
		/// </summary>
		internal void Removetelecom() { RemovetelecomAt(0); }

		/// <summary>
		/// The TEL wrapper passes through AppendDomElement, and Insert and Replace take a position
		/// counted among telecom elements only.
		/// </summary>
		internal void Addtelecom(TEL newValue) { AppendDomElement("urn:hl7-org:v3", "telecom", newValue); }
		internal void InserttelecomAt(TEL newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "telecom", index, newValue); }
		internal void ReplacetelecomAt(TEL newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "telecom", index, newValue); }

		internal class telecomCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal telecomEnumerator GetEnumerator() { return new telecomEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// Enumerates telecom elements by index, bounded by the live telecomCount.
		/// </summary>
		internal class telecomEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal telecomEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.telecomCount;
			}
			internal TEL Current { get { return parent.GettelecomAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// addr is the last member: a single optional element (0 to 1) wrapped as AD.
		/// </summary>
		internal static int GetaddrMinCount() { return 0; }
		internal static int addrMinCount { get { return 0; } }
		internal static int GetaddrMaxCount() { return 1; }
		internal static int addrMaxCount { get { return 1; } }
		internal int GetaddrCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr"); }
		internal int addrCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr"); } }
		internal bool Hasaddr() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "addr"); }
		/// <summary>
		/// Creates a detached addr element in the HL7 v3 namespace, to be attached by Addaddr,
		/// InsertaddrAt or ReplaceaddrAt.
		/// </summary>
		internal AD Newaddr() { return new AD(domNode.OwnerDocument.CreateElement("addr", "urn:hl7-org:v3")); }

		internal AD GetaddrAt(int index) { return new AD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "addr", index)); }
		internal XmlNode GetStartingaddrCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "addr"); }
		internal XmlNode GetAdvancedaddrCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "addr", curNode); }
		/// <summary>
		/// Wraps the cursor node as AD, and throws XmlException for a null cursor.
		/// </summary>
		internal AD GetaddrValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new AD(curNode); }
		internal AD Getaddr() { return GetaddrAt(0); }
		internal AD addr { get { return GetaddrAt(0); } }

		internal void RemoveaddrAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "addr", index); }
		/// <summary>
		/// Removes the first addr element only.
		/// </summary>
		internal void Removeaddr() { RemoveaddrAt(0); }

		/// <summary>
		/// AD values are attached through the element helpers and are not converted to strings.
		/// </summary>
		internal void Addaddr(AD newValue) { AppendDomElement("urn:hl7-org:v3", "addr", newValue); }
		internal void InsertaddrAt(AD newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "addr", index, newValue); }
		internal void ReplaceaddrAt(AD newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "addr", index, newValue); }

		internal class addrCollection : IEnumerable
		{
			private POCD_MT000040_CustodianOrganization parent;
			internal POCD_MT000040_CustodianOrganization Parent { set { parent = value; } }
			internal addrEnumerator GetEnumerator() { return new addrEnumerator(parent); }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
		}
		/// <summary>
		/// Enumerates addr elements by index, bounded by the live addrCount.
		/// </summary>
		internal class addrEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_CustodianOrganization parent;
			internal addrEnumerator(POCD_MT000040_CustodianOrganization par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.addrCount;
			}
			internal AD Current { get { return parent.GetaddrAt(nIndex); } }
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// One collection per member, created by field initialisers. These run before any
		/// constructor body, so SetCollectionParents always finds the collections non-null.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		internal classCodeCollection MyclassCodes = new classCodeCollection();
		internal determinerCodeCollection MydeterminerCodes = new determinerCodeCollection();
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal typeIdCollection MytypeIds = new typeIdCollection();
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal idCollection Myids = new idCollection();
		internal nameCollection Mynames = new nameCollection();
		internal telecomCollection Mytelecoms = new telecomCollection();
		internal addrCollection Myaddrs = new addrCollection();

		/// <summary>
		/// Binds each of the ten collections to this instance. Without it, the enumerators would
		/// hold a null parent and throw on the first MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MydeterminerCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Myids.Parent = this;
			Mynames.Parent = this;
			Mytelecoms.Parent = this;
			Myaddrs.Parent = this;
		}
	}
}
