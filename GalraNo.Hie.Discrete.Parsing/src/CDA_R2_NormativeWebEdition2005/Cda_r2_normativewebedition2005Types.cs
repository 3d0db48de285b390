#pragma warning disable 0108
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
#region ON

/// <summary>
/// Each member reads or edits domNode's children by node type, namespace and local name. Attributes
/// use the empty namespace and elements use urn:hl7-org:v3, so a child in any other namespace is
/// neither counted nor returned.
/// </summary>
internal class ON:Node
{
  //attribute child collection
  internal nullFlavorCollection MynullFlavors=new nullFlavorCollection();
  /// <summary>
  /// Holds only a back reference, so foreach over MynullFlavors iterates the live attributes of the
  /// ON set as Parent.
  /// </summary>
  internal class nullFlavorCollection: IEnumerable
  {
    private ON parent;

    internal ON Parent
    { set { parent=value; } }

    internal nullFlavorEnumerator GetEnumerator() 
    { return new nullFlavorEnumerator(parent); }

    IEnumerator IEnumerable.GetEnumerator() 
    { return GetEnumerator(); }
  };

  /// <summary>
  /// Position-based enumerator over the parent's nullFlavor attributes. The index starts at -1 so
  /// that the first MoveNext lands on 0, as foreach expects.
  /// </summary>
  internal class nullFlavorEnumerator: IEnumerator
  {
    private int nIndex;
    private ON parent;
    
    internal nullFlavorEnumerator(ON par) 
    { 
      parent = par;
      nIndex = -1;
    }

    public void Reset() 
    { nIndex = -1; }

    /// <summary>
    /// Reads nullFlavorCount again on every step, so adding or removing attributes during iteration
    /// changes where the loop stops. Example: with one nullFlavor, the first call gives 0&lt;1,
    /// true, and the second gives 1&lt;1, false.
    /// </summary>
    public bool MoveNext() 
    {
      nIndex++;
      return(nIndex < parent.nullFlavorCount);
    }

    /// <summary>
    /// Builds a new NullFlavor from the attribute's text on each read, so changing the returned
    /// object does not change the document.
    /// </summary>
    internal NullFlavor Current
    { get { return(parent.GetnullFlavorAt(nIndex)); } }
    
    object IEnumerator.Current
    { get { return(Current); } }
  }


  //attribute child collection
  internal useCollection Myuses=new useCollection();

  /// <summary>
  /// Same back-reference pattern as nullFlavorCollection, applied to the use attribute.
  /// </summary>
  internal class useCollection: IEnumerable
  {
    private ON parent;

    internal ON Parent
    { set { parent=value; } }

    internal useEnumerator GetEnumerator() 
    { return new useEnumerator(parent); }

    IEnumerator IEnumerable.GetEnumerator() 
    { return GetEnumerator(); }
  };

  /// <summary>
  /// Walks the use attributes by index, checking parent.useCount afresh on each MoveNext, the same
  /// way the nullFlavor enumerator does.
  /// </summary>
  internal class useEnumerator: IEnumerator
  {
    private int nIndex;
    private ON parent;
    
    internal useEnumerator(ON par) 
    { 
      parent = par;
      nIndex = -1;
    }

    public void Reset() 
    { nIndex = -1; }

    public bool MoveNext() 
    {
      nIndex++;
      return(nIndex < parent.useCount);
    }

    /// <summary>
    /// Returns a SchemaString made from the attribute's text, not from the attribute node.
    /// </summary>
    internal SchemaString Current
    { get { return(parent.GetuseAt(nIndex)); } }
    
    object IEnumerator.Current
    { get { return(Current); } }
  }


  //element child collection
  internal prefixCollection Myprefixs=new prefixCollection();

  /// <summary>
  /// Enumerates prefix child elements of the parent ON, not attributes.
  /// </summary>
  internal class prefixCollection: IEnumerable
  {
    private ON parent;

    internal ON Parent
    { set { parent=value; } }

    internal prefixEnumerator GetEnumerator() 
    { return new prefixEnumerator(parent); }

    IEnumerator IEnumerable.GetEnumerator() 
    { return GetEnumerator(); }
  };

  /// <summary>
  /// Iterates prefix elements by position. Unlike the attribute enumerators, Current builds its
  /// value from the element node itself.
  /// </summary>
  internal class prefixEnumerator: IEnumerator
  {
    private int nIndex;
    private ON parent;
    
