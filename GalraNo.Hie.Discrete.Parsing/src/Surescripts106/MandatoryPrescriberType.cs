/*
 * Wraps one XML element from the messaging namespace and gives typed access to its seven kinds of
 * child element: Identification, Specialty, ClinicName, Name, Address, PrescriberAgent and
 * CommunicationNumbers. Every getter, counter and mutator works straight on the live DOM through
 * helpers inherited from Node, so the class keeps no copy of child data. Each child kind has a
 * nested collection and enumerator pair; the collection fields get their owner from
 * SetCollectionParents, which every constructor calls. Complex children come back as wrapper
 * objects built over the existing child nodes. Specialty and ClinicName come back as the value
 * types an__10 and an__35, built from the element's text. AdjustPrefix walks all the child kinds
 * and recurses into the complex ones.
 */
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
  /// <summary>
  /// Derives from Node, which holds the wrapped element in domNode and supplies the Dom* helpers
  /// that every accessor below calls.
  /// </summary>
  internal class MandatoryPrescriberType:Node {
    /// <summary>
    /// One collection per child kind, so callers can foreach over the children of that kind. Each
    /// one only becomes usable after SetCollectionParents has given it this instance as its owner.
    /// </summary>
    internal IdentificationCollection MyIdentifications = new IdentificationCollection();
    internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
    internal ClinicNameCollection MyClinicNames = new ClinicNameCollection();
    internal NameCollection MyNames = new NameCollection();
    internal AddressCollection MyAddresss = new AddressCollection();
    internal PrescriberAgentCollection MyPrescriberAgents = new PrescriberAgentCollection();
    internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
    /// <summary>
    /// The four constructors pass their argument to the matching Node constructor and then link the
    /// collections. If SetCollectionParents were skipped, any enumeration would hit a null owner
    /// and throw NullReferenceException on the first MoveNext.
    /// </summary>
    internal MandatoryPrescriberType(XmlDocument doc):base(doc) {
      SetCollectionParents();
    }
    internal MandatoryPrescriberType(XmlNode node):base(node) {
      SetCollectionParents();
    }
    internal MandatoryPrescriberType(Node node):base(node) {
      SetCollectionParents();
    }
    /// <summary>
    /// Used to create a new element with the given namespace, prefix and name inside a Document,
    /// rather than wrapping a node that already exists.
    /// </summary>
    internal MandatoryPrescriberType(Document doc,string namespaceURI,string prefix,string name):base(doc,namespaceURI,prefix,name) {
      SetCollectionParents();
    }
    /// <summary>
    /// Visits the children in a fixed order of kind and calls InternalAdjustPrefix(curNode, true)
    /// on each one. For the complex kinds it also builds a short-lived wrapper over the same node
    /// and calls its AdjustPrefix, so the change reaches the whole subtree. Specialty and
    /// ClinicName hold only text, so they get no recursive call.
    /// </summary>
    internal override void AdjustPrefix() {
      // This cursor loop ends when GetDomNextChild returns null, which is the same end-of-sequence
      // rule the Get*Cursor methods below follow.
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","Identification"); null!=curNode; curNode=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","Identification",curNode)) {
        InternalAdjustPrefix(curNode,true);
        MandatoryProviderIDType tmpMandatoryProviderIDType = new MandatoryProviderIDType(curNode);
        tmpMandatoryProviderIDType.AdjustPrefix();
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","Specialty"); null!=curNode; curNode=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","Specialty",curNode)) {
        InternalAdjustPrefix(curNode,true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName"); null!=curNode; curNode=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName",curNode)) {
        InternalAdjustPrefix(curNode,true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","Name"); null!=curNode; curNode=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","Name",curNode)) {
        InternalAdjustPrefix(curNode,true);
        MandatoryNameType tmpMandatoryNameType = new MandatoryNameType(curNode);
        tmpMandatoryNameType.AdjustPrefix();
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","Address"); null!=curNode; curNode=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","Address",curNode)) {
        InternalAdjustPrefix(curNode,true);
        MandatoryAddressType tmpMandatoryAddressType = new MandatoryAddressType(curNode);
        tmpMandatoryAddressType.AdjustPrefix();
      }
      // PrescriberAgent children are wrapped as NameType for the recursive step, which matches the
      // type that the PrescriberAgent accessors return.
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent"); null!=curNode; curNode=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent",curNode)) {
        InternalAdjustPrefix(curNode,true);
        NameType tmpNameType = new NameType(curNode);
        tmpNameType.AdjustPrefix();
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers"); null!=curNode; curNode=GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers",curNode)) {
        InternalAdjustPrefix(curNode,true);
        CommunicationNumbersType tmpCommunicationNumbersType = new CommunicationNumbersType(curNode);
        tmpCommunicationNumbersType.AdjustPrefix();
      }
    }
    /// <summary>
    /// Casts domNode to XmlElement and sets the type attribute in the XML Schema instance namespace
    /// to "MandatoryPrescriberType". The cast throws InvalidCastException if the wrapped node is
    /// not an element.
    /// </summary>
    internal void SetXsiType() {
      XmlElement elem = (XmlElement)domNode;
      elem.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance","MandatoryPrescriberType");
    }
    /// <summary>
    /// Gives every collection field a back-reference to this instance. Enumerators created later
    /// read their counts and items through that reference.
    /// </summary>
    private void SetCollectionParents() {
      MyIdentifications.Parent = this;
      MySpecialtys.Parent = this;
      MyClinicNames.Parent = this;
      MyNames.Parent = this;
      MyAddresss.Parent = this;
      MyPrescriberAgents.Parent = this;
      MyCommunicationNumberss.Parent = this;
    }
    /// <summary>
    /// These bounds are fixed constants: exactly one Identification is expected, because both min
    /// and max are 1. The static properties and the Get*MinCount/Get*MaxCount methods return the
    /// same numbers.
    /// </summary>
    internal static int IdentificationMinCount {
      get {
        return 1;
      }
    }
    internal static int IdentificationMaxCount {
      get {
        return 1;
      }
    }
    /// <summary>
    /// Counts the matching children in the live DOM on every call, so the result changes at once
    /// after an Add or Remove. GetIdentificationCount returns the same value.
    /// </summary>
    internal int IdentificationCount {
      get {
        return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","Identification");
      }
    }
    /// <summary>
    /// A shortcut for GetIdentificationAt(0), meaning the first Identification child. Because the
    /// max count is 1, this is the only one expected.
    /// </summary>
    internal MandatoryProviderIDType Identification {
      get {
        return GetIdentificationAt(0);
      }
    }
    /// <summary>
    /// Holds no items of its own. Every enumeration starts a fresh IdentificationEnumerator over
    /// the parent's current children.
    /// </summary>
    internal class IdentificationCollection:IEnumerable {
      MandatoryPrescriberType parent;
      internal MandatoryPrescriberType Parent {
        set {parent = value;}
      }
      /// <summary>
      /// The non-generic IEnumerable entry point forwards to the typed GetEnumerator, so foreach
      /// gets typed items when the static type is known.
      /// </summary>
      IEnumerator IEnumerable.GetEnumerator() {
        return GetEnumerator();
      }
      internal IdentificationEnumerator GetEnumerator() {
        return new IdentificationEnumerator(parent);
      }
    }
    /// <summary>
    /// Walks the children by position and reads each one through the parent at each step instead of
    /// taking a snapshot.
    /// </summary>
    internal class IdentificationEnumerator:IEnumerator {
      readonly MandatoryPrescriberType parent;
      /// <summary>
      /// Holds the current position. It stays at -1 until the first MoveNext, because IEnumerator
      /// requires Current to be used only after MoveNext has returned true.
      /// </summary>
      int nIndex;
      internal IdentificationEnumerator(MandatoryPrescriberType par) {
        parent = par;
        nIndex = -1;
      }
      /// <summary>
      /// Builds a new wrapper on every read, so two reads of Current give two different objects
      /// over the same node.
      /// </summary>
      internal MandatoryProviderIDType Current {
        get {
          return(parent.GetIdentificationAt(nIndex));
        }
      }
      public void Reset() {
        nIndex = -1;
      }
      /// <summary>
      /// Advances first, then compares with the live count. With one Identification child, the
      /// first call moves nIndex from -1 to 0 and returns true (0&lt;1). The second call moves it
      /// to 1 and returns false (1&lt;1). The count is read again on every call, so removing
      /// children during a loop shortens that loop.
      /// </summary>
      public bool MoveNext() {
        nIndex++;
        return(nIndex<parent.IdentificationCount);
      }
      object IEnumerator.Current {
        get {
          return(Current);
        }
      }
    }
    internal static int GetIdentificationMinCount() {
      return 1;
    }
    internal static int GetIdentificationMaxCount() {
      return 1;
    }
    internal int GetIdentificationCount() {
      return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","Identification");
    }
    internal bool HasIdentification() {
      return HasDomChild(NodeType.Element,"http://www.surescripts.com/messaging","Identification");
    }
    /// <summary>
    /// Creates an unprefixed Identification element in the same owner document and wraps it. The
    /// element is not attached here; pass it to AddIdentification, InsertIdentificationAt or
    /// ReplaceIdentificationAt to place it under this node.
    /// </summary>
    internal MandatoryProviderIDType NewIdentification() {
      return new MandatoryProviderIDType(domNode.OwnerDocument.CreateElement("Identification","http://www.surescripts.com/messaging"));
    }
    /// <summary>
    /// Picks the child by its zero-based position among Identification elements only. Other child
    /// kinds between them do not shift the index.
    /// </summary>
    internal MandatoryProviderIDType GetIdentificationAt(int index) {
      return new MandatoryProviderIDType(GetDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Identification",index));
    }
    /// <summary>
    /// The cursor methods give a node-by-node walk with no index lookups: start here, move on with
    /// GetAdvancedIdentificationCursor, and stop when the result is null.
    /// </summary>
    internal XmlNode GetStartingIdentificationCursor() {
      return GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","Identification");
    }
    internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode) {
      return GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","Identification",curNode);
    }
    /// <summary>
    /// A null cursor means the walk has passed the last child. This method throws XmlException("Out
    /// of range") instead of wrapping null.
    /// </summary>
    internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode) {
      if (null==curNode) {
        throw new XmlException("Out of range");
      }
      return new MandatoryProviderIDType(curNode);
    }
    internal MandatoryProviderIDType GetIdentification() {
      return GetIdentificationAt(0);
    }
    /// <summary>
    /// Counts the index the same way as GetIdentificationAt, among Identification children only.
    /// </summary>
    internal void RemoveIdentificationAt(int index) {
      RemoveDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Identification",index);
    }
    /// <summary>
    /// Removes the first Identification child, which is index 0.
    /// </summary>
    internal void RemoveIdentification() {
      RemoveIdentificationAt(0);
    }
    /// <summary>
    /// Hands the wrapper to AppendDomElement under the name Identification and returns the XmlNode
    /// that call produces.
    /// </summary>
    internal XmlNode AddIdentification(MandatoryProviderIDType newValue) {
      return AppendDomElement("http://www.surescripts.com/messaging","Identification",newValue);
    }
    /// <summary>
    /// Note that the value comes before the index, while the Remove methods take only an index.
    /// </summary>
    internal void InsertIdentificationAt(MandatoryProviderIDType newValue,int index) {
      InsertDomElementAt("http://www.surescripts.com/messaging","Identification",index, newValue);
    }
    /// <summary>
    /// Goes through ReplaceDomElementAt with the same namespace and name, so the index counts
    /// Identification children only.
    /// </summary>
    internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue,int index) {
      ReplaceDomElementAt("http://www.surescripts.com/messaging","Identification",index, newValue);
    }
    /// <summary>
    /// Specialty is optional: the min count is 0 and the max is 1. HasSpecialty is therefore the
    /// check to make before reading one.
    /// </summary>
    internal static int SpecialtyMinCount {
      get {
        return 0;
      }
    }
    internal static int SpecialtyMaxCount {
      get {
        return 1;
      }
    }
    internal int SpecialtyCount {
      get {
        return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","Specialty");
      }
    }
    /// <summary>
    /// Returns the text of the first Specialty as an an__10, not a wrapper over the element.
    /// </summary>
    internal an__10 Specialty {
      get {
        return GetSpecialtyAt(0);
      }
    }
    /// <summary>
    /// Works the same way as the Identification collection, but its items are an__10 values built
    /// from text.
    /// </summary>
    internal class SpecialtyCollection:IEnumerable {
      MandatoryPrescriberType parent;
      internal MandatoryPrescriberType Parent {
        set {parent = value;}
      }
      IEnumerator IEnumerable.GetEnumerator() {
        return GetEnumerator();
      }
      internal SpecialtyEnumerator GetEnumerator() {
        return new SpecialtyEnumerator(parent);
      }
    }
    internal class SpecialtyEnumerator:IEnumerator {
      readonly MandatoryPrescriberType parent;
      int nIndex;
      internal SpecialtyEnumerator(MandatoryPrescriberType par) {
        parent = par;
        nIndex = -1;
      }
      /// <summary>
      /// Each read of Current goes back to the parent for the text at nIndex and builds a new
      /// an__10.
      /// </summary>
      internal an__10 Current {
        get {
          return(parent.GetSpecialtyAt(nIndex));
        }
      }
      public void Reset() {
        nIndex = -1;
      }
      public bool MoveNext() {
        nIndex++;
        return(nIndex<parent.SpecialtyCount);
      }
      object IEnumerator.Current {
        get {
          return(Current);
        }
      }
    }
    internal static int GetSpecialtyMinCount() {
      return 0;
    }
    internal static int GetSpecialtyMaxCount() {
      return 1;
    }
    internal int GetSpecialtyCount() {
      return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","Specialty");
    }
    internal bool HasSpecialty() {
      return HasDomChild(NodeType.Element,"http://www.surescripts.com/messaging","Specialty");
    }
    /// <summary>
    /// Returns a bare an__10 made with its parameterless constructor. No DOM node is created,
    /// because Specialty values are stored as element text.
    /// </summary>
    internal an__10 NewSpecialty() {
      return new an__10();
    }
    /// <summary>
    /// Reads the child's value through GetDomNodeValue and builds an an__10 from it.
    /// </summary>
    internal an__10 GetSpecialtyAt(int index) {
      return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Specialty",index)));
    }
    internal XmlNode GetStartingSpecialtyCursor() {
      return GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","Specialty");
    }
    internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode) {
      return GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","Specialty",curNode);
    }
    /// <summary>
    /// Here the text comes from curNode.InnerText, not GetDomNodeValue, so the cursor path and the
    /// indexed path reach the value in different ways.
    /// </summary>
    internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode) {
      if (null==curNode) {
        throw new XmlException("Out of range");
      }
      return new an__10(curNode.InnerText);
    }
    internal an__10 GetSpecialty() {
      return GetSpecialtyAt(0);
    }
    internal void RemoveSpecialtyAt(int index) {
      RemoveDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Specialty",index);
    }
    internal void RemoveSpecialty() {
      RemoveSpecialtyAt(0);
    }
    /// <summary>
    /// When newValue.IsNull() is true, nothing is appended and null is returned. Otherwise a
    /// Specialty element is appended with newValue.ToString() as its content, and its node is
    /// returned.
    /// </summary>
    internal XmlNode AddSpecialty(an__10 newValue) {
      if (!newValue.IsNull()) {
        return AppendDomChild(NodeType.Element,"http://www.surescripts.com/messaging","Specialty",newValue.ToString());
      }
      return null;
    }
    /// <summary>
    /// Inserts only when IsNull() is false, and returns nothing. A null value therefore leaves the
    /// children unchanged without any sign to the caller.
    /// </summary>
    internal void InsertSpecialtyAt(an__10 newValue,int index) {
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Specialty",index, newValue.ToString());
    }
    /// <summary>
    /// Writes newValue.ToString() into the Specialty child at index through ReplaceDomChildAt.
    /// </summary>
    internal void ReplaceSpecialtyAt(an__10 newValue,int index) {
      ReplaceDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Specialty",index,newValue.ToString());
    }
    /// <summary>
    /// ClinicName is optional as well, with a min count of 0 and a max of 1. Its accessors follow
    /// the same text-value pattern as Specialty, but use an__35.
    /// </summary>
    internal static int ClinicNameMinCount {
      get {
        return 0;
      }
    }
    internal static int ClinicNameMaxCount {
      get {
        return 1;
      }
    }
    internal int ClinicNameCount {
      get {
        return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName");
      }
    }
    /// <summary>
    /// Returns the first ClinicName text wrapped in an an__35.
    /// </summary>
    internal an__35 ClinicName {
      get {
        return GetClinicNameAt(0);
      }
    }
    internal class ClinicNameCollection:IEnumerable {
      MandatoryPrescriberType parent;
      internal MandatoryPrescriberType Parent {
        set {parent = value;}
      }
      IEnumerator IEnumerable.GetEnumerator() {
        return GetEnumerator();
      }
      internal ClinicNameEnumerator GetEnumerator() {
        return new ClinicNameEnumerator(parent);
      }
    }
    /// <summary>
    /// Like the Specialty enumerator, it re-reads ClinicNameCount on each MoveNext and builds a new
    /// an__35 on each read of Current.
    /// </summary>
    internal class ClinicNameEnumerator:IEnumerator {
      readonly MandatoryPrescriberType parent;
      int nIndex;
      internal ClinicNameEnumerator(MandatoryPrescriberType par) {
        parent = par;
        nIndex = -1;
      }
      internal an__35 Current {
        get {
          return(parent.GetClinicNameAt(nIndex));
        }
      }
      public void Reset() {
        nIndex = -1;
      }
      public bool MoveNext() {
        nIndex++;
        return(nIndex<parent.ClinicNameCount);
      }
      object IEnumerator.Current {
        get {
          return(Current);
        }
      }
    }
    internal static int GetClinicNameMinCount() {
      return 0;
    }
    internal static int GetClinicNameMaxCount() {
      return 1;
    }
    internal int GetClinicNameCount() {
      return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName");
    }
    internal bool HasClinicName() {
      return HasDomChild(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName");
    }
    /// <summary>
    /// Makes a new an__35 with no DOM node behind it. It is stored only when passed to
    /// AddClinicName or InsertClinicNameAt.
    /// </summary>
    internal an__35 NewClinicName() {
      return new an__35();
    }
    /// <summary>
    /// Goes from index to child element to GetDomNodeValue to an an__35.
    /// </summary>
    internal an__35 GetClinicNameAt(int index) {
      return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName",index)));
    }
    internal XmlNode GetStartingClinicNameCursor() {
      return GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName");
    }
    internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode) {
      return GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName",curNode);
    }
    /// <summary>
    /// Throws XmlException for a null cursor. Otherwise it reads the element's InnerText.
    /// </summary>
    internal an__35 GetClinicNameValueAtCursor(XmlNode curNode) {
      if (null==curNode) {
        throw new XmlException("Out of range");
      }
      return new an__35(curNode.InnerText);
    }
    internal an__35 GetClinicName() {
      return GetClinicNameAt(0);
    }
    internal void RemoveClinicNameAt(int index) {
      RemoveDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName",index);
    }
    internal void RemoveClinicName() {
      RemoveClinicNameAt(0);
    }
    /// <summary>
    /// Returns null without touching the DOM when the value reports IsNull(). Otherwise it appends
    /// a ClinicName element holding ToString() of the value.
    /// </summary>
    internal XmlNode AddClinicName(an__35 newValue) {
      if (!newValue.IsNull()) {
        return AppendDomChild(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName",newValue.ToString());
      }
      return null;
    }
    /// <summary>
    /// Inserts nothing when IsNull() is true.
    /// </summary>
    internal void InsertClinicNameAt(an__35 newValue,int index) {
      if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName",index, newValue.ToString());
    }
    internal void ReplaceClinicNameAt(an__35 newValue,int index) {
      ReplaceDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","ClinicName",index,newValue.ToString());
    }
    /// <summary>
    /// Name is required, with both min and max equal to 1. Its accessors wrap the child element
    /// itself as a MandatoryNameType instead of reading text.
    /// </summary>
    internal static int NameMinCount {
      get {
        return 1;
      }
    }
    internal static int NameMaxCount {
      get {
        return 1;
      }
    }
    internal int NameCount {
      get {
        return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","Name");
      }
    }
    /// <summary>
    /// Wraps the first Name child.
    /// </summary>
    internal MandatoryNameType Name {
      get {
        return GetNameAt(0);
      }
    }
    internal class NameCollection:IEnumerable {
      MandatoryPrescriberType parent;
      internal MandatoryPrescriberType Parent {
        set {parent = value;}
      }
      IEnumerator IEnumerable.GetEnumerator() {
        return GetEnumerator();
      }
      internal NameEnumerator GetEnumerator() {
        return new NameEnumerator(parent);
      }
    }
    /// <summary>
    /// It is positioned before the first item until MoveNext is called, and it re-checks NameCount
    /// on each advance.
    /// </summary>
    internal class NameEnumerator:IEnumerator {
      readonly MandatoryPrescriberType parent;
      int nIndex;
      internal NameEnumerator(MandatoryPrescriberType par) {
        parent = par;
        nIndex = -1;
      }
      internal MandatoryNameType Current {
        get {
          return(parent.GetNameAt(nIndex));
        }
      }
      public void Reset() {
        nIndex = -1;
      }
      public bool MoveNext() {
        nIndex++;
        return(nIndex<parent.NameCount);
      }
      object IEnumerator.Current {
        get {
          return(Current);
        }
      }
    }
    internal static int GetNameMinCount() {
      return 1;
    }
    internal static int GetNameMaxCount() {
      return 1;
    }
    internal int GetNameCount() {
      return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","Name");
    }
    internal bool HasName() {
      return HasDomChild(NodeType.Element,"http://www.surescripts.com/messaging","Name");
    }
    /// <summary>
    /// Creates a detached, unprefixed Name element in this node's owner document. AddName,
    /// InsertNameAt or ReplaceNameAt puts it in the tree.
    /// </summary>
    internal MandatoryNameType NewName() {
      return new MandatoryNameType(domNode.OwnerDocument.CreateElement("Name","http://www.surescripts.com/messaging"));
    }
    internal MandatoryNameType GetNameAt(int index) {
      return new MandatoryNameType(GetDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Name",index));
    }
    internal XmlNode GetStartingNameCursor() {
      return GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","Name");
    }
    internal XmlNode GetAdvancedNameCursor(XmlNode curNode) {
      return GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","Name",curNode);
    }
    /// <summary>
    /// Throws XmlException("Out of range") for a null cursor. Otherwise it wraps the node as it is.
    /// </summary>
    internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode) {
      if (null==curNode) {
        throw new XmlException("Out of range");
      }
      return new MandatoryNameType(curNode);
    }
    internal MandatoryNameType GetName() {
      return GetNameAt(0);
    }
    internal void RemoveNameAt(int index) {
      RemoveDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Name",index);
    }
    internal void RemoveName() {
      RemoveNameAt(0);
    }
    /// <summary>
    /// Appends through AppendDomElement and returns the node it gives back.
    /// </summary>
    internal XmlNode AddName(MandatoryNameType newValue) {
      return AppendDomElement("http://www.surescripts.com/messaging","Name",newValue);
    }
    internal void InsertNameAt(MandatoryNameType newValue,int index) {
      InsertDomElementAt("http://www.surescripts.com/messaging","Name",index, newValue);
    }
    internal void ReplaceNameAt(MandatoryNameType newValue,int index) {
      ReplaceDomElementAt("http://www.surescripts.com/messaging","Name",index, newValue);
    }
    /// <summary>
    /// Address is required, with both min and max equal to 1, and is wrapped as a
    /// MandatoryAddressType.
    /// </summary>
    internal static int AddressMinCount {
      get {
        return 1;
      }
    }
    internal static int AddressMaxCount {
      get {
        return 1;
      }
    }
    internal int AddressCount {
      get {
        return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","Address");
      }
    }
    /// <summary>
    /// Wraps the first Address child, which is index 0.
    /// </summary>
    internal MandatoryAddressType Address {
      get {
        return GetAddressAt(0);
      }
    }
    internal class AddressCollection:IEnumerable {
      MandatoryPrescriberType parent;
      internal MandatoryPrescriberType Parent {
        set {parent = value;}
      }
      IEnumerator IEnumerable.GetEnumerator() {
        return GetEnumerator();
      }
      internal AddressEnumerator GetEnumerator() {
        return new AddressEnumerator(parent);
      }
    }
    /// <summary>
    /// Re-reads AddressCount on every MoveNext, so changes to the DOM during a walk change how many
    /// items it yields.
    /// </summary>
    internal class AddressEnumerator:IEnumerator {
      readonly MandatoryPrescriberType parent;
      int nIndex;
      internal AddressEnumerator(MandatoryPrescriberType par) {
        parent = par;
        nIndex = -1;
      }
      internal MandatoryAddressType Current {
        get {
          return(parent.GetAddressAt(nIndex));
        }
      }
      public void Reset() {
        nIndex = -1;
      }
      public bool MoveNext() {
        nIndex++;
        return(nIndex<parent.AddressCount);
      }
      object IEnumerator.Current {
        get {
          return(Current);
        }
      }
    }
    internal static int GetAddressMinCount() {
      return 1;
    }
    internal static int GetAddressMaxCount() {
      return 1;
    }
    internal int GetAddressCount() {
      return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","Address");
    }
    internal bool HasAddress() {
      return HasDomChild(NodeType.Element,"http://www.surescripts.com/messaging","Address");
    }
    /// <summary>
    /// Builds the element in this node's OwnerDocument, so it belongs to the same document as the
    /// node it will be added to.
    /// </summary>
    internal MandatoryAddressType NewAddress() {
      return new MandatoryAddressType(domNode.OwnerDocument.CreateElement("Address","http://www.surescripts.com/messaging"));
    }
    internal MandatoryAddressType GetAddressAt(int index) {
      return new MandatoryAddressType(GetDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Address",index));
    }
    internal XmlNode GetStartingAddressCursor() {
      return GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","Address");
    }
    internal XmlNode GetAdvancedAddressCursor(XmlNode curNode) {
      return GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","Address",curNode);
    }
    /// <summary>
    /// Turns a null cursor into an XmlException instead of handing back a wrapper over nothing.
    /// </summary>
    internal MandatoryAddressType GetAddressValueAtCursor(XmlNode curNode) {
      if (null==curNode) {
        throw new XmlException("Out of range");
      }
      return new MandatoryAddressType(curNode);
    }
    internal MandatoryAddressType GetAddress() {
      return GetAddressAt(0);
    }
    internal void RemoveAddressAt(int index) {
      RemoveDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","Address",index);
    }
    internal void RemoveAddress() {
      RemoveAddressAt(0);
    }
    /// <summary>
    /// Pairs with NewAddress: create the wrapper there, fill it, then append it here.
    /// </summary>
    internal XmlNode AddAddress(MandatoryAddressType newValue) {
      return AppendDomElement("http://www.surescripts.com/messaging","Address",newValue);
    }
    internal void InsertAddressAt(MandatoryAddressType newValue,int index) {
      InsertDomElementAt("http://www.surescripts.com/messaging","Address",index, newValue);
    }
    internal void ReplaceAddressAt(MandatoryAddressType newValue,int index) {
      ReplaceDomElementAt("http://www.surescripts.com/messaging","Address",index, newValue);
    }
    /// <summary>
    /// PrescriberAgent is optional, with a min count of 0 and a max of 1, and is exposed as a
    /// NameType.
    /// </summary>
    internal static int PrescriberAgentMinCount {
      get {
        return 0;
      }
    }
    internal static int PrescriberAgentMaxCount {
      get {
        return 1;
      }
    }
    internal int PrescriberAgentCount {
      get {
        return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent");
      }
    }
    /// <summary>
    /// Wraps the first PrescriberAgent child. Check HasPrescriberAgent first, since none may be
    /// present.
    /// </summary>
    internal NameType PrescriberAgent {
      get {
        return GetPrescriberAgentAt(0);
      }
    }
    internal class PrescriberAgentCollection:IEnumerable {
      MandatoryPrescriberType parent;
      internal MandatoryPrescriberType Parent {
        set {parent = value;}
      }
      IEnumerator IEnumerable.GetEnumerator() {
        return GetEnumerator();
      }
      internal PrescriberAgentEnumerator GetEnumerator() {
        return new PrescriberAgentEnumerator(parent);
      }
    }
    /// <summary>
    /// Counts only PrescriberAgent elements, so Name children of this node are not included in the
    /// walk.
    /// </summary>
    internal class PrescriberAgentEnumerator:IEnumerator {
      readonly MandatoryPrescriberType parent;
      int nIndex;
      internal PrescriberAgentEnumerator(MandatoryPrescriberType par) {
        parent = par;
        nIndex = -1;
      }
      internal NameType Current {
        get {
          return(parent.GetPrescriberAgentAt(nIndex));
        }
      }
      public void Reset() {
        nIndex = -1;
      }
      public bool MoveNext() {
        nIndex++;
        return(nIndex<parent.PrescriberAgentCount);
      }
      object IEnumerator.Current {
        get {
          return(Current);
        }
      }
    }
    internal static int GetPrescriberAgentMinCount() {
      return 0;
    }
    internal static int GetPrescriberAgentMaxCount() {
      return 1;
    }
    internal int GetPrescriberAgentCount() {
      return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent");
    }
    internal bool HasPrescriberAgent() {
      return HasDomChild(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent");
    }
    /// <summary>
    /// The element is named PrescriberAgent, but it is wrapped as a NameType. The same type is used
    /// by the AdjustPrefix recursion and by every PrescriberAgent accessor.
    /// </summary>
    internal NameType NewPrescriberAgent() {
      return new NameType(domNode.OwnerDocument.CreateElement("PrescriberAgent","http://www.surescripts.com/messaging"));
    }
    internal NameType GetPrescriberAgentAt(int index) {
      return new NameType(GetDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent",index));
    }
    internal XmlNode GetStartingPrescriberAgentCursor() {
      return GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent");
    }
    internal XmlNode GetAdvancedPrescriberAgentCursor(XmlNode curNode) {
      return GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent",curNode);
    }
    /// <summary>
    /// Throws XmlException for a null cursor and wraps the node as a NameType otherwise.
    /// </summary>
    internal NameType GetPrescriberAgentValueAtCursor(XmlNode curNode) {
      if (null==curNode) {
        throw new XmlException("Out of range");
      }
      return new NameType(curNode);
    }
    internal NameType GetPrescriberAgent() {
      return GetPrescriberAgentAt(0);
    }
    internal void RemovePrescriberAgentAt(int index) {
      RemoveDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","PrescriberAgent",index);
    }
    internal void RemovePrescriberAgent() {
      RemovePrescriberAgentAt(0);
    }
    /// <summary>
    /// Appends the given NameType under the element name PrescriberAgent.
    /// </summary>
    internal XmlNode AddPrescriberAgent(NameType newValue) {
      return AppendDomElement("http://www.surescripts.com/messaging","PrescriberAgent",newValue);
    }
    internal void InsertPrescriberAgentAt(NameType newValue,int index) {
      InsertDomElementAt("http://www.surescripts.com/messaging","PrescriberAgent",index, newValue);
    }
    internal void ReplacePrescriberAgentAt(NameType newValue,int index) {
      ReplaceDomElementAt("http://www.surescripts.com/messaging","PrescriberAgent",index, newValue);
    }
    /// <summary>
    /// CommunicationNumbers is required, with both min and max equal to 1, and is wrapped as a
    /// CommunicationNumbersType.
    /// </summary>
    internal static int CommunicationNumbersMinCount {
      get {
        return 1;
      }
    }
    internal static int CommunicationNumbersMaxCount {
      get {
        return 1;
      }
    }
    internal int CommunicationNumbersCount {
      get {
        return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers");
      }
    }
    /// <summary>
    /// Wraps the first CommunicationNumbers child.
    /// </summary>
    internal CommunicationNumbersType CommunicationNumbers {
      get {
        return GetCommunicationNumbersAt(0);
      }
    }
    internal class CommunicationNumbersCollection:IEnumerable {
      MandatoryPrescriberType parent;
      internal MandatoryPrescriberType Parent {
        set {parent = value;}
      }
      IEnumerator IEnumerable.GetEnumerator() {
        return GetEnumerator();
      }
      internal CommunicationNumbersEnumerator GetEnumerator() {
        return new CommunicationNumbersEnumerator(parent);
      }
    }
    /// <summary>
    /// It starts at -1, advances before comparing, and stops once nIndex reaches
    /// CommunicationNumbersCount.
    /// </summary>
    internal class CommunicationNumbersEnumerator:IEnumerator {
      readonly MandatoryPrescriberType parent;
      int nIndex;
      internal CommunicationNumbersEnumerator(MandatoryPrescriberType par) {
        parent = par;
        nIndex = -1;
      }
      internal CommunicationNumbersType Current {
        get {
          return(parent.GetCommunicationNumbersAt(nIndex));
        }
      }
      public void Reset() {
        nIndex = -1;
      }
      public bool MoveNext() {
        nIndex++;
        return(nIndex<parent.CommunicationNumbersCount);
      }
      object IEnumerator.Current {
        get {
          return(Current);
        }
      }
    }
    internal static int GetCommunicationNumbersMinCount() {
      return 1;
    }
    internal static int GetCommunicationNumbersMaxCount() {
      return 1;
    }
    internal int GetCommunicationNumbersCount() {
      return DomChildCount(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers");
    }
    internal bool HasCommunicationNumbers() {
      return HasDomChild(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers");
    }
    /// <summary>
    /// Creates a detached CommunicationNumbers element in the owner document. It must be passed to
    /// Add, Insert or Replace before it appears under this node.
    /// </summary>
    internal CommunicationNumbersType NewCommunicationNumbers() {
      return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers","http://www.surescripts.com/messaging"));
    }
    internal CommunicationNumbersType GetCommunicationNumbersAt(int index) {
      return new CommunicationNumbersType(GetDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers",index));
    }
    internal XmlNode GetStartingCommunicationNumbersCursor() {
      return GetDomFirstChild(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers");
    }
    internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode) {
      return GetDomNextChild(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers",curNode);
    }
    /// <summary>
    /// Throws XmlException("Out of range") for a null cursor.
    /// </summary>
    internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode) {
      if (null==curNode) {
        throw new XmlException("Out of range");
      }
      return new CommunicationNumbersType(curNode);
    }
    internal CommunicationNumbersType GetCommunicationNumbers() {
      return GetCommunicationNumbersAt(0);
    }
    internal void RemoveCommunicationNumbersAt(int index) {
      RemoveDomChildAt(NodeType.Element,"http://www.surescripts.com/messaging","CommunicationNumbers",index);
    }
    internal void RemoveCommunicationNumbers() {
      RemoveCommunicationNumbersAt(0);
    }
    /// <summary>
    /// Returns the XmlNode that AppendDomElement gives back for the appended CommunicationNumbers
    /// child.
    /// </summary>
    internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue) {
      return AppendDomElement("http://www.surescripts.com/messaging","CommunicationNumbers",newValue);
    }
    internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue,int index) {
      InsertDomElementAt("http://www.surescripts.com/messaging","CommunicationNumbers",index, newValue);
    }
    /// <summary>
    /// The index counts CommunicationNumbers children only, which is the same rule every *At method
    /// in this class follows for its own kind.
    /// </summary>
    internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue,int index) {
      ReplaceDomElementAt("http://www.surescripts.com/messaging","CommunicationNumbers",index, newValue);
    }
  }
}
