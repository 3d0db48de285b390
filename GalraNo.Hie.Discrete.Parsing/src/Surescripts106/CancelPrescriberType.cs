/*
 * Gives typed access to one XML element in a fixed messaging namespace and to seven kinds of child
 * element under it. Reads and writes go straight to the underlying DOM and nothing is cached, so
 * every count and getter reflects the tree as it is at that moment. Each child kind has the same
 * set of members: declared min and max counts, a live count, indexed and cursor-based reads, and
 * remove, append, insert and replace. Complex children come back as new wrapper objects around the
 * existing child node, while Specialty and ClinicName are handled as element text through an__10
 * and an__35. Every constructor points the nested enumerable collections back at this instance,
 * and AdjustPrefix walks the children recursively.
 */
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.DataTypes;
using GalraNo.Hie.Discrete.Parsing.Types.Surescripts106;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    /// <summary>
    /// Wraps a single DOM node through the Node base class, which supplies domNode and the
    /// namespace-aware child helpers that every accessor below delegates to. The wrapper holds no
    /// child data of its own, so two wrappers over the same node always see the same children.
    /// </summary>
    internal class CancelPrescriberType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
        /// <summary>
        /// One enumerable per child kind, each usable in a foreach. They are created with the
        /// instance but only know their parent once SetCollectionParents runs in the constructor.
        /// </summary>
        internal IdentificationCollection MyIdentifications = new IdentificationCollection();
        internal SpecialtyCollection MySpecialtys = new SpecialtyCollection();
        internal ClinicNameCollection MyClinicNames = new ClinicNameCollection();
        internal NameCollection MyNames = new NameCollection();
        internal AddressCollection MyAddresss = new AddressCollection();
        internal PrescriberAgentCollection MyPrescriberAgents = new PrescriberAgentCollection();
        internal CommunicationNumbersCollection MyCommunicationNumberss = new CommunicationNumbersCollection();
        /// <summary>
        /// Every constructor overload ends with SetCollectionParents. Without that call the
        /// collection fields keep a null parent, and their enumerators would throw
        /// NullReferenceException on the first MoveNext.
        /// </summary>
        internal CancelPrescriberType(XmlDocument doc) : base(doc)  { SetCollectionParents(); }
        internal CancelPrescriberType(XmlNode node) : base(node)  { SetCollectionParents(); }
        internal CancelPrescriberType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)  { SetCollectionParents(); }
        /// <summary>
        /// Takes the namespace, prefix and local name for the wrapped element and passes them to
        /// the base constructor, which uses them in building the node.
        /// </summary>
        internal CancelPrescriberType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}
        /// <summary>
        /// Walks each child kind in the messaging namespace in a fixed order: Identification,
        /// Specialty, ClinicName, Name, Address, PrescriberAgent, CommunicationNumbers. Each
        /// matching element gets the base class's InternalAdjustPrefix with true. Complex children
        /// are then wrapped and asked to adjust their own subtree, so the pass reaches every level
        /// that has a wrapper type.
        /// </summary>
        internal override void AdjustPrefix() {
            // Cursor loop: start at the first child with this name and namespace, then step to the
            // next sibling with the same name until the helper returns null. Zero matching
            // children means the body never runs.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode)) 
            { 
                InternalAdjustPrefix(curNode, true);
                // The wrapper is temporary and only exists to run the nested AdjustPrefix on this
                // child's own descendants.
                MandatoryProviderIDType tmpMandatoryProviderIDType = new MandatoryProviderIDType(curNode);
                tmpMandatoryProviderIDType.AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode)) 
            { 
                // Specialty holds text only, so it needs no nested wrapper and nothing recurses
                // below it.
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode)) 
            { 
                // ClinicName is text only as well, so only the element itself is adjusted.
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode)) 
            { 
                InternalAdjustPrefix(curNode, true);
                MandatoryNameType tmpMandatoryNameType = new MandatoryNameType(curNode);
                tmpMandatoryNameType.AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode)) 
            { 
                InternalAdjustPrefix(curNode, true);
                AddressType tmpAddressType = new AddressType(curNode);
                tmpAddressType.AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode)) 
            { 
                InternalAdjustPrefix(curNode, true);
                // PrescriberAgent is wrapped as NameType, not MandatoryNameType as the Name child
                // is, so its subtree is adjusted by that type's rules.
                NameType tmpNameType = new NameType(curNode);
                tmpNameType.AdjustPrefix();
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode)) 
            { 
                InternalAdjustPrefix(curNode, true);
                CommunicationNumbersType tmpCommunicationNumbersType = new CommunicationNumbersType(curNode);
                tmpCommunicationNumbersType.AdjustPrefix();
            }
        }
        /// <summary>
        /// Marks the wrapped element with an xsi:type attribute naming this type, so the element
        /// declares its schema type explicitly.
        /// </summary>
        internal void SetXsiType() {
            // The cast needs domNode to be an XmlElement. If the wrapper was built over a document
            // or any other node kind, this throws InvalidCastException.
            XmlElement curElem = (XmlElement)(domNode);
            // SetAttribute with a namespace URI puts the attribute in the XML Schema instance
            // namespace, whatever prefix that namespace has in the document.
            curElem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "CancelPrescriberType");
        }
        /// <summary>
        /// Gives each collection field a back-reference to this wrapper, so that its enumerators
        /// read counts and items from this element's children.
        /// </summary>
        void SetCollectionParents() {
            MyIdentifications.Parent = this;
            MySpecialtys.Parent = this;
            MyClinicNames.Parent = this;
            MyNames.Parent = this;
            MyAddresss.Parent = this;
            MyPrescriberAgents.Parent = this;
            MyCommunicationNumberss.Parent = this;
        }
        /// <summary>
        /// The static min/max pairs report the declared bounds for each child kind. The add, insert
        /// and replace methods here do not consult them, so a caller that must keep the bounds
        /// checks counts itself.
        /// </summary>
        internal static int IdentificationMinCount { get { return 1; } }
        internal static int IdentificationMaxCount { get { return 1; } }
        /// <summary>
        /// A live count taken from the DOM on every read. IdentificationCount and
        /// GetIdentificationCount() run the same query.
        /// </summary>
        internal int IdentificationCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); } }
        /// <summary>
        /// Reads index 0 on each access, so every read returns a fresh wrapper over the current
        /// first Identification child.
        /// </summary>
        internal MandatoryProviderIDType Identification { get { return GetIdentificationAt(0); } }
        internal static int GetIdentificationMinCount() { return 1; }
        internal static int GetIdentificationMaxCount() { return 1; }
        internal int GetIdentificationCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }
        /// <summary>
        /// Answers whether at least one Identification child exists. Use it before reading index 0
        /// when the element may not have the child.
        /// </summary>
        internal bool HasIdentification() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }
        /// <summary>
        /// Creates the element in the owner document of domNode but leaves it unattached. It joins
        /// the tree only through AddIdentification, InsertIdentificationAt or
        /// ReplaceIdentificationAt.
        /// </summary>
        internal MandatoryProviderIDType NewIdentification() {  return new MandatoryProviderIDType(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging"));  }
        /// <summary>
        /// The index counts only Identification elements in the messaging namespace and skips every
        /// other kind of sibling. With children Identification, Name, Identification, index 1 picks
        /// the third child.
        /// </summary>
        internal MandatoryProviderIDType GetIdentificationAt(int index) {  return new MandatoryProviderIDType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index));  }
        /// <summary>
        /// The starting and advanced cursors let a caller walk children without re-counting from
        /// the start at each step. A null cursor marks the end.
        /// </summary>
        internal XmlNode GetStartingIdentificationCursor() { return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); }
        internal XmlNode GetAdvancedIdentificationCursor(XmlNode curNode) {  return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode); }
        /// <summary>
        /// Pairs with the cursor methods. Passing the null that ends a walk throws XmlException
        /// instead of wrapping a null node.
        /// </summary>
        internal MandatoryProviderIDType GetIdentificationValueAtCursor(XmlNode curNode) {  
            if(curNode == null) throw new XmlException("Out of range"); 
            return new MandatoryProviderIDType(curNode);  }
        /// <summary>
        /// Same result as the Identification property and GetIdentificationAt(0).
        /// </summary>
        internal MandatoryProviderIDType GetIdentification() { return GetIdentificationAt(0); }
        /// <summary>
        /// Removes the index-th Identification child. Later Identification children move down one
        /// index.
        /// </summary>
        internal void RemoveIdentificationAt(int index) {  RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index); }
        internal void RemoveIdentification() { RemoveIdentificationAt(0); }
        /// <summary>
        /// Appends the wrapped node of newValue as the last child under the given name and returns
        /// the node the helper reports as added. The declared max of 1 is not checked here.
        /// </summary>
        internal XmlNode AddIdentification(MandatoryProviderIDType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue); }
        /// <summary>
        /// The index counts among Identification children only, as in GetIdentificationAt.
        /// </summary>
        internal void InsertIdentificationAt(MandatoryProviderIDType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue); }
        /// <summary>
        /// Replaces the index-th Identification child with the node of newValue. Other children
        /// keep their positions.
        /// </summary>
        internal void ReplaceIdentificationAt(MandatoryProviderIDType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue); }
        /// <summary>
        /// Specialty is optional: the declared bounds are 0 to 1.
        /// </summary>
        internal static int SpecialtyMinCount { get { return 0; } }
        internal static int SpecialtyMaxCount { get { return 1; } }
        internal int SpecialtyCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); } }
        /// <summary>
        /// Specialty is stored as element text, so this returns an an__10 value built from the
        /// text, not a wrapper over the node. Changing that value does not change the document.
        /// </summary>
        internal an__10 Specialty { get { return GetSpecialtyAt(0); } }
        internal static int GetSpecialtyMinCount() { return 0; }
        internal static int GetSpecialtyMaxCount() { return 1; }
        internal int GetSpecialtyCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); }
        internal bool HasSpecialty() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); }
        /// <summary>
        /// Returns an empty an__10 with no DOM node. Unlike the complex kinds, nothing is created
        /// in the document.
        /// </summary>
        internal an__10 NewSpecialty() {  return new an__10();  }
        /// <summary>
        /// Reads the child's value through Node.GetDomNodeValue, while the cursor variant below
        /// reads InnerText directly.
        /// </summary>
        internal an__10 GetSpecialtyAt(int index) { return new an__10(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index))); }
        internal XmlNode GetStartingSpecialtyCursor() { return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); }
        internal XmlNode GetAdvancedSpecialtyCursor(XmlNode curNode) {  return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode); }
        internal an__10 GetSpecialtyValueAtCursor(XmlNode curNode) {  
            if(curNode == null) throw new XmlException("Out of range"); 
            // Builds the value from InnerText, which joins the text of every descendant of the
            // cursor node.
            return new an__10(curNode.InnerText);  }
        internal an__10 GetSpecialty() { return GetSpecialtyAt(0); }
        internal void RemoveSpecialtyAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index); }
        internal void RemoveSpecialty() { RemoveSpecialtyAt(0); }
        /// <summary>
        /// A value whose IsNull() is true is skipped: nothing is appended and the method returns
        /// null. Otherwise ToString() of the value becomes the new child's text.
        /// </summary>
        internal XmlNode AddSpecialty(an__10 newValue) { if(!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString()); return null; }
        /// <summary>
        /// Also skips null values, but silently, because there is no return value to signal it.
        /// </summary>
        internal void InsertSpecialtyAt(an__10 newValue, int index) { if(!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString()); }
        /// <summary>
        /// Writes newValue.ToString() as the text of the index-th Specialty child without the
        /// IsNull check that add and insert make.
        /// </summary>
        internal void ReplaceSpecialtyAt(an__10 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString()); }
        /// <summary>
        /// ClinicName mirrors Specialty: optional, at most one, stored as text and held in an__35
        /// values.
        /// </summary>
        internal static int ClinicNameMinCount { get { return 0; } }
        internal static int ClinicNameMaxCount { get { return 1; } }
        internal int ClinicNameCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); } }
        internal an__35 ClinicName { get { return GetClinicNameAt(0); } }
        internal static int GetClinicNameMinCount() { return 0; }
        internal static int GetClinicNameMaxCount() { return 1; }
        internal int GetClinicNameCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); }
        internal bool HasClinicName() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); }
        internal an__35 NewClinicName() {  return new an__35();  }
        /// <summary>
        /// Reads the value through Node.GetDomNodeValue, as GetSpecialtyAt does.
        /// </summary>
        internal an__35 GetClinicNameAt(int index) { return new an__35(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index))); }
        internal XmlNode GetStartingClinicNameCursor() { return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); }
        internal XmlNode GetAdvancedClinicNameCursor(XmlNode curNode) {  return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode); }
        internal an__35 GetClinicNameValueAtCursor(XmlNode curNode) {  
            if(curNode == null) throw new XmlException("Out of range"); 
            // Uses InnerText, so any nested markup in the element adds its text to the value.
            return new an__35(curNode.InnerText);  }
        internal an__35 GetClinicName() { return GetClinicNameAt(0); }
        internal void RemoveClinicNameAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index); }
        internal void RemoveClinicName() { RemoveClinicNameAt(0); }
        /// <summary>
        /// A null an__35 adds nothing and returns null, so a null return means either that or
        /// whatever the append helper itself returns.
        /// </summary>
        internal XmlNode AddClinicName(an__35 newValue) { if(!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString()); return null; }
        internal void InsertClinicNameAt(an__35 newValue, int index) { if(!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString()); }
        internal void ReplaceClinicNameAt(an__35 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString()); }
        /// <summary>
        /// Name is required exactly once, the same as Identification and CommunicationNumbers.
        /// </summary>
        internal static int NameMinCount { get { return 1; } }
        internal static int NameMaxCount { get { return 1; } }
        internal int NameCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); } }
        /// <summary>
        /// Returns a MandatoryNameType wrapper over the live first Name child. Edits made through
        /// it change the document directly.
        /// </summary>
        internal MandatoryNameType Name { get { return GetNameAt(0); } }
        internal static int GetNameMinCount() { return 1; }
        internal static int GetNameMaxCount() { return 1; }
        internal int GetNameCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); }
        internal bool HasName() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); }
        /// <summary>
        /// The new element is detached until it is passed to AddName, InsertNameAt or
        /// ReplaceNameAt.
        /// </summary>
        internal MandatoryNameType NewName() {  return new MandatoryNameType(domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging"));  }
        internal MandatoryNameType GetNameAt(int index) {  return new MandatoryNameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index));  }
        internal XmlNode GetStartingNameCursor() { return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name"); }
        internal XmlNode GetAdvancedNameCursor(XmlNode curNode) {  return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode); }
        internal MandatoryNameType GetNameValueAtCursor(XmlNode curNode) {  
            if(curNode == null) throw new XmlException("Out of range"); 
            return new MandatoryNameType(curNode);  }
        internal MandatoryNameType GetName() { return GetNameAt(0); }
        internal void RemoveNameAt(int index) {  RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Name", index); }
        internal void RemoveName() { RemoveNameAt(0); }
        /// <summary>
        /// Adds the node of newValue under the name Name. Calling it when a Name child already
        /// exists gives two Name children, since no count check happens here.
        /// </summary>
        internal XmlNode AddName(MandatoryNameType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue); }
        internal void InsertNameAt(MandatoryNameType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue); }
        internal void ReplaceNameAt(MandatoryNameType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue); }
        /// <summary>
        /// Address is optional, at most one, and complex, so it is handled through AddressType
        /// wrappers.
        /// </summary>
        internal static int AddressMinCount { get { return 0; } }
        internal static int AddressMaxCount { get { return 1; } }
        internal int AddressCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); } }
        internal AddressType Address { get { return GetAddressAt(0); } }
        internal static int GetAddressMinCount() { return 0; }
        internal static int GetAddressMaxCount() { return 1; }
        internal int GetAddressCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }
        internal bool HasAddress() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }
        /// <summary>
        /// Creates a detached Address element in the owner document of domNode, ready for
        /// AddAddress.
        /// </summary>
        internal AddressType NewAddress() {  return new AddressType(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging"));  }
        internal AddressType GetAddressAt(int index) {  return new AddressType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index));  }
        internal XmlNode GetStartingAddressCursor() { return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address"); }
        internal XmlNode GetAdvancedAddressCursor(XmlNode curNode) {  return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode); }
        internal AddressType GetAddressValueAtCursor(XmlNode curNode) {  
            if(curNode == null) throw new XmlException("Out of range"); 
            return new AddressType(curNode);  }
        internal AddressType GetAddress() { return GetAddressAt(0); }
        internal void RemoveAddressAt(int index) {  RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Address", index); }
        internal void RemoveAddress() { RemoveAddressAt(0); }
        /// <summary>
        /// Appends the node of newValue as the last child. An existing Address child stays in
        /// place.
        /// </summary>
        internal XmlNode AddAddress(AddressType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue); }
        internal void InsertAddressAt(AddressType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue); }
        internal void ReplaceAddressAt(AddressType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue); }
        /// <summary>
        /// PrescriberAgent is optional, at most one, and shares the NameType wrapper type rather
        /// than a type of its own.
        /// </summary>
        internal static int PrescriberAgentMinCount { get { return 0; } }
        internal static int PrescriberAgentMaxCount { get { return 1; } }
        internal int PrescriberAgentCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); } }
        /// <summary>
        /// Returns a NameType over the first PrescriberAgent child. Edits through the wrapper
        /// change the live tree.
        /// </summary>
        internal NameType PrescriberAgent { get { return GetPrescriberAgentAt(0); } }
        internal static int GetPrescriberAgentMinCount() { return 0; }
        internal static int GetPrescriberAgentMaxCount() { return 1; }
        internal int GetPrescriberAgentCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); }
        internal bool HasPrescriberAgent() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); }
        /// <summary>
        /// Creates the element under the name PrescriberAgent even though it is wrapped as
        /// NameType, so it is added here under the right tag.
        /// </summary>
        internal NameType NewPrescriberAgent() {  return new NameType(domNode.OwnerDocument.CreateElement("PrescriberAgent", "http://www.surescripts.com/messaging"));  }
        internal NameType GetPrescriberAgentAt(int index) {  return new NameType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index));  }
        internal XmlNode GetStartingPrescriberAgentCursor() { return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); }
        internal XmlNode GetAdvancedPrescriberAgentCursor(XmlNode curNode) {  return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode); }
        internal NameType GetPrescriberAgentValueAtCursor(XmlNode curNode) {  
            if(curNode == null) throw new XmlException("Out of range"); 
            return new NameType(curNode);  }
        internal NameType GetPrescriberAgent() { return GetPrescriberAgentAt(0); }
        internal void RemovePrescriberAgentAt(int index) {  RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index); }
        internal void RemovePrescriberAgent() { RemovePrescriberAgentAt(0); }
        /// <summary>
        /// The element name comes from the string here, not from the NameType, so the appended
        /// child is placed under PrescriberAgent.
        /// </summary>
        internal XmlNode AddPrescriberAgent(NameType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "PrescriberAgent", newValue); }
        internal void InsertPrescriberAgentAt(NameType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue); }
        internal void ReplacePrescriberAgentAt(NameType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue); }
        /// <summary>
        /// CommunicationNumbers is required exactly once.
        /// </summary>
        internal static int CommunicationNumbersMinCount { get { return 1; } }
        internal static int CommunicationNumbersMaxCount { get { return 1; } }
        internal int CommunicationNumbersCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); } }
        internal CommunicationNumbersType CommunicationNumbers { get { return GetCommunicationNumbersAt(0); } }
        internal static int GetCommunicationNumbersMinCount() { return 1; }
        internal static int GetCommunicationNumbersMaxCount() { return 1; }
        internal int GetCommunicationNumbersCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }
        internal bool HasCommunicationNumbers() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }
        /// <summary>
        /// Creates a detached CommunicationNumbers element in the owner document of domNode.
        /// </summary>
        internal CommunicationNumbersType NewCommunicationNumbers() {  return new CommunicationNumbersType(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging"));  }
        internal CommunicationNumbersType GetCommunicationNumbersAt(int index) {  return new CommunicationNumbersType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index));  }
        internal XmlNode GetStartingCommunicationNumbersCursor() { return  GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); }
        internal XmlNode GetAdvancedCommunicationNumbersCursor(XmlNode curNode) {  return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode); }
        internal CommunicationNumbersType GetCommunicationNumbersValueAtCursor(XmlNode curNode) {  
            if(curNode == null) throw new XmlException("Out of range"); 
            return new CommunicationNumbersType(curNode);  }
        internal CommunicationNumbersType GetCommunicationNumbers() { return GetCommunicationNumbersAt(0); }
        internal void RemoveCommunicationNumbersAt(int index) {  RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index); }
        internal void RemoveCommunicationNumbers() { RemoveCommunicationNumbersAt(0); }
        /// <summary>
        /// Appends the node of newValue as the last child under CommunicationNumbers and returns
        /// the node the helper reports.
        /// </summary>
        internal XmlNode AddCommunicationNumbers(CommunicationNumbersType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue); }
        internal void InsertCommunicationNumbersAt(CommunicationNumbersType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue); }
        internal void ReplaceCommunicationNumbersAt(CommunicationNumbersType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue); }