    internal prefixEnumerator(ON par) 
    { 
      parent = par;
      nIndex = -1;
    }

    public void Reset() 
    { nIndex = -1; }

    public bool MoveNext() 
    {
      nIndex++;
      return(nIndex < parent.prefixCount);
    }

    /// <summary>
    /// GetprefixAt passes the located XmlNode to en_prefix, so each read constructs a fresh
    /// en_prefix over that child element.
    /// </summary>
    internal en_prefix Current
    { get { return(parent.GetprefixAt(nIndex)); } }
    
    object IEnumerator.Current
    { get { return(Current); } }
  }


  //element child collection
  internal suffixCollection Mysuffixs=new suffixCollection();

  /// <summary>
  /// Same back-reference collection as prefixCollection, for suffix elements.
  /// </summary>
  internal class suffixCollection: IEnumerable
  {
    private ON parent;

    internal ON Parent
    { set { parent=value; } }

    internal suffixEnumerator GetEnumerator() 
    { return new suffixEnumerator(parent); }

    IEnumerator IEnumerable.GetEnumerator() 
    { return GetEnumerator(); }
  };

  /// <summary>
  /// Bounds each step by parent.suffixCount, read fresh on every MoveNext.
  /// </summary>
  internal class suffixEnumerator: IEnumerator
  {
    private int nIndex;
    private ON parent;
    
    internal suffixEnumerator(ON par) 
    { 
      parent = par;
      nIndex = -1;
    }

    public void Reset() 
    { nIndex = -1; }

    public bool MoveNext() 
    {
      nIndex++;
      return(nIndex < parent.suffixCount);
    }

    internal en_suffix Current
    { get { return(parent.GetsuffixAt(nIndex)); } }
    
    object IEnumerator.Current
    { get { return(Current); } }
  }


  //element child collection
  internal validTimeCollection MyvalidTimes=new validTimeCollection();

  /// <summary>
  /// Collection over the validTime child elements, which are read as IVL_TS.
  /// </summary>
  internal class validTimeCollection: IEnumerable
  {
    private ON parent;

    internal ON Parent
    { set { parent=value; } }

    internal validTimeEnumerator GetEnumerator() 
    { return new validTimeEnumerator(parent); }

    IEnumerator IEnumerable.GetEnumerator() 
    { return GetEnumerator(); }
  };

  /// <summary>
  /// Iterates validTime elements, with Current constructing an IVL_TS over the element found at the
  /// current index.
  /// </summary>
  internal class validTimeEnumerator: IEnumerator
  {
    private int nIndex;
    private ON parent;
    
    internal validTimeEnumerator(ON par) 
    { 
      parent = par;
      nIndex = -1;
    }

    public void Reset() 
    { nIndex = -1; }

    public bool MoveNext() 
    {
      nIndex++;
      return(nIndex < parent.validTimeCount);
    }

    internal IVL_TS Current
    { get { return(parent.GetvalidTimeAt(nIndex)); } }
    
    object IEnumerator.Current
    { get { return(Current); } }
  }


  /// <summary>
  /// Field initializers run before any constructor body, so the five collections already exist when
  /// SetCollectionParents assigns their parent here and in the other constructors.
  /// </summary>
  internal ON(XmlDocument doc): base(doc)
  { SetCollectionParents(); }

  internal ON(XmlNode node): base(node)
  { SetCollectionParents(); }

  internal ON(Node node): base(node)
  { SetCollectionParents(); }

  /// <summary>
  /// Passes the namespace, prefix and name to the Node base constructor together with doc.
  /// </summary>
  internal ON(Document doc, string namespaceURI, string prefix, 
    string name): base(doc, namespaceURI, prefix, name)
  { SetCollectionParents(); }


  /// <summary>
  /// Reads the text of this ON's own node through GetDomNodeValue and wraps it as a SchemaString.
  /// </summary>
  internal SchemaString GetValue()
  { return(new SchemaString(GetDomNodeValue(domNode))); }

  /// <summary>
  /// Stores the string form of any ISchemaType as the node's value.
  /// </summary>
  internal void SetValue(ISchemaType newValue)
  { SetDomNodeValue(domNode, newValue.ToString()); }

  /// <summary>
  /// Delegates to SetValue unchanged, so the two behave identically.
  /// </summary>
  internal void Assign(ISchemaType newValue)
  { SetValue(newValue); }

