/*
 * Wraps one DOM element and gives typed read and write access to seven attributes with no
 * namespace (ID, language, styleCode, align, char, charoff, valign) and to tr child elements in
 * the urn:hl7-org:v3 namespace. Every accessor goes straight to the live DOM through the inherited
 * Node helpers, so no value is cached and each count or value is read again on every call. Each
 * item gets the same family of members: static bounds, count and presence tests, indexed get,
 * cursor walking, and add, insert, replace and remove. Nested collection classes, bound to this
 * instance by every constructor, let callers enumerate each item by index against the DOM as it
 * stands.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Inherits the DOM helpers that every accessor below calls with a node type, a namespace URI
	/// and a local name. Attributes always pass an empty namespace URI, and tr elements pass
	/// urn:hl7-org:v3.
	/// </summary>
	class StrucDoc_Tbody : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Enumerable views, one per item. None of them holds items of its own; each only reaches
		/// back to this instance through the parent that SetCollectionParents assigns. Field
		/// initializers run before any constructor body, so these objects already exist when that
		/// call is made.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();
		internal languageCollection Mylanguages = new languageCollection();
		internal styleCodeCollection MystyleCodes = new styleCodeCollection();
		internal alignCollection Myaligns = new alignCollection();
		/// <summary>
		/// The char2 collection and the char2 members all work on the attribute whose local name is
		/// char.
		/// </summary>
		internal char2Collection Mychar2s = new char2Collection();
		internal charoffCollection Mycharoffs = new charoffCollection();
		internal valignCollection Myvaligns = new valignCollection();
		internal trCollection Mytrs = new trCollection();

		/// <summary>
		/// Each constructor overload ends by binding the collections to the new instance. An
		/// overload that skipped SetCollectionParents would leave the collections with a null
		/// parent, and the first MoveNext on any of their enumerators would throw
		/// NullReferenceException.
		/// </summary>
		internal StrucDoc_Tbody(XmlDocument doc) : base(doc) {SetCollectionParents();}
		internal StrucDoc_Tbody(XmlNode node) : base(node) {SetCollectionParents();}
		internal StrucDoc_Tbody(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) {SetCollectionParents();}
		internal StrucDoc_Tbody(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}

		/// <summary>
		/// Passes each matching attribute, and then each tr element, to InternalAdjustPrefix.
		/// Attributes go with false and tr elements with true. Every loop follows the same cursor
		/// pattern: take the first match, step to the next one, and stop at null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode nodeID = GetDomFirstChild(NodeType.Attribute, "", "ID"); nodeID != null; nodeID = GetDomNextChild(NodeType.Attribute, "", "ID", nodeID))
				InternalAdjustPrefix(nodeID, false);
			for (XmlNode nodelanguage = GetDomFirstChild(NodeType.Attribute, "", "language"); nodelanguage != null; nodelanguage = GetDomNextChild(NodeType.Attribute, "", "language", nodelanguage))
				InternalAdjustPrefix(nodelanguage, false);
			for (XmlNode nodestyleCode = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); nodestyleCode != null; nodestyleCode = GetDomNextChild(NodeType.Attribute, "", "styleCode", nodestyleCode))
				InternalAdjustPrefix(nodestyleCode, false);
			for (XmlNode nodealign = GetDomFirstChild(NodeType.Attribute, "", "align"); nodealign != null; nodealign = GetDomNextChild(NodeType.Attribute, "", "align", nodealign))
				InternalAdjustPrefix(nodealign, false);
			for (XmlNode nodechar2 = GetDomFirstChild(NodeType.Attribute, "", "char"); nodechar2 != null; nodechar2 = GetDomNextChild(NodeType.Attribute, "", "char", nodechar2))
				InternalAdjustPrefix(nodechar2, false);
			for (XmlNode nodecharoff = GetDomFirstChild(NodeType.Attribute, "", "charoff"); nodecharoff != null; nodecharoff = GetDomNextChild(NodeType.Attribute, "", "charoff", nodecharoff))
				InternalAdjustPrefix(nodecharoff, false);
			for (XmlNode nodevalign = GetDomFirstChild(NodeType.Attribute, "", "valign"); nodevalign != null; nodevalign = GetDomNextChild(NodeType.Attribute, "", "valign", nodevalign))
				InternalAdjustPrefix(nodevalign, false);
			// Each tr element is also wrapped in a StrucDoc_Tr, and that wrapper's own
			// AdjustPrefix runs, so the adjustment descends into the row subtree and not just this
			// level.
			for (XmlNode nodetr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "tr"); nodetr != null; nodetr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "tr", nodetr))
			{		InternalAdjustPrefix(nodetr, true); new StrucDoc_Tr(nodetr).AdjustPrefix();
			}
		}

		/// <summary>
		/// Schema bounds for the ID attribute: none required, at most one. These values are only
		/// reported; no method in this class checks them before adding, inserting or removing.
		/// </summary>
		internal static int GetIDMinCount() { return 0; }
		internal static int IDMinCount { get { return 0; } }
		internal static int GetIDMaxCount() { return 1; }
		internal static int IDMaxCount { get { return 1; } }
		/// <summary>
		/// Counts the matching attributes on the live node. XML does not allow two attributes with
		/// the same name on one element, so in a well-formed tree the result is 0 or 1.
		/// </summary>
		internal int GetIDCount()
		{
			return DomChildCount(NodeType.Attribute, "", "ID");
		}
		internal int IDCount  { get { return DomChildCount(NodeType.Attribute, "", "ID"); } }
		internal bool HasID()
		{
			return HasDomChild(NodeType.Attribute, "", "ID");
		}
		/// <summary>
		/// Only builds a standalone value. Nothing is written to the node until the value is passed
		/// to AddID, InsertIDAt or ReplaceIDAt.
		/// </summary>
		internal SchemaString NewID()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Finds the index-th ID attribute with GetDomChildAt, reads its text with GetDomNodeValue
		/// and wraps that text in a new SchemaString. Since the attribute can occur at most once,
		/// index 0 is the only position that can match.
		/// </summary>
		internal SchemaString GetIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
		}
		/// <summary>
		/// Cursor walking avoids repeated index lookups. Start with GetStartingIDCursor, step with
		/// GetAdvancedIDCursor, and stop when the cursor is null; AdjustPrefix uses the same loop
		/// shape.
		/// </summary>
		internal XmlNode GetStartingIDCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "ID");
		}
		internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "ID", curNode);
		}
		/// <summary>
		/// A null cursor, which is what a finished walk ends on, raises XmlException with the
		/// message Out of range instead of a null dereference. Any other cursor has its Value
		/// wrapped directly, with no further lookup.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		/// <summary>
		/// GetID and the ID property both read index 0, the only position the attribute can take.
		/// </summary>
		internal SchemaString GetID()
		{
			return GetIDAt(0);
		}
		internal SchemaString ID  { get {
			return GetIDAt(0);
		} }
		/// <summary>
		/// The index counts only ID attributes, not the element's other attributes. RemoveID below
		/// is simply the index-0 case.
		/// </summary>
		internal void RemoveIDAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
		}
		internal void RemoveID()
		{
			RemoveIDAt(0);
		}
		/// <summary>
		/// A value whose IsNull reports true is dropped without error, and the node is left
		/// unchanged.
		/// </summary>
		internal void AddID(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
		}
		/// <summary>
		/// Applies the same IsNull filter as AddID; a null value inserts nothing at any index.
		/// </summary>
		internal void InsertIDAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike AddID and InsertIDAt, this has no IsNull test and always writes
		/// newValue.ToString() at the given position.
		/// </summary>
		internal void ReplaceIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
		}

		/// <summary>
		/// Same member family as ID, bound to the language attribute: bounds 0 to 1, counts of 0 or
		/// 1, and index 0 as the only match.
		/// </summary>
		internal static int GetlanguageMinCount() { return 0; }
		internal static int languageMinCount { get { return 0; } }
		internal static int GetlanguageMaxCount() { return 1; }
		internal static int languageMaxCount { get { return 1; } }
		internal int GetlanguageCount()
		{
			return DomChildCount(NodeType.Attribute, "", "language");
		}
		internal int languageCount  { get { return DomChildCount(NodeType.Attribute, "", "language"); } }
		internal bool Haslanguage()
		{
			return HasDomChild(NodeType.Attribute, "", "language");
		}
		internal SchemaString Newlanguage()
		{
			return new SchemaString();
		}
		internal SchemaString GetlanguageAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
		}
		/// <summary>
		/// A typical walk has the form: for a cursor taken from GetStartinglanguageCursor, while it
		/// is not null, read GetlanguageValueAtCursor, then advance with GetAdvancedlanguageCursor.
		/// </summary>
		internal XmlNode GetStartinglanguageCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "language");
		}
		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
		}
		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getlanguage()
		{
			return GetlanguageAt(0);
		}
		internal SchemaString language  { get {
			return GetlanguageAt(0);
		} }
		internal void RemovelanguageAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "language", index);
		}
		internal void Removelanguage()
		{
			RemovelanguageAt(0);
		}
		/// <summary>
		/// As with ID, a value that reports IsNull is skipped, and ReplacelanguageAt further down
		/// writes without that check.
		/// </summary>
		internal void Addlanguage(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
		}
		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}
		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
		}

		/// <summary>
		/// Same member family, bound to the styleCode attribute, with the same 0-to-1 bounds that
		/// nothing in this class enforces.
		/// </summary>
		internal static int GetstyleCodeMinCount() { return 0; }
		internal static int styleCodeMinCount { get { return 0; } }
		internal static int GetstyleCodeMaxCount() { return 1; }
		internal static int styleCodeMaxCount { get { return 1; } }
		internal int GetstyleCodeCount()
		{
			return DomChildCount(NodeType.Attribute, "", "styleCode");
		}
		internal int styleCodeCount  { get { return DomChildCount(NodeType.Attribute, "", "styleCode"); } }
		internal bool HasstyleCode()
		{
			return HasDomChild(NodeType.Attribute, "", "styleCode");
		}
		internal SchemaString NewstyleCode()
		{
			return new SchemaString();
		}
		internal SchemaString GetstyleCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));
		}
		internal XmlNode GetStartingstyleCodeCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "styleCode");
		}
		internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode);
		}
		/// <summary>
		/// Throws XmlException with Out of range on a null cursor, just like the other cursor
		/// readers.
		/// </summary>
		internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		internal SchemaString GetstyleCode()
		{
			return GetstyleCodeAt(0);
		}
		internal SchemaString styleCode  { get {
			return GetstyleCodeAt(0);
		} }
		internal void RemovestyleCodeAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);
		}
		internal void RemovestyleCode()
		{
			RemovestyleCodeAt(0);
		}
		internal void AddstyleCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString());
		}
		internal void InsertstyleCodeAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
		}
		internal void ReplacestyleCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
		}

		/// <summary>
		/// Same pattern, with alignType in place of SchemaString. Values are built from the
		/// attribute text by the alignType constructor and written back through ToString.
		/// </summary>
		internal static int GetalignMinCount() { return 0; }
		internal static int alignMinCount { get { return 0; } }
		internal static int GetalignMaxCount() { return 1; }
		internal static int alignMaxCount { get { return 1; } }
		internal int GetalignCount()
		{
			return DomChildCount(NodeType.Attribute, "", "align");
		}
		internal int alignCount  { get { return DomChildCount(NodeType.Attribute, "", "align"); } }
		internal bool Hasalign()
		{
			return HasDomChild(NodeType.Attribute, "", "align");
		}
		/// <summary>
		/// Returns an alignType made by its parameterless constructor. Nothing is attached to the
		/// DOM until the value is passed to an add, insert or replace method.
		/// </summary>
		internal alignType Newalign()
		{
			return new alignType();
		}
		internal alignType GetalignAt(int index)
		{
			return new alignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "align", index)));
		}
		internal XmlNode GetStartingalignCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "align");
		}
		internal XmlNode GetAdvancedalignCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "align", curNode);
		}
		internal alignType GetalignValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new alignType(curNode.Value);
		}
		internal alignType Getalign()
		{
			return GetalignAt(0);
		}
		internal alignType align  { get {
			return GetalignAt(0);
		} }
		internal void RemovealignAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "align", index);
		}
		internal void Removealign()
		{
			RemovealignAt(0);
		}
		/// <summary>
		/// Skips the write when IsNull reports true for the alignType, the same rule the
		/// SchemaString adders follow.
		/// </summary>
		internal void Addalign(alignType newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "align", newValue.ToString());
		}
		internal void InsertalignAt(alignType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
		}
		internal void ReplacealignAt(alignType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
		}

		/// <summary>
		/// Same member family, bound to the attribute named char; every DOM call below passes that
		/// name.
		/// </summary>
		internal static int Getchar2MinCount() { return 0; }
		internal static int char2MinCount { get { return 0; } }
		internal static int Getchar2MaxCount() { return 1; }
		internal static int char2MaxCount { get { return 1; } }
		internal int Getchar2Count()
		{
			return DomChildCount(NodeType.Attribute, "", "char");
		}
		internal int char2Count  { get { return DomChildCount(NodeType.Attribute, "", "char"); } }
		internal bool Haschar2()
		{
			return HasDomChild(NodeType.Attribute, "", "char");
		}
		internal SchemaString Newchar2()
		{
			return new SchemaString();
		}
		internal SchemaString Getchar2At(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "char", index)));
		}
		internal XmlNode GetStartingchar2Cursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "char");
		}
		internal XmlNode GetAdvancedchar2Cursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "char", curNode);
		}
		/// <summary>
		/// Reads the cursor node's Value directly; a null cursor raises XmlException with Out of
		/// range.
		/// </summary>
		internal SchemaString Getchar2ValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getchar2()
		{
			return Getchar2At(0);
		}
		internal SchemaString char2  { get {
			return Getchar2At(0);
		} }
		internal void Removechar2At(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "char", index);
		}
		internal void Removechar2()
		{
			Removechar2At(0);
		}
		internal void Addchar2(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "char", newValue.ToString());
		}
		internal void Insertchar2At(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
		}
		internal void Replacechar2At(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
		}

		/// <summary>
		/// Same member family, bound to the charoff attribute and carried as SchemaString text.
		/// </summary>
		internal static int GetcharoffMinCount() { return 0; }
		internal static int charoffMinCount { get { return 0; } }
		internal static int GetcharoffMaxCount() { return 1; }
		internal static int charoffMaxCount { get { return 1; } }
		internal int GetcharoffCount()
		{
			return DomChildCount(NodeType.Attribute, "", "charoff");
		}
		internal int charoffCount  { get { return DomChildCount(NodeType.Attribute, "", "charoff"); } }
		internal bool Hascharoff()
		{
			return HasDomChild(NodeType.Attribute, "", "charoff");
		}
		internal SchemaString Newcharoff()
		{
			return new SchemaString();
		}
		internal SchemaString GetcharoffAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "charoff", index)));
		}
		internal XmlNode GetStartingcharoffCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "charoff");
		}
		internal XmlNode GetAdvancedcharoffCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "charoff", curNode);
		}
		internal SchemaString GetcharoffValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getcharoff()
		{
			return GetcharoffAt(0);
		}
		internal SchemaString charoff  { get {
			return GetcharoffAt(0);
		} }
		internal void RemovecharoffAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "charoff", index);
		}
		internal void Removecharoff()
		{
			RemovecharoffAt(0);
		}
		internal void Addcharoff(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "charoff", newValue.ToString());
		}
		internal void InsertcharoffAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
		}
		internal void ReplacecharoffAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
		}

		/// <summary>
		/// Same pattern as align, using valignType. Values are built from the attribute text and
		/// written back with ToString.
		/// </summary>
		internal static int GetvalignMinCount() { return 0; }
		internal static int valignMinCount { get { return 0; } }
		internal static int GetvalignMaxCount() { return 1; }
		internal static int valignMaxCount { get { return 1; } }
		internal int GetvalignCount()
		{
			return DomChildCount(NodeType.Attribute, "", "valign");
		}
		internal int valignCount  { get { return DomChildCount(NodeType.Attribute, "", "valign"); } }
		internal bool Hasvalign()
		{
			return HasDomChild(NodeType.Attribute, "", "valign");
		}
		internal valignType Newvalign()
		{
			return new valignType();
		}
		internal valignType GetvalignAt(int index)
		{
			return new valignType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "valign", index)));
		}
		internal XmlNode GetStartingvalignCursor()
		{
			return GetDomFirstChild(NodeType.Attribute, "", "valign");
		}
		internal XmlNode GetAdvancedvalignCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Attribute, "", "valign", curNode);
		}
		/// <summary>
		/// Wraps the cursor node's text in a valignType; a null cursor throws XmlException with Out
		/// of range.
		/// </summary>
		internal valignType GetvalignValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new valignType(curNode.Value);
		}
		internal valignType Getvalign()
		{
			return GetvalignAt(0);
		}
		internal valignType valign  { get {
			return GetvalignAt(0);
		} }
		internal void RemovevalignAt(int index)
		{
			RemoveDomChildAt(NodeType.Attribute, "", "valign", index);
		}
		internal void Removevalign()
		{
			RemovevalignAt(0);
		}
		internal void Addvalign(valignType newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Attribute, "", "valign", newValue.ToString());
		}
		internal void InsertvalignAt(valignType newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
		}
		internal void ReplacevalignAt(valignType newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
		}

		/// <summary>
		/// tr is the only child element here. The reported bounds are one required and one allowed,
		/// but DomChildCount counts every tr child in urn:hl7-org:v3. Addtr and InserttrAt do not
		/// consult these bounds.
		/// </summary>
		internal static int GettrMinCount() { return 1; }
		internal static int trMinCount { get { return 1; } }
		internal static int GettrMaxCount() { return 1; }
		internal static int trMaxCount { get { return 1; } }
		internal int GettrCount()
		{
			return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "tr");
		}
		internal int trCount  { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "tr"); } }
		internal bool Hastr()
		{
			return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "tr");
		}
		/// <summary>
		/// Creates a new tr element, in the urn:hl7-org:v3 namespace with no prefix, from this
		/// node's owner document and wraps it. This method does not place it under this node;
		/// Addtr, InserttrAt or ReplacetrAt take it for that.
		/// </summary>
		internal StrucDoc_Tr Newtr()
		{
			return new StrucDoc_Tr((XmlNode)domNode.OwnerDocument.CreateElement("tr", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Unlike the attribute getters, this wraps the matching element node itself in a
		/// StrucDoc_Tr instead of reading a text value.
		/// </summary>
		internal StrucDoc_Tr GettrAt(int index)
		{
			return new StrucDoc_Tr(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "tr", index));
		}
		internal XmlNode GetStartingtrCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "tr");
		}
		internal XmlNode GetAdvancedtrCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "tr", curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException with Out of range; otherwise the cursor element is
		/// wrapped as a row.
		/// </summary>
		internal StrucDoc_Tr GettrValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_Tr(curNode);
		}
		/// <summary>
		/// Gettr and the tr property both read index 0, the first tr child found.
		/// </summary>
		internal StrucDoc_Tr Gettr()
		{
			return GettrAt(0);
		}
		internal StrucDoc_Tr tr  { get {
			return GettrAt(0);
		} }
		internal void RemovetrAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "tr", index);
		}
		internal void Removetr()
		{
			RemovetrAt(0);
		}
		/// <summary>
		/// Element changes pass the whole wrapper, along with the namespace and local name, to the
		/// inherited element helpers. Unlike the attribute adders, there is no IsNull test here or
		/// in the insert and replace methods below.
		/// </summary>
		internal void Addtr(StrucDoc_Tr newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "tr", newValue);
		}
		internal void InserttrAt(StrucDoc_Tr newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "tr", index, newValue);
		}
		internal void ReplacetrAt(StrucDoc_Tr newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "tr", index, newValue);
		}

		/// <summary>
		/// Points each collection at this instance. Every constructor must call this, because each
		/// enumerator reads all of its counts and items through that parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIDs.Parent = this;
			Mylanguages.Parent = this;
			MystyleCodes.Parent = this;
			Myaligns.Parent = this;
			Mychar2s.Parent = this;
			Mycharoffs.Parent = this;
			Myvaligns.Parent = this;
			Mytrs.Parent = this;
		}
		/// <summary>
		/// Stores only a parent reference, so each enumeration sees the DOM as it is at that
		/// moment. Because this GetEnumerator is internal, foreach binds through the explicit
		/// IEnumerable implementation below and yields items typed as object. Calling GetEnumerator
		/// directly gives the typed IDEnumerator.
		/// </summary>
		internal class IDCollection : IEnumerable
		{
			StrucDoc_Tbody parent;
			internal StrucDoc_Tbody Parent  { set { parent = value; } }
			internal IDEnumerator GetEnumerator()
			{
				return new IDEnumerator(parent);
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			#endregion
		}

		/// <summary>
		/// Index-based enumerator with no snapshot. nIndex starts at -1, and MoveNext increments it
		/// and compares it against the live IDCount. With one ID attribute, the first MoveNext
		/// moves -1 to 0 and returns true (0 &lt; 1), and the second moves to 1 and returns false.
		/// </summary>
		internal class IDEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Tbody parent;
			internal IDEnumerator(StrucDoc_Tbody par)
			{  
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Puts the index back before the first item, so the next MoveNext starts again at
			/// index 0.
			/// </summary>
			public void Reset()
			{ 
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.IDCount);        
			}
			/// <summary>
			/// Calls GetIDAt on every access, so it rereads the DOM each time and is meaningful
			/// only after MoveNext has returned true.
			/// </summary>
			internal SchemaString Current
			{
				get
				{
					return(parent.GetIDAt(nIndex));
				}
			}
			#region IEnumerator Members
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			#endregion
		}

		/// <summary>
		/// Same shape as IDCollection, over the language attribute, and with the same foreach
		/// binding because GetEnumerator is internal.
		/// </summary>
		internal class languageCollection : IEnumerable
		{
			StrucDoc_Tbody parent;
			internal StrucDoc_Tbody Parent  { set { parent = value; } }
			internal languageEnumerator GetEnumerator()
			{
				return new languageEnumerator(parent);
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			#endregion
		}

		/// <summary>
		/// Same index walk as IDEnumerator, checked against the live languageCount and read through
		/// GetlanguageAt.
		/// </summary>
		internal class languageEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Tbody parent;
			internal languageEnumerator(StrucDoc_Tbody par)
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
				return(nIndex < parent.languageCount);        
			}
			internal SchemaString Current
			{
				get
				{
					return(parent.GetlanguageAt(nIndex));
				}
			}
			#region IEnumerator Members
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			#endregion
		}

		/// <summary>
		/// Same shape as IDCollection, over the styleCode attribute.
		/// </summary>
		internal class styleCodeCollection : IEnumerable
		{
			StrucDoc_Tbody parent;
			internal StrucDoc_Tbody Parent  { set { parent = value; } }
			internal styleCodeEnumerator GetEnumerator()
			{
				return new styleCodeEnumerator(parent);
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			#endregion
		}

		/// <summary>
		/// Same index walk, bounded by the live styleCodeCount on every MoveNext.
		/// </summary>
		internal class styleCodeEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Tbody parent;
			internal styleCodeEnumerator(StrucDoc_Tbody par)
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
				return(nIndex < parent.styleCodeCount);        
			}
			internal SchemaString Current
			{
				get
				{
					return(parent.GetstyleCodeAt(nIndex));
				}
			}
			#region IEnumerator Members
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			#endregion
		}

		/// <summary>
		/// Same shape as IDCollection, handing out alignEnumerator.
		/// </summary>
		internal class alignCollection : IEnumerable
		{
			StrucDoc_Tbody parent;
			internal StrucDoc_Tbody Parent  { set { parent = value; } }
			internal alignEnumerator GetEnumerator()
			{
				return new alignEnumerator(parent);
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			#endregion
		}

		/// <summary>
		/// Same index walk. Current builds a new alignType from the attribute text through
		/// GetalignAt on each access.
		/// </summary>
		internal class alignEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Tbody parent;
			internal alignEnumerator(StrucDoc_Tbody par)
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
				return(nIndex < parent.alignCount);        
			}
			internal alignType Current
			{
				get
				{
					return(parent.GetalignAt(nIndex));
				}
			}
			#region IEnumerator Members
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			#endregion
		}

		/// <summary>
		/// Same shape as IDCollection, over the attribute named char.
		/// </summary>
		internal class char2Collection : IEnumerable
		{
			StrucDoc_Tbody parent;
			internal StrucDoc_Tbody Parent  { set { parent = value; } }
			internal char2Enumerator GetEnumerator()
			{
				return new char2Enumerator(parent);
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			#endregion
		}

		/// <summary>
		/// Same index walk, bounded by char2Count, which counts the char attribute.
		/// </summary>
		internal class char2Enumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Tbody parent;
			internal char2Enumerator(StrucDoc_Tbody par)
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
				return(nIndex < parent.char2Count);        
			}
			internal SchemaString Current
			{
				get
				{
					return(parent.Getchar2At(nIndex));
				}
			}
			#region IEnumerator Members
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			#endregion
		}

		/// <summary>
		/// Same shape as IDCollection, over the charoff attribute.
		/// </summary>
		internal class charoffCollection : IEnumerable
		{
			StrucDoc_Tbody parent;
			internal StrucDoc_Tbody Parent  { set { parent = value; } }
			internal charoffEnumerator GetEnumerator()
			{
				return new charoffEnumerator(parent);
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			#endregion
		}

		/// <summary>
		/// Same index walk, bounded by the live charoffCount.
		/// </summary>
		internal class charoffEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Tbody parent;
			internal charoffEnumerator(StrucDoc_Tbody par)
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
				return(nIndex < parent.charoffCount);        
			}
			internal SchemaString Current
			{
				get
				{
					return(parent.GetcharoffAt(nIndex));
				}
			}
			#region IEnumerator Members
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			#endregion
		}

		/// <summary>
		/// Same shape as IDCollection, handing out valignEnumerator.
		/// </summary>
		internal class valignCollection : IEnumerable
		{
			StrucDoc_Tbody parent;
			internal StrucDoc_Tbody Parent  { set { parent = value; } }
			internal valignEnumerator GetEnumerator()
			{
				return new valignEnumerator(parent);
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			#endregion
		}

		/// <summary>
		/// Same index walk. Current builds a new valignType through GetvalignAt on each access.
		/// </summary>
		internal class valignEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Tbody parent;
			internal valignEnumerator(StrucDoc_Tbody par)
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
				return(nIndex < parent.valignCount);        
			}
			internal valignType Current
			{
				get
				{
					return(parent.GetvalignAt(nIndex));
				}
			}
			#region IEnumerator Members
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			#endregion
		}

		/// <summary>
		/// Here Parent and GetEnumerator are public, so foreach over this collection uses
		/// trEnumerator directly and yields typed StrucDoc_Tr items instead of object.
		/// </summary>
		internal class trCollection : IEnumerable
		{
			StrucDoc_Tbody parent;
			public StrucDoc_Tbody Parent  { set { parent = value; } }
			public trEnumerator GetEnumerator()
			{
				return new trEnumerator(parent);
			}
			#region IEnumerable Members
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			#endregion
		}

		/// <summary>
		/// Walks the tr children by index against the live trCount. If rows are added or removed
		/// during the walk, later items shift, because nothing is captured up front.
		/// </summary>
		internal class trEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Tbody parent;
			public trEnumerator(StrucDoc_Tbody par)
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
				return(nIndex < parent.trCount);        
			}
			/// <summary>
			/// Each access builds a fresh StrucDoc_Tr wrapper around the element at nIndex through
			/// GettrAt, so two reads of Current give two distinct wrapper objects.
			/// </summary>
			public StrucDoc_Tr Current
			{
				get
				{
					return(parent.GettrAt(nIndex));
				}
			}
			#region IEnumerator Members
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
			#endregion
		}
	
	}
}