/// <summary>
/// Gives foreach access to the Identification children. It holds only the parent reference, and
/// each GetEnumerator call starts a new, independent walk.
/// </summary>
internal class IdentificationCollection : IEnumerable {
            /// <summary>
            /// Set once from SetCollectionParents. It stays null if a constructor skips that call.
            /// </summary>
            CancelPrescriberType parent;
            internal CancelPrescriberType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            /// <summary>
            /// The typed GetEnumerator lets foreach get MandatoryProviderIDType items without a
            /// cast, while the explicit interface version serves untyped callers.
            /// </summary>
            internal IdentificationEnumerator GetEnumerator() {  return new IdentificationEnumerator(parent); }
        }
        /// <summary>
        /// Walks the parent's Identification children by index, asking the parent for the count and
        /// the item on each step instead of holding a snapshot.
        /// </summary>
        internal class IdentificationEnumerator : System.Collections.IEnumerator {
            readonly CancelPrescriberType parent;
            /// <summary>
            /// Index of the current item. It starts at -1, so Current is only meaningful after
            /// MoveNext has returned true.
            /// </summary>
            int nIndex;
            internal IdentificationEnumerator(CancelPrescriberType par) {
                parent = par; 
                nIndex = -1; 
            }
            /// <summary>
            /// Each read builds a new wrapper through GetIdentificationAt, so reading Current twice
            /// gives two wrapper objects over the same node.
            /// </summary>
            internal MandatoryProviderIDType Current {
                get {  return(parent.GetIdentificationAt(nIndex));  }
            }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Advances first, then compares against the live count. With one Identification child,
            /// the first call gives nIndex 0 and 0 &lt; 1 is true, and the second gives 1 and 1
            /// &lt; 1 is false. Removing children during the walk shifts which node a later index
            /// reaches.
            /// </summary>
            public bool MoveNext() { 
                ++nIndex;
                return(nIndex < parent.IdentificationCount);
            }
            /// <summary>
            /// Untyped access for IEnumerator callers. It returns the same typed value, boxed as
            /// object.
            /// </summary>
            object IEnumerator.Current {
                get {  return(Current);  }
            }
        }
        /// <summary>
        /// Enumerable over the Specialty children. It yields an__10 text values, not node wrappers.
        /// </summary>
        internal class SpecialtyCollection : IEnumerable {
            CancelPrescriberType parent;
            internal CancelPrescriberType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal SpecialtyEnumerator GetEnumerator() {  return new SpecialtyEnumerator(parent); }
        }
        /// <summary>
        /// The same index walk as IdentificationEnumerator, using the Specialty count and indexed
        /// getter.
        /// </summary>
        internal class SpecialtyEnumerator : System.Collections.IEnumerator {
            readonly CancelPrescriberType parent;
            int nIndex;
            internal SpecialtyEnumerator(CancelPrescriberType par) {
                parent = par; 
                nIndex = -1; 
            }
            /// <summary>
            /// Builds a new an__10 from the child's value on each read, so changes to it do not
            /// reach the document.
            /// </summary>
            internal an__10 Current {
                get {  return(parent.GetSpecialtyAt(nIndex));  }
            }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// The count is re-read on every call, so a Specialty appended during the walk is still
            /// reached.
            /// </summary>
            public bool MoveNext() { 
                ++nIndex;
                return(nIndex < parent.SpecialtyCount);
            }
            object IEnumerator.Current {
                get {  return(Current);  }
            }
        }
        /// <summary>
        /// Enumerable over the ClinicName children, yielding an__35 values.
        /// </summary>
        internal class ClinicNameCollection : IEnumerable {
            CancelPrescriberType parent;
            internal CancelPrescriberType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal ClinicNameEnumerator GetEnumerator() {  return new ClinicNameEnumerator(parent); }
        }
        internal class ClinicNameEnumerator : System.Collections.IEnumerator {
            readonly CancelPrescriberType parent;
            int nIndex;
            internal ClinicNameEnumerator(CancelPrescriberType par) {
                parent = par; 
                nIndex = -1; 
            }
            /// <summary>
            /// Reads through GetClinicNameAt, so it uses Node.GetDomNodeValue and not InnerText.
            /// </summary>
            internal an__35 Current {
                get {  return(parent.GetClinicNameAt(nIndex));  }
            }
            public void Reset() { nIndex = -1; }
            public bool MoveNext() { 
                ++nIndex;
                return(nIndex < parent.ClinicNameCount);
            }
            object IEnumerator.Current {
                get {  return(Current);  }
            }
        }
        /// <summary>
        /// Enumerable over the Name children. Each item is a MandatoryNameType over a live node.
        /// </summary>
        internal class NameCollection : IEnumerable {
            CancelPrescriberType parent;
            internal CancelPrescriberType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal NameEnumerator GetEnumerator() {  return new NameEnumerator(parent); }
        }
        internal class NameEnumerator : System.Collections.IEnumerator {
            readonly CancelPrescriberType parent;
            int nIndex;
            internal NameEnumerator(CancelPrescriberType par) {
                parent = par; 
                nIndex = -1; 
            }
            /// <summary>
            /// Each MandatoryNameType wraps the live Name node at nIndex. Edits through it change
            /// the document.
            /// </summary>
            internal MandatoryNameType Current {
                get {  return(parent.GetNameAt(nIndex));  }
            }
            public void Reset() { nIndex = -1; }
            public bool MoveNext() { 
                ++nIndex;
                return(nIndex < parent.NameCount);
            }
            object IEnumerator.Current {
                get {  return(Current);  }
            }
        }
        /// <summary>
        /// Enumerable over the Address children, each returned as an AddressType wrapper.
        /// </summary>
        internal class AddressCollection : IEnumerable {
            CancelPrescriberType parent;
            internal CancelPrescriberType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal AddressEnumerator GetEnumerator() {  return new AddressEnumerator(parent); }
        }
        /// <summary>
        /// Uses the same -1 start and live-count MoveNext as the other enumerators, here with
        /// AddressCount.
        /// </summary>
        internal class AddressEnumerator : System.Collections.IEnumerator {
            readonly CancelPrescriberType parent;
            int nIndex;
            internal AddressEnumerator(CancelPrescriberType par) {
                parent = par; 
                nIndex = -1; 
            }
            internal AddressType Current {
                get {  return(parent.GetAddressAt(nIndex));  }
            }
            public void Reset() { nIndex = -1; }
            public bool MoveNext() { 
                ++nIndex;
                return(nIndex < parent.AddressCount);
            }
            object IEnumerator.Current {
                get {  return(Current);  }
            }
        }
        /// <summary>
        /// Enumerable over the PrescriberAgent children, each wrapped as NameType.
        /// </summary>
        internal class PrescriberAgentCollection : IEnumerable {
            CancelPrescriberType parent;
            internal CancelPrescriberType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal PrescriberAgentEnumerator GetEnumerator() {  return new PrescriberAgentEnumerator(parent); }
        }
        internal class PrescriberAgentEnumerator : System.Collections.IEnumerator {
            readonly CancelPrescriberType parent;
            int nIndex;
            internal PrescriberAgentEnumerator(CancelPrescriberType par) {
                parent = par; 
                nIndex = -1; 
            }
            /// <summary>
            /// Goes through GetPrescriberAgentAt, so only elements named PrescriberAgent are
            /// returned, even though Name children share the wrapper type.
            /// </summary>
            internal NameType Current {
                get {  return(parent.GetPrescriberAgentAt(nIndex));  }
            }
            public void Reset() { nIndex = -1; }
            public bool MoveNext() { 
                ++nIndex;
                return(nIndex < parent.PrescriberAgentCount);
            }
            object IEnumerator.Current {
                get {  return(Current);  }
            }
        }
        /// <summary>
        /// Enumerable over the CommunicationNumbers children.
        /// </summary>
        internal class CommunicationNumbersCollection : IEnumerable {
            CancelPrescriberType parent;
            internal CancelPrescriberType Parent { set { parent = value; } }
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
            internal CommunicationNumbersEnumerator GetEnumerator() {  return new CommunicationNumbersEnumerator(parent); }
        }
        /// <summary>
        /// Walks CommunicationNumbers children by index, with the same reset and MoveNext rules as
        /// the enumerators above.
        /// </summary>
        internal class CommunicationNumbersEnumerator : System.Collections.IEnumerator {
            readonly CancelPrescriberType parent;
            int nIndex;
            internal CommunicationNumbersEnumerator(CancelPrescriberType par) {
                parent = par; 
                nIndex = -1; 
            }
            internal CommunicationNumbersType Current {
                get {  return(parent.GetCommunicationNumbersAt(nIndex));  }
            }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// With no CommunicationNumbers child, the first call moves nIndex to 0 and returns
            /// false because 0 &lt; 0 fails, so foreach never reads Current.
            /// </summary>
            public bool MoveNext() { 
                ++nIndex;
                return(nIndex < parent.CommunicationNumbersCount);
            }
            object IEnumerator.Current {
                get {  return(Current);  }
            }
        }
    }
}