  /// <summary>
  /// Property form of GetValue and SetValue, using the same DOM read and write calls.
  /// </summary>
  internal SchemaString Value
  {
    get { return(new SchemaString(GetDomNodeValue(domNode))); }
    set { SetDomNodeValue(domNode, value.ToString()); }
  }



  /// <summary>
  /// Walks the attributes first and then each element child group. Attributes pass false and
  /// elements pass true to InternalAdjustPrefix. Each child element is then wrapped in its own type
  /// and its AdjustPrefix called, so the adjustment reaches the whole subtree below this node.
  /// </summary>
  internal override void AdjustPrefix()
  {
    XmlNode tmpNode;
    
    tmpNode=GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
    while (tmpNode != null)
    {
      InternalAdjustPrefix(tmpNode, false);
      // Advances from the current node. Stopping on null means every matching attribute is visited
      // once.
      tmpNode=GetDomNextChild(NodeType.Attribute, "", "nullFlavor", tmpNode);
    }

    tmpNode=GetDomFirstChild(NodeType.Attribute, "", "use");
    while (tmpNode != null)
    {
      InternalAdjustPrefix(tmpNode, false);
      tmpNode=GetDomNextChild(NodeType.Attribute, "", "use", tmpNode);
    }

    
    tmpNode=GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "prefix");
    while (tmpNode != null)
    {
      InternalAdjustPrefix(tmpNode, true);
      // Recurses into the prefix element so that its own attributes and children are adjusted too.
      new en_prefix(tmpNode).AdjustPrefix();
      tmpNode=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "prefix", tmpNode);
    }

    
    tmpNode=GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "suffix");
    while (tmpNode != null)
    {
      InternalAdjustPrefix(tmpNode, true);
      new en_suffix(tmpNode).AdjustPrefix();
      tmpNode=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "suffix", tmpNode);
    }

    
    tmpNode=GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "validTime");
    while (tmpNode != null)
    {
      InternalAdjustPrefix(tmpNode, true);
      new IVL_TS(tmpNode).AdjustPrefix();
      tmpNode=GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "validTime", tmpNode);
    }

  }



  /// <summary>
  /// nullFlavor may appear zero or one time. These bounds are returned as constants. The Add and
  /// Insert methods below do not consult them.
  /// </summary>
  internal static int GetnullFlavorMinCount()
  { return 0; }

  internal static int nullFlavorMinCount
  { get { return 0; } }
  internal static int GetnullFlavorMaxCount()
  { return 1; }

  internal static int nullFlavorMaxCount
  { get { return 1; } }

  /// <summary>
  /// Counts attributes named nullFlavor in the empty namespace. An XML element cannot carry the
  /// same attribute twice, so the expected result is 0 or 1.
  /// </summary>
  internal int GetnullFlavorCount()
  { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); }

  internal int nullFlavorCount
  { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }

  internal bool HasnullFlavor() 
  { return HasDomChild(NodeType.Attribute, "", "nullFlavor"); }

  internal NullFlavor NewnullFlavor() 
  { return new NullFlavor(); }

  /// <summary>
  /// Finds the attribute at the given position and wraps its text as a NullFlavor.
  /// </summary>
  internal NullFlavor GetnullFlavorAt(int index) 
  { return new NullFlavor(GetDomNodeValue(GetDomChildAt(
      NodeType.Attribute, "", "nullFlavor", index))); }

  /// <summary>
  /// Cursor protocol: start here, then call GetAdvancednullFlavorCursor until it returns null,
  /// reading each step with GetnullFlavorValueAtCursor.
  /// </summary>
  internal XmlNode GetStartingnullFlavorCursor()
  { return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); }

  internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
  { return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode); }

  /// <summary>
  /// A null cursor means the walk has ended. Reading it throws XmlException "Out of range" rather
  /// than returning an empty value.
  /// </summary>
  internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
  {
    if (curNode == null)
    { throw new XmlException("Out of range"); }
    
    return (new NullFlavor(curNode.Value));
  }

  /// <summary>
  /// Both single-value forms read index 0, the only position allowed by the max count of 1.
  /// </summary>
  internal NullFlavor GetnullFlavor()
  { return(GetnullFlavorAt(0)); }
	
  internal NullFlavor nullFlavor
  { get { return(GetnullFlavorAt(0)); } }
	
  internal void RemovenullFlavorAt(int index)
  { RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index); }

  /// <summary>
  /// Removes the attribute at index 0, the only one the max count allows.
  /// </summary>
  internal void RemovenullFlavor()
  { RemovenullFlavorAt(0); }

  /// <summary>
  /// A value for which IsNull is true is skipped, so no attribute is written for it. The attribute
  /// text is the value's ToString.
  /// </summary>
  internal void AddnullFlavor(NullFlavor newValue)
  { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString()); }

  internal void InsertnullFlavorAt(NullFlavor newValue, int index)
  { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); }

  /// <summary>
  /// Unlike Add and Insert, passes the value through without the IsNull check.
  /// </summary>
  internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
  { ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); }

  /// <summary>
  /// The use attribute has the same 0..1 bounds as nullFlavor.
  /// </summary>
  internal static int GetuseMinCount()
  { return 0; }

  internal static int useMinCount
  { get { return 0; } }
  internal static int GetuseMaxCount()
  { return 1; }

  internal static int useMaxCount
  { get { return 1; } }

  /// <summary>
  /// Counts use attributes in the empty namespace, in the same way as GetnullFlavorCount.
  /// </summary>
  internal int GetuseCount()
  { return DomChildCount(NodeType.Attribute, "", "use"); }

  internal int useCount
  { get { return DomChildCount(NodeType.Attribute, "", "use"); } }

  internal bool Hasuse() 
  { return HasDomChild(NodeType.Attribute, "", "use"); }

  internal SchemaString Newuse() 
  { return new SchemaString(); }

  /// <summary>
  /// Reads the use attribute at the index and returns its text as a SchemaString.
  /// </summary>
  internal SchemaString GetuseAt(int index) 
  { return new SchemaString(GetDomNodeValue(GetDomChildAt(
      NodeType.Attribute, "", "use", index))); }

  internal XmlNode GetStartinguseCursor()
  { return GetDomFirstChild(NodeType.Attribute, "", "use"); }

  internal XmlNode GetAdvanceduseCursor(XmlNode curNode)
  { return GetDomNextChild(NodeType.Attribute, "", "use", curNode); }

  /// <summary>
  /// Like the nullFlavor cursor read, this throws XmlException when the cursor is null.
  /// </summary>
  internal SchemaString GetuseValueAtCursor(XmlNode curNode)
  {
    if (curNode == null)
    { throw new XmlException("Out of range"); }
    
    return (new SchemaString(curNode.Value));
  }

  internal SchemaString Getuse()
  { return(GetuseAt(0)); }
	
  internal SchemaString use
  { get { return(GetuseAt(0)); } }
	
  internal void RemoveuseAt(int index)
  { RemoveDomChildAt(NodeType.Attribute, "", "use", index); }

  internal void Removeuse()
  { RemoveuseAt(0); }

  /// <summary>
  /// Values for which IsNull is true are skipped, and nothing is appended.
  /// </summary>
  internal void Adduse(SchemaString newValue)
  { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "use", newValue.ToString()); }

  internal void InsertuseAt(SchemaString newValue, int index)
  { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "use", index, newValue.ToString()); }

  /// <summary>
  /// Writes newValue.ToString() without the IsNull check that Add and Insert apply.
  /// </summary>
  internal void ReplaceuseAt(SchemaString newValue, int index)
  { ReplaceDomChildAt(NodeType.Attribute, "", "use", index, newValue.ToString()); }

  /// <summary>
  /// prefix has a min count of 1 and a max count of 1, meaning exactly one per schema. The
  /// constants are not checked when adding or removing.
  /// </summary>
  internal static int GetprefixMinCount()
  { return 1; }

  internal static int prefixMinCount
  { get { return 1; } }
  internal static int GetprefixMaxCount()
  { return 1; }

  internal static int prefixMaxCount
  { get { return 1; } }

  /// <summary>
  /// Counts prefix elements in urn:hl7-org:v3 only. A prefix element in another namespace gives 0.
  /// </summary>
  internal int GetprefixCount()
  { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "prefix"); }

  internal int prefixCount
  { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "prefix"); } }

  internal bool Hasprefix() 
  { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "prefix"); }

  /// <summary>
  /// Creates a prefix element in the same owner document but does not attach it. It appears in the
  /// tree only after Addprefix, InsertprefixAt or ReplaceprefixAt.
  /// </summary>
  internal en_prefix Newprefix() 
  { return new en_prefix((XmlNode) ((XmlDocument)domNode.OwnerDocument).CreateElement(
      "prefix", "urn:hl7-org:v3")); }

  internal en_prefix GetprefixAt(int index) 
  { return new en_prefix(GetDomChildAt(
      NodeType.Element, "urn:hl7-org:v3", "prefix", index)); }

  internal XmlNode GetStartingprefixCursor()
  { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "prefix"); }

  internal XmlNode GetAdvancedprefixCursor(XmlNode curNode)
  { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "prefix", curNode); }

  /// <summary>
  /// Returns an en_prefix built over the cursor node and throws XmlException when the cursor is
  /// null, which marks the end of the walk.
  /// </summary>
  internal en_prefix GetprefixValueAtCursor(XmlNode curNode)
  {
    if (curNode == null)
    { throw new XmlException("Out of range"); }
    
    return (new en_prefix(curNode));
  }

  internal en_prefix Getprefix()
  { return(GetprefixAt(0)); }
	
  internal en_prefix prefix
  { get { return(GetprefixAt(0)); } }
	
  /// <summary>
  /// Removes the prefix element at the index from this node's children.
  /// </summary>
  internal void RemoveprefixAt(int index)
  { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "prefix", index); }

  internal void Removeprefix()
  { RemoveprefixAt(0); }

  /// <summary>
  /// Passes the namespace and local name to AppendDomElement together with the value built by
  /// Newprefix.
  /// </summary>
  internal void Addprefix(en_prefix newValue)
  { AppendDomElement("urn:hl7-org:v3", "prefix", newValue); }

  internal void InsertprefixAt(en_prefix newValue, int index)
  { InsertDomElementAt("urn:hl7-org:v3", "prefix", index, newValue); }

  internal void ReplaceprefixAt(en_prefix newValue, int index)
  { ReplaceDomElementAt("urn:hl7-org:v3", "prefix", index, newValue); }

  /// <summary>
  /// suffix is also declared with exactly one occurrence, with the same min and max of 1 as prefix.
  /// </summary>
  internal static int GetsuffixMinCount()
  { return 1; }

  internal static int suffixMinCount
  { get { return 1; } }
  internal static int GetsuffixMaxCount()
  { return 1; }

  internal static int suffixMaxCount
  { get { return 1; } }

  /// <summary>
  /// Counts suffix elements in urn:hl7-org:v3, read live on each call.
  /// </summary>
  internal int GetsuffixCount()
  { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "suffix"); }

  internal int suffixCount
  { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "suffix"); } }

  internal bool Hassuffix() 
  { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "suffix"); }

  /// <summary>
  /// Creates an unattached suffix element in this document. Call Addsuffix or InsertsuffixAt to
  /// place it.
  /// </summary>
  internal en_suffix Newsuffix() 
  { return new en_suffix((XmlNode) ((XmlDocument)domNode.OwnerDocument).CreateElement(
      "suffix", "urn:hl7-org:v3")); }

  internal en_suffix GetsuffixAt(int index) 
  { return new en_suffix(GetDomChildAt(
      NodeType.Element, "urn:hl7-org:v3", "suffix", index)); }

  internal XmlNode GetStartingsuffixCursor()
  { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "suffix"); }

  internal XmlNode GetAdvancedsuffixCursor(XmlNode curNode)
  { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "suffix", curNode); }

  /// <summary>
  /// A null cursor throws XmlException. Otherwise the element node is wrapped as an en_suffix.
  /// </summary>
  internal en_suffix GetsuffixValueAtCursor(XmlNode curNode)
  {
    if (curNode == null)
    { throw new XmlException("Out of range"); }
    
    return (new en_suffix(curNode));
  }

  internal en_suffix Getsuffix()
  { return(GetsuffixAt(0)); }
	
  internal en_suffix suffix
  { get { return(GetsuffixAt(0)); } }
	
  internal void RemovesuffixAt(int index)
  { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "suffix", index); }

  internal void Removesuffix()
  { RemovesuffixAt(0); }

  /// <summary>
  /// Appends the suffix element using the same namespace and local name that the getters search
  /// for.
  /// </summary>
  internal void Addsuffix(en_suffix newValue)
  { AppendDomElement("urn:hl7-org:v3", "suffix", newValue); }

  internal void InsertsuffixAt(en_suffix newValue, int index)
  { InsertDomElementAt("urn:hl7-org:v3", "suffix", index, newValue); }

  internal void ReplacesuffixAt(en_suffix newValue, int index)
  { ReplaceDomElementAt("urn:hl7-org:v3", "suffix", index, newValue); }

  /// <summary>
  /// validTime is optional, with bounds 0..1.
  /// </summary>
  internal static int GetvalidTimeMinCount()
  { return 0; }

  internal static int validTimeMinCount
  { get { return 0; } }
  internal static int GetvalidTimeMaxCount()
  { return 1; }

  internal static int validTimeMaxCount
  { get { return 1; } }

  /// <summary>
  /// Counts validTime elements in urn:hl7-org:v3 under this node.
  /// </summary>
  internal int GetvalidTimeCount()
  { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "validTime"); }

  internal int validTimeCount
  { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "validTime"); } }

  internal bool HasvalidTime() 
  { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "validTime"); }

  /// <summary>
  /// Builds a detached validTime element. It must be added through AddvalidTime or
  /// InsertvalidTimeAt to appear in the tree.
  /// </summary>
  internal IVL_TS NewvalidTime() 
  { return new IVL_TS((XmlNode) ((XmlDocument)domNode.OwnerDocument).CreateElement(
      "validTime", "urn:hl7-org:v3")); }

  internal IVL_TS GetvalidTimeAt(int index) 
  { return new IVL_TS(GetDomChildAt(
      NodeType.Element, "urn:hl7-org:v3", "validTime", index)); }

  internal XmlNode GetStartingvalidTimeCursor()
  { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "validTime"); }

  internal XmlNode GetAdvancedvalidTimeCursor(XmlNode curNode)
  { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "validTime", curNode); }

  /// <summary>
  /// Returns an IVL_TS over the cursor node and throws XmlException if the cursor is null.
  /// </summary>
  internal IVL_TS GetvalidTimeValueAtCursor(XmlNode curNode)
  {
    if (curNode == null)
    { throw new XmlException("Out of range"); }
    
    return (new IVL_TS(curNode));
  }

  internal IVL_TS GetvalidTime()
  { return(GetvalidTimeAt(0)); }
	
  internal IVL_TS validTime
  { get { return(GetvalidTimeAt(0)); } }
	
  internal void RemovevalidTimeAt(int index)
  { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "validTime", index); }

  internal void RemovevalidTime()
  { RemovevalidTimeAt(0); }

  /// <summary>
  /// Appends under the validTime name in urn:hl7-org:v3, so the value is found by GetvalidTimeAt
  /// afterwards.
  /// </summary>
  internal void AddvalidTime(IVL_TS newValue)
  { AppendDomElement("urn:hl7-org:v3", "validTime", newValue); }

  internal void InsertvalidTimeAt(IVL_TS newValue, int index)
  { InsertDomElementAt("urn:hl7-org:v3", "validTime", index, newValue); }

  internal void ReplacevalidTimeAt(IVL_TS newValue, int index)
  { ReplaceDomElementAt("urn:hl7-org:v3", "validTime", index, newValue); }

  /// <summary>
  /// Appends mixed content directly under this node, passing empty namespace and name because text
  /// nodes carry neither.
  /// </summary>
  internal void AddTextNode(SchemaString newValue)
  { AppendDomChild(NodeType.Text, "", "", newValue.ToString()); }

  /// <summary>
  /// name becomes the processing-instruction target and newValue its data.
  /// </summary>
  internal void AddProcessingInstruction(SchemaString name, 
      SchemaString newValue)
  { AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString()); }

  /// <summary>
  /// Appends a CDATA section holding the value's string form.
  /// </summary>
  internal void AddCDataNode(SchemaString newValue)
  { AppendDomChild(NodeType.CData, "", "", newValue.ToString()); }

  /// <summary>
  /// Appends an XML comment child.
  /// </summary>
  internal void AddComment(SchemaString newValue)
  { AppendDomChild(NodeType.Comment, "", "", newValue.ToString()); }


  /// <summary>
  /// Gives each collection its back reference. Without this call, any enumerator would be created
  /// with a null parent.
  /// </summary>
  private void SetCollectionParents()
  { 
    
    MynullFlavors.Parent=this;
    
    Myuses.Parent=this;
    
    Myprefixs.Parent=this;
    
    Mysuffixs.Parent=this;
    
    MyvalidTimes.Parent=this;
  }
};

