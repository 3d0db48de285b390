/*
 * Wraps one authenticator element of an HL7 v3 document held in an XmlDocument and gives typed
 * access to its two attributes, nullFlavor and typeCode, and its six child elements in the
 * urn:hl7-org:v3 namespace. Each item gets the same set of members: fixed minimum and maximum
 * counts, a live count, indexed get, remove, add, insert and replace, a cursor walk, and a nested
 * collection with an enumerator. The DOM is the only store: every getter reads it again and wraps
 * what it finds in a new object, so nothing is cached. Each constructor must bind the eight
 * collections to this instance before they are enumerated. AdjustPrefix walks the same eight items
 * in a fixed order and recurses into the child wrappers.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using System.Collections;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Every member reaches the XML through the inherited domNode and the base class's DOM helpers,
	/// which take a node type, a namespace URI and a local name. Attributes use an empty namespace
	/// and elements use urn:hl7-org:v3, so a child in any other namespace is not seen by these
	/// members.
	/// </summary>
	internal class POCD_MT000040_Authenticator : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// The four constructors differ only in what they hand to the base Node constructor. Each
		/// then calls SetCollectionParents, because the nested collections have no parent until
		/// that call.
		/// </summary>
		internal POCD_MT000040_Authenticator(XmlDocument doc)
			:base(doc)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_Authenticator(XmlNode node)
			:base(node)
		{
			SetCollectionParents();
		}
		internal POCD_MT000040_Authenticator(Node node)
			:base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Passes the owning document, namespace URI, prefix and local name straight to the base
		/// constructor. Like the other constructors, it binds the collections as its last step.
		/// </summary>
		internal POCD_MT000040_Authenticator(Document doc, string namespaceURI, string prefix, string name)
			:base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits the attributes first and then the elements, in the order nullFlavor, typeCode,
		/// realmCode, typeId, templateId, time, signatureCode, assignedEntity. Each loop starts at
		/// the first match and moves to the next until the helper returns null, so an item that is
		/// absent is simply skipped.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attribute nodes are passed with false and element nodes with true, so the flag
			// tracks the node kind. Attributes have no children, so these loops do not recurse.
			for(XmlNode domChild = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); domChild != null; domChild = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", domChild))
			{
				InternalAdjustPrefix(domChild, false);
			}
			for(XmlNode domChild = GetDomFirstChild(NodeType.Attribute, "", "typeCode"); domChild != null; domChild = GetDomNextChild(NodeType.Attribute, "", "typeCode", domChild))
			{
				InternalAdjustPrefix(domChild, false);
			}
			for(XmlNode domChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); domChild != null; domChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", domChild))
			{
				// Adjusts the child itself and then wraps it in its typed class and calls that
				// class's AdjustPrefix. Without the wrap and recursive call, nodes nested under
				// realmCode would keep their old prefixes.
				InternalAdjustPrefix(domChild, true);
				CS2 inst = new CS2(domChild);
				inst.AdjustPrefix();
			}
			// The same adjust, wrap and recurse pattern is repeated for each element child, each
			// time with the wrapper type that matches that element.
			for(XmlNode domChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); domChild != null; domChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", domChild))
			{
				InternalAdjustPrefix(domChild, true);
				POCD_MT000040_InfrastructureRoot_typeId inst = new POCD_MT000040_InfrastructureRoot_typeId(domChild);
				inst.AdjustPrefix();
			}
			for(XmlNode domChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); domChild != null; domChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", domChild))
			{
				InternalAdjustPrefix(domChild, true);
				II inst = new II(domChild);
				inst.AdjustPrefix();
			}
			for(XmlNode domChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time"); domChild != null; domChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", domChild))
			{
				InternalAdjustPrefix(domChild, true);
				TS2 inst = new TS2(domChild);
				inst.AdjustPrefix();
			}
			for(XmlNode domChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "signatureCode"); domChild != null; domChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "signatureCode", domChild))
			{
				InternalAdjustPrefix(domChild, true);
				CS2 inst = new CS2(domChild);
				inst.AdjustPrefix();
			}
			for(XmlNode domChild = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity"); domChild != null; domChild = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", domChild))
			{
				InternalAdjustPrefix(domChild, true);
				POCD_MT000040_AssignedEntity inst = new POCD_MT000040_AssignedEntity(domChild);
				inst.AdjustPrefix();
			}
		}

		/// <summary>
		/// Lets callers use foreach over the nullFlavor attribute. It holds no items of its own,
		/// only a parent reference, and each enumerator it returns reads the parent's DOM.
		/// </summary>
		internal class nullFlavorCollection : IEnumerable
		{
			/// <summary>
			/// Stays null until SetCollectionParents runs. An enumerator made while it is null
			/// fails with a NullReferenceException at its first MoveNext, when it reads the
			/// parent's count.
			/// </summary>
			private POCD_MT000040_Authenticator parent;
			internal POCD_MT000040_Authenticator Parent
			{
				set { parent = value; }
			}
			internal nullFlavorEnumerator GetEnumerator()
			{
				return new nullFlavorEnumerator(parent);
			}
			/// <summary>
			/// The non-generic interface form returns the same typed enumerator, cast to
			/// IEnumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
		}
		/// <summary>
		/// Field initializers run before any constructor body, so this object already exists when
		/// SetCollectionParents assigns its parent.
		/// </summary>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
		/// <summary>
		/// The limits are fixed constants: nullFlavor may occur zero times or once. Nothing in this
		/// class reads them, so Add and Insert never compare the live count with them, and callers
		/// that need the limits must check the count themselves.
		/// </summary>
		internal static int GetnullFlavorMinCount() { return 0; }
		internal static int nullFlavorMinCount { get { return 0; } }
		internal static int GetnullFlavorMaxCount() { return 1; }
		internal static int nullFlavorMaxCount { get { return 1; } }
		/// <summary>
		/// Counts matching attribute nodes every time it is called, which gives 0 or 1 on an
		/// element because XML allows only one attribute with a given name. The property below does
		/// the same lookup.
		/// </summary>
		internal int GetnullFlavorCount() {
			return DomChildCount(NodeType.Attribute, "", "nullFlavor");
		}
		internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }
		internal bool HasnullFlavor() {
			return HasDomChild(NodeType.Attribute, "", "nullFlavor") ;
		}
		/// <summary>
		/// Returns an empty NullFlavor that is not tied to this element. It changes the XML only
		/// when passed to AddnullFlavor or InsertnullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return new NullFlavor();
		}
		internal NullFlavor GetnullFlavorAt(int index)
		{
			// Finds the indexed attribute, reads its string value and wraps the text in a new
			// NullFlavor. What an out-of-range index gives depends on the base helpers.
			return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
		}

		/// <summary>
		/// Cursor walk: take the starting cursor, read with GetnullFlavorValueAtCursor, then
		/// advance, and stop when the cursor is null, in the same way as the loops in AdjustPrefix.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor" );
		}

		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode );
		}

		/// <summary>
		/// A null cursor means the walk has run past the last match. It is reported as an
		/// XmlException rather than being turned into an empty value.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
			if(curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			// Reads curNode.Value directly, whereas GetnullFlavorAt goes through GetDomNodeValue.
			// For an attribute node, Value is the attribute's text.
			return new NullFlavor(curNode.Value);
		}

		/// <summary>
		/// Both this method and the property below read index 0, which is the only index a single
		/// attribute can have.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return GetnullFlavorAt(0);
		}
		internal NullFlavor nullFlavor { get { return GetnullFlavorAt(0); } }
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}
		/// <summary>
		/// Removes only index 0, which is enough for an attribute that can occur once.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}
		internal void AddnullFlavor(NullFlavor newValue)
		{
			// A value whose IsNull() is true is dropped and the DOM is left unchanged, so adding
			// an empty NullFlavor from NewnullFlavor has no effect.
			if(!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
		}
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike Add and Insert, this method has no IsNull check: whatever newValue.ToString()
		/// returns is written at the given index.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// Walks by position, not by node: each step compares the index with a fresh
		/// nullFlavorCount, and Current fetches by index. If children are added or removed during a
		/// walk, the node an index points to shifts.
		/// </summary>
		internal class nullFlavorEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Authenticator parent;
			internal nullFlavorEnumerator(POCD_MT000040_Authenticator par)
			{
				parent = par;
				// MoveNext increments the index before testing it, so it must start one position
				// before the first item.
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// With one nullFlavor attribute, the first call sets nIndex to 0, and 0 &lt; 1 gives
			/// true. The second call sets it to 1, and 1 &lt; 1 gives false, which ends the loop.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}
			internal NullFlavor Current
			{
				// Each read builds a new NullFlavor from the DOM, so reading Current twice gives
				// two separate objects.
				get { return(parent.GetnullFlavorAt(nIndex)); }
			}
			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}

		/// <summary>
		/// Has the same structure as the nullFlavor collection, but enumerates the typeCode
		/// attribute as SchemaString values.
		/// </summary>
		internal class typeCodeCollection : IEnumerable
		{
			private POCD_MT000040_Authenticator parent;
			internal POCD_MT000040_Authenticator Parent
			{
				set { parent = value; }
			}
			internal typeCodeEnumerator GetEnumerator()
			{
				return new typeCodeEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
		}
		internal typeCodeCollection MytypeCodes = new typeCodeCollection();
		/// <summary>
		/// typeCode also allows zero occurrences or one. These limits are constants that the add
		/// methods do not consult.
		/// </summary>
		internal static int GettypeCodeMinCount() { return 0; }
		internal static int typeCodeMinCount { get { return 0; } }
		internal static int GettypeCodeMaxCount() { return 1; }
		internal static int typeCodeMaxCount { get { return 1; } }
		internal int GettypeCodeCount() {
			return DomChildCount(NodeType.Attribute, "", "typeCode");
		}
		internal int typeCodeCount { get { return DomChildCount(NodeType.Attribute, "", "typeCode"); } }
		internal bool HastypeCode() {
			return HasDomChild(NodeType.Attribute, "", "typeCode") ;
		}
		/// <summary>
		/// Returns a SchemaString that is not tied to this element. AddtypeCode writes it only if
		/// IsNull() is false.
		/// </summary>
		internal SchemaString NewtypeCode()
		{
			return new SchemaString();
		}
		internal SchemaString GettypeCodeAt(int index)
		{
			// Reads the attribute text and wraps it in a SchemaString, in the same way as
			// GetnullFlavorAt.
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
		}

		internal XmlNode GetStartingtypeCodeCursor() {
			return GetDomFirstChild(NodeType.Attribute, "", "typeCode" );
		}

		internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode );
		}

		internal SchemaString GettypeCodeValueAtCursor(XmlNode curNode) {
			if(curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new SchemaString(curNode.Value);
		}

		internal SchemaString GettypeCode()
		{
			return GettypeCodeAt(0);
		}
		internal SchemaString typeCode { get { return GettypeCodeAt(0); } }
		internal void RemovetypeCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
		}
		internal void RemovetypeCode()
		{
			RemovetypeCodeAt(0);
		}
		internal void AddtypeCode(SchemaString newValue)
		{
			// Skips values that report IsNull(). Otherwise it appends the value's ToString() as
			// the typeCode attribute.
			if(!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
		}
		internal void InserttypeCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}
		internal void ReplacetypeCodeAt(SchemaString newValue, int index)
		{
			// Writes newValue.ToString() without the IsNull check that Add and Insert make.
			ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
		}

		/// <summary>
		/// Enumerates by index against the live typeCodeCount, in the same way as the nullFlavor
		/// enumerator.
		/// </summary>
		internal class typeCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Authenticator parent;
			internal typeCodeEnumerator(POCD_MT000040_Authenticator par)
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
		/// Enumerates the realmCode elements. Unlike the attribute collections, it can yield any
		/// number of items.
		/// </summary>
		internal class realmCodeCollection : IEnumerable
		{
			private POCD_MT000040_Authenticator parent;
			internal POCD_MT000040_Authenticator Parent
			{
				set { parent = value; }
			}
			internal realmCodeEnumerator GetEnumerator()
			{
				return new realmCodeEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
		}
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
		internal static int GetrealmCodeMinCount() { return 0; }
		internal static int realmCodeMinCount { get { return 0; } }
		/// <summary>
		/// int.MaxValue is used as an unbounded maximum: realmCode may repeat any number of times,
		/// and no count below that is enforced here.
		/// </summary>
		internal static int GetrealmCodeMaxCount() { return int.MaxValue; }
		internal static int realmCodeMaxCount { get { return int.MaxValue; } }
		internal int GetrealmCodeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
		}
		/// <summary>
		/// Counts only realmCode elements in the urn:hl7-org:v3 namespace. An element with the same
		/// local name in another namespace is not counted.
		/// </summary>
		internal int realmCodeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); } }
		internal bool HasrealmCode() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode") ;
		}
		internal CS2 NewrealmCode()
		{
			// CreateElement makes an element owned by this document but not yet placed in the
			// tree. The CS2 wrapper must be passed to AddrealmCode, InsertrealmCodeAt or
			// ReplacerealmCodeAt before it shows up in counts or enumeration.
			return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
		}
		internal CS2 GetrealmCodeAt(int index)
		{
			// Wraps the indexed element node itself in a CS2 rather than reading a text value,
			// which is how all the element children are returned.
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
		}

		internal XmlNode GetStartingrealmCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode" );
		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode );
		}

		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) {
			if(curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			// Wraps the cursor node without searching again, so the cursor walk avoids the indexed
			// lookup that GetrealmCodeAt repeats for each index.
			return new CS2(curNode);
		}

		internal CS2 GetrealmCode()
		{
			return GetrealmCodeAt(0);
		}
		internal CS2 realmCode { get { return GetrealmCodeAt(0); } }
		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}
		internal void RemoverealmCode()
		{
			// Removes every realmCode, not just the first one. Index 0 is removed again and again
			// until HasrealmCode is false, because each removal moves the next element to index 0.
			while(HasrealmCode())
				RemoverealmCodeAt(0);
		}
		internal void AddrealmCode(CS2 newValue)
		{
			// Hands the whole CS2 wrapper to the base helper together with the element name and
			// namespace. No null or empty check is made here, unlike for the attribute values.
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
		/// Re-reads realmCodeCount on each MoveNext. For example, with three realmCode elements it
		/// yields indexes 0, 1 and 2 and stops when nIndex reaches 3.
		/// </summary>
		internal class realmCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Authenticator parent;
			internal realmCodeEnumerator(POCD_MT000040_Authenticator par)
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
				get { return(parent.GetrealmCodeAt(nIndex)); }
			}
			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}

		/// <summary>
		/// Enumerates the typeId element children. At most one is expected, but the collection
		/// reports whatever the DOM holds.
		/// </summary>
		internal class typeIdCollection : IEnumerable
		{
			private POCD_MT000040_Authenticator parent;
			internal POCD_MT000040_Authenticator Parent
			{
				set { parent = value; }
			}
			internal typeIdEnumerator GetEnumerator()
			{
				return new typeIdEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
		}
		internal typeIdCollection MytypeIds = new typeIdCollection();
		/// <summary>
		/// typeId is optional and single, with a minimum of 0 and a maximum of 1. Like the other
		/// limits, these are reported but not enforced.
		/// </summary>
		internal static int GettypeIdMinCount() { return 0; }
		internal static int typeIdMinCount { get { return 0; } }
		internal static int GettypeIdMaxCount() { return 1; }
		internal static int typeIdMaxCount { get { return 1; } }
		internal int GettypeIdCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
		}
		internal int typeIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); } }
		internal bool HastypeId() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId") ;
		}
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			// Creates an unattached typeId element in the urn:hl7-org:v3 namespace and wraps it in
			// POCD_MT000040_InfrastructureRoot_typeId, ready to pass to AddtypeId.
			return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
		}

		internal XmlNode GetStartingtypeIdCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId" );
		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode );
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) {
			if(curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return GettypeIdAt(0);
		}
		internal POCD_MT000040_InfrastructureRoot_typeId typeId { get { return GettypeIdAt(0); } }
		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}
		/// <summary>
		/// Removes only index 0, unlike the realmCode and templateId removers. Any extra typeId
		/// elements are left in place.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}
		internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
		{
			// Appends without checking typeIdMaxCount, so a second call leaves two typeId
			// children, and typeIdCount then returns 2.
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
		/// Enumerates typeId elements by index against the live count, in the same way as the other
		/// enumerators in this class.
		/// </summary>
		internal class typeIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Authenticator parent;
			internal typeIdEnumerator(POCD_MT000040_Authenticator par)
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
		/// Enumerates templateId elements, each wrapped as II. The count is unbounded, like
		/// realmCode.
		/// </summary>
		internal class templateIdCollection : IEnumerable
		{
			private POCD_MT000040_Authenticator parent;
			internal POCD_MT000040_Authenticator Parent
			{
				set { parent = value; }
			}
			internal templateIdEnumerator GetEnumerator()
			{
				return new templateIdEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
		}
		internal templateIdCollection MytemplateIds = new templateIdCollection();
		internal static int GettemplateIdMinCount() { return 0; }
		internal static int templateIdMinCount { get { return 0; } }
		/// <summary>
		/// int.MaxValue marks templateId as repeatable without any limit.
		/// </summary>
		internal static int GettemplateIdMaxCount() { return int.MaxValue; }
		internal static int templateIdMaxCount { get { return int.MaxValue; } }
		internal int GettemplateIdCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
		}
		internal int templateIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); } }
		internal bool HastemplateId() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId") ;
		}
		internal II NewtemplateId()
		{
			// Creates an unattached templateId element in the urn:hl7-org:v3 namespace and wraps
			// it in an II. It becomes a child only after it is added, inserted or replaced.
			return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
		}
		internal II GettemplateIdAt(int index)
		{
			return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
		}

		internal XmlNode GetStartingtemplateIdCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId" );
		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode );
		}

		internal II GettemplateIdValueAtCursor(XmlNode curNode) {
			if(curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new II(curNode);
		}

		/// <summary>
		/// Returns only the first templateId. To read every templateId, use the collection, the
		/// cursor walk or indexes up to templateIdCount.
		/// </summary>
		internal II GettemplateId()
		{
			return GettemplateIdAt(0);
		}
		internal II templateId { get { return GettemplateIdAt(0); } }
		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}
		internal void RemovetemplateId()
		{
			// Removes every templateId by deleting index 0 repeatedly until none is left. With two
			// children, it loops twice and then HastemplateId returns false.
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
		/// With two templateId elements, MoveNext returns true for indexes 0 and 1, and returns
		/// false when nIndex becomes 2.
		/// </summary>
		internal class templateIdEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Authenticator parent;
			internal templateIdEnumerator(POCD_MT000040_Authenticator par)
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
		/// Enumerates the time element, which the limits below mark as required and single.
		/// </summary>
		internal class timeCollection : IEnumerable
		{
			private POCD_MT000040_Authenticator parent;
			internal POCD_MT000040_Authenticator Parent
			{
				set { parent = value; }
			}
			internal timeEnumerator GetEnumerator()
			{
				return new timeEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
		}
		internal timeCollection Mytimes = new timeCollection();
		/// <summary>
		/// time is required exactly once: the minimum and the maximum are both 1. This class checks
		/// neither value when elements are added or removed.
		/// </summary>
		internal static int GettimeMinCount() { return 1; }
		internal static int timeMinCount { get { return 1; } }
		internal static int GettimeMaxCount() { return 1; }
		internal static int timeMaxCount { get { return 1; } }
		internal int GettimeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
		}
		internal int timeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time"); } }
		internal bool Hastime() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "time") ;
		}
		internal TS2 Newtime()
		{
			// Creates an unattached time element in the urn:hl7-org:v3 namespace and wraps it in a
			// TS2, to be placed with Addtime, InserttimeAt or ReplacetimeAt.
			return new TS2(domNode.OwnerDocument.CreateElement("time", "urn:hl7-org:v3"));
		}
		internal TS2 GettimeAt(int index)
		{
			return new TS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index));
		}

		internal XmlNode GetStartingtimeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time" );
		}

		internal XmlNode GetAdvancedtimeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", curNode );
		}

		internal TS2 GettimeValueAtCursor(XmlNode curNode) {
			if(curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new TS2(curNode);
		}

		/// <summary>
		/// Assumes the single required time element is at index 0. What happens when it is absent
		/// depends on GetDomChildAt.
		/// </summary>
		internal TS2 Gettime()
		{
			return GettimeAt(0);
		}
		internal TS2 time { get { return GettimeAt(0); } }
		internal void RemovetimeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index);
		}
		internal void Removetime()
		{
			// Removes only index 0. After this call timeCount can drop below timeMinCount, and
			// nothing here restores it.
			RemovetimeAt(0);
		}
		internal void Addtime(TS2 newValue)
		{
			// Appends another time element whether or not one already exists. To swap the value,
			// ReplacetimeAt(value, 0) keeps the count at 1.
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
		/// Enumerates time elements by index against the live timeCount.
		/// </summary>
		internal class timeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Authenticator parent;
			internal timeEnumerator(POCD_MT000040_Authenticator par)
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
				get { return(parent.GettimeAt(nIndex)); }
			}
			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}

		/// <summary>
		/// Enumerates the signatureCode element, wrapped as CS2 in the same way as realmCode.
		/// </summary>
		internal class signatureCodeCollection : IEnumerable
		{
			private POCD_MT000040_Authenticator parent;
			internal POCD_MT000040_Authenticator Parent
			{
				set { parent = value; }
			}
			internal signatureCodeEnumerator GetEnumerator()
			{
				return new signatureCodeEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
		}
		internal signatureCodeCollection MysignatureCodes = new signatureCodeCollection();
		/// <summary>
		/// signatureCode is required exactly once: the minimum and the maximum are both 1. These
		/// are constants that callers can check against GetsignatureCodeCount.
		/// </summary>
		internal static int GetsignatureCodeMinCount() { return 1; }
		internal static int signatureCodeMinCount { get { return 1; } }
		internal static int GetsignatureCodeMaxCount() { return 1; }
		internal static int signatureCodeMaxCount { get { return 1; } }
		internal int GetsignatureCodeCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "signatureCode");
		}
		internal int signatureCodeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "signatureCode"); } }
		internal bool HassignatureCode() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "signatureCode") ;
		}
		internal CS2 NewsignatureCode()
		{
			// Creates an unattached signatureCode element in the urn:hl7-org:v3 namespace and
			// wraps it in a CS2. The new node is not part of the tree until it is added.
			return new CS2(domNode.OwnerDocument.CreateElement("signatureCode", "urn:hl7-org:v3"));
		}
		internal CS2 GetsignatureCodeAt(int index)
		{
			return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "signatureCode", index));
		}

		internal XmlNode GetStartingsignatureCodeCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "signatureCode" );
		}

		internal XmlNode GetAdvancedsignatureCodeCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "signatureCode", curNode );
		}

		internal CS2 GetsignatureCodeValueAtCursor(XmlNode curNode) {
			if(curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new CS2(curNode);
		}

		internal CS2 GetsignatureCode()
		{
			return GetsignatureCodeAt(0);
		}
		internal CS2 signatureCode { get { return GetsignatureCodeAt(0); } }
		internal void RemovesignatureCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "signatureCode", index);
		}
		internal void RemovesignatureCode()
		{
			// Removes only the first signatureCode, which is enough when the single-occurrence
			// limit holds.
			RemovesignatureCodeAt(0);
		}
		internal void AddsignatureCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "signatureCode", newValue);
		}
		internal void InsertsignatureCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "signatureCode", index, newValue);
		}
		internal void ReplacesignatureCodeAt(CS2 newValue, int index)
		{
			// Replacing index 0 is how to change the signature code while keeping exactly one
			// element.
			ReplaceDomElementAt("urn:hl7-org:v3", "signatureCode", index, newValue);
		}

		/// <summary>
		/// Enumerates signatureCode elements by index against the live count.
		/// </summary>
		internal class signatureCodeEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Authenticator parent;
			internal signatureCodeEnumerator(POCD_MT000040_Authenticator par)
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
				return(nIndex < parent.signatureCodeCount);
			}
			internal CS2 Current
			{
				get { return(parent.GetsignatureCodeAt(nIndex)); }
			}
			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}

		/// <summary>
		/// Enumerates the assignedEntity child, wrapped as POCD_MT000040_AssignedEntity.
		/// </summary>
		internal class assignedEntityCollection : IEnumerable
		{
			private POCD_MT000040_Authenticator parent;
			internal POCD_MT000040_Authenticator Parent
			{
				set { parent = value; }
			}
			internal assignedEntityEnumerator GetEnumerator()
			{
				return new assignedEntityEnumerator(parent);
			}
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (IEnumerator) GetEnumerator();
			}
		}
		internal assignedEntityCollection MyassignedEntitys = new assignedEntityCollection();
		/// <summary>
		/// assignedEntity is required exactly once: the minimum and the maximum are both 1. As with
		/// the other items, these values are only reported.
		/// </summary>
		internal static int GetassignedEntityMinCount() { return 1; }
		internal static int assignedEntityMinCount { get { return 1; } }
		internal static int GetassignedEntityMaxCount() { return 1; }
		internal static int assignedEntityMaxCount { get { return 1; } }
		internal int GetassignedEntityCount() {
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
		}
		internal int assignedEntityCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedEntity"); } }
		internal bool HasassignedEntity() {
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity") ;
		}
		internal POCD_MT000040_AssignedEntity NewassignedEntity()
		{
			// Creates an unattached assignedEntity element in the urn:hl7-org:v3 namespace. Its
			// own children can be filled through the wrapper before or after it is added here.
			return new POCD_MT000040_AssignedEntity(domNode.OwnerDocument.CreateElement("assignedEntity", "urn:hl7-org:v3"));
		}
		internal POCD_MT000040_AssignedEntity GetassignedEntityAt(int index)
		{
			return new POCD_MT000040_AssignedEntity(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index));
		}

		internal XmlNode GetStartingassignedEntityCursor() {
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity" );
		}

		internal XmlNode GetAdvancedassignedEntityCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", curNode );
		}

		internal POCD_MT000040_AssignedEntity GetassignedEntityValueAtCursor(XmlNode curNode) {
			if(curNode==null)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			// Wraps the cursor node directly in a POCD_MT000040_AssignedEntity.
			return new POCD_MT000040_AssignedEntity(curNode);
		}

		internal POCD_MT000040_AssignedEntity GetassignedEntity()
		{
			return GetassignedEntityAt(0);
		}
		internal POCD_MT000040_AssignedEntity assignedEntity { get { return GetassignedEntityAt(0); } }
		internal void RemoveassignedEntityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index);
		}
		internal void RemoveassignedEntity()
		{
			// Removes only index 0, so with exactly one assignedEntity the count becomes 0.
			RemoveassignedEntityAt(0);
		}
		internal void AddassignedEntity(POCD_MT000040_AssignedEntity newValue)
		{
			// Appends a new assignedEntity whether or not one already exists. Use
			// ReplaceassignedEntityAt at index 0 to keep a single child.
			AppendDomElement("urn:hl7-org:v3", "assignedEntity", newValue);
		}
		internal void InsertassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
		}
		internal void ReplaceassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
		}

		/// <summary>
		/// Enumerates assignedEntity elements by index against the live assignedEntityCount.
		/// </summary>
		internal class assignedEntityEnumerator : IEnumerator
		{
			private int nIndex;
			private POCD_MT000040_Authenticator parent;
			internal assignedEntityEnumerator(POCD_MT000040_Authenticator par)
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
				return(nIndex < parent.assignedEntityCount);
			}
			internal POCD_MT000040_AssignedEntity Current
			{
				get { return(parent.GetassignedEntityAt(nIndex)); }
			}
			object IEnumerator.Current
			{
				get { return(Current); }
			}
		}


		/// <summary>
		/// Binds all eight nested collections to this instance. Every constructor calls it, because
		/// each collection's parent starts as null and its enumerators read counts and items
		/// through that parent.
		/// </summary>
		private void SetCollectionParents()
		{
			// The assignment order does not matter: each collection holds only its parent
			// reference and does not read the DOM until it is enumerated.
			MynullFlavors.Parent = this;
			MytypeCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mytimes.Parent = this;
			MysignatureCodes.Parent = this;
			MyassignedEntitys.Parent = this;
		}
	}
}
