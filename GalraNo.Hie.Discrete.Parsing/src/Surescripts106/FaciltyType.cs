/*
 * Wraps one facility XML element in the messaging namespace and gives typed access to its four
 * optional children: Identification, FacilityName, Address and CommunicationNumbers. Every
 * accessor passes a node type, namespace and local name to the base Node's DOM helpers and reads
 * the live tree, so the XML itself is the only state. The wrapper keeps no copies of child values.
 * Complex children come back as new wrapper objects around existing XmlNodes, while FacilityName
 * is read and written as text through an__35. Each constructor sets the Parent of the four nested
 * collections, which foreach over them relies on.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  /// <summary>
  /// Each child kind follows the same pattern: min/max constants, a count and presence test, a
  /// getter by index, cursor walking, and remove/add/insert/replace. A nested collection and
  /// enumerator go with each kind.
  /// </summary>
  internal class FaciltyType : Node
  {  
    /// <summary>
    /// These four collections exist only to support foreach. They hold no items; each enumerator
    /// reads its parent's DOM on every step.
    /// </summary>
    internal IdentificationCollection MyIdentifications = new IdentificationCollection();
    internal FacilityNameCollection MyFacilityNames = new FacilityNameCollection();
    internal AddressCollection MyAddresss = new AddressCollection();
    internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();

    /// <summary>
    /// All four constructors pass their argument to the matching base constructor and then link the
    /// collections. A new constructor must also call SetCollectionParents, or the enumerators will
    /// get a null parent.
    /// </summary>
    internal FaciltyType(XmlDocument doc)
      : base(doc)
    {    SetCollectionParents();  }
    internal FaciltyType(XmlNode node)
      : base(node)
    {    SetCollectionParents();  }
    internal FaciltyType(Node node)
      : base(node)
    {    SetCollectionParents();  }
    internal FaciltyType(Document doc, String namespaceURI, String prefix, String name)
      : base(doc, namespaceURI, prefix, name)
    { SetCollectionParents(); }
    
    /// <summary>
    /// Walks each child kind in turn and applies the base prefix adjustment to each matching
    /// element. Complex children are then wrapped and adjusted recursively, so nested elements are
    /// handled too.
    /// </summary>
    internal override void AdjustPrefix()
    {
      // The cursor loop starts at the first Identification element and advances from the current
      // node until the helper returns null. With no such children, the body never runs.
      for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode))
      {
        Node.InternalAdjustPrefix(curNode, true);
          // The wrapper is temporary and only lets the child's own AdjustPrefix reach its nested
          // elements.
          OptionalProviderIDType tmpNode = new OptionalProviderIDType(curNode);
          tmpNode.AdjustPrefix();
      }
      // FacilityName holds text, so it gets no recursive pass; adjusting the element itself is the
      // whole job.
      for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", curNode))
      {
        Node.InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode))
      {
        Node.InternalAdjustPrefix(curNode, true);
          AddressType tmpNode = new AddressType(curNode);
          tmpNode.AdjustPrefix();
      }
      for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode))
      {
        Node.InternalAdjustPrefix(curNode, true);
          CommunicationNumbersType tmpNode = new CommunicationNumbersType(curNode);
          tmpNode.AdjustPrefix();
      }
    }

    /// <summary>
    /// Writes a type attribute in the XML Schema instance namespace whose value is the literal
    /// "FaciltyType".
    /// </summary>
    internal void SetXsiType()
    {
       // The cast requires domNode to be an XmlElement; any other node kind throws
       // InvalidCastException here.
       XmlElement domElem = (XmlElement)domNode;
       domElem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "FaciltyType");
    }
    

    /// <summary>
    /// Every constructor calls this so the collections' enumerators get a non-null parent to query.
    /// </summary>
    private void SetCollectionParents()
    {
      MyIdentifications.Parent = this;
      MyFacilityNames.Parent = this;
      MyAddresss.Parent = this;
      MyCommunicationNumberss.Parent = this;
    }
    #region Identification
    /// <summary>
    /// Min 0 and max 1 are fixed constants and do not read the DOM. AddIdentification and
    /// InsertIdentificationAt do not consult them, so a caller that needs at most one should check
    /// HasIdentification first.
    /// </summary>
    internal static int IdentificationMinCount 
    {
      get { return 0; }
    }
    
    internal static int IdentificationMaxCount 
    {
      get { return 1; }
    }
    
    /// <summary>
    /// This is a live count taken on every call; the enumerator's MoveNext re-reads it at each
    /// step.
    /// </summary>
    internal int IdentificationCount
    {
      get { return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }
    }
    
    /// <summary>
    /// Always refers to index 0, the first Identification child. The same holds for
    /// GetIdentification.
    /// </summary>
    internal OptionalProviderIDType Identification 
    {
      get { return GetIdentificationAt(0); }
    }
    

    internal static int GetIdentificationMinCount()
    {
      return 0;
    }
    
    internal static int GetIdentificationMaxCount()
    {
      return 1;
    }
    
    internal int GetIdentificationCount()
    {
      return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
    }
    
    internal bool HasIdentification()
    {
      return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
    }

    /// <summary>
    /// CreateElement only makes the element, owned by this node's document. It stays detached until
    /// passed to AddIdentification, InsertIdentificationAt or ReplaceIdentificationAt.
    /// </summary>
    internal OptionalProviderIDType NewIdentification()
    {
      return new OptionalProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));
    }
    
    /// <summary>
    /// Each call builds a new wrapper around the DOM node at that index. Changes made through it
    /// affect the shared XmlNode, not a copy.
    /// </summary>
    internal OptionalProviderIDType GetIdentificationAt(int index)
    {
      return new OptionalProviderIDType(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));
    }
    
    /// <summary>
    /// Starts a manual walk. Pair it with GetAdvancedIdentificationCursor and stop when the cursor
    /// is null, before reading the value.
    /// </summary>
    internal XmlNode GetStartingIdentificationCursor()
    {
      return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
    }
    
    internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode)
    {
      return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
    }
    
    /// <summary>
    /// A null cursor marks the end of the walk, so reading past it throws XmlException "Out of
    /// range" instead of wrapping null.
    /// </summary>
    internal OptionalProviderIDType GetIdentificationValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return new OptionalProviderIDType(curNode);
    }

    internal OptionalProviderIDType GetIdentification()
    {
      return GetIdentificationAt(0);
    }
    
    /// <summary>
    /// The index counts only Identification children, not all children of the element.
    /// </summary>
    internal void RemoveIdentificationAt(int index)
    {
      RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
    }
    
    internal void RemoveIdentification()
    {  
      RemoveIdentificationAt(0);
    }
    
    /// <summary>
    /// Returns the XmlNode that the base helper produces. This is how a caller reaches the attached
    /// node after adding a detached value made by NewIdentification.
    /// </summary>
    internal XmlNode AddIdentification(OptionalProviderIDType newValue)
    {
      return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
    }
    internal void InsertIdentificationAt(OptionalProviderIDType newValue, int index)
    {
      InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
    }
    
    internal void ReplaceIdentificationAt(OptionalProviderIDType newValue, int index)
    {
      ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
    }

    internal class IdentificationCollection : IEnumerable
    {
      private FaciltyType parent;
   
      internal FaciltyType Parent
      {
        set { parent = value; }
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }
   
      internal IdentificationEnumerator GetEnumerator() 
      {
        return new IdentificationEnumerator(parent);
      }
    }
   
    /// <summary>
    /// Index-based enumerator: nIndex starts at -1, so the first MoveNext moves to 0. For example,
    /// with one child: MoveNext gives 0 &lt; 1 true, Current reads index 0, then the next MoveNext
    /// gives 1 &lt; 1 false.
    /// </summary>
    internal class IdentificationEnumerator : IEnumerator
    {
      readonly private FaciltyType parent;
      private int nIndex;
      internal IdentificationEnumerator(FaciltyType par) 
      {
        parent = par;
        nIndex = -1;
      }

      internal OptionalProviderIDType Current
      {
        // Current asks the parent again for the node at nIndex on each access. If children are
        // removed during a foreach, the indices shift under the loop.
        get { return parent.GetIdentificationAt(nIndex); }
      }

      /// <summary>
      /// Reset only rewinds the index; the next MoveNext starts again from the first child.
      /// </summary>
      public void Reset() 
      { 
        nIndex = -1;
      }

      public bool MoveNext() 
      {
        nIndex++;
        return(nIndex < parent.IdentificationCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return(Current); }
      }
    }
    #endregion
    #region FacilityName
    internal static int FacilityNameMinCount 
    {
      get { return 0; }
    }
    
    internal static int FacilityNameMaxCount 
    {
      get { return 1; }
    }
    
    internal int FacilityNameCount
    {
      get { return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName"); }
    }
    
    /// <summary>
    /// Returns the text of the first FacilityName as an an__35, not an XmlNode wrapper.
    /// </summary>
    internal an__35 FacilityName 
    {
      get { return GetFacilityNameAt(0); }
    }
    

    internal static int GetFacilityNameMinCount()
    {
      return 0;
    }
    
    internal static int GetFacilityNameMaxCount()
    {
      return 1;
    }
    
    internal int GetFacilityNameCount()
    {
      return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName");
    }
    
    internal bool HasFacilityName()
    {
      return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName");
    }

    /// <summary>
    /// Unlike the complex New methods, this creates no DOM element; it uses an__35's parameterless
    /// constructor.
    /// </summary>
    internal an__35 NewFacilityName()
    {
      return new an__35();
    }
    
    /// <summary>
    /// The value comes from Node.GetDomNodeValue on the child at index, and is then passed to the
    /// an__35 constructor.
    /// </summary>
    internal an__35 GetFacilityNameAt(int index)
    {
      return new an__35(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", index)));
    }
    
    internal XmlNode GetStartingFacilityNameCursor()
    {
      return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName");
    }
    
    internal XmlNode GetAdvancedFacilityNameCursor(XmlNode curNode)
    {
      return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", curNode);
    }
    
    /// <summary>
    /// Reads curNode.InnerText, which joins the text of all descendants. The indexed getter instead
    /// uses Node.GetDomNodeValue.
    /// </summary>
    internal an__35 GetFacilityNameValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return new an__35(curNode.InnerText);
    }

    internal an__35 GetFacilityName()
    {
      return GetFacilityNameAt(0);
    }
    
    internal void RemoveFacilityNameAt(int index)
    {
      RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", index);
    }
    
    internal void RemoveFacilityName()
    {  
      RemoveFacilityNameAt(0);
    }
    
    /// <summary>
    /// A value whose IsNull reports true adds nothing and returns null, so callers must allow for a
    /// null return. Otherwise the value's ToString becomes the new element's text.
    /// </summary>
    internal XmlNode AddFacilityName(an__35 newValue)
    {
        if(!newValue.IsNull())
          return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", newValue.ToString());
        return null;
    }
    
    /// <summary>
    /// The same IsNull guard applies here, but a skipped insert gives the caller no signal.
    /// </summary>
    internal void InsertFacilityNameAt(an__35 newValue, int index)
    {
      if(!newValue.IsNull())
        InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", index, newValue.ToString());
    }
    
    /// <summary>
    /// This method has no IsNull check; the result of newValue.ToString is passed to the replace
    /// helper as is.
    /// </summary>
    internal void ReplaceFacilityNameAt(an__35 newValue, int index)
    {
      ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FacilityName", index, newValue.ToString());
    }

    internal class FacilityNameCollection : IEnumerable
    {
      private FaciltyType parent;
   
      internal FaciltyType Parent
      {
        set { parent = value; }
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }
   
      internal FacilityNameEnumerator GetEnumerator() 
      {
        return new FacilityNameEnumerator(parent);
      }
    }
   
    /// <summary>
    /// Works like the Identification enumerator: start at -1, and compare to the live
    /// FacilityNameCount at each step.
    /// </summary>
    internal class FacilityNameEnumerator : IEnumerator
    {
      readonly private FaciltyType parent;
      private int nIndex;
      internal FacilityNameEnumerator(FaciltyType par) 
      {
        parent = par;
        nIndex = -1;
      }

      internal an__35 Current
      {
        get { return parent.GetFacilityNameAt(nIndex); }
      }

      public void Reset() 
      { 
        nIndex = -1;
      }

      public bool MoveNext() 
      {
        nIndex++;
        return(nIndex < parent.FacilityNameCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return(Current); }
      }
    }
    #endregion
    #region Address
    /// <summary>
    /// Zero to one Address children, stated as constants only; nothing in this class enforces them.
    /// </summary>
    internal static int AddressMinCount 
    {
      get { return 0; }
    }
    
    internal static int AddressMaxCount 
    {
      get { return 1; }
    }
    
    internal int AddressCount
    {
      get { return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }
    }
    
    internal AddressType Address 
    {
      get { return GetAddressAt(0); }
    }
    

    internal static int GetAddressMinCount()
    {
      return 0;
    }
    
    internal static int GetAddressMaxCount()
    {
      return 1;
    }
    
    internal int GetAddressCount()
    {
      return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
    }
    
    internal bool HasAddress()
    {
      return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
    }

    /// <summary>
    /// Makes a detached Address element in the same namespace and document. It must be added,
    /// inserted or replaced to become part of the tree.
    /// </summary>
    internal AddressType NewAddress()
    {
      return new AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));
    }
    
    /// <summary>
    /// Index 0 is what the Address property and GetAddress return.
    /// </summary>
    internal AddressType GetAddressAt(int index)
    {
      return new AddressType(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));
    }
    
    internal XmlNode GetStartingAddressCursor()
    {
      return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
    }
    
    internal XmlNode GetAdvancedAddressCursor(XmlNode curNode)
    {
      return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
    }
    
    /// <summary>
    /// End-of-walk guard: a null cursor throws XmlException "Out of range" instead of yielding a
    /// wrapper.
    /// </summary>
    internal AddressType GetAddressValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return new AddressType(curNode);
    }

    internal AddressType GetAddress()
    {
      return GetAddressAt(0);
    }
    
    internal void RemoveAddressAt(int index)
    {
      RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
    }
    
    internal void RemoveAddress()
    {  
      RemoveAddressAt(0);
    }
    
    /// <summary>
    /// The value is handed to AppendDomElement with the namespace and local name; the returned
    /// XmlNode is the attached element.
    /// </summary>
    internal XmlNode AddAddress(AddressType newValue)
    {
      return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
    }
    internal void InsertAddressAt(AddressType newValue, int index)
    {
      InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
    }
    
    /// <summary>
    /// Index-based replacement among Address children only; other child kinds do not count toward
    /// the index.
    /// </summary>
    internal void ReplaceAddressAt(AddressType newValue, int index)
    {
      ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
    }

    internal class AddressCollection : IEnumerable
    {
      private FaciltyType parent;
   
      internal FaciltyType Parent
      {
        set { parent = value; }
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }
   
      internal AddressEnumerator GetEnumerator() 
      {
        return new AddressEnumerator(parent);
      }
    }
   
    /// <summary>
    /// Follows the same live-index pattern as the other enumerators. Each Current call builds a new
    /// AddressType.
    /// </summary>
    internal class AddressEnumerator : IEnumerator
    {
      readonly private FaciltyType parent;
      private int nIndex;
      internal AddressEnumerator(FaciltyType par) 
      {
        parent = par;
        nIndex = -1;
      }

      internal AddressType Current
      {
        get { return parent.GetAddressAt(nIndex); }
      }

      public void Reset() 
      { 
        nIndex = -1;
      }

      public bool MoveNext() 
      {
        nIndex++;
        return(nIndex < parent.AddressCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return(Current); }
      }
    }
    #endregion
    #region CommunicationNumbers
    /// <summary>
    /// Optional single child, with the same constant min 0 and max 1 as the other three kinds.
    /// </summary>
    internal static int CommunicationNumbersMinCount 
    {
      get { return 0; }
    }
    
    internal static int CommunicationNumbersMaxCount 
    {
      get { return 1; }
    }
    
    internal int CommunicationNumbersCount
    {
      get { return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }
    }
    
    internal CommunicationNumbersType CommunicationNumbers 
    {
      get { return GetCommunicationNumbersAt(0); }
    }
    

    internal static int GetCommunicationNumbersMinCount()
    {
      return 0;
    }
    
    internal static int GetCommunicationNumbersMaxCount()
    {
      return 1;
    }
    
    internal int GetCommunicationNumbersCount()
    {
      return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
    }
    
    internal bool HasCommunicationNumbers()
    {
      return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
    }

    /// <summary>
    /// Creates a detached CommunicationNumbers element, ready for AddCommunicationNumbers or
    /// InsertCommunicationNumbersAt.
    /// </summary>
    internal CommunicationNumbersType NewCommunicationNumbers()
    {
      return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));
    }
    
    internal CommunicationNumbersType GetCommunicationNumbersAt(int index)
    {
      return new CommunicationNumbersType(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));
    }
    
    internal XmlNode GetStartingCommunicationNumbersCursor()
    {
      return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
    }
    
    internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode)
    {
      return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
    }
    
    /// <summary>
    /// Rejects a null cursor with XmlException "Out of range". Otherwise it wraps the given node
    /// directly, without checking its name.
    /// </summary>
    internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return new CommunicationNumbersType(curNode);
    }

    internal CommunicationNumbersType GetCommunicationNumbers()
    {
      return GetCommunicationNumbersAt(0);
    }
    
    internal void RemoveCommunicationNumbersAt(int index)
    {
      RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
    }
    
    /// <summary>
    /// Removes index 0 only, which is the single child allowed by the max count.
    /// </summary>
    internal void RemoveCommunicationNumbers()
    {  
      RemoveCommunicationNumbersAt(0);
    }
    
    internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue)
    {
      return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
    }
    internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
    {
      InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
    }
    
    internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index)
    {
      ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
    }

    internal class CommunicationNumbersCollection : IEnumerable
    {
      private FaciltyType parent;
   
      internal FaciltyType Parent
      {
        set { parent = value; }
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }
   
      internal CommunicationNumbersEnumerator GetEnumerator() 
      {
        return new CommunicationNumbersEnumerator(parent);
      }
    }
   
    /// <summary>
    /// Relies on the Parent set by SetCollectionParents; a null parent would fail at the first
    /// MoveNext.
    /// </summary>
    internal class CommunicationNumbersEnumerator : IEnumerator
    {
      readonly private FaciltyType parent;
      private int nIndex;
      internal CommunicationNumbersEnumerator(FaciltyType par) 
      {
        parent = par;
        nIndex = -1;
      }

      internal CommunicationNumbersType Current
      {
        get { return parent.GetCommunicationNumbersAt(nIndex); }
      }

      public void Reset() 
      { 
        nIndex = -1;
      }

      public bool MoveNext() 
      {
        nIndex++;
        // Re-reads the count on each step, so a child appended during iteration is still visited.
        return(nIndex < parent.CommunicationNumbersCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return(Current); }
      }
    }
    #endregion
  }
}