#endregion
#region ParticipationPhysicalPerformer

//restriction of builtin: token
internal class ParticipationPhysicalPerformer:SchemaString
{
  /// <summary>
  /// Enum positions match sEnumValues by index. Example: ePPRF is 2, and sEnumValues[2] is "PPRF".
  /// EnumValueCount is 4, the array's length.
  /// </summary>
  internal enum EnumValues
  {
    ePRF,
    eDIST,
    ePPRF,
    eSPRF,

    EnumValueCount,
  }
  
    /// <summary>
    /// The allowed token values, in the same order as EnumValues.
    /// </summary>
    internal static string[] sEnumValues =
    {
    "PRF",
    "DIST",
    "PPRF",
    "SPRF",
    };


  /// <summary>
  /// The parameterless constructor does not call Validate, so an unset value passes.
  /// </summary>
  internal ParticipationPhysicalPerformer()
  {}

  /// <summary>
  /// Throws if the string is not one of the listed codes.
  /// </summary>
  internal ParticipationPhysicalPerformer(string newValue): base(newValue)
  { Validate(); }

  internal ParticipationPhysicalPerformer(SchemaString newValue): base(newValue)
  { Validate(); }

  internal static int GetEnumerationCount()
  { return(sEnumValues.Length); }

  /// <summary>
  /// An index outside 0..3 throws IndexOutOfRangeException from the array access.
  /// </summary>
  internal static string GetEnumerationValue(int index)
  { return(sEnumValues[index]); }

