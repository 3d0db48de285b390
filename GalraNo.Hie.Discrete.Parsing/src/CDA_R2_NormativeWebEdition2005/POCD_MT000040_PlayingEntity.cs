/*
 * Gives typed read and write access to one XML node. That node carries three unqualified
 * attributes (nullFlavor, classCode, determinerCode) and seven kinds of child elements in the HL7
 * v3 namespace: realmCode, typeId, templateId, code, quantity, name and desc. Every accessor goes
 * straight to the wrapped DOM through helpers inherited from Node, so counts, lookups and removals
 * read the document as it is at the moment of the call, and this class keeps no copy of any value.
 * Attribute values come back as new NullFlavor or SchemaString objects, and child elements come
 * back as new wrapper objects around the matching XmlNode. Each constructor links the ten nested
 * collection objects to this instance, and their enumerators step through items by index against
 * the live count. AdjustPrefix walks every attribute and element kind in declaration order and
 * recurses into the child wrappers.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Derives from Node, which supplies the wrapped node (domNode) and the DOM helpers such as
	/// GetDomChildAt, AppendDomChild, AppendDomElement and InternalAdjustPrefix that every member
	/// here delegates to.
	/// </summary>
	internal class POCD_MT000040_PlayingEntity : Node
	{
		/// <remarks>
		/// ZeroOrOneDomNode node.
		/// </remarks>
		internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();

		/// <remarks>
		/// ZeroOrOneDomNode node.
		/// </remarks>
		internal classCodeCollection MyclassCodes = new classCodeCollection();

		/// <remarks>
		/// ZeroOrOneDomNode node.
		/// </remarks>
		internal determinerCodeCollection MydeterminerCodes = new determinerCodeCollection();

		/// <remarks>
		/// ZeroOrMoreDomNodes node.
		/// </remarks>
		internal realmCodeCollection MyrealmCodes = new realmCodeCollection();

		/// <remarks>
		/// ZeroOrOneNode POCD_MT000040_InfrastructureRoot.typeId node.
		/// </remarks>
		internal typeIdCollection MytypeIds = new typeIdCollection();

		/// <remarks>
		/// ZeroOrMoreNodes II node.
		/// </remarks>
		internal templateIdCollection MytemplateIds = new templateIdCollection();

		/// <remarks>
		/// ZeroOrOneNode CE node.
		/// </remarks>
		internal codeCollection Mycodes = new codeCollection();

		/// <remarks>
		/// ZeroOrMoreNodes PQ node.
		/// </remarks>
		internal quantityCollection Myquantitys = new quantityCollection();

		/// <remarks>
		/// ZeroOrMoreNodes EN node.
		/// </remarks>
		internal nameCollection Mynames = new nameCollection();

		/// <remarks>
		/// ZeroOrOneNode ED node.
		/// </remarks>
		internal descCollection Mydescs = new descCollection();

		/// <summary>
		/// Pass-through constructor.
		/// </summary>
		internal POCD_MT000040_PlayingEntity(XmlDocument doc)
			: base(doc)
		{
			// The field initializers have already created the ten collection objects when this
			// runs, so only their back-references are left to set. Each of the four constructors
			// ends with this call.
			this.SetCollectionParents();
		}

		/// <summary>
		/// Pass-through constructor.
		/// </summary>
		internal POCD_MT000040_PlayingEntity(XmlNode node)
			: base(node)
		{
			// Needed in this overload as well; the collections get their parent only from
			// SetCollectionParents, not from the base constructor.
			this.SetCollectionParents();
		}

		/// <summary>
		/// Pass-through constructor.
		/// </summary>
		internal POCD_MT000040_PlayingEntity(Node node)
			: base(node)
		{
			// Without this call the collections' parent field would stay null and the first
			// MoveNext on any of their enumerators would throw a NullReferenceException when it
			// reads the count.
			this.SetCollectionParents();
		}

		/// <summary>
		/// Pass-through constructor.
		/// </summary>
		internal POCD_MT000040_PlayingEntity(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			// The namespace, prefix and name passed here go to the base constructor as given.
			// Every child accessor in this class still looks up its elements in urn:hl7-org:v3,
			// whatever namespace this node itself was created with.
			this.SetCollectionParents();
		}

		/// <summary>
		/// Calls InternalAdjustPrefix on each attribute and child element that this type knows, in
		/// the order the fields are declared. Attributes are matched in the empty namespace and
		/// passed false. Elements are matched in urn:hl7-org:v3, passed true, and then wrapped in
		/// their own type so that type's AdjustPrefix handles their descendants. Nodes with other
		/// names or namespaces are not visited here.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Uses the same cursor walk as GetStartingnullFlavorCursor and
			// GetAdvancednullFlavorCursor: start at the first match and step until the helper
			// returns null. With no such attribute the body never runs.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
				InternalAdjustPrefix(curNode, false);
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "classCode");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Attribute, "", "classCode", curNode))
				InternalAdjustPrefix(curNode, false);
			// The three attribute loops only adjust the attribute itself; attributes have no
			// children, so nothing is wrapped or recursed into.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "determinerCode");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode))
				InternalAdjustPrefix(curNode, false);
			// The element loops differ from the attribute loops in two ways: they match in
			// urn:hl7-org:v3 and pass true, and each match is also wrapped so its own subtree is
			// adjusted.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// A throwaway CS2 is built around curNode only to recurse; the wrapper is not
				// kept. The order is depth first: this element's prefix is adjusted before its
				// descendants.
				new CS2(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// The typeId child is recursed into through its own generated type, so the prefix
				// work for its subtree is whatever that type's AdjustPrefix does.
				new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Every templateId match is visited, not only the first, because the cursor keeps
				// advancing until null.
				new II(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// Same steps for code, wrapped as CE.
				new CE(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "quantity");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "quantity", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// quantity children are wrapped as PQ for recursion; there can be any number of
				// them.
				new PQ(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// name children are wrapped as EN for recursion.
				new EN(curNode).AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "desc");
			     curNode != null;
			     curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "desc", curNode))
			{
				InternalAdjustPrefix(curNode, true);
				// desc is the last kind visited; it is wrapped as ED.
				new ED(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Static schema limits: nullFlavor may appear zero or one time. These are constants, and
		/// no method in this class reads them, so AddnullFlavor and InsertnullFlavorAt do not
		/// consult them.
		/// </summary>
		internal static int GetnullFlavorMinCount()
		{
			return (0);
		}

		/// <summary>
		/// Property form of the same constant. The method and property each hard-code 0, so a
		/// change to the limit has to be made in both.
		/// </summary>
		internal static int nullFlavorMinCount
		{
			get
			{
				return (0);
			}
		}

		/// <summary>
		/// Maximum of 1. By contrast, realmCode, templateId, quantity and name report int.MaxValue.
		/// </summary>
		internal static int GetnullFlavorMaxCount()
		{
			return (1);
		}

		internal static int nullFlavorMaxCount
		{
			get
			{
				return (1);
			}
		}

		/// <summary>
		/// Counts matching attributes on the wrapped node at each call. XML allows one attribute
		/// per qualified name on an element, so for an attribute the result is 0 or 1.
		/// </summary>
		internal int GetnullFlavorCount()
		{
			return (DomChildCount(NodeType.Attribute, "", 
			    "nullFlavor"));
		}

		/// <summary>
		/// The same live count as GetnullFlavorCount. nullFlavorEnumerator.MoveNext compares its
		/// index against this property.
		/// </summary>
		internal int nullFlavorCount
		{
			get
			{
				return (DomChildCount(NodeType.Attribute, "", 
				    "nullFlavor"));
			}
		}

		/// <summary>
		/// Looks only in the empty namespace, the same one every nullFlavor accessor passes. A
		/// nullFlavor attribute in any other namespace is neither found nor counted.
		/// </summary>
		internal bool HasnullFlavor()
		{
			return (HasDomChild(NodeType.Attribute, "", "nullFlavor"));
		}

		/// <summary>
		/// Returns a detached default value. Nothing is written to the DOM here; the value has to
		/// be passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
		/// </summary>
		internal NullFlavor NewnullFlavor()
		{
			return (new NullFlavor());
		}

		/// <summary>
		/// Finds the index-th matching attribute, reads its text with GetDomNodeValue and wraps
		/// that string in a new NullFlavor. For a single attribute, index 0 is the only position,
		/// and that is what GetnullFlavor and the nullFlavor property pass.
		/// </summary>
		internal NullFlavor GetnullFlavorAt(int index)
		{
			return (new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", 
			    "nullFlavor", index))));
		}

		/// <summary>
		/// Cursor alternative to indexed access. It returns the first matching attribute node, or
		/// null when there is none.
		/// </summary>
		internal XmlNode GetStartingnullFlavorCursor()
		{
			return (GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"));
		}

		/// <summary>
		/// Given the current cursor, returns the next matching node or null. A loop ends when null
		/// comes back, as in AdjustPrefix.
		/// </summary>
		internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode));
		}

		/// <summary>
		/// A null cursor means the walk has ended. Asking for its value raises an XmlException with
		/// the message Out of range instead of dereferencing null.
		/// </summary>
		internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			// Reads XmlNode.Value directly, which for an attribute node is its text. The result is
			// the same as GetnullFlavorAt at the matching index.
			return (new NullFlavor(curNode.Value));
		}

		/// <summary>
		/// Shortcut for index 0.
		/// </summary>
		internal NullFlavor GetnullFlavor()
		{
			return (GetnullFlavorAt(0));
		}

		/// <summary>
		/// Property form of GetnullFlavor. It calls GetnullFlavorAt(0) afresh on each read.
		/// </summary>
		internal NullFlavor nullFlavor
		{
			get
			{
				return (GetnullFlavorAt(0));
			}
		}

		/// <summary>
		/// Removes the index-th nullFlavor attribute through the base helper.
		/// </summary>
		internal void RemovenullFlavorAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
		}

		/// <summary>
		/// Removes only index 0. Because the attribute is limited to one, that clears it; the
		/// multi-valued Remove methods such as RemoverealmCode loop instead.
		/// </summary>
		internal void RemovenullFlavor()
		{
			RemovenullFlavorAt(0);
		}

		/// <summary>
		/// Does nothing when the value reports IsNull, so an empty NullFlavor never produces an
		/// attribute. Otherwise it writes the ToString text through AppendDomChild.
		/// </summary>
		internal void AddnullFlavor(NullFlavor newValue)
		{
			if(newValue.IsNull()) return;
			AppendDomChild(NodeType.Attribute, "", "nullFlavor", 
			    newValue.ToString());
		}

		/// <summary>
		/// Uses the same IsNull guard as AddnullFlavor, then inserts the ToString text at index.
		/// </summary>
		internal void InsertnullFlavorAt(NullFlavor newValue, int index)
		{
			if(newValue.IsNull()) return;
			InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull test here; newValue.ToString() is passed as is to ReplaceDomChildAt.
		/// </summary>
		internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
		}

		/// <summary>
		/// classCode follows the nullFlavor pattern member for member, except that its values are
		/// SchemaString rather than NullFlavor.
		/// </summary>
		internal static int GetclassCodeMinCount()
		{
			return (0);
		}

		internal static int classCodeMinCount
		{
			get
			{
				return (0);
			}
		}

		internal static int GetclassCodeMaxCount()
		{
			return (1);
		}

		internal static int classCodeMaxCount
		{
			get
			{
				return (1);
			}
		}

		/// <summary>
		/// Counts matching attributes live, in the empty namespace; the result is 0 or 1 for the
		/// same reason as nullFlavor.
		/// </summary>
		internal int GetclassCodeCount()
		{
			return (DomChildCount(NodeType.Attribute, "", 
			    "classCode"));
		}

		internal int classCodeCount
		{
			get
			{
				return (DomChildCount(NodeType.Attribute, "", 
				    "classCode"));
			}
		}

		internal bool HasclassCode()
		{
			return (HasDomChild(NodeType.Attribute, "", "classCode"));
		}

		/// <summary>
		/// Returns a new SchemaString with no link to the DOM. The same type also serves
		/// determinerCode.
		/// </summary>
		internal SchemaString NewclassCode()
		{
			return (new SchemaString());
		}

		/// <summary>
		/// Reads the index-th classCode attribute's text and wraps it in a new SchemaString at each
		/// call.
		/// </summary>
		internal SchemaString GetclassCodeAt(int index)
		{
			return (new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", 
			    "classCode", index))));
		}

		internal XmlNode GetStartingclassCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Attribute, "", "classCode"));
		}

		internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Attribute, "", "classCode", curNode));
		}

		/// <summary>
		/// A null cursor throws XmlException Out of range; any other node has its Value wrapped as
		/// a SchemaString.
		/// </summary>
		internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new SchemaString(curNode.Value));
		}

		internal SchemaString GetclassCode()
		{
			return (GetclassCodeAt(0));
		}

		internal SchemaString classCode
		{
			get
			{
				return (GetclassCodeAt(0));
			}
		}

		internal void RemoveclassCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
		}

		/// <summary>
		/// Removes only the first classCode. With a limit of one attribute, that removes it
		/// entirely.
		/// </summary>
		internal void RemoveclassCode()
		{
			RemoveclassCodeAt(0);
		}

		/// <summary>
		/// Example: a SchemaString whose IsNull is true leaves the node untouched, and any other
		/// value becomes a classCode attribute holding its ToString text.
		/// </summary>
		internal void AddclassCode(SchemaString newValue)
		{
			if(newValue.IsNull()) return;
			AppendDomChild(NodeType.Attribute, "", "classCode", 
			    newValue.ToString());
		}

		internal void InsertclassCodeAt(SchemaString newValue, int index)
		{
			if(newValue.IsNull()) return;
			InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		internal void ReplaceclassCodeAt(SchemaString newValue, int index)
		{
			// Like ReplacenullFlavorAt, this has no IsNull check before writing the ToString text.
			ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
		}

		/// <summary>
		/// determinerCode has the same 0..1 limits and SchemaString values as classCode.
		/// </summary>
		internal static int GetdeterminerCodeMinCount()
		{
			return (0);
		}

		internal static int determinerCodeMinCount
		{
			get
			{
				return (0);
			}
		}

		internal static int GetdeterminerCodeMaxCount()
		{
			return (1);
		}

		internal static int determinerCodeMaxCount
		{
			get
			{
				return (1);
			}
		}

		/// <summary>
		/// A live count of determinerCode attributes in the empty namespace.
		/// </summary>
		internal int GetdeterminerCodeCount()
		{
			return (DomChildCount(NodeType.Attribute, "", 
			    "determinerCode"));
		}

		internal int determinerCodeCount
		{
			get
			{
				return (DomChildCount(NodeType.Attribute, "", 
				    "determinerCode"));
			}
		}

		internal bool HasdeterminerCode()
		{
			return (HasDomChild(NodeType.Attribute, "", "determinerCode"));
		}

		internal SchemaString NewdeterminerCode()
		{
			return (new SchemaString());
		}

		/// <summary>
		/// Builds a new SchemaString from the index-th determinerCode attribute's text.
		/// </summary>
		internal SchemaString GetdeterminerCodeAt(int index)
		{
			return (new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", 
			    "determinerCode", index))));
		}

		internal XmlNode GetStartingdeterminerCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Attribute, "", "determinerCode"));
		}

		internal XmlNode GetAdvanceddeterminerCodeCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Attribute, "", "determinerCode", curNode));
		}

		internal SchemaString GetdeterminerCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new SchemaString(curNode.Value));
		}

		/// <summary>
		/// Shortcut for index 0, the only slot a single attribute can fill.
		/// </summary>
		internal SchemaString GetdeterminerCode()
		{
			return (GetdeterminerCodeAt(0));
		}

		internal SchemaString determinerCode
		{
			get
			{
				return (GetdeterminerCodeAt(0));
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
		/// Skips IsNull values; anything else is appended as an attribute holding its ToString
		/// text.
		/// </summary>
		internal void AdddeterminerCode(SchemaString newValue)
		{
			if(newValue.IsNull()) return;
			AppendDomChild(NodeType.Attribute, "", "determinerCode", 
			    newValue.ToString());
		}

		internal void InsertdeterminerCodeAt(SchemaString newValue, int index)
		{
			if(newValue.IsNull()) return;
			InsertDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() at index without an IsNull test.
		/// </summary>
		internal void ReplacedeterminerCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "determinerCode", index, newValue.ToString());
		}

		/// <summary>
		/// realmCode is the first element member: zero or more realmCode children in
		/// urn:hl7-org:v3.
		/// </summary>
		internal static int GetrealmCodeMinCount()
		{
			return (0);
		}

		internal static int realmCodeMinCount
		{
			get
			{
				return (0);
			}
		}

		/// <summary>
		/// Returns int.MaxValue, the largest count an int can express, instead of a fixed upper
		/// limit.
		/// </summary>
		internal static int GetrealmCodeMaxCount()
		{
			return (int.MaxValue);
		}

		internal static int realmCodeMaxCount
		{
			get
			{
				return (int.MaxValue);
			}
		}

		/// <summary>
		/// Counts child elements named realmCode in urn:hl7-org:v3. A realmCode in another
		/// namespace, or in none, is not counted.
		/// </summary>
		internal int GetrealmCodeCount()
		{
			return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
			    "realmCode"));
		}

		internal int realmCodeCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
				    "realmCode"));
			}
		}

		/// <summary>
		/// True once at least one realmCode child exists. RemoverealmCode uses this as its loop
		/// test.
		/// </summary>
		internal bool HasrealmCode()
		{
			return (HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}

		/// <summary>
		/// Creates an unattached realmCode element in the wrapped node's owner document and wraps
		/// it in CS2. It becomes a child only when passed to AddrealmCode, InsertrealmCodeAt or
		/// ReplacerealmCodeAt.
		/// </summary>
		internal CS2 NewrealmCode()
		{
			return (new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Each call builds a new CS2 around the index-th matching element. Two calls with the same
		/// index give two wrapper objects over one node.
		/// </summary>
		internal CS2 GetrealmCodeAt(int index)
		{
			return (new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", 
			    "realmCode", index)));
		}

		internal XmlNode GetStartingrealmCodeCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"));
		}

		internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode));
		}

		/// <summary>
		/// Wraps the cursor node itself; a null cursor throws XmlException Out of range, as in the
		/// attribute versions.
		/// </summary>
		internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new CS2(curNode));
		}

		/// <summary>
		/// Shortcut for the first realmCode only; the others need GetrealmCodeAt or the enumerator.
		/// </summary>
		internal CS2 GetrealmCode()
		{
			return (GetrealmCodeAt(0));
		}

		internal CS2 realmCode
		{
			get
			{
				return (GetrealmCodeAt(0));
			}
		}

		internal void RemoverealmCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
		}

		/// <summary>
		/// Removes index 0 until HasrealmCode is false, so every realmCode child goes. A forward
		/// loop with a live count would leave some behind: with three children, removing index 0
		/// and then index 1 drops the count to 1, and the loop stops with one child left.
		/// </summary>
		internal void RemoverealmCode()
		{
			while(HasrealmCode())
				RemoverealmCodeAt(0);
		}

		/// <summary>
		/// Unlike the attribute Add methods, there is no IsNull guard here. The CS2 is handed to
		/// AppendDomElement along with the realmCode name and namespace.
		/// </summary>
		internal void AddrealmCode(CS2 newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
		}

		/// <summary>
		/// Inserts the CS2 at index among the realmCode children, with the same name and namespace
		/// as AddrealmCode.
		/// </summary>
		internal void InsertrealmCodeAt(CS2 newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// Replaces the realmCode at index with the given CS2 through the base helper.
		/// </summary>
		internal void ReplacerealmCodeAt(CS2 newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
		}

		/// <summary>
		/// typeId is an element limited to 0..1 and wrapped by the generated
		/// POCD_MT000040_InfrastructureRoot_typeId type.
		/// </summary>
		internal static int GettypeIdMinCount()
		{
			return (0);
		}

		internal static int typeIdMinCount
		{
			get
			{
				return (0);
			}
		}

		internal static int GettypeIdMaxCount()
		{
			return (1);
		}

		internal static int typeIdMaxCount
		{
			get
			{
				return (1);
			}
		}

		/// <summary>
		/// A live count of typeId elements in urn:hl7-org:v3, read again at every call.
		/// </summary>
		internal int GettypeIdCount()
		{
			return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
			    "typeId"));
		}

		internal int typeIdCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
				    "typeId"));
			}
		}

		internal bool HastypeId()
		{
			return (HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}

		/// <summary>
		/// Creates a detached typeId element in the owner document. It only joins the tree through
		/// AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
		{
			return (new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th typeId element in a new typeId object at each call.
		/// </summary>
		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
		{
			return (new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", 
			    "typeId", index)));
		}

		internal XmlNode GetStartingtypeIdCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"));
		}

		internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode));
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new POCD_MT000040_InfrastructureRoot_typeId(curNode));
		}

		internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
		{
			return (GettypeIdAt(0));
		}

		internal POCD_MT000040_InfrastructureRoot_typeId typeId
		{
			get
			{
				return (GettypeIdAt(0));
			}
		}

		internal void RemovetypeIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
		}

		/// <summary>
		/// Removes only the first typeId, which clears it under the limit of one. If a document
		/// held two, one would remain after this call.
		/// </summary>
		internal void RemovetypeId()
		{
			RemovetypeIdAt(0);
		}

		/// <summary>
		/// Appends the wrapper's element as a typeId child in urn:hl7-org:v3, with no IsNull check.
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
		/// templateId is a repeating element: zero or more, each wrapped as II.
		/// </summary>
		internal static int GettemplateIdMinCount()
		{
			return (0);
		}

		internal static int templateIdMinCount
		{
			get
			{
				return (0);
			}
		}

		internal static int GettemplateIdMaxCount()
		{
			return (int.MaxValue);
		}

		internal static int templateIdMaxCount
		{
			get
			{
				return (int.MaxValue);
			}
		}

		/// <summary>
		/// Counts templateId children live; the templateIdEnumerator compares against this value.
		/// </summary>
		internal int GettemplateIdCount()
		{
			return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
			    "templateId"));
		}

		internal int templateIdCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
				    "templateId"));
			}
		}

		internal bool HastemplateId()
		{
			return (HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}

		/// <summary>
		/// Creates a detached templateId element in the same owner document and wraps it in II;
		/// nothing is attached until an Add, Insert or Replace call.
		/// </summary>
		internal II NewtemplateId()
		{
			return (new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Builds a new II around the index-th templateId element.
		/// </summary>
		internal II GettemplateIdAt(int index)
		{
			return (new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", 
			    "templateId", index)));
		}

		internal XmlNode GetStartingtemplateIdCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"));
		}

		internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode));
		}

		/// <summary>
		/// Throws XmlException Out of range on a null cursor; otherwise wraps that node in II.
		/// </summary>
		internal II GettemplateIdValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new II(curNode));
		}

		internal II GettemplateId()
		{
			return (GettemplateIdAt(0));
		}

		internal II templateId
		{
			get
			{
				return (GettemplateIdAt(0));
			}
		}

		internal void RemovetemplateIdAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
		}

		/// <summary>
		/// Uses the same remove-from-front loop as RemoverealmCode, so every templateId child is
		/// removed.
		/// </summary>
		internal void RemovetemplateId()
		{
			while(HastemplateId())
				RemovetemplateIdAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with no IsNull guard.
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
		/// code is a single optional element (0..1), wrapped as CE.
		/// </summary>
		internal static int GetcodeMinCount()
		{
			return (0);
		}

		internal static int codeMinCount
		{
			get
			{
				return (0);
			}
		}

		internal static int GetcodeMaxCount()
		{
			return (1);
		}

		internal static int codeMaxCount
		{
			get
			{
				return (1);
			}
		}

		/// <summary>
		/// A live count of code children in urn:hl7-org:v3.
		/// </summary>
		internal int GetcodeCount()
		{
			return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
			    "code"));
		}

		internal int codeCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
				    "code"));
			}
		}

		internal bool Hascode()
		{
			return (HasDomChild(NodeType.Element, "urn:hl7-org:v3", "code"));
		}

		/// <summary>
		/// Creates a detached code element owned by the same document and wraps it in CE.
		/// </summary>
		internal CE Newcode()
		{
			return (new CE((XmlNode)domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Wraps the index-th code element in a new CE at each call.
		/// </summary>
		internal CE GetcodeAt(int index)
		{
			return (new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", 
			    "code", index)));
		}

		internal XmlNode GetStartingcodeCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "code"));
		}

		internal XmlNode GetAdvancedcodeCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "code", curNode));
		}

		internal CE GetcodeValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new CE(curNode));
		}

		internal CE Getcode()
		{
			return (GetcodeAt(0));
		}

		internal CE code
		{
			get
			{
				return (GetcodeAt(0));
			}
		}

		internal void RemovecodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "code", index);
		}

		/// <summary>
		/// Removes index 0 only, which clears code given its limit of one.
		/// </summary>
		internal void Removecode()
		{
			RemovecodeAt(0);
		}

		/// <summary>
		/// Appends the CE as a code child in urn:hl7-org:v3.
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
		/// quantity repeats without an upper limit, and each item is wrapped as PQ.
		/// </summary>
		internal static int GetquantityMinCount()
		{
			return (0);
		}

		internal static int quantityMinCount
		{
			get
			{
				return (0);
			}
		}

		internal static int GetquantityMaxCount()
		{
			return (int.MaxValue);
		}

		internal static int quantityMaxCount
		{
			get
			{
				return (int.MaxValue);
			}
		}

		/// <summary>
		/// Counts quantity children live at each call.
		/// </summary>
		internal int GetquantityCount()
		{
			return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
			    "quantity"));
		}

		internal int quantityCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
				    "quantity"));
			}
		}

		internal bool Hasquantity()
		{
			return (HasDomChild(NodeType.Element, "urn:hl7-org:v3", "quantity"));
		}

		/// <summary>
		/// Creates a detached quantity element in the owner document and wraps it in PQ.
		/// </summary>
		internal PQ Newquantity()
		{
			return (new PQ((XmlNode)domNode.OwnerDocument.CreateElement("quantity", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Builds a new PQ around the index-th quantity child.
		/// </summary>
		internal PQ GetquantityAt(int index)
		{
			return (new PQ(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", 
			    "quantity", index)));
		}

		internal XmlNode GetStartingquantityCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "quantity"));
		}

		internal XmlNode GetAdvancedquantityCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "quantity", curNode));
		}

		internal PQ GetquantityValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new PQ(curNode));
		}

		internal PQ Getquantity()
		{
			return (GetquantityAt(0));
		}

		internal PQ quantity
		{
			get
			{
				return (GetquantityAt(0));
			}
		}

		internal void RemovequantityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "quantity", index);
		}

		/// <summary>
		/// Removes quantity children from the front until none remain, so all of them go.
		/// </summary>
		internal void Removequantity()
		{
			while(Hasquantity())
				RemovequantityAt(0);
		}

		/// <summary>
		/// Appends the PQ as a new quantity child, with no limit check against quantityMaxCount.
		/// </summary>
		internal void Addquantity(PQ newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "quantity", newValue);
		}

		internal void InsertquantityAt(PQ newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "quantity", index, newValue);
		}

		internal void ReplacequantityAt(PQ newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "quantity", index, newValue);
		}

		/// <summary>
		/// name repeats without an upper limit, and each item is wrapped as EN.
		/// </summary>
		internal static int GetnameMinCount()
		{
			return (0);
		}

		internal static int nameMinCount
		{
			get
			{
				return (0);
			}
		}

		internal static int GetnameMaxCount()
		{
			return (int.MaxValue);
		}

		internal static int nameMaxCount
		{
			get
			{
				return (int.MaxValue);
			}
		}

		/// <summary>
		/// A live count of name children in urn:hl7-org:v3.
		/// </summary>
		internal int GetnameCount()
		{
			return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
			    "name"));
		}

		internal int nameCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
				    "name"));
			}
		}

		internal bool Hasname()
		{
			return (HasDomChild(NodeType.Element, "urn:hl7-org:v3", "name"));
		}

		/// <summary>
		/// Creates a detached name element in the owner document and wraps it in EN.
		/// </summary>
		internal EN Newname()
		{
			return (new EN((XmlNode)domNode.OwnerDocument.CreateElement("name", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Builds a new EN around the index-th name child.
		/// </summary>
		internal EN GetnameAt(int index)
		{
			return (new EN(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", 
			    "name", index)));
		}

		internal XmlNode GetStartingnameCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "name"));
		}

		internal XmlNode GetAdvancednameCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "name", curNode));
		}

		internal EN GetnameValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new EN(curNode));
		}

		internal EN Getname()
		{
			return (GetnameAt(0));
		}

		internal EN name
		{
			get
			{
				return (GetnameAt(0));
			}
		}

		internal void RemovenameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "name", index);
		}

		/// <summary>
		/// Removes every name child by deleting index 0 until Hasname is false.
		/// </summary>
		internal void Removename()
		{
			while(Hasname())
				RemovenameAt(0);
		}

		/// <summary>
		/// Appends the EN as a name child through AppendDomElement.
		/// </summary>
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
		/// desc is a single optional element (0..1), wrapped as ED.
		/// </summary>
		internal static int GetdescMinCount()
		{
			return (0);
		}

		internal static int descMinCount
		{
			get
			{
				return (0);
			}
		}

		internal static int GetdescMaxCount()
		{
			return (1);
		}

		internal static int descMaxCount
		{
			get
			{
				return (1);
			}
		}

		/// <summary>
		/// A live count of desc children in urn:hl7-org:v3.
		/// </summary>
		internal int GetdescCount()
		{
			return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
			    "desc"));
		}

		internal int descCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:hl7-org:v3", 
				    "desc"));
			}
		}

		internal bool Hasdesc()
		{
			return (HasDomChild(NodeType.Element, "urn:hl7-org:v3", "desc"));
		}

		/// <summary>
		/// Creates a detached desc element in the owner document and wraps it in ED.
		/// </summary>
		internal ED Newdesc()
		{
			return (new ED((XmlNode)domNode.OwnerDocument.CreateElement("desc", "urn:hl7-org:v3")));
		}

		/// <summary>
		/// Builds a new ED around the index-th desc child.
		/// </summary>
		internal ED GetdescAt(int index)
		{
			return (new ED(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", 
			    "desc", index)));
		}

		internal XmlNode GetStartingdescCursor()
		{
			return (GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "desc"));
		}

		internal XmlNode GetAdvanceddescCursor(XmlNode curNode)
		{
			return (GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "desc", curNode));
		}

		internal ED GetdescValueAtCursor(XmlNode curNode)
		{
			if(curNode == null)
				throw (new XmlException("Out of range"));
			return (new ED(curNode));
		}

		internal ED Getdesc()
		{
			return (GetdescAt(0));
		}

		internal ED desc
		{
			get
			{
				return (GetdescAt(0));
			}
		}

		internal void RemovedescAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "desc", index);
		}

		/// <summary>
		/// Removes only index 0, which clears desc under its limit of one.
		/// </summary>
		internal void Removedesc()
		{
			RemovedescAt(0);
		}

		/// <summary>
		/// Appends the ED as a desc child.
		/// </summary>
		internal void Adddesc(ED newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "desc", newValue);
		}

		internal void InsertdescAt(ED newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "desc", index, newValue);
		}

		internal void ReplacedescAt(ED newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "desc", index, newValue);
		}

		/// <summary>
		/// Gives each of the ten collections a back-reference to this instance. The collections
		/// hold no items of their own and read everything through it.
		/// </summary>
		private void SetCollectionParents()
		{
			MynullFlavors.Parent = this;
			MyclassCodes.Parent = this;
			MydeterminerCodes.Parent = this;
			MyrealmCodes.Parent = this;
			MytypeIds.Parent = this;
			MytemplateIds.Parent = this;
			Mycodes.Parent = this;
			Myquantitys.Parent = this;
			Mynames.Parent = this;
			Mydescs.Parent = this;
		}

		/// <summary>
		/// Enumerable view over the nullFlavor attribute. It stores only the parent and makes a new
		/// enumerator on every GetEnumerator call, so two loops over it never share a position.
		/// </summary>
		internal class nullFlavorCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			/// <summary>
			/// Write-only. It is set from SetCollectionParents, and the private field is read only
			/// when GetEnumerator hands it to a new enumerator.
			/// </summary>
			internal POCD_MT000040_PlayingEntity Parent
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

			/// <summary>
			/// Explicit IEnumerable implementation that returns the same typed enumerator as a
			/// plain IEnumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		/// <summary>
		/// Index-based enumerator. It takes no snapshot of the items, so each MoveNext rereads the
		/// parent's live count.
		/// </summary>
		internal class nullFlavorEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_PlayingEntity parent;
	    
			internal nullFlavorEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				// Starts before the first item, so the first MoveNext lands on index 0.
				nIndex = -1;
			}

			/// <summary>
			/// Returns to the before-first position; the next MoveNext starts again at index 0.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments, then compares with the live count. Example: with one nullFlavor
			/// attribute, the first call moves from -1 to 0 and returns true, and the second moves
			/// to 1 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nullFlavorCount);
			}

			/// <summary>
			/// Fetches by index on every read, building a new NullFlavor from the attribute's
			/// current text.
			/// </summary>
			internal NullFlavor Current
			{
				get
				{
					return(parent.GetnullFlavorAt(nIndex));
				}
			}

			/// <summary>
			/// The non-generic Current returns the typed value as an object.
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
		/// Same design as nullFlavorCollection, but it yields SchemaString values from the
		/// classCode attribute.
		/// </summary>
		internal class classCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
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

		/// <summary>
		/// Walks classCode by index against the live classCodeCount.
		/// </summary>
		internal class classCodeEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_PlayingEntity parent;
	    
			internal classCodeEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// With no classCode attribute the count is 0, so the first call moves to 0 and returns
			/// false, and the loop body never runs.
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
		/// Enumerable view over determinerCode, built like the other attribute collections.
		/// </summary>
		internal class determinerCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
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
			POCD_MT000040_PlayingEntity parent;
	    
			internal determinerCodeEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Compares the advanced index with the live determinerCodeCount, which is 0 or 1.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.determinerCodeCount);
			}

			internal SchemaString Current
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
		/// Enumerable view over the realmCode children, each one yielded as a CS2.
		/// </summary>
		internal class realmCodeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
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
			POCD_MT000040_PlayingEntity parent;
	    
			internal realmCodeEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Example: with two realmCode children, calls return true at index 0, true at index 1
			/// and false at index 2. The count is read live, so removing the current realmCode
			/// during a loop shifts the next one into the current index, and the next MoveNext
			/// steps past it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.realmCodeCount);
			}

			/// <summary>
			/// Wraps the child at the current index in a new CS2 on every read.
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
		/// Enumerable view over typeId, with at most one item under its schema limit.
		/// </summary>
		internal class typeIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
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
			POCD_MT000040_PlayingEntity parent;
	    
			internal typeIdEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances and checks against the live typeIdCount.
			/// </summary>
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
		/// Enumerable view over the repeating templateId children, each yielded as an II.
		/// </summary>
		internal class templateIdCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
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
			POCD_MT000040_PlayingEntity parent;
	    
			internal templateIdEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances and compares against the live templateIdCount, so children added during the
			/// loop are reached if they land after the current index.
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
		/// Enumerable view over the single optional code element, yielded as a CE.
		/// </summary>
		internal class codeCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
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
			POCD_MT000040_PlayingEntity parent;
	    
			internal codeEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances and checks against the live codeCount.
			/// </summary>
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
		/// Enumerable view over the repeating quantity children, each yielded as a PQ.
		/// </summary>
		internal class quantityCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
			{
				set
				{
					parent = value;
				}
			}

			internal quantityEnumerator GetEnumerator()
			{
				return new quantityEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class quantityEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_PlayingEntity parent;
	    
			internal quantityEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances and compares against the live quantityCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.quantityCount);
			}

			internal PQ Current
			{
				get
				{
					return(parent.GetquantityAt(nIndex));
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
		/// Enumerable view over the repeating name children, each yielded as an EN.
		/// </summary>
		internal class nameCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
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
			POCD_MT000040_PlayingEntity parent;
	    
			internal nameEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances and compares against the live nameCount.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.nameCount);
			}

			internal EN Current
			{
				get
				{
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

		/// <summary>
		/// Enumerable view over the single optional desc element, yielded as an ED.
		/// </summary>
		internal class descCollection : System.Collections.IEnumerable
		{
			private POCD_MT000040_PlayingEntity parent;

			internal POCD_MT000040_PlayingEntity Parent
			{
				set
				{
					parent = value;
				}
			}

			internal descEnumerator GetEnumerator()
			{
				return new descEnumerator(parent);
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}

		internal class descEnumerator : System.Collections.IEnumerator
		{
			int nIndex;
			POCD_MT000040_PlayingEntity parent;
	    
			internal descEnumerator(POCD_MT000040_PlayingEntity par)
			{
				parent = par;
				nIndex = -1;
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Advances and checks against the live descCount, which is 0 or 1 under the schema
			/// limit.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.descCount);
			}

			/// <summary>
			/// Wraps the desc child at the current index in a new ED on every read.
			/// </summary>
			internal ED Current
			{
				get
				{
					return(parent.GetdescAt(nIndex));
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
