/*
 * Wraps one address node of an XML document and gives typed access to its parts: an unprefixed
 * Preferred attribute, plus Type, Line1, Line2, City, County, State, Country, PostalCode, Priority
 * and Status child elements in the urn:astm-org:CCR namespace. The class keeps no values of its
 * own. Each getter, counter and mutator calls a helper inherited from Utils.Xml.Node, passing the
 * node kind, namespace URI and local name of the part it serves. Type and Status are handed out as
 * CodedDescriptionType wrappers over the child element, and the other parts as Utils.SchemaString
 * text. Every constructor wires the eleven nested collection objects back to this instance so that
 * foreach can walk each part by index. AdjustPrefix walks the same children and descends into Type
 * and Status.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.Interfaces;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// The static Min and Max count members describe every part as optional and single (0 to 1). No
	/// Add or Insert method in this class compares against them, so a caller that must keep at most
	/// one of each part has to check the matching Count or Has method first.
	/// </summary>
	internal class AddressType : Utils.Xml.Node, IPriorityStatusContainable, ITypeContainable, ITypeAddable
	{
		/// <summary>
		/// There is one collection object per part, used only as a foreach source. Field
		/// initializers run before any constructor body, so these objects already exist when
		/// SetCollectionParents gives them their parent.
		/// </summary>
		internal PreferredCollection MyPreferreds = new PreferredCollection();
		/// <summary>
		/// Walks the child elements whose local name is Type and yields them as
		/// CodedDescriptionType wrappers, not as text.
		/// </summary>
		internal Type2Collection MyType2s = new Type2Collection();
		internal Line1Collection MyLine1s = new Line1Collection();
		internal Line2Collection MyLine2s = new Line2Collection();
		internal CityCollection MyCitys = new CityCollection();
		internal CountyCollection MyCountys = new CountyCollection();
		internal StateCollection MyStates = new StateCollection();
		internal CountryCollection MyCountrys = new CountryCollection();
		internal PostalCodeCollection MyPostalCodes = new PostalCodeCollection();
		internal PriorityCollection MyPrioritys = new PriorityCollection();
		/// <summary>
		/// Status is the second part besides Type whose items come out as CodedDescriptionType.
		/// </summary>
		internal StatusCollection MyStatuss = new StatusCollection();

		#region 建構子 - Constructor
    /// <summary>
    /// All four constructors pass their argument to the base class and then wire the collections. A
    /// new constructor must do the same, or enumerating any collection would start with a null
    /// parent.
    /// </summary>
    internal AddressType(XmlDocument doc) : base(doc)
		{
    	SetCollectionParents();
		}

    /// <summary>
    /// Wraps an existing XmlNode; the accessors below read and change that node's children in
    /// place.
    /// </summary>
    internal AddressType(XmlNode node) : base(node)
		{
      SetCollectionParents();
		}

		/// <summary>
		/// Takes another Utils.Xml.Node wrapper; what ends up wrapped is decided by the base
		/// constructor.
		/// </summary>
		internal AddressType(Utils.Xml.Node node) : base(node)
		{
      SetCollectionParents();
		}

		/// <summary>
		/// Passes the namespace URI, prefix and local name to the base constructor together with
		/// the Utils.Xml.Document.
		/// </summary>
		internal AddressType(Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
      SetCollectionParents();
		}
		#endregion

		#region 方法 - Method
		/// <summary>
		/// Each part gets its own loop, in the same order as the accessors below. A loop starts at
		/// GetDomFirstChild and steps with GetDomNextChild from the current node until that returns
		/// null, so every matching child is visited, not only the first.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// Preferred is an attribute in no namespace and is passed false as the second
			// argument. Every element loop passes true.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "Preferred"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "Preferred", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// After the Type element's own prefix is handled, the loop wraps the element as
				// CodedDescriptionType and lets that type adjust the element's descendants.
				new CodedDescriptionType(curNode).AdjustPrefix();
			}
			// Line1 through Priority are handled as text parts here, so there is one call per
			// element and no descent.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Line1"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Line1", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Line2"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Line2", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "City"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "City", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "County"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "County", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "State"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "State", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Country"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Country", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "PostalCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "PostalCode", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Priority"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Priority", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Status"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Status", curNode))
			{
				Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				// Status gets the same descent into CodedDescriptionType as Type.
				new CodedDescriptionType(curNode).AdjustPrefix();
			}
		}

    /// <summary>
    /// Gives every nested collection this instance as its parent. Without this step, the first
    /// MoveNext on an enumerator would read a Count member through a null reference and throw.
    /// </summary>
    private void SetCollectionParents()
    {
      MyPreferreds.Parent = this;
      MyType2s.Parent = this;
      MyLine1s.Parent = this;
      MyLine2s.Parent = this;
      MyCitys.Parent = this;
      MyCountys.Parent = this;
      MyStates.Parent = this;
      MyCountrys.Parent = this;
      MyPostalCodes.Parent = this;
      MyPrioritys.Parent = this;
      MyStatuss.Parent = this;
    }
		#endregion

		#region 屬性 - Property
		/// <summary>
		/// Preferred is optional and at most one. Because XML allows only one attribute of a given
		/// name on an element, the DOM itself also caps it at one.
		/// </summary>
		internal static int PreferredMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int PreferredMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts attributes named Preferred in no namespace. For a well-formed element this is 0
		/// or 1.
		/// </summary>
		internal int PreferredCount
		{
			get
			{
				return (DomChildCount(NodeType.Attribute, "", "Preferred"));
			}
		}
		/// <summary>
		/// Reads index 0. When the attribute is absent, the result depends on what GetDomChildAt
		/// and GetDomNodeValue give for a missing node, so test HasPreferred first.
		/// </summary>
		internal Utils.SchemaString Preferred
		{
			get
			{
				return (GetPreferredAt(0));
			}
		}

    /// <summary>
    /// Method forms of the static properties above, returning the same 0 and 1.
    /// </summary>
    internal static int GetPreferredMinCount()
		{
		  return 0;
		}

    internal static int GetPreferredMaxCount()
		{
		  return 1;
		}

    internal int GetPreferredCount()
		{
		  return DomChildCount(NodeType.Attribute, "", "Preferred");
		}

    /// <summary>
    /// Use before Preferred or GetPreferred so that index 0 is read only when an attribute exists.
    /// </summary>
    internal bool HasPreferred()
		{
		  return HasDomChild(NodeType.Attribute, "", "Preferred");
		}
    /// <summary>
    /// Returns a SchemaString created with no argument and not attached to the document. Passing it
    /// to AddPreferred writes something only if its IsNull reports false.
    /// </summary>
    internal Utils.SchemaString NewPreferred()
		{
		  return new Utils.SchemaString();
		}

    /// <summary>
    /// Finds the index-th Preferred attribute and turns its value, read through GetDomNodeValue,
    /// into a new SchemaString.
    /// </summary>
    internal Utils.SchemaString GetPreferredAt(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "Preferred", index)));
		}

    /// <summary>
    /// Cursor walk: start here, read with GetPreferredValueAtCursor, step with
    /// GetAdvancedPreferredCursor, and stop when the cursor is null.
    /// </summary>
    internal XmlNode GetStartingPreferredCursor()
		{
		  return GetDomFirstChild(NodeType.Attribute, "", "Preferred");
		}

    internal XmlNode GetAdvancedPreferredCursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Attribute, "", "Preferred", curNode);
		}

    /// <summary>
    /// Reads the attribute's Value property directly instead of going through GetDomNodeValue. A
    /// null cursor, which is what the walk returns past the end, raises XmlException.
    /// </summary>
    internal Utils.SchemaString GetPreferredValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.Value);
		}

    internal Utils.SchemaString GetPreferred()
		{
		  return GetPreferredAt(0);
		}

    /// <summary>
    /// The index counts only Preferred attributes among the element's attributes; 0 removes the
    /// first of them.
    /// </summary>
    internal void RemovePreferredAt(int index)
		{
		  RemoveDomChildAt(NodeType.Attribute, "", "Preferred", index);
		}

    internal void RemovePreferred()
		{
		  RemovePreferredAt(0);
		}

    /// <summary>
    /// A value whose IsNull is true is dropped without any error. Otherwise its ToString text is
    /// stored as the Preferred attribute.
    /// </summary>
    internal void AddPreferred(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Attribute, "", "Preferred", newValue.ToString());
		}

    /// <summary>
    /// Has the same null guard as AddPreferred; the index is a position among Preferred attributes
    /// only.
    /// </summary>
    internal void InsertPreferredAt(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Attribute, "", "Preferred", index, newValue.ToString());
		}

    /// <summary>
    /// Unlike AddPreferred and InsertPreferredAt, there is no IsNull check here, so whatever
    /// newValue.ToString() yields is written at that index.
    /// </summary>
    internal void ReplacePreferredAt(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Attribute, "", "Preferred", index, newValue.ToString());
		}

		/// <summary>
		/// The Type element is described as optional and single, like every other part.
		/// </summary>
		internal static int Type2MinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int Type2MaxCount
		{
			get
			{
				return 1;
			}
		}
    /// <summary>
    /// Creates a detached Type element with no prefix in the CCR namespace, owned by the same
    /// document as domNode. It enters the tree only when passed to AddType2, InsertType2At or
    /// ReplaceType2At.
    /// </summary>
    public CodedDescriptionType NewType2()
    {
      return new CodedDescriptionType((XmlNode) domNode.OwnerDocument.CreateElement("Type", "urn:astm-org:CCR"));
    }

    /// <summary>
    /// Appends the wrapped element as a Type child. There is no null guard, unlike the string
    /// adders.
    /// </summary>
    public void AddType2(CodedDescriptionType newValue)
    {
      AppendDomElement("urn:astm-org:CCR", "Type", newValue);
    }

		/// <summary>
		/// Public count of Type children. Type2Enumerator compares against this value again on
		/// every MoveNext.
		/// </summary>
		public int Type2Count
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type"));
			}
		}
		/// <summary>
		/// Each read builds a fresh wrapper over the first Type child.
		/// </summary>
		public CodedDescriptionType Type2
		{
			get
			{
				return (GetType2At(0));
			}
		}

    internal static int GetType2MinCount()
		{
		  return 0;
		}

    internal static int GetType2MaxCount()
		{
		  return 1;
		}

    internal int GetType2Count()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type");
		}

    internal bool HasType2()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Type");
		}

    /// <summary>
    /// Builds a new CodedDescriptionType around the index-th Type element on every call, so two
    /// calls give two wrapper objects.
    /// </summary>
    internal CodedDescriptionType GetType2At(int index)
		{
		  return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index));
		}

    internal XmlNode GetStartingType2Cursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type");
		}

    internal XmlNode GetAdvancedType2Cursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
		}

    /// <summary>
    /// This element cursor wraps the node itself, whereas the string cursors read its text.
    /// </summary>
    internal CodedDescriptionType GetType2ValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new CodedDescriptionType(curNode);
		}

    internal CodedDescriptionType GetType2()
		{
		  return GetType2At(0);
		}

    /// <summary>
    /// Removing shifts later Type children down: with two of them, RemoveType2At(0) leaves the
    /// former index 1 at index 0.
    /// </summary>
    internal void RemoveType2At(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index);
		}

    internal void RemoveType2()
		{
		  RemoveType2At(0);
		}

    /// <summary>
    /// Insert and replace for element parts go through the Dom*Element helpers with the wrapper,
    /// not through the string helpers used for Line1 and the others.
    /// </summary>
    internal void InsertType2At(CodedDescriptionType newValue, int index)
		{
		  InsertDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}

    internal void ReplaceType2At(CodedDescriptionType newValue, int index)
		{
		  ReplaceDomElementAt("urn:astm-org:CCR", "Type", index, newValue);
		}

		internal static int Line1MinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int Line1MaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts only Line1 elements in the CCR namespace; elements of that local name in another
		/// namespace are not included.
		/// </summary>
		internal int Line1Count
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Line1"));
			}
		}
		/// <summary>
		/// Text of the first Line1 element; check HasLine1 first when the element may be missing.
		/// </summary>
		internal Utils.SchemaString Line1
		{
			get
			{
				return (GetLine1At(0));
			}
		}

    internal static int GetLine1MinCount()
		{
		  return 0;
		}

    internal static int GetLine1MaxCount()
		{
		  return 1;
		}

    internal int GetLine1Count()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Line1");
		}

    internal bool HasLine1()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Line1");
		}
    /// <summary>
    /// Empty value holder for building a Line1 value before passing it to AddLine1 or
    /// InsertLine1At.
    /// </summary>
    internal Utils.SchemaString NewLine1()
		{
		  return new Utils.SchemaString();
		}

    /// <summary>
    /// Reads through GetDomNodeValue, while GetLine1ValueAtCursor below uses InnerText. The two
    /// readers take separate paths to the text.
    /// </summary>
    internal Utils.SchemaString GetLine1At(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Line1", index)));
		}

    internal XmlNode GetStartingLine1Cursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Line1");
		}

    internal XmlNode GetAdvancedLine1Cursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Line1", curNode);
		}

    /// <summary>
    /// InnerText joins the text of all descendants, so any markup nested inside Line1 is flattened
    /// into one string.
    /// </summary>
    internal Utils.SchemaString GetLine1ValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.InnerText);
		}

    internal Utils.SchemaString GetLine1()
		{
		  return GetLine1At(0);
		}

    internal void RemoveLine1At(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Line1", index);
		}

    internal void RemoveLine1()
		{
		  RemoveLine1At(0);
		}

    /// <summary>
    /// A null value is ignored. A non-null value is appended as a Line1 child carrying
    /// newValue.ToString() as its text.
    /// </summary>
    internal void AddLine1(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Line1", newValue.ToString());
		}

    /// <summary>
    /// The index is a position among Line1 children only, not among all children of the address.
    /// </summary>
    internal void InsertLine1At(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Line1", index, newValue.ToString());
		}

    /// <summary>
    /// There is no IsNull check here, the same as for every other Replace method of a string part.
    /// </summary>
    internal void ReplaceLine1At(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Line1", index, newValue.ToString());
		}

		internal static int Line2MinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int Line2MaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts Line2 children in the CCR namespace. Line2Enumerator also uses this value as its
		/// bound.
		/// </summary>
		internal int Line2Count
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Line2"));
			}
		}
		/// <summary>
		/// First Line2 text, read at index 0 through GetLine2At.
		/// </summary>
		internal Utils.SchemaString Line2
		{
			get
			{
				return (GetLine2At(0));
			}
		}

    internal static int GetLine2MinCount()
		{
		  return 0;
		}

    internal static int GetLine2MaxCount()
		{
		  return 1;
		}

    internal int GetLine2Count()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Line2");
		}

    internal bool HasLine2()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Line2");
		}
    internal Utils.SchemaString NewLine2()
		{
		  return new Utils.SchemaString();
		}

    /// <summary>
    /// The index counts Line2 elements only; 0 is the first of them.
    /// </summary>
    internal Utils.SchemaString GetLine2At(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Line2", index)));
		}

    internal XmlNode GetStartingLine2Cursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Line2");
		}

    internal XmlNode GetAdvancedLine2Cursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Line2", curNode);
		}

    /// <summary>
    /// Throws XmlException on a null cursor, which is where a walk with GetAdvancedLine2Cursor
    /// ends.
    /// </summary>
    internal Utils.SchemaString GetLine2ValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.InnerText);
		}

    internal Utils.SchemaString GetLine2()
		{
		  return GetLine2At(0);
		}

    internal void RemoveLine2At(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Line2", index);
		}

    internal void RemoveLine2()
		{
		  RemoveLine2At(0);
		}

    /// <summary>
    /// Values whose IsNull is true are dropped, so adding an empty holder from NewLine2 may leave
    /// the tree unchanged.
    /// </summary>
    internal void AddLine2(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Line2", newValue.ToString());
		}

    internal void InsertLine2At(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Line2", index, newValue.ToString());
		}

    internal void ReplaceLine2At(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Line2", index, newValue.ToString());
		}

		internal static int CityMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int CityMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts City children. Nothing stops a caller from appending a second one, in which case
		/// this returns 2.
		/// </summary>
		internal int CityCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "City"));
			}
		}
		/// <summary>
		/// Reads only index 0; a second City element, if present, is reached through GetCityAt(1)
		/// or the collection.
		/// </summary>
		internal Utils.SchemaString City
		{
			get
			{
				return (GetCityAt(0));
			}
		}

    internal static int GetCityMinCount()
		{
		  return 0;
		}

    internal static int GetCityMaxCount()
		{
		  return 1;
		}

    internal int GetCityCount()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "City");
		}

    internal bool HasCity()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "City");
		}
    /// <summary>
    /// Unattached value holder; it has no effect on the document until it is added.
    /// </summary>
    internal Utils.SchemaString NewCity()
		{
		  return new Utils.SchemaString();
		}

    internal Utils.SchemaString GetCityAt(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "City", index)));
		}

    internal XmlNode GetStartingCityCursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "City");
		}

    internal XmlNode GetAdvancedCityCursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "City", curNode);
		}

    /// <summary>
    /// Cursor reader for City; it uses InnerText, unlike GetCityAt.
    /// </summary>
    internal Utils.SchemaString GetCityValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.InnerText);
		}

    internal Utils.SchemaString GetCity()
		{
		  return GetCityAt(0);
		}

    internal void RemoveCityAt(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "City", index);
		}

    internal void RemoveCity()
		{
		  RemoveCityAt(0);
		}

    /// <summary>
    /// Appends after any existing City element instead of replacing it. To change the city, use
    /// ReplaceCityAt(value, 0) or remove it first.
    /// </summary>
    internal void AddCity(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "City", newValue.ToString());
		}

    internal void InsertCityAt(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "City", index, newValue.ToString());
		}

    /// <summary>
    /// Overwrites the City at that index with newValue.ToString(), without the IsNull guard that
    /// AddCity and InsertCityAt apply.
    /// </summary>
    internal void ReplaceCityAt(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "City", index, newValue.ToString());
		}

		internal static int CountyMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int CountyMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Number of County elements in the CCR namespace, counted each time it is read.
		/// </summary>
		internal int CountyCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "County"));
			}
		}
		internal Utils.SchemaString County
		{
			get
			{
				return (GetCountyAt(0));
			}
		}

    internal static int GetCountyMinCount()
		{
		  return 0;
		}

    internal static int GetCountyMaxCount()
		{
		  return 1;
		}

    internal int GetCountyCount()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "County");
		}

    internal bool HasCounty()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "County");
		}
    internal Utils.SchemaString NewCounty()
		{
		  return new Utils.SchemaString();
		}

    /// <summary>
    /// Wraps the value of the index-th County element, read through GetDomNodeValue, in a new
    /// SchemaString.
    /// </summary>
    internal Utils.SchemaString GetCountyAt(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "County", index)));
		}

    internal XmlNode GetStartingCountyCursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "County");
		}

    internal XmlNode GetAdvancedCountyCursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "County", curNode);
		}

    internal Utils.SchemaString GetCountyValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.InnerText);
		}

    internal Utils.SchemaString GetCounty()
		{
		  return GetCountyAt(0);
		}

    internal void RemoveCountyAt(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "County", index);
		}

    internal void RemoveCounty()
		{
		  RemoveCountyAt(0);
		}

    /// <summary>
    /// Null values are skipped; others become a County child holding their ToString text.
    /// </summary>
    internal void AddCounty(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "County", newValue.ToString());
		}

    internal void InsertCountyAt(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "County", index, newValue.ToString());
		}

    internal void ReplaceCountyAt(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "County", index, newValue.ToString());
		}

		internal static int StateMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int StateMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts State children; StateEnumerator rereads this on each step.
		/// </summary>
		internal int StateCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "State"));
			}
		}
		/// <summary>
		/// First State value; with no State element, the outcome is whatever GetDomChildAt gives
		/// for index 0.
		/// </summary>
		internal Utils.SchemaString State
		{
			get
			{
				return (GetStateAt(0));
			}
		}

    internal static int GetStateMinCount()
		{
		  return 0;
		}

    internal static int GetStateMaxCount()
		{
		  return 1;
		}

    internal int GetStateCount()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "State");
		}

    internal bool HasState()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "State");
		}
    internal Utils.SchemaString NewState()
		{
		  return new Utils.SchemaString();
		}

    /// <summary>
    /// Index-based read of a State element's value.
    /// </summary>
    internal Utils.SchemaString GetStateAt(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "State", index)));
		}

    internal XmlNode GetStartingStateCursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "State");
		}

    internal XmlNode GetAdvancedStateCursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "State", curNode);
		}

    internal Utils.SchemaString GetStateValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.InnerText);
		}

    internal Utils.SchemaString GetState()
		{
		  return GetStateAt(0);
		}

    internal void RemoveStateAt(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "State", index);
		}

    internal void RemoveState()
		{
		  RemoveStateAt(0);
		}

    /// <summary>
    /// Null guard followed by an append of a new State child with the value's text.
    /// </summary>
    internal void AddState(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "State", newValue.ToString());
		}

    internal void InsertStateAt(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "State", index, newValue.ToString());
		}

    /// <summary>
    /// Replaces without checking IsNull first.
    /// </summary>
    internal void ReplaceStateAt(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "State", index, newValue.ToString());
		}

		internal static int CountryMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int CountryMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts Country children in the CCR namespace.
		/// </summary>
		internal int CountryCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Country"));
			}
		}
		/// <summary>
		/// Shortcut for GetCountryAt(0).
		/// </summary>
		internal Utils.SchemaString Country
		{
			get
			{
				return (GetCountryAt(0));
			}
		}

    internal static int GetCountryMinCount()
		{
		  return 0;
		}

    internal static int GetCountryMaxCount()
		{
		  return 1;
		}

    internal int GetCountryCount()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Country");
		}

    internal bool HasCountry()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Country");
		}
    internal Utils.SchemaString NewCountry()
		{
		  return new Utils.SchemaString();
		}

    /// <summary>
    /// Reads the index-th Country element's value through GetDomNodeValue.
    /// </summary>
    internal Utils.SchemaString GetCountryAt(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Country", index)));
		}

    internal XmlNode GetStartingCountryCursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Country");
		}

    internal XmlNode GetAdvancedCountryCursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Country", curNode);
		}

    internal Utils.SchemaString GetCountryValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.InnerText);
		}

    internal Utils.SchemaString GetCountry()
		{
		  return GetCountryAt(0);
		}

    internal void RemoveCountryAt(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Country", index);
		}

    internal void RemoveCountry()
		{
		  RemoveCountryAt(0);
		}

    /// <summary>
    /// Appends a Country child only when the value is not null.
    /// </summary>
    internal void AddCountry(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Country", newValue.ToString());
		}

    internal void InsertCountryAt(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Country", index, newValue.ToString());
		}

    internal void ReplaceCountryAt(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Country", index, newValue.ToString());
		}

		internal static int PostalCodeMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int PostalCodeMaxCount
		{
			get
			{
				return 1;
			}
		}
		/// <summary>
		/// Counts PostalCode children; the static bounds above allow 0 or 1.
		/// </summary>
		internal int PostalCodeCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "PostalCode"));
			}
		}
		/// <summary>
		/// First postal code as text.
		/// </summary>
		internal Utils.SchemaString PostalCode
		{
			get
			{
				return (GetPostalCodeAt(0));
			}
		}

    internal static int GetPostalCodeMinCount()
		{
		  return 0;
		}

    internal static int GetPostalCodeMaxCount()
		{
		  return 1;
		}

    internal int GetPostalCodeCount()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "PostalCode");
		}

    internal bool HasPostalCode()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "PostalCode");
		}
    internal Utils.SchemaString NewPostalCode()
		{
		  return new Utils.SchemaString();
		}

    /// <summary>
    /// Wraps the index-th PostalCode value in a new SchemaString.
    /// </summary>
    internal Utils.SchemaString GetPostalCodeAt(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "PostalCode", index)));
		}

    internal XmlNode GetStartingPostalCodeCursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "PostalCode");
		}

    internal XmlNode GetAdvancedPostalCodeCursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "PostalCode", curNode);
		}

    /// <summary>
    /// Reads InnerText of the cursor node; a null cursor throws XmlException.
    /// </summary>
    internal Utils.SchemaString GetPostalCodeValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.InnerText);
		}

    internal Utils.SchemaString GetPostalCode()
		{
		  return GetPostalCodeAt(0);
		}

    internal void RemovePostalCodeAt(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "PostalCode", index);
		}

    internal void RemovePostalCode()
		{
		  RemovePostalCodeAt(0);
		}

    /// <summary>
    /// Appends a PostalCode child carrying the value's ToString text, unless IsNull is true.
    /// </summary>
    internal void AddPostalCode(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "PostalCode", newValue.ToString());
		}

    internal void InsertPostalCodeAt(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "PostalCode", index, newValue.ToString());
		}

    /// <summary>
    /// The replacement text comes from ToString even for a value whose IsNull is true.
    /// </summary>
    internal void ReplacePostalCodeAt(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "PostalCode", index, newValue.ToString());
		}

		internal static int PriorityMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int PriorityMaxCount
		{
			get
			{
				return 1;
			}
		}
        /// <summary>
        /// Public, like Priority, Type2Count and StatusCount, while most other count members are
        /// internal. PriorityEnumerator uses it as its bound.
        /// </summary>
        public int PriorityCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Priority"));
			}
		}
		/// <summary>
		/// Priority is handled as plain text, not as a coded description.
		/// </summary>
		public Utils.SchemaString Priority
		{
			get
			{
				return (GetPriorityAt(0));
			}
		}

    internal static int GetPriorityMinCount()
		{
		  return 0;
		}

    internal static int GetPriorityMaxCount()
		{
		  return 1;
		}

    internal int GetPriorityCount()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Priority");
		}

    internal bool HasPriority()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Priority");
		}
    internal Utils.SchemaString NewPriority()
		{
		  return new Utils.SchemaString();
		}

    /// <summary>
    /// Index-based Priority read, returned as a new SchemaString.
    /// </summary>
    internal Utils.SchemaString GetPriorityAt(int index)
		{
		  return new Utils.SchemaString(Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Priority", index)));
		}

    internal XmlNode GetStartingPriorityCursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Priority");
		}

    internal XmlNode GetAdvancedPriorityCursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Priority", curNode);
		}

    internal Utils.SchemaString GetPriorityValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new Utils.SchemaString(curNode.InnerText);
		}

    internal Utils.SchemaString GetPriority()
		{
		  return GetPriorityAt(0);
		}

    internal void RemovePriorityAt(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Priority", index);
		}

    internal void RemovePriority()
		{
		  RemovePriorityAt(0);
		}

    /// <summary>
    /// A null Priority value is ignored; others are appended as a Priority element.
    /// </summary>
    internal void AddPriority(Utils.SchemaString newValue)
		{
		  if (!newValue.IsNull())
		    AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Priority", newValue.ToString());
		}

    internal void InsertPriorityAt(Utils.SchemaString newValue, int index)
		{
		  if (!newValue.IsNull())
		    InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Priority", index, newValue.ToString());
		}

    internal void ReplacePriorityAt(Utils.SchemaString newValue, int index)
		{
		  ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Priority", index, newValue.ToString());
		}

		internal static int StatusMinCount
		{
			get
			{
				return 0;
			}
		}
		internal static int StatusMaxCount
		{
			get
			{
				return 1;
			}
		}
        /// <summary>
        /// Public count of Status children; StatusEnumerator compares against it on every step.
        /// </summary>
        public int StatusCount
		{
			get
			{
				return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status"));
			}
		}
		/// <summary>
		/// Returns a new wrapper over the first Status child on each read.
		/// </summary>
		public CodedDescriptionType Status
		{
			get
			{
				return (GetStatusAt(0));
			}
		}

    internal static int GetStatusMinCount()
		{
		  return 0;
		}

    internal static int GetStatusMaxCount()
		{
		  return 1;
		}

    internal int GetStatusCount()
		{
		  return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status");
		}

    internal bool HasStatus()
		{
		  return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Status");
		}
    /// <summary>
    /// Creates a detached Status element with no prefix in the CCR namespace from domNode's owner
    /// document. It becomes part of the address only after AddStatus, InsertStatusAt or
    /// ReplaceStatusAt.
    /// </summary>
    internal CodedDescriptionType NewStatus()
		{
		  return new CodedDescriptionType((XmlNode) domNode.OwnerDocument.CreateElement("Status", "urn:astm-org:CCR"));
		}

    /// <summary>
    /// Wraps the index-th Status element in a new CodedDescriptionType object on each call.
    /// </summary>
    internal CodedDescriptionType GetStatusAt(int index)
		{
		  return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Status", index));
		}

    internal XmlNode GetStartingStatusCursor()
		{
		  return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Status");
		}

    internal XmlNode GetAdvancedStatusCursor(XmlNode curNode)
		{
		  return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Status", curNode);
		}

    /// <summary>
    /// Gives the cursor node itself wrapped as CodedDescriptionType; a null cursor throws
    /// XmlException.
    /// </summary>
    internal CodedDescriptionType GetStatusValueAtCursor(XmlNode curNode)
		{
		  if (curNode == null)
		    throw new XmlException("Out of range");
		  return new CodedDescriptionType(curNode);
		}

    internal CodedDescriptionType GetStatus()
		{
		  return GetStatusAt(0);
		}

    internal void RemoveStatusAt(int index)
		{
		  RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Status", index);
		}

    internal void RemoveStatus()
		{
		  RemoveStatusAt(0);
		}

    /// <summary>
    /// Appends the wrapped element without a null check, unlike the string adders.
    /// </summary>
    internal void AddStatus(CodedDescriptionType newValue)
		{
		  AppendDomElement("urn:astm-org:CCR", "Status", newValue);
		}

    internal void InsertStatusAt(CodedDescriptionType newValue, int index)
		{
		  InsertDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
		}

    /// <summary>
    /// Puts the wrapped element in place of the Status child at that index.
    /// </summary>
    internal void ReplaceStatusAt(CodedDescriptionType newValue, int index)
		{
		  ReplaceDomElementAt("urn:astm-org:CCR", "Status", index, newValue);
		}
		#endregion

  	#region 內部類別 - Internal class
    /// <summary>
    /// Foreach source for Preferred. It holds only the parent reference, and each GetEnumerator
    /// call starts a fresh walk at index -1.
    /// </summary>
    internal class PreferredCollection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			/// <summary>
			/// The non-generic interface member forwards to the typed GetEnumerator below.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			/// <summary>
			/// A new enumerator per call, so nested or repeated foreach loops over one address do
			/// not share a position.
			/// </summary>
			internal PreferredEnumerator GetEnumerator()
			{
				return (new PreferredEnumerator(parent));
			}
		}

    /// <summary>
    /// Walks Preferred by index instead of by cursor, re-reading the parent on every step.
    /// </summary>
    internal class PreferredEnumerator : IEnumerator
		{
		  private readonly AddressType parent;
			/// <summary>
			/// Starts at -1, so Current has a meaning only after MoveNext has returned true.
			/// </summary>
			private int nIndex;

      internal PreferredEnumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			/// <summary>
			/// Each read calls GetPreferredAt with the current index, so reading Current twice
			/// builds two SchemaString objects.
			/// </summary>
			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetPreferredAt(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// Increments first and then compares with the live PreferredCount. With one attribute,
		  /// the first call gives 0 &lt; 1, true, and the second gives 1 &lt; 1, false.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.PreferredCount);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for the Type children; the parent is set by SetCollectionParents.
    /// </summary>
    internal class Type2Collection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal Type2Enumerator GetEnumerator()
			{
				return (new Type2Enumerator(parent));
			}
		}

    /// <summary>
    /// Index-based walk over Type elements, yielding wrappers from GetType2At.
    /// </summary>
    internal class Type2Enumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal Type2Enumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal CodedDescriptionType Current
			{
				get
				{
					return (parent.GetType2At(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// Because the bound is reread on each step, removing the current Type inside a foreach
		  /// shifts the next one to the index just visited, so that one is skipped.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.Type2Count);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for Line1 text values.
    /// </summary>
    internal class Line1Collection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal Line1Enumerator GetEnumerator()
			{
				return (new Line1Enumerator(parent));
			}
		}

    /// <summary>
    /// Yields GetLine1At(nIndex) on each Current read.
    /// </summary>
    internal class Line1Enumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal Line1Enumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetLine1At(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// With no Line1 element, the first call gives 0 &lt; 0 and the loop body never runs.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.Line1Count);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for Line2.
    /// </summary>
    internal class Line2Collection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal Line2Enumerator GetEnumerator()
			{
				return (new Line2Enumerator(parent));
			}
		}

    /// <summary>
    /// Walks Line2 children by index from -1 upward.
    /// </summary>
    internal class Line2Enumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal Line2Enumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetLine2At(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// The bound comes from Line2Count at the moment of each call, so children appended
		  /// during a foreach are also visited.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.Line2Count);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for City values.
    /// </summary>
    internal class CityCollection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal CityEnumerator GetEnumerator()
			{
				return (new CityEnumerator(parent));
			}
		}

    /// <summary>
    /// Index walk over City children through GetCityAt.
    /// </summary>
    internal class CityEnumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal CityEnumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetCityAt(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// With two City children, MoveNext returns true for indexes 0 and 1 and false at 2.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.CityCount);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for County values.
    /// </summary>
    internal class CountyCollection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal CountyEnumerator GetEnumerator()
			{
				return (new CountyEnumerator(parent));
			}
		}

    /// <summary>
    /// Index walk over County children.
    /// </summary>
    internal class CountyEnumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal CountyEnumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetCountyAt(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// Rechecks CountyCount each time instead of storing it once.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.CountyCount);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for State values.
    /// </summary>
    internal class StateCollection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal StateEnumerator GetEnumerator()
			{
				return (new StateEnumerator(parent));
			}
		}

    /// <summary>
    /// Index walk over State children.
    /// </summary>
    internal class StateEnumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal StateEnumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetStateAt(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// Reset sets the index back to -1, so the next MoveNext starts again at the first State.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.StateCount);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for Country values.
    /// </summary>
    internal class CountryCollection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal CountryEnumerator GetEnumerator()
			{
				return (new CountryEnumerator(parent));
			}
		}

    /// <summary>
    /// Index walk over Country children through GetCountryAt.
    /// </summary>
    internal class CountryEnumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal CountryEnumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetCountryAt(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// Stops once the index reaches CountryCount.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.CountryCount);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for PostalCode values.
    /// </summary>
    internal class PostalCodeCollection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal PostalCodeEnumerator GetEnumerator()
			{
				return (new PostalCodeEnumerator(parent));
			}
		}

    /// <summary>
    /// Index walk over PostalCode children.
    /// </summary>
    internal class PostalCodeEnumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal PostalCodeEnumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetPostalCodeAt(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// The bound is the live PostalCodeCount, read afresh on each call.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.PostalCodeCount);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for Priority values.
    /// </summary>
    internal class PriorityCollection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal PriorityEnumerator GetEnumerator()
			{
				return (new PriorityEnumerator(parent));
			}
		}

    /// <summary>
    /// Index walk over Priority children, yielding SchemaString text.
    /// </summary>
    internal class PriorityEnumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal PriorityEnumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal Utils.SchemaString Current
			{
				get
				{
					return (parent.GetPriorityAt(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// Compares the incremented index with the public PriorityCount.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.PriorityCount);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}

    /// <summary>
    /// Foreach source for Status, yielding CodedDescriptionType items.
    /// </summary>
    internal class StatusCollection : IEnumerable
		{
		  private AddressType parent;
		  internal AddressType Parent
		  {
		    set { parent = value; }
		  }

			IEnumerator IEnumerable.GetEnumerator()
			{
				return (GetEnumerator());
			}
	  
			internal StatusEnumerator GetEnumerator()
			{
				return (new StatusEnumerator(parent));
			}
		}

    /// <summary>
    /// Index walk over Status elements through GetStatusAt.
    /// </summary>
    internal class StatusEnumerator : IEnumerator
		{
		  private readonly AddressType parent;
			private int nIndex;

      internal StatusEnumerator(AddressType par)
			{
        parent = par;
		    nIndex = -1;
		  }

			internal CodedDescriptionType Current
			{
				get
				{
					return (parent.GetStatusAt(nIndex));
				}
			}
	  
		  public void Reset()
		  {
		    nIndex = -1;
		  }
		  
		  /// <summary>
		  /// With two Status children, removing index 0 during the first pass makes the second one
		  /// index 0 while nIndex moves to 1, so 1 &lt; 1 ends the loop before the second child is
		  /// visited.
		  /// </summary>
		  public bool MoveNext()
		  {
		    nIndex++;
		    return(nIndex < parent.StatusCount);
		  }

		  object IEnumerator.Current
		  {
		    get { return (Current); }
		  }
		}
		#endregion
	}
}