  /// <summary>
  /// Comparison is exact and case-sensitive, so "prf" is rejected. A null string matches nothing
  /// and gives false.
  /// </summary>
  internal static bool IsValidEnumerationValue(string val)
  {
    foreach (string val1 in sEnumValues)
    { if (val == val1) return(true); }

    return(false);
  }

  /// <summary>
  /// Checks the current string form and throws a plain Exception naming the type.
  /// </summary>
  internal void Validate()
  { if (!IsValidEnumerationValue(ToString())) throw new Exception(
      "Value of ParticipationPhysicalPerformer is invalid."); }
};
#endregion
#region ParticipationTargetSubject

//restriction of builtin: token
internal class ParticipationTargetSubject:SchemaString
{
  /// <summary>
  /// Positions match sEnumValues: eSBJ is 0 for "SBJ" and eSPC is 1 for "SPC". EnumValueCount is 2.
  /// </summary>
  internal enum EnumValues
  {
    eSBJ,
    eSPC,

    EnumValueCount,
  }
  
    internal static string[] sEnumValues =
    {
    "SBJ",
    "SPC",
    };


  /// <summary>
  /// Skips validation, in the same way as the other token types' parameterless constructors.
  /// </summary>
  internal ParticipationTargetSubject()
  {}

  internal ParticipationTargetSubject(string newValue): base(newValue)
  { Validate(); }

