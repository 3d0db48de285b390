/*
 * Wraps one XML element in the urn:hl7-org:v3 namespace and exposes its ID, language and styleCode
 * attributes and its content, linkHtml, sub, sup, br, footnote, footnoteRef and renderMultiMedia
 * children as typed get, add, insert, replace and remove operations. Every accessor reads or
 * writes the underlying DOM node through helpers inherited from Node, so the wrapper keeps no copy
 * of attribute or child data, and child wrappers are built fresh on each call. Each child kind
 * also has a cursor pair and a nested collection and enumerator pair that index into the live DOM
 * through the parent's At and Count members. The constructors wire those collections to this
 * instance, and AdjustPrefix walks the same attributes and children recursively.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
	/// <summary>
	/// Apart from the collection objects below, the class has no fields of its own; element data is
	/// reached through this.domNode and the Node helpers at the moment of each call.
	/// </summary>
	internal class StrucDoc_Content:Node
	{
		/// <summary>
		/// Field initializers run before the base constructor in C#, so every collection object
		/// exists by the time a constructor body calls SetCollectionParents. The collections hold
		/// no items, only a back-reference to this wrapper, and enumerating one reads the DOM at
		/// that moment.
		/// </summary>
		internal IDCollection MyIDs = new IDCollection();
		internal languageCollection Mylanguages = new languageCollection();
		internal styleCodeCollection MystyleCodes = new styleCodeCollection();
		internal contentCollection Mycontents = new contentCollection();
		internal linkHtmlCollection MylinkHtmls = new linkHtmlCollection();
		internal subCollection Mysubs = new subCollection();
		internal supCollection Mysups = new supCollection();
		internal brCollection Mybrs = new brCollection();
		internal footnoteCollection Myfootnotes = new footnoteCollection();
		internal footnoteRefCollection MyfootnoteRefs = new footnoteRefCollection();
		internal renderMultiMediaCollection MyrenderMultiMedias = new renderMultiMediaCollection();
		/// <summary>
		/// The four constructors differ only in what they hand to Node, and each then calls
		/// SetCollectionParents; a constructor that skipped that call would leave every
		/// collection's parent null, and the first MoveNext on its enumerator would throw
		/// NullReferenceException.
		/// </summary>
		internal StrucDoc_Content(XmlDocument doc):base(doc)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Used by every Get...At, cursor and enumerator path in this class to wrap an existing
		/// child; nothing here checks that the node really is a content element.
		/// </summary>
		internal StrucDoc_Content(XmlNode node):base(node)
		{
			SetCollectionParents();
		}
		internal StrucDoc_Content(Node node):base(node)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Builds a wrapper from a namespace URI, prefix and local name on the given Document; how
		/// the element is created is left to the Node constructor.
		/// </summary>
		internal StrucDoc_Content(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Reads the wrapped node's value through GetDomNodeValue and wraps it in a new
		/// SchemaString on each call, so the result reflects the DOM at the time of the call.
		/// </summary>
		internal SchemaString GetValue()
		{
			return new SchemaString(GetDomNodeValue(this.domNode));
		}
		/// <summary>
		/// Writes newValue.ToString() as the node's value; newValue is dereferenced without a
		/// check, so a null reference throws NullReferenceException before anything is written.
		/// </summary>
		internal void SetValue(ISchemaType newValue)
		{
			SetDomNodeValue(this.domNode, newValue.ToString());
		}
		/// <summary>
		/// Forwards to SetValue unchanged, so Assign and SetValue write the same text.
		/// </summary>
		internal void Assign(ISchemaType newValue)
		{
			SetValue(newValue);
		}
		/// <summary>
		/// Property form of GetValue and SetValue; the getter builds a new SchemaString each time
		/// and the setter writes the SchemaString's ToString() result.
		/// </summary>
		internal SchemaString Value
		{
			get
			{
				return new SchemaString(GetDomNodeValue(this.domNode));
			}
			set
			{
				SetDomNodeValue(this.domNode, value.ToString());
			}
		}
		/// <summary>
		/// Visits the four attribute names first and then each child element kind, handing every
		/// match to InternalAdjustPrefix; attributes pass false and elements pass true as the
		/// second argument. Each matching element is then wrapped in its own typed class and that
		/// class's AdjustPrefix is called, so the pass reaches the whole subtree, including content
		/// nested inside content.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Attributes are looked up with an empty namespace string, the same way the ID,
			// language and styleCode accessors find them; each loop ends when GetDomNextChild
			// returns null.
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Attribute, ""	, "ID"); curChild != null; curChild = this.GetDomNextChild(Node.NodeType.Attribute, ""	, "ID", curChild))
			{
				InternalAdjustPrefix(curChild, false);
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Attribute, ""	, "language"); curChild != null; curChild = this.GetDomNextChild(Node.NodeType.Attribute, ""	, "language", curChild))
			{
				InternalAdjustPrefix(curChild, false);
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Attribute, ""	, "styleCode"); curChild != null; curChild = this.GetDomNextChild(Node.NodeType.Attribute, ""	, "styleCode", curChild))
			{
				InternalAdjustPrefix(curChild, false);
			}
			// revised is visited only here; the class has no other accessor for that attribute.
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Attribute, ""	, "revised"); curChild != null; curChild = this.GetDomNextChild(Node.NodeType.Attribute, ""	, "revised", curChild))
			{
				InternalAdjustPrefix(curChild, false);
			}
			// Child elements are matched in the urn:hl7-org:v3 namespace, the same namespace the
			// New... factory methods use when creating them.
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "content"); curChild != null; curChild = GetDomNextChild( Node.NodeType.Element, "urn:hl7-org:v3", "content", curChild ))
			{
				InternalAdjustPrefix(curChild, true);
				// A throwaway wrapper is built for the child only to recurse into it; a chain of
				// content elements nested n deep recurses n levels.
				new StrucDoc_Content(curChild).AdjustPrefix();
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); curChild != null; curChild = GetDomNextChild( Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml", curChild ))
			{
				InternalAdjustPrefix(curChild, true);
				// The same recursion is delegated to each other child type's own AdjustPrefix.
				new StrucDoc_LinkHtml(curChild).AdjustPrefix();
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "sub"); curChild != null; curChild = GetDomNextChild( Node.NodeType.Element, "urn:hl7-org:v3", "sub", curChild ))
			{
				InternalAdjustPrefix(curChild, true);
				new StrucDoc_Sub(curChild).AdjustPrefix();
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "sup"); curChild != null; curChild = GetDomNextChild( Node.NodeType.Element, "urn:hl7-org:v3", "sup", curChild ))
			{
				InternalAdjustPrefix(curChild, true);
				new StrucDoc_Sup(curChild).AdjustPrefix();
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "br"); curChild != null; curChild = GetDomNextChild( Node.NodeType.Element, "urn:hl7-org:v3", "br", curChild ))
			{
				InternalAdjustPrefix(curChild, true);
				new StrucDoc_Br(curChild).AdjustPrefix();
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); curChild != null; curChild = GetDomNextChild( Node.NodeType.Element, "urn:hl7-org:v3", "footnote", curChild ))
			{
				InternalAdjustPrefix(curChild, true);
				new StrucDoc_Footnote(curChild).AdjustPrefix();
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); curChild != null; curChild = GetDomNextChild( Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curChild ))
			{
				InternalAdjustPrefix(curChild, true);
				new StrucDoc_FootnoteRef(curChild).AdjustPrefix();
			}
			for(XmlNode curChild = this.GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); curChild != null; curChild = GetDomNextChild( Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", curChild ))
			{
				InternalAdjustPrefix(curChild, true);
				new StrucDoc_RenderMultiMedia(curChild).AdjustPrefix();
			}
		}
		/// <summary>
		/// The Min and Max pairs for each attribute and element are fixed constants, offered both
		/// as a static method and as a static property; nothing in this class reads them, and none
		/// of the Add or Insert methods here compares a count against them.
		/// </summary>
		internal static int GetIDMinCount()
		{
			return 0;
		}
		internal static int IDMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetIDMaxCount()
		{
			return 1;
		}
		internal static int IDMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts ID attributes through DomChildCount; the ID enumerator compares its index against
		/// this value on every MoveNext.
		/// </summary>
		internal int GetIDCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Attribute, ""	, "ID");
		}
		internal int IDCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Attribute, ""	, "ID");
			}
		}
		/// <summary>
		/// Answers through HasDomChild directly rather than by testing GetIDCount() against zero.
		/// </summary>
		internal bool HasID()
		{
			// Returns true if any are non-null
			return HasDomChild(Node.NodeType.Attribute, ""	, "ID");
		}
		/// <summary>
		/// Returns a new default SchemaString; nothing is added to the element until the value is
		/// passed to AddID or InsertIDAt.
		/// </summary>
		internal SchemaString NewID()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Fetches the index-th ID attribute through GetDomChildAt and reads it with
		/// GetDomNodeValue; IDMaxCount is 1, so 0 is the only index a conforming element fills, and
		/// the result for a missing index is whatever those helpers produce.
		/// </summary>
		internal SchemaString GetIDAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, ""	, "ID", index)));
		}
		/// <summary>
		/// Start of a cursor walk: pass the returned node to GetIDValueAtCursor, then to
		/// GetAdvancedIDCursor for the next match, and stop when the cursor is null, as the loops
		/// in AdjustPrefix do.
		/// </summary>
		internal XmlNode GetStartingIDCursor()
		{
			return GetDomFirstChild(Node.NodeType.Attribute, ""	, "ID"	);
		}
		internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Attribute, ""	, "ID"	, curNode);
		}
		/// <summary>
		/// A null cursor, which is what the walk yields past the last match, is reported as an
		/// XmlException with the message "Out of range" instead of a NullReferenceException.
		/// </summary>
		internal SchemaString GetIDValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Note that the next line is unique for attributes
			return new SchemaString(curNode.Value);
		}
		/// <summary>
		/// GetID and the ID property both read index 0; call HasID first when the attribute may be
		/// absent.
		/// </summary>
		internal SchemaString GetID()
		{
			return GetIDAt(0);
		}
		internal SchemaString ID
		{
			get
			{
				return GetIDAt(0);
			}
		}
		/// <summary>
		/// Removes the index-th ID attribute through RemoveDomChildAt; RemoveID below is the same
		/// call with index 0.
		/// </summary>
		internal void RemoveIDAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Attribute, ""	, "ID", index);
		}
		internal void RemoveID()
		{
			RemoveIDAt(0);
		}
		/// <summary>
		/// A null SchemaString is skipped without any error, so AddID with a null value leaves the
		/// element unchanged and the caller is not told.
		/// </summary>
		internal void AddID(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(Node.NodeType.Attribute, ""	, "ID", newValue.ToString());
		}
		/// <summary>
		/// Same null rule as AddID; the index is passed to InsertDomChildAt without a range check
		/// here.
		/// </summary>
		internal void InsertIDAt(SchemaString newValue, int index)
		{
			if (! newValue.IsNull())
				InsertDomChildAt(Node.NodeType.Attribute, ""	, "ID", index, newValue.ToString());
		}
		/// <summary>
		/// Unlike AddID and InsertIDAt there is no IsNull test, so whatever newValue.ToString()
		/// returns for a null value is written at the index.
		/// </summary>
		internal void ReplaceIDAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Attribute, ""	, "ID", index, newValue.ToString());
		}
		/// <summary>
		/// language repeats the ID pattern: min 0, max 1, stored as an attribute with an empty
		/// namespace, read through GetDomNodeValue and written as newValue.ToString().
		/// </summary>
		internal static int GetlanguageMinCount()
		{
			return 0;
		}
		internal static int languageMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetlanguageMaxCount()
		{
			return 1;
		}
		internal static int languageMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// The language enumerator rereads this count on every step.
		/// </summary>
		internal int GetlanguageCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Attribute, ""	, "language");
		}
		internal int languageCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Attribute, ""	, "language");
			}
		}
		internal bool Haslanguage()
		{
			// Returns true if any are non-null
			return HasDomChild(Node.NodeType.Attribute, ""	, "language");
		}
		internal SchemaString Newlanguage()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Index 0 is the only position languageMaxCount of 1 allows.
		/// </summary>
		internal SchemaString GetlanguageAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, ""	, "language", index)));
		}
		internal XmlNode GetStartinglanguageCursor()
		{
			return GetDomFirstChild(Node.NodeType.Attribute, ""	, "language"	);
		}
		internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Attribute, ""	, "language"	, curNode);
		}
		internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Note that the next line is unique for attributes
			return new SchemaString(curNode.Value);
		}
		internal SchemaString Getlanguage()
		{
			return GetlanguageAt(0);
		}
		internal SchemaString language
		{
			get
			{
				return GetlanguageAt(0);
			}
		}
		internal void RemovelanguageAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Attribute, ""	, "language", index);
		}
		internal void Removelanguage()
		{
			RemovelanguageAt(0);
		}
		/// <summary>
		/// Null values are skipped here and in InsertlanguageAt, but ReplacelanguageAt writes them.
		/// </summary>
		internal void Addlanguage(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(Node.NodeType.Attribute, ""	, "language", newValue.ToString());
		}
		internal void InsertlanguageAt(SchemaString newValue, int index)
		{
			if (! newValue.IsNull())
				InsertDomChildAt(Node.NodeType.Attribute, ""	, "language", index, newValue.ToString());
		}
		/// <summary>
		/// No IsNull test, as with ReplaceIDAt.
		/// </summary>
		internal void ReplacelanguageAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Attribute, ""	, "language", index, newValue.ToString());
		}
		/// <summary>
		/// styleCode repeats the same attribute pattern, min 0 and max 1.
		/// </summary>
		internal static int GetstyleCodeMinCount()
		{
			return 0;
		}
		internal static int styleCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int GetstyleCodeMaxCount()
		{
			return 1;
		}
		internal static int styleCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetstyleCodeCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Attribute, ""	, "styleCode");
		}
		internal int styleCodeCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Attribute, ""	, "styleCode");
			}
		}
		internal bool HasstyleCode()
		{
			// Returns true if any are non-null
			return HasDomChild(Node.NodeType.Attribute, ""	, "styleCode");
		}
		internal SchemaString NewstyleCode()
		{
			return new SchemaString();
		}
		/// <summary>
		/// Reads the index-th styleCode attribute's value into a new SchemaString.
		/// </summary>
		internal SchemaString GetstyleCodeAt(int index)
		{
			return new SchemaString(GetDomNodeValue(GetDomChildAt(Node.NodeType.Attribute, ""	, "styleCode", index)));
		}
		internal XmlNode GetStartingstyleCodeCursor()
		{
			return GetDomFirstChild(Node.NodeType.Attribute, ""	, "styleCode"	);
		}
		internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Attribute, ""	, "styleCode"	, curNode);
		}
		internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			// Note that the next line is unique for attributes
			return new SchemaString(curNode.Value);
		}
		internal SchemaString GetstyleCode()
		{
			return GetstyleCodeAt(0);
		}
		internal SchemaString styleCode
		{
			get
			{
				return GetstyleCodeAt(0);
			}
		}
		internal void RemovestyleCodeAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Attribute, ""	, "styleCode", index);
		}
		internal void RemovestyleCode()
		{
			RemovestyleCodeAt(0);
		}
		/// <summary>
		/// As with the other attributes, only Add and Insert filter out null values; Replace does
		/// not.
		/// </summary>
		internal void AddstyleCode(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(Node.NodeType.Attribute, ""	, "styleCode", newValue.ToString());
		}
		internal void InsertstyleCodeAt(SchemaString newValue, int index)
		{
			if (! newValue.IsNull())
				InsertDomChildAt(Node.NodeType.Attribute, ""	, "styleCode", index, newValue.ToString());
		}
		internal void ReplacestyleCodeAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(Node.NodeType.Attribute, ""	, "styleCode", index, newValue.ToString());
		}
		/// <summary>
		/// content is the first element child kind; its constants say min 1 and max 1, unlike the
		/// attributes' min 0, yet Hascontent, the count and the enumerator still report zero or
		/// several content children if the DOM holds them.
		/// </summary>
		internal static int GetcontentMinCount()
		{
			return 1;
		}
		internal static int contentMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetcontentMaxCount()
		{
			return 1;
		}
		internal static int contentMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts matching child elements in the urn:hl7-org:v3 namespace; the content enumerator
		/// rereads this on every MoveNext.
		/// </summary>
		internal int GetcontentCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "content"); 
		}
		internal int contentCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "content"); 
			}
		}
		internal bool Hascontent()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "content"); 
		}
		/// <summary>
		/// Creates a content element in this node's owner document, in the urn:hl7-org:v3 namespace
		/// and with no prefix, and wraps it. The new element is not attached anywhere yet; pass it
		/// to Addcontent, InsertcontentAt or ReplacecontentAt to place it under this element.
		/// </summary>
		internal StrucDoc_Content Newcontent()
		{
			return new StrucDoc_Content((XmlNode) this.domNode.OwnerDocument.CreateElement("content", "urn:hl7-org:v3"));
		}
		/// <summary>
		/// Each call builds a new StrucDoc_Content over the index-th matching child, so the
		/// returned wrapper can be read or edited and its edits act on that child in this element's
		/// subtree.
		/// </summary>
		internal StrucDoc_Content GetcontentAt(int index)
		{
			return new StrucDoc_Content(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "content", index));
		}
		/// <summary>
		/// Cursor walk over content children; GetcontentValueAtCursor turns each non-null cursor
		/// into a typed wrapper.
		/// </summary>
		internal XmlNode GetStartingcontentCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "content"	);
		}
		internal XmlNode GetAdvancedcontentCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "content"	, curNode);
		}
		/// <summary>
		/// Element cursors become typed wrappers rather than strings; a null cursor still throws
		/// XmlException "Out of range".
		/// </summary>
		internal StrucDoc_Content GetcontentValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_Content(curNode);
		}
		/// <summary>
		/// Getcontent and the content property are shortcuts for index 0.
		/// </summary>
		internal StrucDoc_Content Getcontent()
		{
			return GetcontentAt(0);
		}
		internal StrucDoc_Content content
		{
			get
			{
				return GetcontentAt(0);
			}
		}
		/// <summary>
		/// RemovecontentAt removes the whole child element, with its subtree, at the given index;
		/// Removecontent is index 0.
		/// </summary>
		internal void RemovecontentAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "content", index); 
		}
		internal void Removecontent()
		{
			RemovecontentAt(0);
		}
		/// <summary>
		/// Hands newValue's element to AppendDomElement; unlike the attribute Add methods there is
		/// no IsNull test, and this method itself does not compare contentCount against
		/// contentMaxCount.
		/// </summary>
		internal void Addcontent(StrucDoc_Content newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "content", newValue);
		}
		/// <summary>
		/// The index is passed to InsertDomElementAt unchanged.
		/// </summary>
		internal void InsertcontentAt(StrucDoc_Content newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "content", index, newValue); 
		}
		/// <summary>
		/// Puts newValue's element in place of the content child at index through
		/// ReplaceDomElementAt.
		/// </summary>
		internal void ReplacecontentAt(StrucDoc_Content newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "content", index, newValue); 
		}
		/// <summary>
		/// linkHtml, sub, sup, br, footnote, footnoteRef and renderMultiMedia below repeat the
		/// content pattern with their own wrapper types; each is declared min 1 and max 1.
		/// </summary>
		internal static int GetlinkHtmlMinCount()
		{
			return 1;
		}
		internal static int linkHtmlMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetlinkHtmlMaxCount()
		{
			return 1;
		}
		internal static int linkHtmlMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetlinkHtmlCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); 
		}
		internal int linkHtmlCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); 
			}
		}
		internal bool HaslinkHtml()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"); 
		}
		/// <summary>
		/// Like Newcontent, the new linkHtml element is created in this node's owner document but
		/// stays detached until added or inserted.
		/// </summary>
		internal StrucDoc_LinkHtml NewlinkHtml()
		{
			return new StrucDoc_LinkHtml((XmlNode) this.domNode.OwnerDocument.CreateElement("linkHtml", "urn:hl7-org:v3"));
		}
		internal StrucDoc_LinkHtml GetlinkHtmlAt(int index)
		{
			return new StrucDoc_LinkHtml(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml", index));
		}
		internal XmlNode GetStartinglinkHtmlCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"	);
		}
		internal XmlNode GetAdvancedlinkHtmlCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml"	, curNode);
		}
		/// <summary>
		/// A null cursor throws XmlException "Out of range"; otherwise the node is wrapped as
		/// StrucDoc_LinkHtml.
		/// </summary>
		internal StrucDoc_LinkHtml GetlinkHtmlValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_LinkHtml(curNode);
		}
		internal StrucDoc_LinkHtml GetlinkHtml()
		{
			return GetlinkHtmlAt(0);
		}
		internal StrucDoc_LinkHtml linkHtml
		{
			get
			{
				return GetlinkHtmlAt(0);
			}
		}
		internal void RemovelinkHtmlAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "linkHtml", index); 
		}
		internal void RemovelinkHtml()
		{
			RemovelinkHtmlAt(0);
		}
		/// <summary>
		/// No null test and no max-count check in this method.
		/// </summary>
		internal void AddlinkHtml(StrucDoc_LinkHtml newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "linkHtml", newValue);
		}
		internal void InsertlinkHtmlAt(StrucDoc_LinkHtml newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue); 
		}
		internal void ReplacelinkHtmlAt(StrucDoc_LinkHtml newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue); 
		}
		internal static int GetsubMinCount()
		{
			return 1;
		}
		internal static int subMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetsubMaxCount()
		{
			return 1;
		}
		internal static int subMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetsubCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "sub"); 
		}
		internal int subCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "sub"); 
			}
		}
		internal bool Hassub()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "sub"); 
		}
		/// <summary>
		/// Creates a detached sub element in the owner document, namespace urn:hl7-org:v3.
		/// </summary>
		internal StrucDoc_Sub Newsub()
		{
			return new StrucDoc_Sub((XmlNode) this.domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3"));
		}
		internal StrucDoc_Sub GetsubAt(int index)
		{
			return new StrucDoc_Sub(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "sub", index));
		}
		internal XmlNode GetStartingsubCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "sub"	);
		}
		internal XmlNode GetAdvancedsubCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "sub"	, curNode);
		}
		internal StrucDoc_Sub GetsubValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_Sub(curNode);
		}
		internal StrucDoc_Sub Getsub()
		{
			return GetsubAt(0);
		}
		internal StrucDoc_Sub sub
		{
			get
			{
				return GetsubAt(0);
			}
		}
		internal void RemovesubAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "sub", index); 
		}
		internal void Removesub()
		{
			RemovesubAt(0);
		}
		/// <summary>
		/// Appends through AppendDomElement, as Addcontent does.
		/// </summary>
		internal void Addsub(StrucDoc_Sub newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "sub", newValue);
		}
		internal void InsertsubAt(StrucDoc_Sub newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue); 
		}
		internal void ReplacesubAt(StrucDoc_Sub newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue); 
		}
		internal static int GetsupMinCount()
		{
			return 1;
		}
		internal static int supMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetsupMaxCount()
		{
			return 1;
		}
		internal static int supMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetsupCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "sup"); 
		}
		internal int supCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "sup"); 
			}
		}
		internal bool Hassup()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "sup"); 
		}
		/// <summary>
		/// Creates a detached sup element in the owner document, namespace urn:hl7-org:v3.
		/// </summary>
		internal StrucDoc_Sup Newsup()
		{
			return new StrucDoc_Sup((XmlNode) this.domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3"));
		}
		internal StrucDoc_Sup GetsupAt(int index)
		{
			return new StrucDoc_Sup(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "sup", index));
		}
		internal XmlNode GetStartingsupCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "sup"	);
		}
		internal XmlNode GetAdvancedsupCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "sup"	, curNode);
		}
		internal StrucDoc_Sup GetsupValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_Sup(curNode);
		}
		internal StrucDoc_Sup Getsup()
		{
			return GetsupAt(0);
		}
		internal StrucDoc_Sup sup
		{
			get
			{
				return GetsupAt(0);
			}
		}
		internal void RemovesupAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "sup", index); 
		}
		internal void Removesup()
		{
			RemovesupAt(0);
		}
		/// <summary>
		/// Appends through AppendDomElement, as Addcontent does.
		/// </summary>
		internal void Addsup(StrucDoc_Sup newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "sup", newValue);
		}
		internal void InsertsupAt(StrucDoc_Sup newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue); 
		}
		internal void ReplacesupAt(StrucDoc_Sup newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue); 
		}
		internal static int GetbrMinCount()
		{
			return 1;
		}
		internal static int brMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetbrMaxCount()
		{
			return 1;
		}
		internal static int brMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetbrCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "br"); 
		}
		internal int brCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "br"); 
			}
		}
		internal bool Hasbr()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "br"); 
		}
		/// <summary>
		/// Creates a detached br element in the owner document, namespace urn:hl7-org:v3.
		/// </summary>
		internal StrucDoc_Br Newbr()
		{
			return new StrucDoc_Br((XmlNode) this.domNode.OwnerDocument.CreateElement("br", "urn:hl7-org:v3"));
		}
		internal StrucDoc_Br GetbrAt(int index)
		{
			return new StrucDoc_Br(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "br", index));
		}
		internal XmlNode GetStartingbrCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "br"	);
		}
		internal XmlNode GetAdvancedbrCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "br"	, curNode);
		}
		internal StrucDoc_Br GetbrValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_Br(curNode);
		}
		internal StrucDoc_Br Getbr()
		{
			return GetbrAt(0);
		}
		internal StrucDoc_Br br
		{
			get
			{
				return GetbrAt(0);
			}
		}
		/// <summary>
		/// Removes the index-th br child through RemoveDomChildAt; Removebr is index 0.
		/// </summary>
		internal void RemovebrAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "br", index); 
		}
		internal void Removebr()
		{
			RemovebrAt(0);
		}
		internal void Addbr(StrucDoc_Br newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "br", newValue);
		}
		internal void InsertbrAt(StrucDoc_Br newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "br", index, newValue); 
		}
		internal void ReplacebrAt(StrucDoc_Br newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "br", index, newValue); 
		}
		internal static int GetfootnoteMinCount()
		{
			return 1;
		}
		internal static int footnoteMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetfootnoteMaxCount()
		{
			return 1;
		}
		internal static int footnoteMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetfootnoteCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); 
		}
		internal int footnoteCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); 
			}
		}
		internal bool Hasfootnote()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); 
		}
		/// <summary>
		/// Creates a detached footnote element in the owner document, namespace urn:hl7-org:v3.
		/// </summary>
		internal StrucDoc_Footnote Newfootnote()
		{
			return new StrucDoc_Footnote((XmlNode) this.domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3"));
		}
		internal StrucDoc_Footnote GetfootnoteAt(int index)
		{
			return new StrucDoc_Footnote(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "footnote", index));
		}
		internal XmlNode GetStartingfootnoteCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "footnote"	);
		}
		internal XmlNode GetAdvancedfootnoteCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "footnote"	, curNode);
		}
		internal StrucDoc_Footnote GetfootnoteValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_Footnote(curNode);
		}
		internal StrucDoc_Footnote Getfootnote()
		{
			return GetfootnoteAt(0);
		}
		internal StrucDoc_Footnote footnote
		{
			get
			{
				return GetfootnoteAt(0);
			}
		}
		internal void RemovefootnoteAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "footnote", index); 
		}
		internal void Removefootnote()
		{
			RemovefootnoteAt(0);
		}
		/// <summary>
		/// Appends through AppendDomElement, as Addcontent does.
		/// </summary>
		internal void Addfootnote(StrucDoc_Footnote newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "footnote", newValue);
		}
		internal void InsertfootnoteAt(StrucDoc_Footnote newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue); 
		}
		internal void ReplacefootnoteAt(StrucDoc_Footnote newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue); 
		}
		internal static int GetfootnoteRefMinCount()
		{
			return 1;
		}
		internal static int footnoteRefMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetfootnoteRefMaxCount()
		{
			return 1;
		}
		internal static int footnoteRefMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetfootnoteRefCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); 
		}
		internal int footnoteRefCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); 
			}
		}
		internal bool HasfootnoteRef()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); 
		}
		/// <summary>
		/// Creates a detached footnoteRef element in the owner document, namespace urn:hl7-org:v3.
		/// </summary>
		internal StrucDoc_FootnoteRef NewfootnoteRef()
		{
			return new StrucDoc_FootnoteRef((XmlNode) this.domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3"));
		}
		internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index)
		{
			return new StrucDoc_FootnoteRef(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index));
		}
		internal XmlNode GetStartingfootnoteRefCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"	);
		}
		internal XmlNode GetAdvancedfootnoteRefCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"	, curNode);
		}
		internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_FootnoteRef(curNode);
		}
		internal StrucDoc_FootnoteRef GetfootnoteRef()
		{
			return GetfootnoteRefAt(0);
		}
		internal StrucDoc_FootnoteRef footnoteRef
		{
			get
			{
				return GetfootnoteRefAt(0);
			}
		}
		internal void RemovefootnoteRefAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index); 
		}
		internal void RemovefootnoteRef()
		{
			RemovefootnoteRefAt(0);
		}
		/// <summary>
		/// Appends through AppendDomElement, as Addcontent does.
		/// </summary>
		internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue);
		}
		internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue); 
		}
		internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue); 
		}
		internal static int GetrenderMultiMediaMinCount()
		{
			return 1;
		}
		internal static int renderMultiMediaMinCount
		{
			get
			{
				return 1;
			}
		}
		internal static int GetrenderMultiMediaMaxCount()
		{
			return 1;
		}
		internal static int renderMultiMediaMaxCount
		{
			get
			{
				return 1;
			}
		}
		internal int GetrenderMultiMediaCount()
		{
			// Returns count of all non-null occurrences
			return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); 
		}
		internal int renderMultiMediaCount
		{
			get
			{
				// Returns count of all non-null occurrences
				return DomChildCount(Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); 
			}
		}
		internal bool HasrenderMultiMedia()
		{
			return HasDomChild(Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); 
		}
		/// <summary>
		/// Creates a detached renderMultiMedia element in the owner document, namespace
		/// urn:hl7-org:v3.
		/// </summary>
		internal StrucDoc_RenderMultiMedia NewrenderMultiMedia()
		{
			return new StrucDoc_RenderMultiMedia((XmlNode) this.domNode.OwnerDocument.CreateElement("renderMultiMedia", "urn:hl7-org:v3"));
		}
		internal StrucDoc_RenderMultiMedia GetrenderMultiMediaAt(int index)
		{
			return new StrucDoc_RenderMultiMedia(GetDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index));
		}
		internal XmlNode GetStartingrenderMultiMediaCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"	);
		}
		internal XmlNode GetAdvancedrenderMultiMediaCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"	, curNode);
		}
		internal StrucDoc_RenderMultiMedia GetrenderMultiMediaValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StrucDoc_RenderMultiMedia(curNode);
		}
		internal StrucDoc_RenderMultiMedia GetrenderMultiMedia()
		{
			return GetrenderMultiMediaAt(0);
		}
		internal StrucDoc_RenderMultiMedia renderMultiMedia
		{
			get
			{
				return GetrenderMultiMediaAt(0);
			}
		}
		internal void RemoverenderMultiMediaAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index); 
		}
		internal void RemoverenderMultiMedia()
		{
			RemoverenderMultiMediaAt(0);
		}
		/// <summary>
		/// Appends through AppendDomElement, as Addcontent does.
		/// </summary>
		internal void AddrenderMultiMedia(StrucDoc_RenderMultiMedia newValue)
		{
			AppendDomElement("urn:hl7-org:v3", "renderMultiMedia", newValue);
		}
		internal void InsertrenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index)
		{
			InsertDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue); 
		}
		internal void ReplacerenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index)
		{
			ReplaceDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue); 
		}
		/// <summary>
		/// The four methods from here append untyped nodes, text, processing instruction, CDATA and
		/// comment, through AppendDomChild with an empty namespace; none checks its argument for
		/// null, so a null reference throws NullReferenceException at ToString().
		/// </summary>
		internal void AddTextNode(SchemaString newValue)
		{
			AppendDomChild(Node.NodeType.Text, "", "", newValue.ToString());
		}
		/// <summary>
		/// name.ToString() goes in the name position of AppendDomChild and newValue.ToString() in
		/// the value position.
		/// </summary>
		internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
		{
			AppendDomChild(Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
		}
		internal void AddCDataNode(SchemaString newValue)
		{
			AppendDomChild(Node.NodeType.CData, "", "", newValue.ToString());
		}
		internal void AddComment(SchemaString newValue)
		{
			AppendDomChild(Node.NodeType.Comment, "", "", newValue.ToString());
		}
		/// <summary>
		/// Gives each collection its back-reference to this wrapper; every constructor calls it, so
		/// a collection added to the class needs a line here too or its enumerator will throw
		/// NullReferenceException on the first MoveNext.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIDs.Parent = this;
			Mylanguages.Parent = this;
			MystyleCodes.Parent = this;
			Mycontents.Parent = this;
			MylinkHtmls.Parent = this;
			Mysubs.Parent = this;
			Mysups.Parent = this;
			Mybrs.Parent = this;
			Myfootnotes.Parent = this;
			MyfootnoteRefs.Parent = this;
			MyrenderMultiMedias.Parent = this;
		}
		// Collection for Attribute
		internal class IDCollection : IEnumerable
		{
			/// <summary>
			/// The only state is the parent wrapper, stored through the write-only Parent setter
			/// that SetCollectionParents uses.
			/// </summary>
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			/// <summary>
			/// Each call returns a new enumerator positioned before the first ID, so separate loops
			/// over MyIDs do not share a position.
			/// </summary>
			internal IDEnumerator GetEnumerator()
			{
				return new IDEnumerator(parent);
			}

			/// <summary>
			/// The explicit IEnumerable form returns the same typed enumerator as an untyped
			/// IEnumerator.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Attribute
		internal class IDEnumerator : IEnumerator
		{
			/// <summary>
			/// nIndex starts at -1 so the first MoveNext lands on 0; Reset returns it there.
			/// </summary>
			int nIndex;
			StrucDoc_Content parent;
			internal IDEnumerator(StrucDoc_Content par)
			{
				parent = par;
				nIndex = -1;
			}
			public void Reset()
			{
				nIndex = -1;
			}
			/// <summary>
			/// The count is reread from the DOM on every call, so adding or removing IDs during a
			/// loop changes where it ends. Example: with one ID attribute the first call checks 0
			/// &lt; 1 and returns true, the second checks 1 &lt; 1 and returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.IDCount);
			}
			/// <summary>
			/// Current calls GetIDAt each time it is read and is not cached at MoveNext; read
			/// before the first MoveNext it passes -1.
			/// </summary>
			internal SchemaString Current { get { return(parent.GetIDAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Attribute
		internal class languageCollection : IEnumerable
		{
			/// <summary>
			/// Holds only the parent, set by SetCollectionParents.
			/// </summary>
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal languageEnumerator GetEnumerator()
			{
				return new languageEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Attribute
		internal class languageEnumerator : IEnumerator
		{
			/// <summary>
			/// Starts at -1 like the ID enumerator.
			/// </summary>
			int nIndex;
			StrucDoc_Content parent;
			internal languageEnumerator(StrucDoc_Content par)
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
				// Rereads languageCount on each step; with no language attribute the first call
				// returns false.
				return(nIndex < parent.languageCount);
			}
			/// <summary>
			/// Reads through GetlanguageAt at the current index each time.
			/// </summary>
			internal SchemaString Current { get { return(parent.GetlanguageAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Attribute
		internal class styleCodeCollection : IEnumerable
		{
			/// <summary>
			/// Holds only the parent, set by SetCollectionParents.
			/// </summary>
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal styleCodeEnumerator GetEnumerator()
			{
				return new styleCodeEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Attribute
		internal class styleCodeEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal styleCodeEnumerator(StrucDoc_Content par)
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
				// Rereads styleCodeCount on each step, so the loop follows the DOM as it is at
				// that moment.
				return(nIndex < parent.styleCodeCount);
			}
			internal SchemaString Current { get { return(parent.GetstyleCodeAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Element
		internal class contentCollection : IEnumerable
		{
			/// <summary>
			/// Holds only the parent; Mycontents enumerates the content children of this element
			/// only, not deeper levels.
			/// </summary>
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal contentEnumerator GetEnumerator()
			{
				return new contentEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Element
		internal class contentEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal contentEnumerator(StrucDoc_Content par)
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
				// Example: with two content children, MoveNext returns true for indexes 0 and 1
				// and false when nIndex reaches 2; reading Current after that passes 2 to
				// GetcontentAt.
				return(nIndex < parent.contentCount);
			}
			/// <summary>
			/// Each read of Current builds a new StrucDoc_Content wrapper over the child at nIndex.
			/// </summary>
			internal StrucDoc_Content Current { get { return(parent.GetcontentAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Element
		internal class linkHtmlCollection : IEnumerable
		{
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal linkHtmlEnumerator GetEnumerator()
			{
				return new linkHtmlEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Element
		internal class linkHtmlEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal linkHtmlEnumerator(StrucDoc_Content par)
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
				// Rereads linkHtmlCount each step; removing the current linkHtml during a loop
				// shifts the next one to the current index, so it is skipped.
				return(nIndex < parent.linkHtmlCount);
			}
			/// <summary>
			/// Each read builds a new StrucDoc_LinkHtml wrapper.
			/// </summary>
			internal StrucDoc_LinkHtml Current { get { return(parent.GetlinkHtmlAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Element
		internal class subCollection : IEnumerable
		{
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal subEnumerator GetEnumerator()
			{
				return new subEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Element
		internal class subEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal subEnumerator(StrucDoc_Content par)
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
				// Rereads subCount each step, as the other enumerators do.
				return(nIndex < parent.subCount);
			}
			/// <summary>
			/// Each read builds a new StrucDoc_Sub wrapper.
			/// </summary>
			internal StrucDoc_Sub Current { get { return(parent.GetsubAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Element
		internal class supCollection : IEnumerable
		{
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal supEnumerator GetEnumerator()
			{
				return new supEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Element
		internal class supEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal supEnumerator(StrucDoc_Content par)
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
				// Rereads supCount each step.
				return(nIndex < parent.supCount);
			}
			/// <summary>
			/// Each read builds a new StrucDoc_Sup wrapper.
			/// </summary>
			internal StrucDoc_Sup Current { get { return(parent.GetsupAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Element
		internal class brCollection : IEnumerable
		{
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal brEnumerator GetEnumerator()
			{
				return new brEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Element
		internal class brEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal brEnumerator(StrucDoc_Content par)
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
				// Rereads brCount each step.
				return(nIndex < parent.brCount);
			}
			/// <summary>
			/// Each read builds a new StrucDoc_Br wrapper.
			/// </summary>
			internal StrucDoc_Br Current { get { return(parent.GetbrAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Element
		internal class footnoteCollection : IEnumerable
		{
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal footnoteEnumerator GetEnumerator()
			{
				return new footnoteEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Element
		internal class footnoteEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal footnoteEnumerator(StrucDoc_Content par)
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
				// Rereads footnoteCount each step.
				return(nIndex < parent.footnoteCount);
			}
			/// <summary>
			/// Each read builds a new StrucDoc_Footnote wrapper.
			/// </summary>
			internal StrucDoc_Footnote Current { get { return(parent.GetfootnoteAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Element
		internal class footnoteRefCollection : IEnumerable
		{
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal footnoteRefEnumerator GetEnumerator()
			{
				return new footnoteRefEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Element
		internal class footnoteRefEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal footnoteRefEnumerator(StrucDoc_Content par)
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
				// Rereads footnoteRefCount each step.
				return(nIndex < parent.footnoteRefCount);
			}
			/// <summary>
			/// Each read builds a new StrucDoc_FootnoteRef wrapper.
			/// </summary>
			internal StrucDoc_FootnoteRef Current { get { return(parent.GetfootnoteRefAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
		// Collection for Element
		internal class renderMultiMediaCollection : IEnumerable
		{
			StrucDoc_Content parent;
			internal StrucDoc_Content Parent { set { parent = value; } }
			internal renderMultiMediaEnumerator GetEnumerator()
			{
				return new renderMultiMediaEnumerator(parent);
			}

			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
		}
		// Collection for Element
		internal class renderMultiMediaEnumerator : IEnumerator
		{
			int nIndex;
			StrucDoc_Content parent;
			internal renderMultiMediaEnumerator(StrucDoc_Content par)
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
				// Rereads renderMultiMediaCount each step; with none present the first call
				// returns false.
				return(nIndex < parent.renderMultiMediaCount);
			}
			/// <summary>
			/// Each read builds a new StrucDoc_RenderMultiMedia wrapper over the child at nIndex.
			/// </summary>
			internal StrucDoc_RenderMultiMedia Current { get { return(parent.GetrenderMultiMediaAt(nIndex)); } }

			object IEnumerator.Current { get { return(Current); } }
		}
	}
}
