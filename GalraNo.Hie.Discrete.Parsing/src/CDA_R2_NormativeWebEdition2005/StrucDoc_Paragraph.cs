/*
 * Wraps one paragraph element and gives typed access to its text value, its three unqualified
 * attributes (ID, language, styleCode) and its nine kinds of child element in the urn:hl7-org:v3
 * namespace. Every accessor goes back to the DOM through Node helpers on each call, so counts,
 * indexes and values are never cached and always reflect the current tree. Each attribute or
 * element kind has the same set of members: fixed min and max counts, a count and presence test,
 * indexed and cursor-based reads, add, insert, replace and remove, and a collection with its
 * enumerator. Every constructor calls SetCollectionParents, so the collections can reach this
 * wrapper. AdjustPrefix visits the attributes and then the child elements, recursing into a typed
 * wrapper for each child.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

/// <summary>
/// StrucDoc.Paragraph.
/// </summary>
internal class StrucDoc_Paragraph: Node {
	/// <summary>
	/// All four constructors pass the node or document to Node and then call SetCollectionParents.
	/// In C# field initializers run before the base constructor, so the twelve collection objects
	/// already exist when their parent is set. Without this call each collection's parent would
	/// stay null, and the first MoveNext on any of their enumerators would throw a
	/// NullReferenceException when it reads the parent's count.
	/// </summary>
	internal StrucDoc_Paragraph(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
	internal StrucDoc_Paragraph(System.Xml.XmlNode node) : base(node ) { SetCollectionParents(); }
	internal StrucDoc_Paragraph(Node node) : base(node) { SetCollectionParents(); }
	/// <summary>
	/// This overload passes the document, namespace URI, prefix and name on to the Node
	/// constructor. It then links the collections in the same way as the other three overloads.
	/// </summary>
	internal StrucDoc_Paragraph(Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

	/// <summary>
	/// Reads the wrapped node's value through GetDomNodeValue on each call and wraps it in a new
	/// SchemaString. A DOM edit made after one call therefore shows up in the next.
	/// </summary>
	internal SchemaString GetValue() {
		return new SchemaString(GetDomNodeValue(domNode));
	}

	/// <summary>
	/// Writes newValue.ToString() as the node's value. A null argument throws a
	/// NullReferenceException before the DOM is touched.
	/// </summary>
	internal void SetValue(ISchemaType newValue) {
		SetDomNodeValue(domNode, newValue.ToString());
	}

	/// <summary>
	/// Forwards to SetValue, so both entry points write exactly the same text.
	/// </summary>
	internal void Assign(ISchemaType newValue) {
		SetValue(newValue);
	}

	/// <summary>
	/// Property form of GetValue and SetValue. The setter accepts only a SchemaString, not any
	/// ISchemaType, but it stores the same ToString text.
	/// </summary>
	internal SchemaString Value {
		get { return new SchemaString(GetDomNodeValue(domNode)); }
		set { SetDomNodeValue(domNode, value.ToString()); }
	}

	/// <summary>
	/// Handles the three attributes first, with the flag false, and then the nine element kinds,
	/// with the flag true, in this fixed order rather than document order. Each matching child
	/// element is also wrapped in a fresh typed object whose own AdjustPrefix is called, so the
	/// adjustment reaches the whole subtree below this paragraph.
	/// </summary>
	internal override void AdjustPrefix() {
		// Inside each loop the loop variable is named domNode and hides the inherited field, so
		// InternalAdjustPrefix gets the matching ID attribute and not this paragraph's own node.
		// Attributes are looked up with an empty namespace URI, so only unqualified ID attributes
		// match.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Attribute, "", "ID"); domNode != null; domNode = GetDomNextChild(NodeType.Attribute, "", "ID", domNode))
			InternalAdjustPrefix(domNode, false);
		// Same walk for the unqualified language attribute. The loop ends when GetDomNextChild
		// returns null.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Attribute, "", "language"); domNode != null; domNode = GetDomNextChild(NodeType.Attribute, "", "language", domNode))
			InternalAdjustPrefix(domNode, false);
		// Same walk for styleCode. Because an element can hold a given attribute name only once,
		// each of these three loops runs at most one time.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); domNode != null; domNode = GetDomNextChild(NodeType.Attribute, "", "styleCode", domNode))
			InternalAdjustPrefix(domNode, false);
		// Element loops match only children in the urn:hl7-org:v3 namespace. A caption element
		// with no namespace, or in another one, is skipped here and never recursed into.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "caption"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "caption", domNode)) {
			// The child's own prefix is adjusted before its wrapper recurses, so its descendants
			// are handled after their parent element.
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_Caption(domNode)).AdjustPrefix();
		}
		// Each content child goes through the same two steps as a caption: adjust its prefix, then
		// recurse through StrucDoc_Content.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", domNode)) {
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_Content(domNode)).AdjustPrefix();
		}
		// linkHtml children recurse through StrucDoc_LinkHtml. The cursor advances from the
		// current node, so only linkHtml siblings are visited.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", domNode)) {
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_LinkHtml(domNode)).AdjustPrefix();
		}
		// sub children go through the same two steps, using StrucDoc_Sub for the recursion.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", domNode)) {
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_Sub(domNode)).AdjustPrefix();
		}
		// sup children go through the same two steps, using StrucDoc_Sup.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", domNode)) {
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_Sup(domNode)).AdjustPrefix();
		}
		// br children are adjusted and then recursed into through StrucDoc_Br, even though a line
		// break usually has no children.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", domNode)) {
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_Br(domNode)).AdjustPrefix();
		}
		// footnote children recurse through StrucDoc_Footnote, which in turn adjusts whatever that
		// wrapper covers.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", domNode)) {
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_Footnote(domNode)).AdjustPrefix();
		}
		// footnoteRef is matched by its own name, so these nodes are not picked up by the footnote
		// loop above.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", domNode)) {
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_FootnoteRef(domNode)).AdjustPrefix();
		}
		// renderMultiMedia is the last kind visited. After this loop every recognised child has
		// been adjusted.
		for (System.Xml.XmlNode domNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); domNode != null; domNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", domNode)) {
			InternalAdjustPrefix(domNode, true);
			(new StrucDoc_RenderMultiMedia(domNode)).AdjustPrefix();
		}
	}

	// ID Property - Attribute
	internal static int GetIDMinCount() { return 0; }
	/// <summary>
	/// Bounds of zero and one for the ID attribute. They are only reported: nothing in this class
	/// reads them before adding, inserting or replacing.
	/// </summary>
	internal static int IDMinCount { get { return 0; } }
	internal static int GetIDMaxCount() { return 1; }
	internal static int IDMaxCount { get { return 1; } }
	/// <summary>
	/// Counted from the DOM on every call. For an attribute the result is 0 or 1, since a
	/// well-formed element cannot repeat an attribute name.
	/// </summary>
	internal int GetIDCount() { return DomChildCount(NodeType.Attribute, "", "ID"); }
	internal int IDCount { get { return DomChildCount(NodeType.Attribute, "", "ID"); } }
	internal bool HasID() { return HasDomChild(NodeType.Attribute, "", "ID"); }
	/// <summary>
	/// Holds only a back-reference, which SetCollectionParents assigns. Enumerating it yields the
	/// ID values through IDEnumerator.
	/// </summary>
	internal IDCollection MyIDs = new IDCollection();
	/// <summary>
	/// Returns a SchemaString that is not linked to this paragraph. It reaches the DOM only if it
	/// is later passed to AddID, InsertIDAt or ReplaceIDAt.
	/// </summary>
	internal SchemaString NewID() { return new SchemaString(); }
	/// <summary>
	/// Finds the index-th matching attribute, reads its value and wraps that string in a new
	/// SchemaString. The result does not follow later changes to the attribute.
	/// </summary>
	internal SchemaString GetIDAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index))); }
	/// <summary>
	/// Cursor iteration: start here, advance with GetAdvancedIDCursor until it returns null, and
	/// read each node with GetIDValueAtCursor. Each step starts from the node in hand instead of
	/// searching again by index.
	/// </summary>
	internal System.Xml.XmlNode GetStartingIDCursor() { return GetDomFirstChild(NodeType.Attribute, "", "ID"); }
	internal System.Xml.XmlNode GetAdvancedIDCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "ID", curNode); }
	internal SchemaString GetIDValueAtCursor(System.Xml.XmlNode curNode) {
		// The start and advance calls return null when no match is left. Passing that null here
		// throws an XmlException with "Out of range", so a loop must test the cursor before
		// reading it.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new SchemaString(curNode.Value);
	}
	/// <summary>
	/// Shorthand for index 0, the only position the maximum count of one allows.
	/// </summary>
	internal SchemaString GetID() { return GetIDAt(0); }
	internal SchemaString ID { get { return GetIDAt(0); } }
	/// <summary>
	/// The index counts only matching ID attributes, not all attributes. RemoveID is the index-0
	/// case.
	/// </summary>
	internal void RemoveIDAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "ID", index); }
	internal void RemoveID() { RemoveIDAt(0); }
	/// <summary>
	/// A value whose IsNull() is true is skipped without error and leaves the element unchanged.
	/// InsertIDAt applies the same check.
	/// </summary>
	internal void AddID(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString()); }
	internal void InsertIDAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }
	/// <summary>
	/// Unlike AddID and InsertIDAt, this has no IsNull check: whatever newValue.ToString() returns
	/// is written at the index.
	/// </summary>
	internal void ReplaceIDAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }
	/// <summary>
	/// Each GetEnumerator call builds a new IDEnumerator over the parent, so two loops over the
	/// same collection keep separate positions.
	/// </summary>
	internal class IDCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal IDEnumerator GetEnumerator() { return new IDEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	/// <summary>
	/// nIndex starts at -1. Each MoveNext moves it forward and compares it with parent.IDCount,
	/// which is recounted from the DOM every step. With one ID attribute, the first MoveNext tests
	/// 0 &lt; 1 and returns true, and the second tests 1 &lt; 1 and returns false. Adding or
	/// removing an ID during the loop changes the bound straight away.
	/// </summary>
	internal class IDEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal IDEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		/// <summary>
		/// Going back to -1 makes the next MoveNext land on index 0 again.
		/// </summary>
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			return (nIndex < parent.IDCount);
		}
		/// <summary>
		/// Looks the value up by index on each access, so reading Current twice builds two separate
		/// SchemaString objects.
		/// </summary>
		internal SchemaString Current { get { return(parent.GetIDAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// language Property - Attribute
	internal static int GetlanguageMinCount() { return 0; }
	/// <summary>
	/// The language attribute has the same reported bounds as ID, zero to one.
	/// </summary>
	internal static int languageMinCount { get { return 0; } }
	internal static int GetlanguageMaxCount() { return 1; }
	internal static int languageMaxCount { get { return 1; } }
	/// <summary>
	/// Matches an attribute with local name "language" and an empty namespace URI. An attribute
	/// with the same local name in a namespace does not match.
	/// </summary>
	internal int GetlanguageCount() { return DomChildCount(NodeType.Attribute, "", "language"); }
	internal int languageCount { get { return DomChildCount(NodeType.Attribute, "", "language"); } }
	internal bool Haslanguage() { return HasDomChild(NodeType.Attribute, "", "language"); }
	internal languageCollection Mylanguages = new languageCollection();
	internal SchemaString Newlanguage() { return new SchemaString(); }
	/// <summary>
	/// Copies the value at the index into a new SchemaString, so the result stays the same if the
	/// attribute changes later.
	/// </summary>
	internal SchemaString GetlanguageAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index))); }
	internal System.Xml.XmlNode GetStartinglanguageCursor() { return GetDomFirstChild(NodeType.Attribute, "", "language"); }
	/// <summary>
	/// Moves on from curNode to the next unqualified language attribute. It returns null once none
	/// is left, which for a single attribute happens on the first advance.
	/// </summary>
	internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "language", curNode); }
	internal SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode) {
		// A null cursor from the start or advance call ends up here and raises XmlException.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new SchemaString(curNode.Value);
	}
	internal SchemaString Getlanguage() { return GetlanguageAt(0); }
	internal SchemaString language { get { return GetlanguageAt(0); } }
	internal void RemovelanguageAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "language", index); }
	internal void Removelanguage() { RemovelanguageAt(0); }
	/// <summary>
	/// Addlanguage and InsertlanguageAt skip values that report IsNull(). ReplacelanguageAt writes
	/// any value it is given.
	/// </summary>
	internal void Addlanguage(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString()); }
	internal void InsertlanguageAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); }
	internal void ReplacelanguageAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); }
	/// <summary>
	/// Only the parent link lives here. Each foreach gets its own languageEnumerator.
	/// </summary>
	internal class languageCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal languageEnumerator GetEnumerator() { return new languageEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class languageEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		/// <summary>
		/// The starting index of -1 means the first MoveNext moves to position 0.
		/// </summary>
		internal languageEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// The bound is read live, so the loop follows the DOM as it is at each step.
			return (nIndex < parent.languageCount);
		}
		internal SchemaString Current { get { return(parent.GetlanguageAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// styleCode Property - Attribute
	internal static int GetstyleCodeMinCount() { return 0; }
	/// <summary>
	/// styleCode also has reported bounds of zero and one. Nothing here enforces them.
	/// </summary>
	internal static int styleCodeMinCount { get { return 0; } }
	internal static int GetstyleCodeMaxCount() { return 1; }
	internal static int styleCodeMaxCount { get { return 1; } }
	/// <summary>
	/// Recounted from the DOM each call, with an empty namespace URI and the local name styleCode.
	/// </summary>
	internal int GetstyleCodeCount() { return DomChildCount(NodeType.Attribute, "", "styleCode"); }
	internal int styleCodeCount { get { return DomChildCount(NodeType.Attribute, "", "styleCode"); } }
	internal bool HasstyleCode() { return HasDomChild(NodeType.Attribute, "", "styleCode"); }
	internal styleCodeCollection MystyleCodes = new styleCodeCollection();
	internal SchemaString NewstyleCode() { return new SchemaString(); }
	/// <summary>
	/// Reads the index-th styleCode attribute and copies its text into a new SchemaString.
	/// </summary>
	internal SchemaString GetstyleCodeAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index))); }
	internal System.Xml.XmlNode GetStartingstyleCodeCursor() { return GetDomFirstChild(NodeType.Attribute, "", "styleCode"); }
	internal System.Xml.XmlNode GetAdvancedstyleCodeCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode); }
	internal SchemaString GetstyleCodeValueAtCursor(System.Xml.XmlNode curNode) {
		// Raises XmlException when the cursor has run past the last styleCode attribute.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new SchemaString(curNode.Value);
	}
	internal SchemaString GetstyleCode() { return GetstyleCodeAt(0); }
	internal SchemaString styleCode { get { return GetstyleCodeAt(0); } }
	internal void RemovestyleCodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index); }
	internal void RemovestyleCode() { RemovestyleCodeAt(0); }
	/// <summary>
	/// Values that report IsNull() are dropped silently, so no empty attribute is created for them.
	/// </summary>
	internal void AddstyleCode(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString()); }
	internal void InsertstyleCodeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }
	/// <summary>
	/// Overwrites the value at the index with newValue.ToString() without checking IsNull.
	/// </summary>
	internal void ReplacestyleCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }
	/// <summary>
	/// A back-reference only. Enumeration is done by styleCodeEnumerator, created new on each call.
	/// </summary>
	internal class styleCodeCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal styleCodeEnumerator GetEnumerator() { return new styleCodeEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class styleCodeEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal styleCodeEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// Compares against a live count, so removing styleCode during enumeration ends the
			// loop early.
			return (nIndex < parent.styleCodeCount);
		}
		internal SchemaString Current { get { return(parent.GetstyleCodeAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// caption Property - Element
	internal static int GetcaptionMinCount() { return 0; }
	/// <summary>
	/// caption has a minimum of zero, so it is optional, and a maximum of one. The values are
	/// reported, not enforced.
	/// </summary>
	internal static int captionMinCount { get { return 0; } }
	internal static int GetcaptionMaxCount() { return 1; }
	internal static int captionMaxCount { get { return 1; } }
	/// <summary>
	/// Counts only caption children in the urn:hl7-org:v3 namespace, recounted on each call.
	/// </summary>
	internal int GetcaptionCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "caption"); }
	internal int captionCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "caption"); } }
	internal bool Hascaption() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "caption"); }
	internal captionCollection Mycaptions = new captionCollection();
	/// <summary>
	/// Creates a caption element in this paragraph's own owner document, in the HL7 namespace with
	/// no prefix, and wraps it without attaching it. It joins the tree only when passed to
	/// Addcaption, InsertcaptionAt or ReplacecaptionAt. Creating it from the same document keeps it
	/// in the document this paragraph belongs to.
	/// </summary>
	internal StrucDoc_Caption Newcaption() { return new StrucDoc_Caption(domNode.OwnerDocument.CreateElement("caption", "urn:hl7-org:v3")); }
	/// <summary>
	/// Looks up the index-th caption child and wraps it in a new StrucDoc_Caption, so each call
	/// returns a separate wrapper object.
	/// </summary>
	internal StrucDoc_Caption GetcaptionAt(int index) { return new StrucDoc_Caption(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "caption", index)); }
	internal System.Xml.XmlNode GetStartingcaptionCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "caption"); }
	internal System.Xml.XmlNode GetAdvancedcaptionCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "caption", curNode); }
	/// <summary>
	/// Unlike the attribute cursors, this returns a wrapper around the cursor node itself rather
	/// than a copied string.
	/// </summary>
	internal StrucDoc_Caption GetcaptionValueAtCursor(System.Xml.XmlNode curNode) {
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_Caption(curNode);
	}
	/// <summary>
	/// Reads index 0, the only position a caption can take under its maximum of one.
	/// </summary>
	internal StrucDoc_Caption Getcaption() { return GetcaptionAt(0); }
	internal StrucDoc_Caption caption { get { return GetcaptionAt(0); } }
	internal void RemovecaptionAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "caption", index); }
	internal void Removecaption() { RemovecaptionAt(0); }
	/// <summary>
	/// Appends through AppendDomElement with the namespace and local name given explicitly. Insert
	/// and Replace below use the same pair together with a position.
	/// </summary>
	internal void Addcaption(StrucDoc_Caption newValue) { AppendDomElement("urn:hl7-org:v3", "caption", newValue); }
	internal void InsertcaptionAt(StrucDoc_Caption newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "caption", index, newValue); }
	internal void ReplacecaptionAt(StrucDoc_Caption newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "caption", index, newValue); }
	/// <summary>
	/// Each enumeration over the captions gets its own index through a new captionEnumerator.
	/// </summary>
	internal class captionCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal captionEnumerator GetEnumerator() { return new captionEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class captionEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		/// <summary>
		/// The enumerator starts before the first caption, at -1.
		/// </summary>
		internal captionEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			return (nIndex < parent.captionCount);
		}
		/// <summary>
		/// Builds a new StrucDoc_Caption at the current index on each access.
		/// </summary>
		internal StrucDoc_Caption Current { get { return(parent.GetcaptionAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// content Property - Element
	internal static int GetcontentMinCount() { return 1; }
	/// <summary>
	/// content has a reported minimum of one, unlike caption's zero. Nothing here stops
	/// Removecontent from dropping the count below it.
	/// </summary>
	internal static int contentMinCount { get { return 1; } }
	internal static int GetcontentMaxCount() { return 1; }
	internal static int contentMaxCount { get { return 1; } }
	/// <summary>
	/// Counts content children in the HL7 namespace from the DOM on each call.
	/// </summary>
	internal int GetcontentCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content"); }
	internal int contentCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content"); } }
	internal bool Hascontent() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "content"); }
	internal contentCollection Mycontents = new contentCollection();
	/// <summary>
	/// Creates a detached content element in the owner document. It is added to the tree only
	/// through Addcontent, InsertcontentAt or ReplacecontentAt.
	/// </summary>
	internal StrucDoc_Content Newcontent() { return new StrucDoc_Content(domNode.OwnerDocument.CreateElement("content", "urn:hl7-org:v3")); }
	internal StrucDoc_Content GetcontentAt(int index) { return new StrucDoc_Content(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index)); }
	internal System.Xml.XmlNode GetStartingcontentCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content"); }
	internal System.Xml.XmlNode GetAdvancedcontentCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", curNode); }
	internal StrucDoc_Content GetcontentValueAtCursor(System.Xml.XmlNode curNode) {
		// Wraps the cursor node itself in a StrucDoc_Content. A null cursor raises XmlException
		// first.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_Content(curNode);
	}
	internal StrucDoc_Content Getcontent() { return GetcontentAt(0); }
	internal StrucDoc_Content content { get { return GetcontentAt(0); } }
	internal void RemovecontentAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index); }
	internal void Removecontent() { RemovecontentAt(0); }
	/// <summary>
	/// Appends a new content child using the wrapper passed in.
	/// </summary>
	internal void Addcontent(StrucDoc_Content newValue) { AppendDomElement("urn:hl7-org:v3", "content", newValue); }
	internal void InsertcontentAt(StrucDoc_Content newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "content", index, newValue); }
	/// <summary>
	/// Replaces the content child at the index, counting only content siblings.
	/// </summary>
	internal void ReplacecontentAt(StrucDoc_Content newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "content", index, newValue); }
	internal class contentCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal contentEnumerator GetEnumerator() { return new contentEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class contentEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		/// <summary>
		/// The parent is stored and the index set to -1, so the first MoveNext reaches position 0.
		/// </summary>
		internal contentEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// With two content children, MoveNext tests 0 < 2, then 1 < 2, then 2 < 2, so the loop
			// yields exactly two wrappers.
			return (nIndex < parent.contentCount);
		}
		internal StrucDoc_Content Current { get { return(parent.GetcontentAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// linkHtml Property - Element
	internal static int GetlinkHtmlMinCount() { return 1; }
	/// <summary>
	/// linkHtml has reported bounds of one and one, the same as content.
	/// </summary>
	internal static int linkHtmlMinCount { get { return 1; } }
	internal static int GetlinkHtmlMaxCount() { return 1; }
	internal static int linkHtmlMaxCount { get { return 1; } }
	internal int GetlinkHtmlCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
	internal int linkHtmlCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); } }
	internal bool HaslinkHtml() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
	internal linkHtmlCollection MylinkHtmls = new linkHtmlCollection();
	/// <summary>
	/// Creates a detached linkHtml element in the HL7 namespace from this paragraph's owner
	/// document.
	/// </summary>
	internal StrucDoc_LinkHtml NewlinkHtml() { return new StrucDoc_LinkHtml(domNode.OwnerDocument.CreateElement("linkHtml", "urn:hl7-org:v3")); }
	internal StrucDoc_LinkHtml GetlinkHtmlAt(int index) { return new StrucDoc_LinkHtml(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index)); }
	internal System.Xml.XmlNode GetStartinglinkHtmlCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
	internal System.Xml.XmlNode GetAdvancedlinkHtmlCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", curNode); }
	internal StrucDoc_LinkHtml GetlinkHtmlValueAtCursor(System.Xml.XmlNode curNode) {
		// Raises XmlException for a null cursor. Otherwise it wraps the node in StrucDoc_LinkHtml.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_LinkHtml(curNode);
	}
	internal StrucDoc_LinkHtml GetlinkHtml() { return GetlinkHtmlAt(0); }
	internal StrucDoc_LinkHtml linkHtml { get { return GetlinkHtmlAt(0); } }
	internal void RemovelinkHtmlAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index); }
	internal void RemovelinkHtml() { RemovelinkHtmlAt(0); }
	/// <summary>
	/// Appends a linkHtml child using the explicit namespace and local name.
	/// </summary>
	internal void AddlinkHtml(StrucDoc_LinkHtml newValue) { AppendDomElement("urn:hl7-org:v3", "linkHtml", newValue); }
	internal void InsertlinkHtmlAt(StrucDoc_LinkHtml newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue); }
	internal void ReplacelinkHtmlAt(StrucDoc_LinkHtml newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue); }
	internal class linkHtmlCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		/// <summary>
		/// Each GetEnumerator call returns a fresh linkHtmlEnumerator tied to the parent.
		/// </summary>
		internal linkHtmlEnumerator GetEnumerator() { return new linkHtmlEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class linkHtmlEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal linkHtmlEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// Compared against a count recomputed from the DOM at each step.
			return (nIndex < parent.linkHtmlCount);
		}
		internal StrucDoc_LinkHtml Current { get { return(parent.GetlinkHtmlAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// sub Property - Element
	internal static int GetsubMinCount() { return 1; }
	/// <summary>
	/// sub has reported bounds of one and one. Adding and inserting do not check them.
	/// </summary>
	internal static int subMinCount { get { return 1; } }
	internal static int GetsubMaxCount() { return 1; }
	internal static int subMaxCount { get { return 1; } }
	internal int GetsubCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub"); }
	internal int subCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub"); } }
	internal bool Hassub() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sub"); }
	internal subCollection Mysubs = new subCollection();
	/// <summary>
	/// Creates a detached sub element owned by the same document as this paragraph.
	/// </summary>
	internal StrucDoc_Sub Newsub() { return new StrucDoc_Sub(domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3")); }
	internal StrucDoc_Sub GetsubAt(int index) { return new StrucDoc_Sub(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index)); }
	internal System.Xml.XmlNode GetStartingsubCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub"); }
	internal System.Xml.XmlNode GetAdvancedsubCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", curNode); }
	internal StrucDoc_Sub GetsubValueAtCursor(System.Xml.XmlNode curNode) {
		// A null cursor throws XmlException. Otherwise the node is wrapped in StrucDoc_Sub.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_Sub(curNode);
	}
	internal StrucDoc_Sub Getsub() { return GetsubAt(0); }
	internal StrucDoc_Sub sub { get { return GetsubAt(0); } }
	internal void RemovesubAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index); }
	internal void Removesub() { RemovesubAt(0); }
	/// <summary>
	/// Appends a sub child using the HL7 namespace.
	/// </summary>
	internal void Addsub(StrucDoc_Sub newValue) { AppendDomElement("urn:hl7-org:v3", "sub", newValue); }
	internal void InsertsubAt(StrucDoc_Sub newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue); }
	internal void ReplacesubAt(StrucDoc_Sub newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue); }
	internal class subCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal subEnumerator GetEnumerator() { return new subEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class subEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal subEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// Recounts the sub children on each step, so the loop sees changes made while it runs.
			return (nIndex < parent.subCount);
		}
		internal StrucDoc_Sub Current { get { return(parent.GetsubAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// sup Property - Element
	internal static int GetsupMinCount() { return 1; }
	/// <summary>
	/// sup has reported bounds of one and one, like sub.
	/// </summary>
	internal static int supMinCount { get { return 1; } }
	internal static int GetsupMaxCount() { return 1; }
	internal static int supMaxCount { get { return 1; } }
	internal int GetsupCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup"); }
	internal int supCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup"); } }
	internal bool Hassup() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sup"); }
	internal supCollection Mysups = new supCollection();
	/// <summary>
	/// Creates a detached sup element, which becomes part of the paragraph only once it is added.
	/// </summary>
	internal StrucDoc_Sup Newsup() { return new StrucDoc_Sup(domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3")); }
	internal StrucDoc_Sup GetsupAt(int index) { return new StrucDoc_Sup(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index)); }
	internal System.Xml.XmlNode GetStartingsupCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup"); }
	internal System.Xml.XmlNode GetAdvancedsupCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", curNode); }
	internal StrucDoc_Sup GetsupValueAtCursor(System.Xml.XmlNode curNode) {
		// Raises XmlException when the sup cursor is null.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_Sup(curNode);
	}
	internal StrucDoc_Sup Getsup() { return GetsupAt(0); }
	internal StrucDoc_Sup sup { get { return GetsupAt(0); } }
	internal void RemovesupAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index); }
	internal void Removesup() { RemovesupAt(0); }
	/// <summary>
	/// Appends a sup child through AppendDomElement.
	/// </summary>
	internal void Addsup(StrucDoc_Sup newValue) { AppendDomElement("urn:hl7-org:v3", "sup", newValue); }
	internal void InsertsupAt(StrucDoc_Sup newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue); }
	internal void ReplacesupAt(StrucDoc_Sup newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue); }
	internal class supCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal supEnumerator GetEnumerator() { return new supEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class supEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal supEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// A live count bounds the sup loop at each step.
			return (nIndex < parent.supCount);
		}
		internal StrucDoc_Sup Current { get { return(parent.GetsupAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// br Property - Element
	internal static int GetbrMinCount() { return 1; }
	/// <summary>
	/// br has reported bounds of one and one. These are values only.
	/// </summary>
	internal static int brMinCount { get { return 1; } }
	internal static int GetbrMaxCount() { return 1; }
	internal static int brMaxCount { get { return 1; } }
	internal int GetbrCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br"); }
	internal int brCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br"); } }
	internal bool Hasbr() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "br"); }
	internal brCollection Mybrs = new brCollection();
	/// <summary>
	/// Creates a detached br element in the HL7 namespace.
	/// </summary>
	internal StrucDoc_Br Newbr() { return new StrucDoc_Br(domNode.OwnerDocument.CreateElement("br", "urn:hl7-org:v3")); }
	internal StrucDoc_Br GetbrAt(int index) { return new StrucDoc_Br(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index)); }
	internal System.Xml.XmlNode GetStartingbrCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br"); }
	internal System.Xml.XmlNode GetAdvancedbrCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", curNode); }
	internal StrucDoc_Br GetbrValueAtCursor(System.Xml.XmlNode curNode) {
		// Raises XmlException once the br cursor has run off the end.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_Br(curNode);
	}
	internal StrucDoc_Br Getbr() { return GetbrAt(0); }
	internal StrucDoc_Br br { get { return GetbrAt(0); } }
	internal void RemovebrAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index); }
	internal void Removebr() { RemovebrAt(0); }
	/// <summary>
	/// Appends a br child.
	/// </summary>
	internal void Addbr(StrucDoc_Br newValue) { AppendDomElement("urn:hl7-org:v3", "br", newValue); }
	internal void InsertbrAt(StrucDoc_Br newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "br", index, newValue); }
	internal void ReplacebrAt(StrucDoc_Br newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "br", index, newValue); }
	internal class brCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal brEnumerator GetEnumerator() { return new brEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class brEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal brEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// Recounted at each MoveNext, so the loop bound follows the DOM.
			return (nIndex < parent.brCount);
		}
		internal StrucDoc_Br Current { get { return(parent.GetbrAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// footnote Property - Element
	internal static int GetfootnoteMinCount() { return 1; }
	/// <summary>
	/// footnote has reported bounds of one and one.
	/// </summary>
	internal static int footnoteMinCount { get { return 1; } }
	internal static int GetfootnoteMaxCount() { return 1; }
	internal static int footnoteMaxCount { get { return 1; } }
	internal int GetfootnoteCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote"); }
	internal int footnoteCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote"); } }
	internal bool Hasfootnote() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); }
	internal footnoteCollection Myfootnotes = new footnoteCollection();
	/// <summary>
	/// Creates a detached footnote element from the paragraph's owner document.
	/// </summary>
	internal StrucDoc_Footnote Newfootnote() { return new StrucDoc_Footnote(domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3")); }
	internal StrucDoc_Footnote GetfootnoteAt(int index) { return new StrucDoc_Footnote(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index)); }
	internal System.Xml.XmlNode GetStartingfootnoteCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); }
	internal System.Xml.XmlNode GetAdvancedfootnoteCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", curNode); }
	internal StrucDoc_Footnote GetfootnoteValueAtCursor(System.Xml.XmlNode curNode) {
		// Raises XmlException for a null footnote cursor.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_Footnote(curNode);
	}
	internal StrucDoc_Footnote Getfootnote() { return GetfootnoteAt(0); }
	internal StrucDoc_Footnote footnote { get { return GetfootnoteAt(0); } }
	internal void RemovefootnoteAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index); }
	internal void Removefootnote() { RemovefootnoteAt(0); }
	/// <summary>
	/// Appends a footnote child through AppendDomElement.
	/// </summary>
	internal void Addfootnote(StrucDoc_Footnote newValue) { AppendDomElement("urn:hl7-org:v3", "footnote", newValue); }
	internal void InsertfootnoteAt(StrucDoc_Footnote newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue); }
	internal void ReplacefootnoteAt(StrucDoc_Footnote newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue); }
	internal class footnoteCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal footnoteEnumerator GetEnumerator() { return new footnoteEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class footnoteEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal footnoteEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// The footnote count is read live at each step of the loop.
			return (nIndex < parent.footnoteCount);
		}
		internal StrucDoc_Footnote Current { get { return(parent.GetfootnoteAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// footnoteRef Property - Element
	internal static int GetfootnoteRefMinCount() { return 1; }
	/// <summary>
	/// footnoteRef has reported bounds of one and one.
	/// </summary>
	internal static int footnoteRefMinCount { get { return 1; } }
	internal static int GetfootnoteRefMaxCount() { return 1; }
	internal static int footnoteRefMaxCount { get { return 1; } }
	internal int GetfootnoteRefCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
	internal int footnoteRefCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); } }
	internal bool HasfootnoteRef() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
	internal footnoteRefCollection MyfootnoteRefs = new footnoteRefCollection();
	/// <summary>
	/// Creates a detached footnoteRef element, kept apart from footnote by its own local name.
	/// </summary>
	internal StrucDoc_FootnoteRef NewfootnoteRef() { return new StrucDoc_FootnoteRef(domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3")); }
	internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index) { return new StrucDoc_FootnoteRef(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index)); }
	internal System.Xml.XmlNode GetStartingfootnoteRefCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
	internal System.Xml.XmlNode GetAdvancedfootnoteRefCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode); }
	internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(System.Xml.XmlNode curNode) {
		// Raises XmlException when no footnoteRef node is left at the cursor.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_FootnoteRef(curNode);
	}
	internal StrucDoc_FootnoteRef GetfootnoteRef() { return GetfootnoteRefAt(0); }
	internal StrucDoc_FootnoteRef footnoteRef { get { return GetfootnoteRefAt(0); } }
	internal void RemovefootnoteRefAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index); }
	internal void RemovefootnoteRef() { RemovefootnoteRefAt(0); }
	/// <summary>
	/// Appends a footnoteRef child with the HL7 namespace.
	/// </summary>
	internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue) { AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue); }
	internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue); }
	internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue); }
	internal class footnoteRefCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal footnoteRefEnumerator GetEnumerator() { return new footnoteRefEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class footnoteRefEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal footnoteRefEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// The loop ends once the index reaches the live footnoteRef count.
			return (nIndex < parent.footnoteRefCount);
		}
		internal StrucDoc_FootnoteRef Current { get { return(parent.GetfootnoteRefAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	// renderMultiMedia Property - Element
	internal static int GetrenderMultiMediaMinCount() { return 1; }
	/// <summary>
	/// renderMultiMedia has reported bounds of one and one.
	/// </summary>
	internal static int renderMultiMediaMinCount { get { return 1; } }
	internal static int GetrenderMultiMediaMaxCount() { return 1; }
	internal static int renderMultiMediaMaxCount { get { return 1; } }
	internal int GetrenderMultiMediaCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
	internal int renderMultiMediaCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); } }
	internal bool HasrenderMultiMedia() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
	internal renderMultiMediaCollection MyrenderMultiMedias = new renderMultiMediaCollection();
	/// <summary>
	/// Creates a detached renderMultiMedia element in this paragraph's owner document.
	/// </summary>
	internal StrucDoc_RenderMultiMedia NewrenderMultiMedia() { return new StrucDoc_RenderMultiMedia(domNode.OwnerDocument.CreateElement("renderMultiMedia", "urn:hl7-org:v3")); }
	internal StrucDoc_RenderMultiMedia GetrenderMultiMediaAt(int index) { return new StrucDoc_RenderMultiMedia(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index)); }
	internal System.Xml.XmlNode GetStartingrenderMultiMediaCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
	internal System.Xml.XmlNode GetAdvancedrenderMultiMediaCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", curNode); }
	internal StrucDoc_RenderMultiMedia GetrenderMultiMediaValueAtCursor(System.Xml.XmlNode curNode) {
		// Raises XmlException for a null renderMultiMedia cursor.
		if (curNode == null) throw new System.Xml.XmlException("Out of range");
		return new StrucDoc_RenderMultiMedia(curNode);
	}
	internal StrucDoc_RenderMultiMedia GetrenderMultiMedia() { return GetrenderMultiMediaAt(0); }
	internal StrucDoc_RenderMultiMedia renderMultiMedia { get { return GetrenderMultiMediaAt(0); } }
	internal void RemoverenderMultiMediaAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index); }
	internal void RemoverenderMultiMedia() { RemoverenderMultiMediaAt(0); }
	/// <summary>
	/// Appends a renderMultiMedia child using the explicit namespace and local name.
	/// </summary>
	internal void AddrenderMultiMedia(StrucDoc_RenderMultiMedia newValue) { AppendDomElement("urn:hl7-org:v3", "renderMultiMedia", newValue); }
	internal void InsertrenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue); }
	internal void ReplacerenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue); }
	internal class renderMultiMediaCollection: System.Collections.IEnumerable {
		private StrucDoc_Paragraph parent;
		internal StrucDoc_Paragraph Parent { set { parent = value; } }
		internal renderMultiMediaEnumerator GetEnumerator() { return new renderMultiMediaEnumerator(parent); }
		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
	}
	internal class renderMultiMediaEnumerator: System.Collections.IEnumerator {
		private int nIndex;
		private StrucDoc_Paragraph parent;
		internal renderMultiMediaEnumerator(StrucDoc_Paragraph par) { parent = par; nIndex = -1; }
		public void Reset() { nIndex = -1; }
		public bool MoveNext() {
			nIndex++;
			// Bounded by the live renderMultiMedia count, recomputed at each step.
			return (nIndex < parent.renderMultiMediaCount);
		}
		internal StrucDoc_RenderMultiMedia Current { get { return(parent.GetrenderMultiMediaAt(nIndex)); } }
		object System.Collections.IEnumerator.Current { get { return(Current); } }
	}

	/// <summary>
	/// Appends a text node after every existing child, so mixed text and elements come out in the
	/// order of the calls. Text nodes carry no name, so both name arguments are empty. A null
	/// newValue throws a NullReferenceException.
	/// </summary>
	internal void AddTextNode(SchemaString newValue) { AppendDomChild(NodeType.Text, "", "", newValue.ToString()); }
	/// <summary>
	/// Appends a processing instruction, with name.ToString() as its target and newValue.ToString()
	/// as its data. A null for either argument throws before anything is added.
	/// </summary>
	internal void AddProcessingInstruction(SchemaString name, SchemaString newValue) { AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString()); }
	/// <summary>
	/// Appends the text as a CDATA section at the end of the children. The text is passed through
	/// unchanged.
	/// </summary>
	internal void AddCDataNode(SchemaString newValue) { AppendDomChild(NodeType.CData, "", "", newValue.ToString()); }
	/// <summary>
	/// Appends an XML comment node holding newValue.ToString(), after all existing children.
	/// </summary>
	internal void AddComment(SchemaString newValue) { AppendDomChild(NodeType.Comment, "", "", newValue.ToString()); }

	/// <summary>
	/// Points all twelve collections at this wrapper. Each constructor calls it, and a collection
	/// can be enumerated only after its parent has been set here.
	/// </summary>
	private void SetCollectionParents() {
		MyIDs.Parent = this;
		Mylanguages.Parent = this;
		MystyleCodes.Parent = this;
		Mycaptions.Parent = this;
		Mycontents.Parent = this;
		MylinkHtmls.Parent = this;
		Mysubs.Parent = this;
		Mysups.Parent = this;
		Mybrs.Parent = this;
		Myfootnotes.Parent = this;
		MyfootnoteRefs.Parent = this;
		MyrenderMultiMedias.Parent = this;
	}

}
}