  internal ParticipationTargetSubject(SchemaString newValue): base(newValue)
  { Validate(); }

  internal static int GetEnumerationCount()
  { return(sEnumValues.Length); }

  internal static string GetEnumerationValue(int index)
  { return(sEnumValues[index]); }

  /// <summary>
  /// Exact, case-sensitive linear search over the two codes.
  /// </summary>
  internal static bool IsValidEnumerationValue(string val)
  {
    foreach (string val1 in sEnumValues)
    { if (val == val1) return(true); }

    return(false);
  }

  /// <summary>
  /// Throws unless the value is "SBJ" or "SPC".
  /// </summary>
  internal void Validate()
  { if (!IsValidEnumerationValue(ToString())) throw new Exception(
      "Value of ParticipationTargetSubject is invalid."); }
};
#endregion
#region ParticipationType

/// <summary>
/// Unlike the other token types, it is public and has no code list.
/// </summary>
public class ParticipationType:SchemaString
{
  public ParticipationType()
  {}

  public ParticipationType(string newValue): base(newValue)
  { Validate(); }

  public ParticipationType(SchemaString newValue): base(newValue)
  { Validate(); }

  /// <summary>
  /// Has no checks, so the constructors accept every value.
  /// </summary>
  public void Validate()
  {}
};
#endregion
}
