/*
 * Wraps one XmlNode of a narrative-text element in the urn:hl7-org:v3 namespace and gives typed
 * access to its four optional attributes (ID, language, styleCode, mediaType) and eleven kinds of
 * child elements. Each accessor queries the DOM through helpers inherited from Node, and this
 * class keeps no copy of the values, so reads and writes go straight to the XmlNode. Child
 * elements come back as new wrapper objects of their own types, and AdjustPrefix uses those
 * wrappers to recurse down the tree. Nested collection and enumerator classes let callers walk
 * each attribute or element kind by index. Each constructor must link those collections back to
 * this instance before they are used.
 */
using System;
using System.Xml;
using System.Xml.Schema;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Apart from the fifteen collection objects, this class declares no fields. Two wrappers
	/// around the same XmlNode therefore read and write the same DOM data.
	/// </summary>
	internal class StrucDoc_Text : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		/// <summary>
		/// Each of the four constructors passes its argument to the matching Node constructor and
		/// then calls SetCollectionParents. In C#, field initializers run before the base
		/// constructor, so the fifteen collection objects already exist at that point. Without this
		/// call their parent stays null, and any enumeration throws NullReferenceException in
		/// MoveNext.
		/// </summary>
		internal StrucDoc_Text(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal StrucDoc_Text(XmlNode node) : base(node) { SetCollectionParents(); }
		internal StrucDoc_Text(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) { SetCollectionParents(); }
		/// <summary>
		/// Passes the namespace, prefix and local name to Node unchanged; this class adds no
		/// default element name or namespace of its own.
		/// </summary>
		internal StrucDoc_Text(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }
		/// <summary>
		/// Reads the value of the wrapped node itself, not of any attribute or child element, and
		/// wraps it in a new SchemaString on every call. GetValue, the Value getter and the setters
		/// below are different spellings of the same two operations.
		/// </summary>
		internal SchemaString GetValue() { return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(domNode)); }
		/// <summary>
		/// Writes newValue.ToString() as the node's value. Any ISchemaType is accepted, not only
		/// SchemaString. A null reference for newValue throws NullReferenceException before
		/// anything is written.
		/// </summary>
		internal void SetValue(ISchemaType newValue) { GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(domNode, newValue.ToString()); }
		/// <summary>
		/// Plain alias for SetValue, with the same argument rules.
		/// </summary>
		internal void Assign(ISchemaType newValue) { SetValue(newValue); }
		/// <summary>
		/// Property form of GetValue and SetValue. The setter takes a SchemaString where SetValue
		/// takes any ISchemaType, but both end in the same SetDomNodeValue call.
		/// </summary>
		internal SchemaString Value { get { return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(domNode)); } set { GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(domNode, value.ToString()); } }
		/// <summary>
		/// Overrides Node.AdjustPrefix so that every attribute and child element this type knows
		/// about is passed to InternalAdjustPrefix, with the flag false for the four attributes and
		/// true for the elements. Nodes are visited grouped by name, not in document order: all ID
		/// attributes first, then language, styleCode and mediaType, then every content child, then
		/// every linkHtml child, and so on through table. The walk never visits children with other
		/// names, or elements outside urn:hl7-org:v3.
		/// </summary>
		internal override void AdjustPrefix() {
			// Attributes are looked up with an empty namespace URI, so only unqualified attributes
			// with this name match. Each loop asks for the first match and then the next one until
			// the helper returns null. When there is no match at all, the body never runs.
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", aChild)) {
				InternalAdjustPrefix(aChild, false);
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", aChild)) {
				InternalAdjustPrefix(aChild, false);
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", aChild)) {
				InternalAdjustPrefix(aChild, false);
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", aChild)) {
				InternalAdjustPrefix(aChild, false);
			}
			// For each element child, the node's own prefix is handled first. A StrucDoc_Content
			// wrapper is then built around the same XmlNode so that its AdjustPrefix override
			// descends into that subtree. The loops below repeat this pairing for each other
			// element kind, which is what makes the walk recursive.
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_Content(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_LinkHtml(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_Sub(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_Sup(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_Br(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_Footnote(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_FootnoteRef(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_RenderMultiMedia(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_Paragraph(aChild)).AdjustPrefix();
			}
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_List(aChild)).AdjustPrefix();
			}
			// Table is the last kind visited. A new element kind added to this type also needs a
			// loop here; otherwise its nodes are never passed to InternalAdjustPrefix.
			for (XmlNode aChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table"); aChild != null; aChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table", aChild)) {
				InternalAdjustPrefix(aChild, true);
				(new StrucDoc_Table(aChild)).AdjustPrefix();
			}
		}
		/// <summary>
		/// Static bounds for the ID attribute, 0 to 1, available as both method and property.
		/// Nothing in this class reads these values, so any check against them is up to the caller,
		/// for example comparing IDCount with IDMaxCount before calling AddID.
		/// </summary>
		internal static int GetIDMinCount() { return 0; }
		internal static int IDMinCount { get { return 0; } }
		internal static int GetIDMaxCount() { return 1; }
		internal static int IDMaxCount { get { return 1; } }
		/// <summary>
		/// Counts unqualified ID attributes by querying the DOM on every call. A change made
		/// through any other wrapper of the same node shows up at once. XML allows an attribute
		/// name only once per element, so the result is 0 or 1.
		/// </summary>
		internal int GetIDCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID"); }
		internal int IDCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID"); } }
		/// <summary>
		/// Presence test for the unqualified ID attribute. Use it as a guard before GetID, which
		/// reads index 0 without any check of its own.
		/// </summary>
		internal bool HasID() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID"); }
		/// <summary>
		/// Returns an empty SchemaString that is not tied to the DOM. Nothing is written until a
		/// value is passed to AddID, InsertIDAt or ReplaceIDAt.
		/// </summary>
		internal SchemaString NewID() { return new SchemaString(); }
		/// <summary>
		/// Takes the index-th matching attribute from GetDomChildAt, reads it through
		/// GetDomNodeValue and wraps the text. Because the attribute occurs at most once, index 0
		/// is the only position that can hold a value.
		/// </summary>
		internal SchemaString GetIDAt(int index) { return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index))); }
		/// <summary>
		/// Cursor form of traversal: start with GetStartingIDCursor, pass each result to
		/// GetAdvancedIDCursor, and stop when it yields null. The attribute loop in AdjustPrefix
		/// uses the same first/next pair.
		/// </summary>
		internal XmlNode GetStartingIDCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID"); }
		internal XmlNode GetAdvancedIDCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", curNode); }
		/// <summary>
		/// A null cursor, which is what the advancing call returns after the last match, throws
		/// XmlException with the message Out of range. Otherwise the method reads curNode.Value
		/// directly, not through GetDomNodeValue as GetIDAt does, and does not check that curNode
		/// is actually an ID attribute.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new SchemaString(curNode.Value); }
		/// <summary>
		/// GetID and the ID property are shortcuts for index 0, the only position this attribute
		/// can occupy.
		/// </summary>
		internal SchemaString GetID() { return GetIDAt(0); }
		internal SchemaString ID { get { return GetIDAt(0); } }
		/// <summary>
		/// Removes by position among matching attributes only. RemoveID always targets index 0.
		/// </summary>
		internal void RemoveIDAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index); }
		internal void RemoveID() { RemoveIDAt(0); }
		/// <summary>
		/// Writes nothing when newValue.IsNull() is true, so adding a null SchemaString is a silent
		/// no-op rather than an empty attribute. A null reference for newValue throws
		/// NullReferenceException at the IsNull call.
		/// </summary>
		internal void AddID(SchemaString newValue) { if (!newValue.IsNull()) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", newValue.ToString()); } }
		/// <summary>
		/// Applies the same IsNull guard as AddID before inserting at index.
		/// </summary>
		internal void InsertIDAt(SchemaString newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index, newValue.ToString()); } }
		/// <summary>
		/// Has no IsNull guard: the result of newValue.ToString() is written whatever it holds.
		/// </summary>
		internal void ReplaceIDAt(SchemaString newValue, int index) { ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index, newValue.ToString()); }
		/// <summary>
		/// The language attribute repeats the ID pattern exactly: bounds 0 to 1, lookup with an
		/// empty namespace URI, index 0 shortcuts, IsNull guards on add and insert only, and an
		/// XmlException from the cursor reader when the cursor is null.
		/// </summary>
		internal static int GetlanguageMinCount() { return 0; }
		internal static int languageMinCount { get { return 0; } }
		internal static int GetlanguageMaxCount() { return 1; }
		internal static int languageMaxCount { get { return 1; } }
		internal int GetlanguageCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); }
		internal int languageCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); } }
		internal bool Haslanguage() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); }
		internal SchemaString Newlanguage() { return new SchemaString(); }
		internal SchemaString GetlanguageAt(int index) { return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index))); }
		internal XmlNode GetStartinglanguageCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); }
		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curNode); }
		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new SchemaString(curNode.Value); }
		internal SchemaString Getlanguage() { return GetlanguageAt(0); }
		internal SchemaString language { get { return GetlanguageAt(0); } }
		internal void RemovelanguageAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index); }
		internal void Removelanguage() { RemovelanguageAt(0); }
		internal void Addlanguage(SchemaString newValue) { if (!newValue.IsNull()) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", newValue.ToString()); } }
		internal void InsertlanguageAt(SchemaString newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString()); } }
		internal void ReplacelanguageAt(SchemaString newValue, int index) { ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString()); }
		/// <summary>
		/// styleCode follows the same attribute pattern as ID and language. Only the local name
		/// passed to each helper differs.
		/// </summary>
		internal static int GetstyleCodeMinCount() { return 0; }
		internal static int styleCodeMinCount { get { return 0; } }
		internal static int GetstyleCodeMaxCount() { return 1; }
		internal static int styleCodeMaxCount { get { return 1; } }
		internal int GetstyleCodeCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode"); }
		internal int styleCodeCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode"); } }
		internal bool HasstyleCode() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode"); }
		internal SchemaString NewstyleCode() { return new SchemaString(); }
		internal SchemaString GetstyleCodeAt(int index) { return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index))); }
		internal XmlNode GetStartingstyleCodeCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode"); }
		internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", curNode); }
		internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new SchemaString(curNode.Value); }
		internal SchemaString GetstyleCode() { return GetstyleCodeAt(0); }
		internal SchemaString styleCode { get { return GetstyleCodeAt(0); } }
		internal void RemovestyleCodeAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index); }
		internal void RemovestyleCode() { RemovestyleCodeAt(0); }
		internal void AddstyleCode(SchemaString newValue) { if (!newValue.IsNull()) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", newValue.ToString()); } }
		internal void InsertstyleCodeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString()); } }
		internal void ReplacestyleCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }
		/// <summary>
		/// mediaType is the last of the four attributes and has the same shape. It is also the last
		/// attribute loop in AdjustPrefix, before the element loops begin.
		/// </summary>
		internal static int GetmediaTypeMinCount() { return 0; }
		internal static int mediaTypeMinCount { get { return 0; } }
		internal static int GetmediaTypeMaxCount() { return 1; }
		internal static int mediaTypeMaxCount { get { return 1; } }
		internal int GetmediaTypeCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType"); }
		internal int mediaTypeCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType"); } }
		internal bool HasmediaType() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType"); }
		internal SchemaString NewmediaType() { return new SchemaString(); }
		internal SchemaString GetmediaTypeAt(int index) { return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index))); }
		internal XmlNode GetStartingmediaTypeCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType"); }
		internal XmlNode GetAdvancedmediaTypeCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", curNode); }
		internal SchemaString GetmediaTypeValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new SchemaString(curNode.Value); }
		internal SchemaString GetmediaType() { return GetmediaTypeAt(0); }
		internal SchemaString mediaType { get { return GetmediaTypeAt(0); } }
		internal void RemovemediaTypeAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index); }
		internal void RemovemediaType() { RemovemediaTypeAt(0); }
		internal void AddmediaType(SchemaString newValue) { if (!newValue.IsNull()) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", newValue.ToString()); } }
		internal void InsertmediaTypeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString()); } }
		internal void ReplacemediaTypeAt(SchemaString newValue, int index) { ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString()); }
		/// <summary>
		/// Child elements report bounds of 1 to 1, unlike the attributes' 0 to 1. As with the
		/// attributes, no method here reads them, so RemovecontentAt can still remove the only
		/// content child and contentCount then reports 0.
		/// </summary>
		internal static int GetcontentMinCount() { return 1; }
		internal static int contentMinCount { get { return 1; } }
		internal static int GetcontentMaxCount() { return 1; }
		internal static int contentMaxCount { get { return 1; } }
		/// <summary>
		/// Counts element children named content in urn:hl7-org:v3 only. An element with the same
		/// local name in another namespace, or in no namespace, is not counted and is not reachable
		/// through these accessors.
		/// </summary>
		internal int GetcontentCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content"); }
		internal int contentCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content"); } }
		internal bool Hascontent() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content"); }
		/// <summary>
		/// Creates a content element in the owner document of the wrapped node, using the qualified
		/// name content (so no prefix) in urn:hl7-org:v3, and wraps it. The element is not attached
		/// anywhere until it is passed to Addcontent, InsertcontentAt or ReplacecontentAt. Because
		/// it comes from the same owner document, it can be appended to this node without being
		/// imported.
		/// </summary>
		internal StrucDoc_Content Newcontent() { return new StrucDoc_Content((XmlNode)domNode.OwnerDocument.CreateElement("content", "urn:hl7-org:v3")); }
		/// <summary>
		/// Each call builds a new StrucDoc_Content around the index-th matching child. Two calls
		/// with the same index therefore give distinct wrapper objects over the same XmlNode, and
		/// edits through either one reach the same DOM.
		/// </summary>
		internal StrucDoc_Content GetcontentAt(int index) { return new StrucDoc_Content(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", index)); }
		internal XmlNode GetStartingcontentCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content"); }
		internal XmlNode GetAdvancedcontentCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", curNode); }
		/// <summary>
		/// A null cursor throws XmlException. A non-null cursor is wrapped as StrucDoc_Content
		/// without checking its name or namespace.
		/// </summary>
		internal StrucDoc_Content GetcontentValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_Content(curNode); }
		/// <summary>
		/// Getcontent and the content property read index 0 without first checking Hascontent.
		/// </summary>
		internal StrucDoc_Content Getcontent() { return GetcontentAt(0); }
		internal StrucDoc_Content content { get { return GetcontentAt(0); } }
		internal void RemovecontentAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", index); }
		internal void Removecontent() { RemovecontentAt(0); }
		/// <summary>
		/// Passes the wrapper itself to AppendDomElement, together with the namespace and local
		/// name. A wrapper built by Newcontent already belongs to this node's owner document.
		/// </summary>
		internal void Addcontent(StrucDoc_Content newValue) { AppendDomElement("urn:hl7-org:v3", "content", newValue); }
		/// <summary>
		/// The position is passed together with the name, matching the way GetcontentAt numbers
		/// content children rather than all children.
		/// </summary>
		internal void InsertcontentAt(StrucDoc_Content newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "content", index, newValue); }
		internal void ReplacecontentAt(StrucDoc_Content newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "content", index, newValue); }
		/// <summary>
		/// linkHtml, and every element kind after it, repeats the content pattern: bounds 1 to 1,
		/// lookups in urn:hl7-org:v3, a New method that makes an unattached element in the owner
		/// document, index 0 shortcuts, and add, insert and replace built on AppendDomElement,
		/// InsertDomElementAt and ReplaceDomElementAt.
		/// </summary>
		internal static int GetlinkHtmlMinCount() { return 1; }
		internal static int linkHtmlMinCount { get { return 1; } }
		internal static int GetlinkHtmlMaxCount() { return 1; }
		internal static int linkHtmlMaxCount { get { return 1; } }
		internal int GetlinkHtmlCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
		internal int linkHtmlCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); } }
		internal bool HaslinkHtml() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
		internal StrucDoc_LinkHtml NewlinkHtml() { return new StrucDoc_LinkHtml((XmlNode)domNode.OwnerDocument.CreateElement("linkHtml", "urn:hl7-org:v3")); }
		internal StrucDoc_LinkHtml GetlinkHtmlAt(int index) { return new StrucDoc_LinkHtml(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml", index)); }
		internal XmlNode GetStartinglinkHtmlCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
		internal XmlNode GetAdvancedlinkHtmlCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml", curNode); }
		internal StrucDoc_LinkHtml GetlinkHtmlValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_LinkHtml(curNode); }
		internal StrucDoc_LinkHtml GetlinkHtml() { return GetlinkHtmlAt(0); }
		internal StrucDoc_LinkHtml linkHtml { get { return GetlinkHtmlAt(0); } }
		internal void RemovelinkHtmlAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml", index); }
		internal void RemovelinkHtml() { RemovelinkHtmlAt(0); }
		internal void AddlinkHtml(StrucDoc_LinkHtml newValue) { AppendDomElement("urn:hl7-org:v3", "linkHtml", newValue); }
		internal void InsertlinkHtmlAt(StrucDoc_LinkHtml newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue); }
		internal void ReplacelinkHtmlAt(StrucDoc_LinkHtml newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue); }
		/// <summary>
		/// sub children use the content pattern, with StrucDoc_Sub as the wrapper type.
		/// </summary>
		internal static int GetsubMinCount() { return 1; }
		internal static int subMinCount { get { return 1; } }
		internal static int GetsubMaxCount() { return 1; }
		internal static int subMaxCount { get { return 1; } }
		internal int GetsubCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub"); }
		internal int subCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub"); } }
		internal bool Hassub() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub"); }
		internal StrucDoc_Sub Newsub() { return new StrucDoc_Sub((XmlNode)domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3")); }
		internal StrucDoc_Sub GetsubAt(int index) { return new StrucDoc_Sub(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", index)); }
		internal XmlNode GetStartingsubCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub"); }
		internal XmlNode GetAdvancedsubCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", curNode); }
		internal StrucDoc_Sub GetsubValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_Sub(curNode); }
		internal StrucDoc_Sub Getsub() { return GetsubAt(0); }
		internal StrucDoc_Sub sub { get { return GetsubAt(0); } }
		internal void RemovesubAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", index); }
		internal void Removesub() { RemovesubAt(0); }
		internal void Addsub(StrucDoc_Sub newValue) { AppendDomElement("urn:hl7-org:v3", "sub", newValue); }
		internal void InsertsubAt(StrucDoc_Sub newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue); }
		internal void ReplacesubAt(StrucDoc_Sub newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue); }
		/// <summary>
		/// sup children are kept apart from sub: each has its own count, and the index is counted
		/// only among nodes of its own name.
		/// </summary>
		internal static int GetsupMinCount() { return 1; }
		internal static int supMinCount { get { return 1; } }
		internal static int GetsupMaxCount() { return 1; }
		internal static int supMaxCount { get { return 1; } }
		internal int GetsupCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup"); }
		internal int supCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup"); } }
		internal bool Hassup() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup"); }
		internal StrucDoc_Sup Newsup() { return new StrucDoc_Sup((XmlNode)domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3")); }
		internal StrucDoc_Sup GetsupAt(int index) { return new StrucDoc_Sup(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", index)); }
		internal XmlNode GetStartingsupCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup"); }
		internal XmlNode GetAdvancedsupCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", curNode); }
		internal StrucDoc_Sup GetsupValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_Sup(curNode); }
		internal StrucDoc_Sup Getsup() { return GetsupAt(0); }
		internal StrucDoc_Sup sup { get { return GetsupAt(0); } }
		internal void RemovesupAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", index); }
		internal void Removesup() { RemovesupAt(0); }
		internal void Addsup(StrucDoc_Sup newValue) { AppendDomElement("urn:hl7-org:v3", "sup", newValue); }
		internal void InsertsupAt(StrucDoc_Sup newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue); }
		internal void ReplacesupAt(StrucDoc_Sup newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue); }
		/// <summary>
		/// br children use the same pattern. A br created by Newbr holds no content until the
		/// caller adds it through the returned wrapper.
		/// </summary>
		internal static int GetbrMinCount() { return 1; }
		internal static int brMinCount { get { return 1; } }
		internal static int GetbrMaxCount() { return 1; }
		internal static int brMaxCount { get { return 1; } }
		internal int GetbrCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br"); }
		internal int brCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br"); } }
		internal bool Hasbr() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br"); }
		internal StrucDoc_Br Newbr() { return new StrucDoc_Br((XmlNode)domNode.OwnerDocument.CreateElement("br", "urn:hl7-org:v3")); }
		internal StrucDoc_Br GetbrAt(int index) { return new StrucDoc_Br(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", index)); }
		internal XmlNode GetStartingbrCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br"); }
		internal XmlNode GetAdvancedbrCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", curNode); }
		internal StrucDoc_Br GetbrValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_Br(curNode); }
		internal StrucDoc_Br Getbr() { return GetbrAt(0); }
		internal StrucDoc_Br br { get { return GetbrAt(0); } }
		internal void RemovebrAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", index); }
		internal void Removebr() { RemovebrAt(0); }
		internal void Addbr(StrucDoc_Br newValue) { AppendDomElement("urn:hl7-org:v3", "br", newValue); }
		internal void InsertbrAt(StrucDoc_Br newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "br", index, newValue); }
		internal void ReplacebrAt(StrucDoc_Br newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "br", index, newValue); }
		/// <summary>
		/// footnote and footnoteRef are separate kinds with separate counts. The footnote accessors
		/// never return a footnoteRef child, and the footnoteRef accessors never return a footnote
		/// child.
		/// </summary>
		internal static int GetfootnoteMinCount() { return 1; }
		internal static int footnoteMinCount { get { return 1; } }
		internal static int GetfootnoteMaxCount() { return 1; }
		internal static int footnoteMaxCount { get { return 1; } }
		internal int GetfootnoteCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); }
		internal int footnoteCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); } }
		internal bool Hasfootnote() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); }
		internal StrucDoc_Footnote Newfootnote() { return new StrucDoc_Footnote((XmlNode)domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3")); }
		internal StrucDoc_Footnote GetfootnoteAt(int index) { return new StrucDoc_Footnote(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", index)); }
		internal XmlNode GetStartingfootnoteCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); }
		internal XmlNode GetAdvancedfootnoteCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", curNode); }
		internal StrucDoc_Footnote GetfootnoteValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_Footnote(curNode); }
		internal StrucDoc_Footnote Getfootnote() { return GetfootnoteAt(0); }
		internal StrucDoc_Footnote footnote { get { return GetfootnoteAt(0); } }
		internal void RemovefootnoteAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", index); }
		internal void Removefootnote() { RemovefootnoteAt(0); }
		internal void Addfootnote(StrucDoc_Footnote newValue) { AppendDomElement("urn:hl7-org:v3", "footnote", newValue); }
		internal void InsertfootnoteAt(StrucDoc_Footnote newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue); }
		internal void ReplacefootnoteAt(StrucDoc_Footnote newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue); }
		/// <summary>
		/// footnoteRef uses the same pattern as footnote, with StrucDoc_FootnoteRef as the wrapper
		/// type.
		/// </summary>
		internal static int GetfootnoteRefMinCount() { return 1; }
		internal static int footnoteRefMinCount { get { return 1; } }
		internal static int GetfootnoteRefMaxCount() { return 1; }
		internal static int footnoteRefMaxCount { get { return 1; } }
		internal int GetfootnoteRefCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
		internal int footnoteRefCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); } }
		internal bool HasfootnoteRef() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
		internal StrucDoc_FootnoteRef NewfootnoteRef() { return new StrucDoc_FootnoteRef((XmlNode)domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3")); }
		internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index) { return new StrucDoc_FootnoteRef(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index)); }
		internal XmlNode GetStartingfootnoteRefCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
		internal XmlNode GetAdvancedfootnoteRefCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode); }
		internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_FootnoteRef(curNode); }
		internal StrucDoc_FootnoteRef GetfootnoteRef() { return GetfootnoteRefAt(0); }
		internal StrucDoc_FootnoteRef footnoteRef { get { return GetfootnoteRefAt(0); } }
		internal void RemovefootnoteRefAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index); }
		internal void RemovefootnoteRef() { RemovefootnoteRefAt(0); }
		internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue) { AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue); }
		internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue); }
		internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue); }
		/// <summary>
		/// renderMultiMedia children use the content pattern, with StrucDoc_RenderMultiMedia as the
		/// wrapper type.
		/// </summary>
		internal static int GetrenderMultiMediaMinCount() { return 1; }
		internal static int renderMultiMediaMinCount { get { return 1; } }
		internal static int GetrenderMultiMediaMaxCount() { return 1; }
		internal static int renderMultiMediaMaxCount { get { return 1; } }
		internal int GetrenderMultiMediaCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
		internal int renderMultiMediaCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); } }
		internal bool HasrenderMultiMedia() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
		internal StrucDoc_RenderMultiMedia NewrenderMultiMedia() { return new StrucDoc_RenderMultiMedia((XmlNode)domNode.OwnerDocument.CreateElement("renderMultiMedia", "urn:hl7-org:v3")); }
		internal StrucDoc_RenderMultiMedia GetrenderMultiMediaAt(int index) { return new StrucDoc_RenderMultiMedia(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index)); }
		internal XmlNode GetStartingrenderMultiMediaCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
		internal XmlNode GetAdvancedrenderMultiMediaCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", curNode); }
		internal StrucDoc_RenderMultiMedia GetrenderMultiMediaValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_RenderMultiMedia(curNode); }
		internal StrucDoc_RenderMultiMedia GetrenderMultiMedia() { return GetrenderMultiMediaAt(0); }
		internal StrucDoc_RenderMultiMedia renderMultiMedia { get { return GetrenderMultiMediaAt(0); } }
		internal void RemoverenderMultiMediaAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index); }
		internal void RemoverenderMultiMedia() { RemoverenderMultiMediaAt(0); }
		internal void AddrenderMultiMedia(StrucDoc_RenderMultiMedia newValue) { AppendDomElement("urn:hl7-org:v3", "renderMultiMedia", newValue); }
		internal void InsertrenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue); }
		internal void ReplacerenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue); }
		/// <summary>
		/// paragraph children use the content pattern. A paragraph's own children are reached
		/// through the returned StrucDoc_Paragraph, not from here.
		/// </summary>
		internal static int GetparagraphMinCount() { return 1; }
		internal static int paragraphMinCount { get { return 1; } }
		internal static int GetparagraphMaxCount() { return 1; }
		internal static int paragraphMaxCount { get { return 1; } }
		internal int GetparagraphCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph"); }
		internal int paragraphCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph"); } }
		internal bool Hasparagraph() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph"); }
		internal StrucDoc_Paragraph Newparagraph() { return new StrucDoc_Paragraph((XmlNode)domNode.OwnerDocument.CreateElement("paragraph", "urn:hl7-org:v3")); }
		internal StrucDoc_Paragraph GetparagraphAt(int index) { return new StrucDoc_Paragraph(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph", index)); }
		internal XmlNode GetStartingparagraphCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph"); }
		internal XmlNode GetAdvancedparagraphCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph", curNode); }
		internal StrucDoc_Paragraph GetparagraphValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_Paragraph(curNode); }
		internal StrucDoc_Paragraph Getparagraph() { return GetparagraphAt(0); }
		internal StrucDoc_Paragraph paragraph { get { return GetparagraphAt(0); } }
		internal void RemoveparagraphAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "paragraph", index); }
		internal void Removeparagraph() { RemoveparagraphAt(0); }
		internal void Addparagraph(StrucDoc_Paragraph newValue) { AppendDomElement("urn:hl7-org:v3", "paragraph", newValue); }
		internal void InsertparagraphAt(StrucDoc_Paragraph newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "paragraph", index, newValue); }
		internal void ReplaceparagraphAt(StrucDoc_Paragraph newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "paragraph", index, newValue); }
		/// <summary>
		/// list children use the content pattern, with StrucDoc_List as the wrapper type.
		/// </summary>
		internal static int GetlistMinCount() { return 1; }
		internal static int listMinCount { get { return 1; } }
		internal static int GetlistMaxCount() { return 1; }
		internal static int listMaxCount { get { return 1; } }
		internal int GetlistCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list"); }
		internal int listCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list"); } }
		internal bool Haslist() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list"); }
		internal StrucDoc_List Newlist() { return new StrucDoc_List((XmlNode)domNode.OwnerDocument.CreateElement("list", "urn:hl7-org:v3")); }
		internal StrucDoc_List GetlistAt(int index) { return new StrucDoc_List(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list", index)); }
		internal XmlNode GetStartinglistCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list"); }
		internal XmlNode GetAdvancedlistCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list", curNode); }
		internal StrucDoc_List GetlistValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_List(curNode); }
		internal StrucDoc_List Getlist() { return GetlistAt(0); }
		internal StrucDoc_List list { get { return GetlistAt(0); } }
		internal void RemovelistAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "list", index); }
		internal void Removelist() { RemovelistAt(0); }
		internal void Addlist(StrucDoc_List newValue) { AppendDomElement("urn:hl7-org:v3", "list", newValue); }
		internal void InsertlistAt(StrucDoc_List newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "list", index, newValue); }
		internal void ReplacelistAt(StrucDoc_List newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "list", index, newValue); }
		/// <summary>
		/// table is the last element kind, in the accessors as in AdjustPrefix.
		/// </summary>
		internal static int GettableMinCount() { return 1; }
		internal static int tableMinCount { get { return 1; } }
		internal static int GettableMaxCount() { return 1; }
		internal static int tableMaxCount { get { return 1; } }
		internal int GettableCount() { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table"); }
		internal int tableCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table"); } }
		internal bool Hastable() { return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table"); }
		internal StrucDoc_Table Newtable() { return new StrucDoc_Table((XmlNode)domNode.OwnerDocument.CreateElement("table", "urn:hl7-org:v3")); }
		internal StrucDoc_Table GettableAt(int index) { return new StrucDoc_Table(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table", index)); }
		internal XmlNode GetStartingtableCursor() { return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table"); }
		internal XmlNode GetAdvancedtableCursor(XmlNode curNode) { return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table", curNode); }
		internal StrucDoc_Table GettableValueAtCursor(XmlNode curNode) { if (curNode == null) { throw new XmlException("Out of range"); } return new StrucDoc_Table(curNode); }
		internal StrucDoc_Table Gettable() { return GettableAt(0); }
		internal StrucDoc_Table table { get { return GettableAt(0); } }
		internal void RemovetableAt(int index) { RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "table", index); }
		internal void Removetable() { RemovetableAt(0); }
		internal void Addtable(StrucDoc_Table newValue) { AppendDomElement("urn:hl7-org:v3", "table", newValue); }
		internal void InserttableAt(StrucDoc_Table newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "table", index, newValue); }
		internal void ReplacetableAt(StrucDoc_Table newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "table", index, newValue); }
		/// <summary>
		/// Appends a text node holding newValue.ToString(), with empty namespace and name. Unlike
		/// AddID, there is no IsNull test, and a null reference throws NullReferenceException.
		/// </summary>
		internal void AddTextNode(SchemaString newValue) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Text, "", "", newValue.ToString()); }
		/// <summary>
		/// name.ToString() goes in the slot that carries the local name elsewhere, so it becomes
		/// the processing instruction's target and newValue becomes its data.
		/// </summary>
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString()); }
		/// <summary>
		/// CDATA and comment nodes are appended in the same way as text, with empty namespace and
		/// name, and without an IsNull test.
		/// </summary>
		internal void AddCDataNode(SchemaString newValue) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.CData, "", "", newValue.ToString()); }
		internal void AddComment(SchemaString newValue) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Comment, "", "", newValue.ToString()); }
		/// <summary>
		/// Fifteen enumerable views, one per attribute or element kind, created by field
		/// initializers and given their parent in SetCollectionParents. They hold only a back
		/// reference, not items, so what they enumerate is always the current DOM.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();
		internal languageCollection Mylanguages = new languageCollection();
		internal styleCodeCollection MystyleCodes = new styleCodeCollection();
		internal mediaTypeCollection MymediaTypes = new mediaTypeCollection();
		internal contentCollection Mycontents = new contentCollection();
		internal linkHtmlCollection MylinkHtmls = new linkHtmlCollection();
		internal subCollection Mysubs = new subCollection();
		internal supCollection Mysups = new supCollection();
		internal brCollection Mybrs = new brCollection();
		internal footnoteCollection Myfootnotes = new footnoteCollection();
		internal footnoteRefCollection MyfootnoteRefs = new footnoteRefCollection();
		internal renderMultiMediaCollection MyrenderMultiMedias = new renderMultiMediaCollection();
		internal paragraphCollection Myparagraphs = new paragraphCollection();
		internal listCollection Mylists = new listCollection();
		internal tableCollection Mytables = new tableCollection();

		/// <summary>
		/// Holds nothing but the parent reference. Each GetEnumerator call returns a new
		/// IDEnumerator bound to that parent, so several enumerations can run at once, each with
		/// its own position.
		/// </summary>
		internal class IDCollection : IEnumerable
		{
			/// <summary>
			/// Write-only; set by SetCollectionParents. A collection whose parent was never set
			/// hands a null parent to every enumerator it creates.
			/// </summary>
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal IDEnumerator GetEnumerator() { return new IDEnumerator(parent); }
			/// <summary>
			/// Explicit IEnumerable implementation that forwards to the typed GetEnumerator. Code
			/// using the non-generic interface gets the same enumerator, with items returned as
			/// object.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		/// <summary>
		/// Index-based enumerator: it asks the parent for the count and the item again at each step
		/// instead of holding a snapshot.
		/// </summary>
		internal class IDEnumerator : IEnumerator
		{
			/// <summary>
			/// nIndex starts at -1 so that the first MoveNext lands on 0. Reset returns to that
			/// state.
			/// </summary>
			internal IDEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Increments first, then compares with the live IDCount. With one ID, the first call
			/// gives 0 &lt; 1, true; the second gives 1 &lt; 1, false. Because the count is read
			/// again each time, removing the attribute mid-walk ends the run early. Further calls
			/// after the end keep raising nIndex and keep returning false.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.IDCount; }
			/// <summary>
			/// Calls GetIDAt(nIndex) on every access. Reading before the first MoveNext therefore
			/// asks for index -1, and two reads at the same step return distinct SchemaString
			/// objects.
			/// </summary>
			internal SchemaString Current { get { return parent.GetIDAt(nIndex); } }
			/// <summary>
			/// The non-generic Current forwards to the typed one and boxes nothing beyond the
			/// SchemaString reference.
			/// </summary>
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		/// <summary>
		/// Same structure as IDCollection and IDEnumerator, over language attributes. The remaining
		/// collection and enumerator pairs differ only in the count property and the At method they
		/// call.
		/// </summary>
		internal class languageCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal languageEnumerator GetEnumerator() { return new languageEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class languageEnumerator : IEnumerator
		{
			internal languageEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Compares with languageCount, which is at most 1, so a walk over a well-formed
			/// element yields zero or one item.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.languageCount; }
			internal SchemaString Current { get { return parent.GetlanguageAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class styleCodeCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal styleCodeEnumerator GetEnumerator() { return new styleCodeEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class styleCodeEnumerator : IEnumerator
		{
			internal styleCodeEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Re-reads styleCodeCount at each step, like the other enumerators.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.styleCodeCount; }
			internal SchemaString Current { get { return parent.GetstyleCodeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class mediaTypeCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal mediaTypeEnumerator GetEnumerator() { return new mediaTypeEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class mediaTypeEnumerator : IEnumerator
		{
			internal mediaTypeEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same stepping as IDEnumerator, bounded by mediaTypeCount.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.mediaTypeCount; }
			internal SchemaString Current { get { return parent.GetmediaTypeAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		/// <summary>
		/// For element kinds the enumerator yields new wrapper objects from the At method. Changes
		/// made through a yielded wrapper land in the shared DOM, not in a copy.
		/// </summary>
		internal class contentCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal contentEnumerator GetEnumerator() { return new contentEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class contentEnumerator : IEnumerator
		{
			internal contentEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Compares with contentCount, read again at each step. Inserting a content child
			/// before the current position during a walk shifts the later ones right, so the next
			/// step returns the item already seen; removing one skips an item.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.contentCount; }
			internal StrucDoc_Content Current { get { return parent.GetcontentAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class linkHtmlCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal linkHtmlEnumerator GetEnumerator() { return new linkHtmlEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class linkHtmlEnumerator : IEnumerator
		{
			internal linkHtmlEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Bounded by linkHtmlCount, read again at each step.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.linkHtmlCount; }
			internal StrucDoc_LinkHtml Current { get { return parent.GetlinkHtmlAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class subCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal subEnumerator GetEnumerator() { return new subEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class subEnumerator : IEnumerator
		{
			internal subEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same stepping as contentEnumerator, over sub children.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.subCount; }
			internal StrucDoc_Sub Current { get { return parent.GetsubAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class supCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal supEnumerator GetEnumerator() { return new supEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class supEnumerator : IEnumerator
		{
			internal supEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same stepping, over sup children.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.supCount; }
			internal StrucDoc_Sup Current { get { return parent.GetsupAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class brCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal brEnumerator GetEnumerator() { return new brEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class brEnumerator : IEnumerator
		{
			internal brEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same stepping, over br children.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.brCount; }
			internal StrucDoc_Br Current { get { return parent.GetbrAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class footnoteCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal footnoteEnumerator GetEnumerator() { return new footnoteEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class footnoteEnumerator : IEnumerator
		{
			internal footnoteEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Counts only footnote elements, never footnoteRef ones.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.footnoteCount; }
			internal StrucDoc_Footnote Current { get { return parent.GetfootnoteAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class footnoteRefCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal footnoteRefEnumerator GetEnumerator() { return new footnoteRefEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class footnoteRefEnumerator : IEnumerator
		{
			internal footnoteRefEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Counts only footnoteRef elements, never footnote ones.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.footnoteRefCount; }
			internal StrucDoc_FootnoteRef Current { get { return parent.GetfootnoteRefAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class renderMultiMediaCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal renderMultiMediaEnumerator GetEnumerator() { return new renderMultiMediaEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class renderMultiMediaEnumerator : IEnumerator
		{
			internal renderMultiMediaEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same stepping, over renderMultiMedia children.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.renderMultiMediaCount; }
			internal StrucDoc_RenderMultiMedia Current { get { return parent.GetrenderMultiMediaAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class paragraphCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal paragraphEnumerator GetEnumerator() { return new paragraphEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class paragraphEnumerator : IEnumerator
		{
			internal paragraphEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same stepping, over paragraph children.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.paragraphCount; }
			internal StrucDoc_Paragraph Current { get { return parent.GetparagraphAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		internal class listCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal listEnumerator GetEnumerator() { return new listEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class listEnumerator : IEnumerator
		{
			internal listEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Same stepping, over list children.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.listCount; }
			internal StrucDoc_List Current { get { return parent.GetlistAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}
		/// <summary>
		/// Last collection and enumerator pair, over table children. It completes the set that
		/// SetCollectionParents wires up.
		/// </summary>
		internal class tableCollection : IEnumerable
		{
			internal StrucDoc_Text Parent { set { parent = value; } }
			internal tableEnumerator GetEnumerator() { return new tableEnumerator(parent); }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			private StrucDoc_Text parent;
		}
		internal class tableEnumerator : IEnumerator
		{
			internal tableEnumerator(StrucDoc_Text par) { parent = par; nIndex = -1; }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Bounded by tableCount, read again at each step, like every other enumerator here.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.tableCount; }
			internal StrucDoc_Table Current { get { return parent.GettableAt(nIndex); } }
			object System.Collections.IEnumerator.Current { get { return Current; } }
			private int nIndex;
			private StrucDoc_Text parent;
		}

		/// <summary>
		/// Sets this instance as the parent of each of the fifteen collections. It must run from
		/// every constructor. A collection field added above also needs a line here; otherwise its
		/// enumerators receive a null parent and fail on their first MoveNext.
		/// </summary>
		private void SetCollectionParents() {
			MyIDs.Parent = this;
			 Mylanguages.Parent = this;
			 MystyleCodes.Parent = this;
			 MymediaTypes.Parent = this;
			 Mycontents.Parent = this;
			 MylinkHtmls.Parent = this;
			 Mysubs.Parent = this;
			 Mysups.Parent = this;
			 Mybrs.Parent = this;
			 Myfootnotes.Parent = this;
			 MyfootnoteRefs.Parent = this;
			 MyrenderMultiMedias.Parent = this;
			 Myparagraphs.Parent = this;
			 Mylists.Parent = this;
			 Mytables.Parent = this;
		}
	}
}
