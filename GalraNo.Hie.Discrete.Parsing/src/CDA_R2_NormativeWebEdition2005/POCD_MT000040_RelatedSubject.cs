namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
  using System;
  using System.Xml;
  using System.Xml.XPath;
  using GalraNo.Hie.Discrete.Parsing.Utils;
  using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
  
  /// <remarks>
  /// <para><b>Child elements</b> (in order of appearance)</para><list type="bullet"><item><term>nullFlavor</term><description><b>CDA_R2_NormativeWebEdition2005:NullFlavor</b>: [0..1]</description></item><item><term>classCode</term><description><b>CDA_R2_NormativeWebEdition2005:x_DocumentSubject</b>: [0..1]</description></item><item><term>realmCode</term><description><b>CDA_R2_NormativeWebEdition2005:CS</b>: [0..*]</description></item><item><term>typeId</term><description><b>CDA_R2_NormativeWebEdition2005:POCD_MT000040_InfrastructureRoot.typeId</b>: [0..1]</description></item><item><term>templateId</term><description><b>CDA_R2_NormativeWebEdition2005:II</b>: [0..*]</description></item><item><term>code</term><description><b>CDA_R2_NormativeWebEdition2005:CE</b>: [0..1]</description></item><item><term>addr</term><description><b>CDA_R2_NormativeWebEdition2005:AD</b>: [0..*]</description></item><item><term>telecom</term><description><b>CDA_R2_NormativeWebEdition2005:TEL</b>: [0..*]</description></item><item><term>subject</term><description><b>CDA_R2_NormativeWebEdition2005:POCD_MT000040_SubjectPerson</b>: [0..1]</description></item></list>
  /// </remarks>
  internal class POCD_MT000040_RelatedSubject : Node
  {
    /// <summary>
    /// The nine collection fields are created with the object, but they only become usable once
    /// SetCollectionParents links them back to this instance. They hold no items of their own; each
    /// one is a live view over the wrapped XML node.
    /// </summary>
    internal POCD_MT000040_RelatedSubject.nullFlavorCollection MynullFlavors = new POCD_MT000040_RelatedSubject.nullFlavorCollection();
    internal POCD_MT000040_RelatedSubject.classCodeCollection MyclassCodes = new POCD_MT000040_RelatedSubject.classCodeCollection();
    internal POCD_MT000040_RelatedSubject.realmCodeCollection MyrealmCodes = new POCD_MT000040_RelatedSubject.realmCodeCollection();
    internal POCD_MT000040_RelatedSubject.typeIdCollection MytypeIds = new POCD_MT000040_RelatedSubject.typeIdCollection();
    internal POCD_MT000040_RelatedSubject.templateIdCollection MytemplateIds = new POCD_MT000040_RelatedSubject.templateIdCollection();
    internal POCD_MT000040_RelatedSubject.codeCollection Mycodes = new POCD_MT000040_RelatedSubject.codeCollection();
    internal POCD_MT000040_RelatedSubject.addrCollection Myaddrs = new POCD_MT000040_RelatedSubject.addrCollection();
    internal POCD_MT000040_RelatedSubject.telecomCollection Mytelecoms = new POCD_MT000040_RelatedSubject.telecomCollection();
    internal POCD_MT000040_RelatedSubject.subjectCollection Mysubjects = new POCD_MT000040_RelatedSubject.subjectCollection();
    
    /// <summary>
    /// This is a thin enumerable over the nullFlavor attribute. It stores nothing but its parent,
    /// so each enumeration reflects whatever the DOM holds at that moment.
    /// </summary>
    internal class nullFlavorCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        // The parent can only be set, never read back. SetCollectionParents is the only caller
        // shown, and it runs from every constructor.
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.nullFlavorEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.nullFlavorEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This walks the nullFlavor attribute by index. The index starts at -1, so the first MoveNext
    /// lands on 0; reading Current before that first MoveNext asks the parent for index -1.
    /// </summary>
    internal class nullFlavorEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal nullFlavorEnumerator(POCD_MT000040_RelatedSubject par) 
      {
        parent = par;
        // The value -1 is the "before the first item" position that MoveNext steps off from. Reset
        // returns the enumerator to the same state.
        nIndex = -1;
      }
      
      public void Reset()
      {
        nIndex = -1;
      }
      
      public bool MoveNext()
      {
        nIndex++;
        // The count is re-read from the DOM on every step rather than captured once. If items are
        // removed during a foreach, later items shift down and can be skipped; if items are
        // appended, they are visited.
        return (nIndex < parent.nullFlavorCount);
      }
      
      internal NullFlavor Current
      {
        // Each read builds a new NullFlavor from the attribute's string value. Changing the
        // returned object does not write back to the document.
        get { return parent.GetnullFlavorAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    /// This works the same way as nullFlavorCollection, but over the classCode attribute.
    /// </summary>
    internal class classCodeCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.classCodeEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.classCodeEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This works the same way as nullFlavorEnumerator, but for classCode. The count is evaluated
    /// again on each MoveNext, so edits made during iteration change what is visited.
    /// </summary>
    internal class classCodeEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal classCodeEnumerator(POCD_MT000040_RelatedSubject par) 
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
        return (nIndex < parent.classCodeCount);
      }
      
      internal x_DocumentSubject Current
      {
        // A fresh x_DocumentSubject is built from the attribute string on every access, so it is a
        // copy of the value, not a live handle.
        get { return parent.GetclassCodeAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    /// This enumerable covers the repeating realmCode child elements in the urn:hl7-org:v3
    /// namespace.
    /// </summary>
    internal class realmCodeCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.realmCodeEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.realmCodeEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This walks realmCode elements by position, from -1 up to realmCodeCount - 1. Removing
    /// element 0 mid-loop shifts the remaining elements down, so the next index skips one.
    /// </summary>
    internal class realmCodeEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal realmCodeEnumerator(POCD_MT000040_RelatedSubject par) 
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
        return (nIndex < parent.realmCodeCount);
      }
      
      internal CS2 Current
      {
        // This wraps the DOM element itself. Edits made through the returned CS2 act on the same
        // XmlNode that belongs to this document.
        get { return parent.GetrealmCodeAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    /// This enumerable covers the typeId child element. The schema allows at most one, but the
    /// enumerator does not enforce that limit.
    /// </summary>
    internal class typeIdCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.typeIdEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.typeIdEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This walks typeId elements by index. It visits as many as the DOM actually holds, even
    /// though typeIdMaxCount is 1.
    /// </summary>
    internal class typeIdEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal typeIdEnumerator(POCD_MT000040_RelatedSubject par) 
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
        return (nIndex < parent.typeIdCount);
      }
      
      internal POCD_MT000040_InfrastructureRoot_typeId Current
      {
        get { return parent.GettypeIdAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    /// This enumerable covers the repeating templateId child elements.
    /// </summary>
    internal class templateIdCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.templateIdEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.templateIdEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This walks templateId elements by index, with the count re-read on each step.
    /// </summary>
    internal class templateIdEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal templateIdEnumerator(POCD_MT000040_RelatedSubject par) 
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
        return (nIndex < parent.templateIdCount);
      }
      
      internal II Current
      {
        get { return parent.GettemplateIdAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    /// This enumerable covers the code child element, which is limited to at most one by
    /// codeMaxCount.
    /// </summary>
    internal class codeCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.codeEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.codeEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This walks code elements by index. It reports whatever number is present in the DOM.
    /// </summary>
    internal class codeEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal codeEnumerator(POCD_MT000040_RelatedSubject par) 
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
        return (nIndex < parent.codeCount);
      }
      
      internal CE Current
      {
        get { return parent.GetcodeAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    /// This enumerable covers the repeating addr child elements.
    /// </summary>
    internal class addrCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.addrEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.addrEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This walks addr elements by index, with the count re-read on each step.
    /// </summary>
    internal class addrEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal addrEnumerator(POCD_MT000040_RelatedSubject par) 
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
        return (nIndex < parent.addrCount);
      }
      
      internal AD Current
      {
        get { return parent.GetaddrAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    /// This enumerable covers the repeating telecom child elements.
    /// </summary>
    internal class telecomCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.telecomEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.telecomEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This walks telecom elements by index, with the count re-read on each step.
    /// </summary>
    internal class telecomEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal telecomEnumerator(POCD_MT000040_RelatedSubject par) 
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
        return (nIndex < parent.telecomCount);
      }
      
      internal TEL Current
      {
        get { return parent.GettelecomAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    /// This enumerable covers the subject child element, which is limited to at most one by
    /// subjectMaxCount.
    /// </summary>
    internal class subjectCollection : System.Collections.IEnumerable
    {
      private POCD_MT000040_RelatedSubject parent;
      internal POCD_MT000040_RelatedSubject Parent
      {
        set { parent = value; }
      }
      
      internal POCD_MT000040_RelatedSubject.subjectEnumerator GetEnumerator()
      {
        return new POCD_MT000040_RelatedSubject.subjectEnumerator(parent);
      }
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    
    /// <summary>
    /// This walks subject elements by index. It reports whatever number is present in the DOM.
    /// </summary>
    internal class subjectEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private POCD_MT000040_RelatedSubject parent;
      
      internal subjectEnumerator(POCD_MT000040_RelatedSubject par) 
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
        return (nIndex < parent.subjectCount);
      }
      
      internal POCD_MT000040_SubjectPerson Current
      {
        get { return parent.GetsubjectAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Initializes a new instance of the CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject class.
    ///     </para>
    /// </summary>
    /// <param name="doc">The factory-created blank wrapped node.</param>
    internal POCD_MT000040_RelatedSubject(System.Xml.XmlDocument doc) : 
        base(doc)
    {
      // This wraps a blank node created from the given XmlDocument. The collection parents must be
      // linked before any of the collections is used.
      SetCollectionParents();
    }
    
    /// <summary>
    ///     <para>
    ///         Initializes a new instance of the CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject class.
    ///     </para>
    /// </summary>
    /// <param name="node">The factory-created wrapped XmlNode.</param>
    internal POCD_MT000040_RelatedSubject(System.Xml.XmlNode node) : 
        base(node)
    {
      // This wraps an existing XmlNode as it stands. Only the collection parents are set here; the
      // content is not validated or reordered.
      SetCollectionParents();
    }
    
    /// <summary>
    ///     <para>
    ///         Initializes a new instance of the CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject class.
    ///     </para>
    /// </summary>
    /// <param name="node">The factory-created wrapped XmlNode.</param>
    internal POCD_MT000040_RelatedSubject(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
        base(node)
    {
      // This wraps the DOM node of another Node wrapper. The collection parents still have to be
      // pointed at this new wrapper.
      SetCollectionParents();
    }
    
    /// <summary>
    ///     <para>
    ///         Initializes a new instance of the CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject class.
    ///     </para>
    /// </summary>
    /// <param name="doc">The parent document.</param>
    /// <param name="namespaceURI">The URI of the XML namespace.</param>
    /// <param name="prefix">The namespace prefix (default if empty or null).</param>
    /// <param name="name">The local name of the element relative to the namespace.</param>
    internal POCD_MT000040_RelatedSubject(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : 
        base(doc, namespaceURI, prefix, name)
    {
      // This creates a new element with the given namespace, prefix and local name inside the
      // document. Linking the collections comes last, after the base has built the node.
      SetCollectionParents();
    }
    
    /// <summary>
    /// This walks every known child and fixes namespace prefixes. Attributes come first, then
    /// elements in schema order, and each element is descended into through its own wrapper type so
    /// that nested content is adjusted as well.
    /// </summary>
    internal override void AdjustPrefix() 
    {
      // nullFlavor and classCode are attributes with no namespace. They are passed false, which
      // marks them as attributes in this call, so they are not given the element namespace prefix.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode)) {
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode)) {
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
      }
      // From here on the children are elements in urn:hl7-org:v3 and are passed true. After
      // adjusting its own prefix, each one is wrapped and recursed into, so that nested children
      // get the same treatment.
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode)) {
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
        // The wrapper is created only so its AdjustPrefix can reach realmCode's own children. The
        // object is then discarded, because its changes live in the shared DOM.
        CS2 curObj = new CS2(curNode);
        curObj.AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode)) {
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
        POCD_MT000040_InfrastructureRoot_typeId curObj = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        curObj.AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode)) {
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
        II curObj = new II(curNode);
        curObj.AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", curNode)) {
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
        CE curObj = new CE(curNode);
        curObj.AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", curNode)) {
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
        AD curObj = new AD(curNode);
        curObj.AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", curNode)) {
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
        TEL curObj = new TEL(curNode);
        curObj.AdjustPrefix();
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "subject"); curNode != null; curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "subject", curNode)) {
        // subject is handled like the other elements, by adjusting it and then recursing into
        // POCD_MT000040_SubjectPerson. This carries prefix fixing down into the person's subtree.
        GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
        POCD_MT000040_SubjectPerson curObj = new POCD_MT000040_SubjectPerson(curNode);
        curObj.AdjustPrefix();
      }
    }
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the nullFlavor element exists.
    ///     </para>
    /// </summary>
    internal static int GetnullFlavorMinCount() 
    {
      // A minimum of 0 means the attribute is optional. Nothing in this class enforces it when
      // writing.
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the nullFlavor element exists.
    ///     </para>
    /// </summary>
    internal static int nullFlavorMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the nullFlavor element exists.
    ///     </para>
    /// </summary>
    internal static int GetnullFlavorMaxCount() 
    {
      // The schema allows at most one nullFlavor, and this value only reports that limit.
      // AddnullFlavor does not check it.
      return 1;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the nullFlavor element exists.
    ///     </para>
    /// </summary>
    internal static int nullFlavorMaxCount
    {
      get { return 1; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the nullFlavor element is actually present.
    ///     </para>
    /// </summary>
    internal int GetnullFlavorCount() 
    {
      // This counts matching attributes in the empty namespace. For an attribute the result can
      // only be 0 or 1.
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "nullFlavor");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the nullFlavor element is actually present.
    ///     </para>
    /// </summary>
    internal int nullFlavorCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
            "nullFlavor");
      }
    }
    
    internal bool HasnullFlavor() 
    {
      // Has* is the cheap emptiness test. The Remove* loops for repeating children rely on it to
      // know when to stop.
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "nullFlavor");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal NullFlavor NewnullFlavor() 
    {
      // For an attribute-backed value no XML node is created; this simply returns an empty
      // NullFlavor value. Add or Insert writes it only if it is not null.
      return new NullFlavor();
    }
    
    internal NullFlavor GetnullFlavorAt(int index) 
    {
      // This reads the attribute's string value at the given index and wraps it. The behaviour for
      // an index past the count is left to GetDomChildAt and GetDomNodeValue.
      return new NullFlavor(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(
              GetDomChildAt(
                  GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
                  "nullFlavor", index)));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the nullFlavor elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingnullFlavorCursor() 
    {
      // The cursor is a raw XmlNode, or null when there is none. A typical loop is: start, then
      // read while the node is not null, then advance.
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "nullFlavor");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode) 
    {
      // This returns the next matching sibling after curNode, or null at the end. The cursor goes
      // stale if curNode is removed from the DOM.
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "nullFlavor", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor means the iteration has run off the end, or nothing matched. This check
      // raises XmlException "Out of range" rather than reading a null node.
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      // This reads the attribute text straight from the node. Here the value comes from
      // curNode.Value, not from GetDomNodeValue.
      return new NullFlavor(curNode.Value);
    }
    
    internal NullFlavor GetnullFlavor() 
    {
      // The single-value getter always means index 0, since at most one nullFlavor is allowed.
      return GetnullFlavorAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method GetnullFlavor.
    ///     </para>
    /// </remarks>
    internal NullFlavor nullFlavor
    {
      get { return GetnullFlavorAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::nullFlavor element.
    ///     </para>
    /// </summary>
    internal void RemovenullFlavorAt(int index) 
    {
      // This removes the attribute at the given index, counted among nullFlavor attributes only,
      // not among all attributes.
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "nullFlavor", index);
    }
    
    internal void RemovenullFlavor() 
    {
      // Only index 0 is removed, not all matches. That is enough for a child capped at one, in
      // contrast to the loop used for repeating children.
      RemovenullFlavorAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::nullFlavor element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void AddnullFlavor(NullFlavor newValue) 
    {
      // A null value is ignored silently, so calling Add with a null NullFlavor leaves the
      // document unchanged.
      if(!newValue.IsNull()) {
        AppendDomChild(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
            "nullFlavor", newValue.ToString());
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::nullFlavor element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InsertnullFlavorAt(NullFlavor newValue, int index) 
    {
      // As with Add, a null value is skipped without error, and the index is then never used.
      if(!newValue.IsNull()) {
        InsertDomChildAt(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
            "nullFlavor", index, newValue.ToString());
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::nullFlavor element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplacenullFlavorAt(NullFlavor newValue, int index) 
    {
      // Unlike Add and Insert, Replace has no IsNull check. The value's ToString result is written
      // whatever it is.
      ReplaceDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "nullFlavor", index, newValue.ToString());
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the classCode element exists.
    ///     </para>
    /// </summary>
    internal static int GetclassCodeMinCount() 
    {
      // classCode is optional; this minimum is reported only and is not enforced.
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the classCode element exists.
    ///     </para>
    /// </summary>
    internal static int classCodeMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the classCode element exists.
    ///     </para>
    /// </summary>
    internal static int GetclassCodeMaxCount() 
    {
      // At most one classCode is allowed. This value is informational, and the add methods do not
      // check it.
      return 1;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the classCode element exists.
    ///     </para>
    /// </summary>
    internal static int classCodeMaxCount
    {
      get { return 1; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the classCode element is actually present.
    ///     </para>
    /// </summary>
    internal int GetclassCodeCount() 
    {
      // This counts classCode attributes with no namespace, so the result is 0 or 1.
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "classCode");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the classCode element is actually present.
    ///     </para>
    /// </summary>
    internal int classCodeCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
            "classCode");
      }
    }
    
    internal bool HasclassCode() 
    {
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "classCode");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal x_DocumentSubject NewclassCode() 
    {
      // No node is created; the method returns an empty value that can later be passed to
      // AddclassCode.
      return new x_DocumentSubject();
    }
    
    internal x_DocumentSubject GetclassCodeAt(int index) 
    {
      // This wraps the attribute's string value; the returned object is detached from the DOM.
      return new x_DocumentSubject(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(
              GetDomChildAt(
                  GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
                  "classCode", index)));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the classCode elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingclassCodeCursor() 
    {
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "classCode");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "classCode", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal x_DocumentSubject GetclassCodeValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor raises XmlException instead of reading past the end.
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new x_DocumentSubject(curNode.Value);
    }
    
    internal x_DocumentSubject GetclassCode() 
    {
      // This is index 0, the only classCode the schema allows.
      return GetclassCodeAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method GetclassCode.
    ///     </para>
    /// </remarks>
    internal x_DocumentSubject classCode
    {
      get { return GetclassCodeAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::classCode element.
    ///     </para>
    /// </summary>
    internal void RemoveclassCodeAt(int index) 
    {
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "classCode", index);
    }
    
    internal void RemoveclassCode() 
    {
      // Only the first match is removed, which is sufficient because classCode is capped at one.
      RemoveclassCodeAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::classCode element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void AddclassCode(x_DocumentSubject newValue) 
    {
      // A null x_DocumentSubject is dropped silently rather than written as an empty attribute.
      if(!newValue.IsNull()) {
        AppendDomChild(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
            "classCode", newValue.ToString());
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::classCode element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InsertclassCodeAt(x_DocumentSubject newValue, int index) 
    {
      // Null values are skipped here as well, leaving the attribute unchanged.
      if(!newValue.IsNull()) {
        InsertDomChildAt(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
            "classCode", index, newValue.ToString());
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::classCode element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplaceclassCodeAt(x_DocumentSubject newValue, int index) 
    {
      // There is no IsNull guard, so the ToString result is written in every case.
      ReplaceDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", 
          "classCode", index, newValue.ToString());
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the realmCode element exists.
    ///     </para>
    /// </summary>
    internal static int GetrealmCodeMinCount() 
    {
      // realmCode may be absent entirely.
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the realmCode element exists.
    ///     </para>
    /// </summary>
    internal static int realmCodeMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the realmCode element exists.
    ///     </para>
    /// </summary>
    internal static int GetrealmCodeMaxCount() 
    {
      // int.MaxValue stands for "unbounded" in the schema sense; it is not a real capacity.
      return int.MaxValue;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the realmCode element exists.
    ///     </para>
    /// </summary>
    internal static int realmCodeMaxCount
    {
      get { return int.MaxValue; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the realmCode element is actually present.
    ///     </para>
    /// </summary>
    internal int GetrealmCodeCount() 
    {
      // This counts realmCode elements in the urn:hl7-org:v3 namespace only. A realmCode in
      // another namespace is not counted.
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "realmCode");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the realmCode element is actually present.
    ///     </para>
    /// </summary>
    internal int realmCodeCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
            "realmCode");
      }
    }
    
    internal bool HasrealmCode() 
    {
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "realmCode");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal CS2 NewrealmCode() 
    {
      // The element is created in this node's owner document but is not attached anywhere. It has
      // to be passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt to appear in the
      // output.
      return new CS2(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"))));
    }
    
    internal CS2 GetrealmCodeAt(int index) 
    {
      // This wraps the live element at the given index, so changes through the returned CS2 modify
      // the document.
      return new CS2(
          GetDomChildAt(
              GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
              "realmCode", index));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the realmCode elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingrealmCodeCursor() 
    {
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "realmCode");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "realmCode", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor raises XmlException "Out of range".
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new CS2(curNode);
    }
    
    internal CS2 GetrealmCode() 
    {
      // realmCode repeats, but this getter returns only the first one.
      return GetrealmCodeAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method GetrealmCode.
    ///     </para>
    /// </remarks>
    internal CS2 realmCode
    {
      get { return GetrealmCodeAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::realmCode element.
    ///     </para>
    /// </summary>
    internal void RemoverealmCodeAt(int index) 
    {
      // This removes the realmCode at the given index, counted among realmCode elements only.
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "realmCode", index);
    }
    
    internal void RemoverealmCode() 
    {
      // realmCode repeats, so removal loops until none are left. It always takes index 0, so no
      // index goes stale as the list shrinks; an empty list simply does nothing.
      while (HasrealmCode()) {
        RemoverealmCodeAt(0);
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::realmCode element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void AddrealmCode(CS2 newValue) 
    {
      // The CS2 node is appended through AppendDomElement. Where it ends up relative to the other
      // children depends on that base method, so schema order is not checked here.
      AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::realmCode element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InsertrealmCodeAt(CS2 newValue, int index) 
    {
      // The index counts among realmCode elements only.
      InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::realmCode element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplacerealmCodeAt(CS2 newValue, int index) 
    {
      ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the typeId element exists.
    ///     </para>
    /// </summary>
    internal static int GettypeIdMinCount() 
    {
      // typeId is optional.
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the typeId element exists.
    ///     </para>
    /// </summary>
    internal static int typeIdMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the typeId element exists.
    ///     </para>
    /// </summary>
    internal static int GettypeIdMaxCount() 
    {
      // At most one typeId is allowed; this limit is not enforced by AddtypeId.
      return 1;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the typeId element exists.
    ///     </para>
    /// </summary>
    internal static int typeIdMaxCount
    {
      get { return 1; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the typeId element is actually present.
    ///     </para>
    /// </summary>
    internal int GettypeIdCount() 
    {
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "typeId");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the typeId element is actually present.
    ///     </para>
    /// </summary>
    internal int typeIdCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
            "typeId");
      }
    }
    
    internal bool HastypeId() 
    {
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "typeId");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() 
    {
      // This creates a detached typeId element in the owner document. It must still be added to
      // this node.
      return new POCD_MT000040_InfrastructureRoot_typeId(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"))));
    }
    
    internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) 
    {
      // This is a live wrapper over the typeId element at the given index.
      return new POCD_MT000040_InfrastructureRoot_typeId(
          GetDomChildAt(
              GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
              "typeId", index));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the typeId elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingtypeIdCursor() 
    {
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "typeId");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "typeId", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor raises XmlException instead of wrapping a null node.
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
    }
    
    internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() 
    {
      return GettypeIdAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method GettypeId.
    ///     </para>
    /// </remarks>
    internal POCD_MT000040_InfrastructureRoot_typeId typeId
    {
      get { return GettypeIdAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::typeId element.
    ///     </para>
    /// </summary>
    internal void RemovetypeIdAt(int index) 
    {
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "typeId", index);
    }
    
    internal void RemovetypeId() 
    {
      // Only index 0 is removed, which is enough because typeId is capped at one.
      RemovetypeIdAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::typeId element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) 
    {
      // Nothing stops a second typeId from being appended here, despite the maximum of 1.
      AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::typeId element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) 
    {
      InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::typeId element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) 
    {
      ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the templateId element exists.
    ///     </para>
    /// </summary>
    internal static int GettemplateIdMinCount() 
    {
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the templateId element exists.
    ///     </para>
    /// </summary>
    internal static int templateIdMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the templateId element exists.
    ///     </para>
    /// </summary>
    internal static int GettemplateIdMaxCount() 
    {
      // templateId is unbounded; int.MaxValue stands for "no upper limit".
      return int.MaxValue;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the templateId element exists.
    ///     </para>
    /// </summary>
    internal static int templateIdMaxCount
    {
      get { return int.MaxValue; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the templateId element is actually present.
    ///     </para>
    /// </summary>
    internal int GettemplateIdCount() 
    {
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "templateId");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the templateId element is actually present.
    ///     </para>
    /// </summary>
    internal int templateIdCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
            "templateId");
      }
    }
    
    internal bool HastemplateId() 
    {
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "templateId");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal II NewtemplateId() 
    {
      // This creates a detached templateId element. It has to be added before it becomes part of
      // the document.
      return new II(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"))));
    }
    
    internal II GettemplateIdAt(int index) 
    {
      // This is a live wrapper, so edits change the templateId element in place.
      return new II(
          GetDomChildAt(
              GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
              "templateId", index));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the templateId elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingtemplateIdCursor() 
    {
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "templateId");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "templateId", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor raises XmlException "Out of range".
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new II(curNode);
    }
    
    internal II GettemplateId() 
    {
      // Only the first of possibly many templateId elements is returned.
      return GettemplateIdAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method GettemplateId.
    ///     </para>
    /// </remarks>
    internal II templateId
    {
      get { return GettemplateIdAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::templateId element.
    ///     </para>
    /// </summary>
    internal void RemovetemplateIdAt(int index) 
    {
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "templateId", index);
    }
    
    internal void RemovetemplateId() 
    {
      // This loops over index 0 until HastemplateId is false, which removes every templateId; an
      // empty list leaves the node unchanged.
      while (HastemplateId()) {
        RemovetemplateIdAt(0);
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::templateId element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void AddtemplateId(II newValue) 
    {
      // This appends one templateId element; repeats are allowed.
      AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::templateId element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InserttemplateIdAt(II newValue, int index) 
    {
      InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::templateId element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplacetemplateIdAt(II newValue, int index) 
    {
      ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the code element exists.
    ///     </para>
    /// </summary>
    internal static int GetcodeMinCount() 
    {
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the code element exists.
    ///     </para>
    /// </summary>
    internal static int codeMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the code element exists.
    ///     </para>
    /// </summary>
    internal static int GetcodeMaxCount() 
    {
      // At most one code is allowed, but Addcode does not check this.
      return 1;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the code element exists.
    ///     </para>
    /// </summary>
    internal static int codeMaxCount
    {
      get { return 1; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the code element is actually present.
    ///     </para>
    /// </summary>
    internal int GetcodeCount() 
    {
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "code");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the code element is actually present.
    ///     </para>
    /// </summary>
    internal int codeCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
            "code");
      }
    }
    
    internal bool Hascode() 
    {
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "code");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal CE Newcode() 
    {
      // This creates a detached code element in the owner document.
      return new CE(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"))));
    }
    
    internal CE GetcodeAt(int index) 
    {
      // This is a live wrapper over the code element at the given index.
      return new CE(
          GetDomChildAt(
              GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
              "code", index));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the code elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingcodeCursor() 
    {
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "code");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "code", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal CE GetcodeValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor raises XmlException.
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new CE(curNode);
    }
    
    internal CE Getcode() 
    {
      return GetcodeAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method Getcode.
    ///     </para>
    /// </remarks>
    internal CE code
    {
      get { return GetcodeAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::code element.
    ///     </para>
    /// </summary>
    internal void RemovecodeAt(int index) 
    {
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "code", index);
    }
    
    internal void Removecode() 
    {
      // Only the first code is removed, which is sufficient because code is capped at one.
      RemovecodeAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::code element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void Addcode(CE newValue) 
    {
      AppendDomElement("urn:hl7-org:v3", "code", newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::code element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InsertcodeAt(CE newValue, int index) 
    {
      InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::code element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplacecodeAt(CE newValue, int index) 
    {
      ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the addr element exists.
    ///     </para>
    /// </summary>
    internal static int GetaddrMinCount() 
    {
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the addr element exists.
    ///     </para>
    /// </summary>
    internal static int addrMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the addr element exists.
    ///     </para>
    /// </summary>
    internal static int GetaddrMaxCount() 
    {
      // addr is unbounded; int.MaxValue stands for "no upper limit".
      return int.MaxValue;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the addr element exists.
    ///     </para>
    /// </summary>
    internal static int addrMaxCount
    {
      get { return int.MaxValue; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the addr element is actually present.
    ///     </para>
    /// </summary>
    internal int GetaddrCount() 
    {
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "addr");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the addr element is actually present.
    ///     </para>
    /// </summary>
    internal int addrCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
            "addr");
      }
    }
    
    internal bool Hasaddr() 
    {
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "addr");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal AD Newaddr() 
    {
      // This creates a detached addr element; it must be added before it appears in the document.
      return new AD(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("addr", "urn:hl7-org:v3"))));
    }
    
    internal AD GetaddrAt(int index) 
    {
      // This is a live wrapper over the addr element at the given index.
      return new AD(
          GetDomChildAt(
              GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
              "addr", index));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the addr elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingaddrCursor() 
    {
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "addr");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedaddrCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "addr", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal AD GetaddrValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor raises XmlException.
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new AD(curNode);
    }
    
    internal AD Getaddr() 
    {
      // Only the first of possibly several addr elements is returned.
      return GetaddrAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method Getaddr.
    ///     </para>
    /// </remarks>
    internal AD addr
    {
      get { return GetaddrAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::addr element.
    ///     </para>
    /// </summary>
    internal void RemoveaddrAt(int index) 
    {
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "addr", index);
    }
    
    internal void Removeaddr() 
    {
      // This removes every addr by repeatedly taking index 0 until none remain.
      while (Hasaddr()) {
        RemoveaddrAt(0);
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::addr element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void Addaddr(AD newValue) 
    {
      AppendDomElement("urn:hl7-org:v3", "addr", newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::addr element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InsertaddrAt(AD newValue, int index) 
    {
      InsertDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::addr element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplaceaddrAt(AD newValue, int index) 
    {
      ReplaceDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the telecom element exists.
    ///     </para>
    /// </summary>
    internal static int GettelecomMinCount() 
    {
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the telecom element exists.
    ///     </para>
    /// </summary>
    internal static int telecomMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the telecom element exists.
    ///     </para>
    /// </summary>
    internal static int GettelecomMaxCount() 
    {
      // telecom is unbounded.
      return int.MaxValue;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the telecom element exists.
    ///     </para>
    /// </summary>
    internal static int telecomMaxCount
    {
      get { return int.MaxValue; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the telecom element is actually present.
    ///     </para>
    /// </summary>
    internal int GettelecomCount() 
    {
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "telecom");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the telecom element is actually present.
    ///     </para>
    /// </summary>
    internal int telecomCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
            "telecom");
      }
    }
    
    internal bool Hastelecom() 
    {
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "telecom");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal TEL Newtelecom() 
    {
      // This creates a detached telecom element in the owner document.
      return new TEL(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("telecom", "urn:hl7-org:v3"))));
    }
    
    internal TEL GettelecomAt(int index) 
    {
      // This is a live wrapper over the telecom element at the given index.
      return new TEL(
          GetDomChildAt(
              GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
              "telecom", index));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the telecom elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingtelecomCursor() 
    {
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "telecom");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedtelecomCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "telecom", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal TEL GettelecomValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor raises XmlException.
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new TEL(curNode);
    }
    
    internal TEL Gettelecom() 
    {
      // Only the first of possibly several telecom elements is returned.
      return GettelecomAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method Gettelecom.
    ///     </para>
    /// </remarks>
    internal TEL telecom
    {
      get { return GettelecomAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::telecom element.
    ///     </para>
    /// </summary>
    internal void RemovetelecomAt(int index) 
    {
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "telecom", index);
    }
    
    internal void Removetelecom() 
    {
      // This removes every telecom by repeatedly taking index 0 until Hastelecom is false.
      while (Hastelecom()) {
        RemovetelecomAt(0);
      }
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::telecom element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void Addtelecom(TEL newValue) 
    {
      AppendDomElement("urn:hl7-org:v3", "telecom", newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::telecom element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InserttelecomAt(TEL newValue, int index) 
    {
      InsertDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::telecom element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplacetelecomAt(TEL newValue, int index) 
    {
      ReplaceDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the subject element exists.
    ///     </para>
    /// </summary>
    internal static int GetsubjectMinCount() 
    {
      return 0;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the minimum number of times that the subject element exists.
    ///     </para>
    /// </summary>
    internal static int subjectMinCount
    {
      get { return 0; }
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the subject element exists.
    ///     </para>
    /// </summary>
    internal static int GetsubjectMaxCount() 
    {
      // At most one subject is allowed; Addsubject does not enforce this.
      return 1;
    }
    
    /// <summary>
    ///     <para>
    ///         Provides the maximum number of times that the subject element exists.
    ///     </para>
    /// </summary>
    internal static int subjectMaxCount
    {
      get { return 1; }
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the subject element is actually present.
    ///     </para>
    /// </summary>
    internal int GetsubjectCount() 
    {
      return DomChildCount(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "subject");
    }
    
    /// <summary>
    ///     <para>
    ///         Counts the number of times that the subject element is actually present.
    ///     </para>
    /// </summary>
    internal int subjectCount
    {
      get
      {
        return DomChildCount(
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
            "subject");
      }
    }
    
    internal bool Hassubject() 
    {
      return HasDomChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "subject");
    }
    
    /// <summary>
    ///     <para>Creates a new, empty element with correct namespace prefix and local name.</para>
    /// </summary>
    internal POCD_MT000040_SubjectPerson Newsubject() 
    {
      // This creates a detached subject element, wrapped as POCD_MT000040_SubjectPerson.
      return new POCD_MT000040_SubjectPerson(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("subject", "urn:hl7-org:v3"))));
    }
    
    internal POCD_MT000040_SubjectPerson GetsubjectAt(int index) 
    {
      // This is a live wrapper over the subject element at the given index, so edits reach the
      // person's subtree in the document.
      return new POCD_MT000040_SubjectPerson(
          GetDomChildAt(
              GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
              "subject", index));
    }
    
    /// <summary>
    ///     <para>
    ///         Set up the cursor to support iterating over the subject elements, starting from the left-most value.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetStartingsubjectCursor() 
    {
      return GetDomFirstChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "subject");
    }
    
    /// <summary>
    ///     <para>
    ///         Move the cursor and test if a value exists after that location.
    ///     </para>
    /// </summary>
    internal System.Xml.XmlNode GetAdvancedsubjectCursor(System.Xml.XmlNode curNode) 
    {
      return GetDomNextChild(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "subject", curNode);
    }
    
    /// <summary>
    ///     <para>
    ///         Get the value of the element at the current cursor position.
    ///     </para>
    /// </summary>
    internal POCD_MT000040_SubjectPerson GetsubjectValueAtCursor(System.Xml.XmlNode curNode) 
    {
      // A null cursor raises XmlException.
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new POCD_MT000040_SubjectPerson(curNode);
    }
    
    internal POCD_MT000040_SubjectPerson Getsubject() 
    {
      return GetsubjectAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Gets a value specified by the element.
    ///     </para>
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         This property is the C# getter for the method Getsubject.
    ///     </para>
    /// </remarks>
    internal POCD_MT000040_SubjectPerson subject
    {
      get { return GetsubjectAt(0); }
    }
    
    /// <summary>
    ///     <para>
    ///         Delete a specific CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::subject element.
    ///     </para>
    /// </summary>
    internal void RemovesubjectAt(int index) 
    {
      RemoveDomChildAt(
          GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", 
          "subject", index);
    }
    
    internal void Removesubject() 
    {
      // Only index 0 is removed, which is enough because subject is capped at one.
      RemovesubjectAt(0);
    }
    
    /// <summary>
    ///     <para>
    ///         Append a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::subject element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void Addsubject(POCD_MT000040_SubjectPerson newValue) 
    {
      // A second subject can be appended here even though the maximum is 1.
      AppendDomElement("urn:hl7-org:v3", "subject", newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Insert a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::subject element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void InsertsubjectAt(POCD_MT000040_SubjectPerson newValue, int index) 
    {
      InsertDomElementAt("urn:hl7-org:v3", "subject", index, newValue);
    }
    
    /// <summary>
    ///     <para>
    ///         Replace a CDA_R2_NormativeWebEdition2005::POCD_MT000040_RelatedSubject::subject element.
    ///     </para>
    /// </summary>
    /// <param name="newValue">The new element to be inserted.</param>
    internal void ReplacesubjectAt(POCD_MT000040_SubjectPerson newValue, int index) 
    {
      ReplaceDomElementAt("urn:hl7-org:v3", "subject", index, newValue);
    }
    
    /// <summary>
    /// Every constructor ends here. Each typed collection built in the field initialisers starts
    /// with no parent, and its enumerator reads counts and items through that parent. Skipping this
    /// call would leave every foreach over a collection working against a null parent.
    /// </summary>
    private void SetCollectionParents() 
    {
      MynullFlavors.Parent = this;
      MyclassCodes.Parent = this;
      MyrealmCodes.Parent = this;
      MytypeIds.Parent = this;
      MytemplateIds.Parent = this;
      Mycodes.Parent = this;
      Myaddrs.Parent = this;
      Mytelecoms.Parent = this;
      Mysubjects.Parent = this;
    }
  }
}
