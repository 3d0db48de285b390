/*
 * Wraps one XML element and gives typed access to its seven child element kinds, all looked up by
 * local name in one fixed messaging namespace. Every read, count, add, insert, replace and remove
 * goes straight to the underlying DOM through base-class helpers, so the wrapper keeps no copy of
 * child data. Complex children come back as new wrapper objects around the child node. Specialty
 * and ClinicName come back as an__10 and an__35 values built from the child's text. Each nested
 * collection and enumerator pair reads the parent's live DOM on every step, so every constructor
 * must attach the collections to the parent first. AdjustPrefix walks the same children and
 * recurses into the complex ones.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    /// <summary>
    /// A view over the DOM node held by the base Node class. Apart from the seven collection
    /// objects it has no instance fields, so two wrappers over the same node see each other's
    /// changes at once.
    /// </summary>
    internal class PrescriberTypeRefillRequest : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
        /// <summary>
        /// Enumerable view over the Identification children. Like the six collection fields after
        /// it, it is created by its field initializer but has no parent until SetCollectionParents
        /// runs. It holds no items itself.
        /// </summary>
        internal PrescriberTypeRefillRequest.IdentificationCollection MyIdentifications = new PrescriberTypeRefillRequest.IdentificationCollection();
        internal PrescriberTypeRefillRequest.SpecialtyCollection MySpecialtys = new PrescriberTypeRefillRequest.SpecialtyCollection();
        internal PrescriberTypeRefillRequest.ClinicNameCollection MyClinicNames = new PrescriberTypeRefillRequest.ClinicNameCollection();
        internal PrescriberTypeRefillRequest.NameCollection MyNames = new PrescriberTypeRefillRequest.NameCollection();
        internal PrescriberTypeRefillRequest.AddressCollection MyAddresss = new PrescriberTypeRefillRequest.AddressCollection();
        internal PrescriberTypeRefillRequest.PrescriberAgentCollection MyPrescriberAgents = new PrescriberTypeRefillRequest.PrescriberAgentCollection();
        /// <summary>
        /// The doubled "ss" is part of the field name as declared. Other code refers to it by this
        /// exact spelling, so renaming it means updating those references.
        /// </summary>
        internal PrescriberTypeRefillRequest.CommunicationNumbersCollection MyCommunicationNumberss = new PrescriberTypeRefillRequest.CommunicationNumbersCollection();
        /// <summary>
        /// Every constructor passes its argument to the matching base constructor and then calls
        /// SetCollectionParents. A new constructor must do the same, or a foreach over any My
        /// collection would give its enumerator a null parent.
        /// </summary>
        internal PrescriberTypeRefillRequest(System.Xml.XmlDocument doc) : base(doc) {
            SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing XmlNode. The wrapper works on that node in place and does not copy it.
        /// </summary>
        internal PrescriberTypeRefillRequest(System.Xml.XmlNode node) : base(node) {
            SetCollectionParents();
        }
        /// <summary>
        /// Accepts another Node wrapper. The base class decides which DOM node the new wrapper
        /// uses.
        /// </summary>
        internal PrescriberTypeRefillRequest(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) {
            SetCollectionParents();
        }
        /// <summary>
        /// Passes a Document wrapper, namespace URI, prefix and local name to the base constructor,
        /// then attaches the collections like the other constructors.
        /// </summary>
        internal PrescriberTypeRefillRequest(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }
        /// <summary>
        /// Calls InternalAdjustPrefix with true on every direct child of each of the seven known
        /// names, in the order they are declared. For the five complex kinds it also wraps the
        /// child and calls that type's AdjustPrefix, so the adjustment reaches their descendants.
        /// Children with other names or namespaces are not visited.
        /// </summary>
        internal override void AdjustPrefix() {
            // Despite its name, FirstChild holds each matching child in turn. The loop stops when
            // GetDomNextChild gives null after the last Identification element. If there are none,
            // the first call gives null and the body never runs.
            for (System.Xml.XmlNode FirstChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification"); FirstChild != null; FirstChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", FirstChild)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(FirstChild, true);
                // The temporary MandatoryProviderIDType wrapper over the same node lets that type
                // adjust its own children. The wrapper is discarded right after the call.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType(FirstChild).AdjustPrefix();
            }
            // Specialty holds only text, so only the element itself is adjusted and there is no
            // recursive call. The ClinicName loop below works the same way.
            for (System.Xml.XmlNode FirstChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty"); FirstChild != null; FirstChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", FirstChild)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(FirstChild, true);
            }
            for (System.Xml.XmlNode FirstChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName"); FirstChild != null; FirstChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", FirstChild)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(FirstChild, true);
            }
            // Name children recurse through NameType. The PrescriberAgent loop below uses the same
            // wrapper type.
            for (System.Xml.XmlNode FirstChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name"); FirstChild != null; FirstChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", FirstChild)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(FirstChild, true);
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType(FirstChild).AdjustPrefix();
            }
            for (System.Xml.XmlNode FirstChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address"); FirstChild != null; FirstChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", FirstChild)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(FirstChild, true);
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType(FirstChild).AdjustPrefix();
            }
            // PrescriberAgent elements are treated as NameType, so they get exactly the same deep
            // adjustment as Name elements.
            for (System.Xml.XmlNode FirstChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent"); FirstChild != null; FirstChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", FirstChild)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(FirstChild, true);
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType(FirstChild).AdjustPrefix();
            }
            // CommunicationNumbers children recurse through their own wrapper type.
            for (System.Xml.XmlNode FirstChild = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers"); FirstChild != null; FirstChild = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", FirstChild)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(FirstChild, true);
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType(FirstChild).AdjustPrefix();
            }
        }
        /// <summary>
        /// Sets an xsi:type attribute with the value PrescriberTypeRefillRequest, in the XML Schema
        /// instance namespace. This marks the element's concrete type in the document.
        /// </summary>
        internal void SetXsiType() {
            // The cast throws InvalidCastException if domNode is not an XmlElement.
            System.Xml.XmlElement DomNodeAsElement = ((System.Xml.XmlElement)(domNode));
            // SetAttribute with a local name and namespace URI overwrites the value of an existing
            // attribute with that name and namespace. Calling it twice leaves one xsi:type, not
            // two.
            DomNodeAsElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "PrescriberTypeRefillRequest");
        }
        /// <summary>
        /// Gives each of the seven collections a back-reference to this wrapper. The collections
        /// get counts and items only through this reference, so it must be set before any of them
        /// is enumerated.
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
        /// Identification is required exactly once: its minimum and maximum are both 1. These
        /// bounds are only reported. AddIdentification and InsertIdentificationAt do not consult
        /// them, so keeping exactly one child is up to the caller.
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
        /// Recounts matching child elements on every read, so the value reflects later adds and
        /// removes. IdentificationEnumerator depends on this.
        /// </summary>
        internal int IdentificationCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
            }
        }
        /// <summary>
        /// Shortcut for index 0, the only position the bounds allow. It returns a new wrapper on
        /// each read.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType Identification {
            get {
                return GetIdentificationAt(0);
            }
        }
        /// <summary>
        /// Method forms of the bound properties above. They return the same constants, as do the
        /// matching pairs for the other six kinds.
        /// </summary>
        internal static int GetIdentificationMinCount() {
            return 1;
        }
        internal static int GetIdentificationMaxCount() {
            return 1;
        }
        /// <summary>
        /// Same DOM query as IdentificationCount. Either form can be used.
        /// </summary>
        internal int GetIdentificationCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
        }
        /// <summary>
        /// True when at least one Identification child is present. Check it before
        /// GetIdentification, because index 0 has no match when the element is missing.
        /// </summary>
        internal bool HasIdentification() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
        }
        /// <summary>
        /// Creates an Identification element in the same owner document and wraps it. Like any
        /// element from CreateElement, it has no parent when returned. The Add, Insert and Replace
        /// methods take such a wrapper.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType NewIdentification() {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("Identification", "http://www.surescripts.com/messaging")))));
        }
        /// <summary>
        /// The index counts only Identification elements in the messaging namespace. For example,
        /// with children Name then Identification, index 0 selects the Identification. Each call
        /// builds a new wrapper over the found node.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType GetIdentificationAt(int index) {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index)));
        }
        /// <summary>
        /// Start of a cursor walk. Read each position with GetIdentificationValueAtCursor and step
        /// with GetAdvancedIdentificationCursor until the cursor is null, the same pattern
        /// AdjustPrefix uses.
        /// </summary>
        internal System.Xml.XmlNode GetStartingIdentificationCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification");
        }
        internal System.Xml.XmlNode GetAdvancedIdentificationCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", curNode);
        }
        /// <summary>
        /// A null cursor means the walk has passed the last match. Reading it throws XmlException
        /// with the message "Out of range" instead of wrapping null.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType GetIdentificationValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType(curNode));
        }
        /// <summary>
        /// Same as the Identification property, index 0.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType GetIdentification() {
            return GetIdentificationAt(0);
        }
        /// <summary>
        /// The index counts Identification children only, as in GetIdentificationAt. Removing the
        /// only one leaves the element below its minimum of one, and nothing here checks that.
        /// </summary>
        internal void RemoveIdentificationAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Identification", index);
        }
        /// <summary>
        /// Removes the first Identification, the only one the bounds allow.
        /// </summary>
        internal void RemoveIdentification() {
            RemoveIdentificationAt(0);
        }
        /// <summary>
        /// Returns the XmlNode produced by AppendDomElement, so the caller can reach the element
        /// that was placed.
        /// </summary>
        internal System.Xml.XmlNode AddIdentification(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Identification", newValue);
        }
        /// <summary>
        /// The index counts only Identification siblings, matching GetIdentificationAt. Note that
        /// the value comes before the index in this signature.
        /// </summary>
        internal void InsertIdentificationAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
        }
        /// <summary>
        /// Replaces the Identification at the given index with newValue, through the base
        /// ReplaceDomElementAt helper.
        /// </summary>
        internal void ReplaceIdentificationAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Identification", index, newValue);
        }
        /// <summary>
        /// Specialty is optional and may appear at most once: its bounds are 0 and 1.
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
        /// <summary>
        /// Recounted on each read. SpecialtyEnumerator uses this to decide when to stop.
        /// </summary>
        internal int SpecialtyCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
            }
        }
        /// <summary>
        /// Reads index 0. Because this element is optional, check HasSpecialty first.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 Specialty {
            get {
                return GetSpecialtyAt(0);
            }
        }
        internal static int GetSpecialtyMinCount() {
            return 0;
        }
        internal static int GetSpecialtyMaxCount() {
            return 1;
        }
        internal int GetSpecialtyCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
        }
        internal bool HasSpecialty() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
        }
        /// <summary>
        /// Unlike the complex kinds, this returns an__10 built with no DOM node. It reaches the XML
        /// only when its ToString text is written by AddSpecialty, InsertSpecialtyAt or
        /// ReplaceSpecialtyAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 NewSpecialty() {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10();
        }
        /// <summary>
        /// Builds an an__10 from the value GetDomNodeValue reads from the matched child. No node is
        /// passed to it, so a changed value must be written back with ReplaceSpecialtyAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 GetSpecialtyAt(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index)));
        }
        internal System.Xml.XmlNode GetStartingSpecialtyCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty");
        }
        internal System.Xml.XmlNode GetAdvancedSpecialtyCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", curNode);
        }
        /// <summary>
        /// Null cursor throws XmlException. Otherwise the value is built from curNode.InnerText,
        /// whereas GetSpecialtyAt goes through GetDomNodeValue.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 GetSpecialtyValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10(curNode.InnerText);
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 GetSpecialty() {
            return GetSpecialtyAt(0);
        }
        /// <summary>
        /// Removes by position among Specialty children only. Index 0 is the only position the
        /// bounds allow.
        /// </summary>
        internal void RemoveSpecialtyAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index);
        }
        internal void RemoveSpecialty() {
            RemoveSpecialtyAt(0);
        }
        /// <summary>
        /// Returns null and writes nothing when newValue.IsNull() is true, so callers must check
        /// the result for null. Otherwise the new child's text is newValue.ToString().
        /// </summary>
        internal System.Xml.XmlNode AddSpecialty(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 newValue) {
            if (!newValue.IsNull()) {
                return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", newValue.ToString());
            }
            return null;
        }
        /// <summary>
        /// Same IsNull guard as AddSpecialty. A null value inserts nothing and gives no sign that
        /// it was skipped.
        /// </summary>
        internal void InsertSpecialtyAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 newValue, int index) {
            if (!newValue.IsNull()) {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
            }
        }
        /// <summary>
        /// There is no IsNull check here: the text written is whatever newValue.ToString() returns.
        /// </summary>
        internal void ReplaceSpecialtyAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 newValue, int index) {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Specialty", index, newValue.ToString());
        }
        /// <summary>
        /// ClinicName is optional and may appear at most once: its bounds are 0 and 1.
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
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
            }
        }
        /// <summary>
        /// Reads index 0 as an an__35. Check HasClinicName first, since the element may be absent.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 ClinicName {
            get {
                return GetClinicNameAt(0);
            }
        }
        internal static int GetClinicNameMinCount() {
            return 0;
        }
        internal static int GetClinicNameMaxCount() {
            return 1;
        }
        internal int GetClinicNameCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
        }
        internal bool HasClinicName() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
        }
        /// <summary>
        /// Returns an an__35 with no DOM node. It becomes XML only through AddClinicName,
        /// InsertClinicNameAt or ReplaceClinicNameAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 NewClinicName() {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35();
        }
        /// <summary>
        /// Builds an an__35 from the value GetDomNodeValue reads from the matched ClinicName child.
        /// The result holds no link to the node.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 GetClinicNameAt(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index)));
        }
        internal System.Xml.XmlNode GetStartingClinicNameCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName");
        }
        internal System.Xml.XmlNode GetAdvancedClinicNameCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", curNode);
        }
        /// <summary>
        /// Null cursor throws XmlException. Otherwise the value comes from InnerText, as in the
        /// Specialty cursor read.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 GetClinicNameValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35(curNode.InnerText);
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 GetClinicName() {
            return GetClinicNameAt(0);
        }
        internal void RemoveClinicNameAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index);
        }
        internal void RemoveClinicName() {
            RemoveClinicNameAt(0);
        }
        /// <summary>
        /// When newValue.IsNull() is true, nothing is appended and null is returned. Otherwise the
        /// text written is newValue.ToString().
        /// </summary>
        internal System.Xml.XmlNode AddClinicName(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 newValue) {
            if (!newValue.IsNull()) {
                return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", newValue.ToString());
            }
            return null;
        }
        /// <summary>
        /// Skips the insert silently for a null value, like InsertSpecialtyAt.
        /// </summary>
        internal void InsertClinicNameAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 newValue, int index) {
            if (!newValue.IsNull()) {
                InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
            }
        }
        /// <summary>
        /// Writes newValue.ToString() at the given ClinicName position without an IsNull check.
        /// </summary>
        internal void ReplaceClinicNameAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 newValue, int index) {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicName", index, newValue.ToString());
        }
        /// <summary>
        /// Name is required exactly once, like Identification: both bounds are 1.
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
        /// <summary>
        /// Counts only Name elements in the messaging namespace. A PrescriberAgent child uses the
        /// same wrapper type but is not counted here.
        /// </summary>
        internal int NameCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
            }
        }
        /// <summary>
        /// Index 0 wrapped as NameType. It has no match when Name is missing, so check HasName
        /// first.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType Name {
            get {
                return GetNameAt(0);
            }
        }
        internal static int GetNameMinCount() {
            return 1;
        }
        internal static int GetNameMaxCount() {
            return 1;
        }
        internal int GetNameCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
        }
        internal bool HasName() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
        }
        /// <summary>
        /// Creates an element with local name Name in the owner document. NameType is also used for
        /// PrescriberAgent, so the element's name comes from this method, not from the wrapper
        /// type.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType NewName() {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("Name", "http://www.surescripts.com/messaging")))));
        }
        /// <summary>
        /// Wraps the index-th Name child in a new NameType each call, so changes made through the
        /// result change the document.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType GetNameAt(int index) {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", index)));
        }
        internal System.Xml.XmlNode GetStartingNameCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name");
        }
        internal System.Xml.XmlNode GetAdvancedNameCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", curNode);
        }
        /// <summary>
        /// Null cursor throws XmlException. Otherwise the node is wrapped as NameType.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType GetNameValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType(curNode));
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType GetName() {
            return GetNameAt(0);
        }
        /// <summary>
        /// Removing the only Name leaves the element below its minimum of one, and the bounds are
        /// not checked.
        /// </summary>
        internal void RemoveNameAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Name", index);
        }
        internal void RemoveName() {
            RemoveNameAt(0);
        }
        /// <summary>
        /// Appends a Name element built from the NameType value and returns the node from
        /// AppendDomElement.
        /// </summary>
        internal System.Xml.XmlNode AddName(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Name", newValue);
        }
        internal void InsertNameAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
        }
        /// <summary>
        /// Replaces the Name at the given index with newValue, through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceNameAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Name", index, newValue);
        }
        /// <summary>
        /// Address is optional and may appear at most once: its bounds are 0 and 1.
        /// </summary>
        internal static int AddressMinCount {
            get {
                return 0;
            }
        }
        internal static int AddressMaxCount {
            get {
                return 1;
            }
        }
        internal int AddressCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
            }
        }
        /// <summary>
        /// Index 0 wrapped as AddressType. Since Address is optional, check HasAddress first.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType Address {
            get {
                return GetAddressAt(0);
            }
        }
        internal static int GetAddressMinCount() {
            return 0;
        }
        internal static int GetAddressMaxCount() {
            return 1;
        }
        internal int GetAddressCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
        }
        internal bool HasAddress() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
        }
        /// <summary>
        /// Creates an Address element in the same owner document and wraps it. It has no parent
        /// until it is handed to one of the Address write methods.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType NewAddress() {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("Address", "http://www.surescripts.com/messaging")))));
        }
        /// <summary>
        /// A new AddressType wrapper over the index-th Address child. The node is not copied.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType GetAddressAt(int index) {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index)));
        }
        internal System.Xml.XmlNode GetStartingAddressCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address");
        }
        internal System.Xml.XmlNode GetAdvancedAddressCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", curNode);
        }
        /// <summary>
        /// Null cursor throws XmlException. Otherwise the Address node is wrapped in place.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType GetAddressValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType(curNode));
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType GetAddress() {
            return GetAddressAt(0);
        }
        /// <summary>
        /// The index counts Address children only. Index 0 is the only position the bounds allow.
        /// </summary>
        internal void RemoveAddressAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Address", index);
        }
        internal void RemoveAddress() {
            RemoveAddressAt(0);
        }
        /// <summary>
        /// Appends an Address element from newValue without checking the maximum of one, and
        /// returns the node from AppendDomElement.
        /// </summary>
        internal System.Xml.XmlNode AddAddress(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Address", newValue);
        }
        internal void InsertAddressAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
        }
        /// <summary>
        /// Replaces the Address at the given position with newValue.
        /// </summary>
        internal void ReplaceAddressAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Address", index, newValue);
        }
        /// <summary>
        /// PrescriberAgent is optional with at most one occurrence: its bounds are 0 and 1. Its
        /// values use NameType, the same type as Name.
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
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
            }
        }
        /// <summary>
        /// Index 0 wrapped as NameType. Check HasPrescriberAgent before reading.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType PrescriberAgent {
            get {
                return GetPrescriberAgentAt(0);
            }
        }
        internal static int GetPrescriberAgentMinCount() {
            return 0;
        }
        internal static int GetPrescriberAgentMaxCount() {
            return 1;
        }
        internal int GetPrescriberAgentCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
        }
        internal bool HasPrescriberAgent() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
        }
        /// <summary>
        /// Same NameType wrapper as NewName, but the element is created with local name
        /// PrescriberAgent. Pass it to the PrescriberAgent methods, not the Name methods.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType NewPrescriberAgent() {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("PrescriberAgent", "http://www.surescripts.com/messaging")))));
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType GetPrescriberAgentAt(int index) {
            // Finds the index-th PrescriberAgent element, ignoring Name elements, and wraps it as
            // NameType.
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index)));
        }
        internal System.Xml.XmlNode GetStartingPrescriberAgentCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent");
        }
        internal System.Xml.XmlNode GetAdvancedPrescriberAgentCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", curNode);
        }
        /// <summary>
        /// Null cursor throws XmlException. Otherwise the PrescriberAgent node is wrapped as
        /// NameType.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType GetPrescriberAgentValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType(curNode));
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType GetPrescriberAgent() {
            return GetPrescriberAgentAt(0);
        }
        internal void RemovePrescriberAgentAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PrescriberAgent", index);
        }
        internal void RemovePrescriberAgent() {
            RemovePrescriberAgentAt(0);
        }
        /// <summary>
        /// Appends under the name PrescriberAgent even though the value type is NameType. It
        /// returns the node from AppendDomElement.
        /// </summary>
        internal System.Xml.XmlNode AddPrescriberAgent(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "PrescriberAgent", newValue);
        }
        internal void InsertPrescriberAgentAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue);
        }
        internal void ReplacePrescriberAgentAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "PrescriberAgent", index, newValue);
        }
        /// <summary>
        /// CommunicationNumbers is optional and may appear at most once: its bounds are 0 and 1.
        /// </summary>
        internal static int CommunicationNumbersMinCount {
            get {
                return 0;
            }
        }
        internal static int CommunicationNumbersMaxCount {
            get {
                return 1;
            }
        }
        internal int CommunicationNumbersCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
            }
        }
        /// <summary>
        /// Index 0 wrapped as CommunicationNumbersType. Check HasCommunicationNumbers first.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType CommunicationNumbers {
            get {
                return GetCommunicationNumbersAt(0);
            }
        }
        internal static int GetCommunicationNumbersMinCount() {
            return 0;
        }
        internal static int GetCommunicationNumbersMaxCount() {
            return 1;
        }
        internal int GetCommunicationNumbersCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
        }
        internal bool HasCommunicationNumbers() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
        }
        /// <summary>
        /// Creates a CommunicationNumbers element in the owner document and wraps it. It has no
        /// parent when returned.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType NewCommunicationNumbers() {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType(((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("CommunicationNumbers", "http://www.surescripts.com/messaging")))));
        }
        /// <summary>
        /// Wraps the index-th CommunicationNumbers child in a new CommunicationNumbersType on every
        /// call.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType GetCommunicationNumbersAt(int index) {
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index)));
        }
        internal System.Xml.XmlNode GetStartingCommunicationNumbersCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers");
        }
        internal System.Xml.XmlNode GetAdvancedCommunicationNumbersCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", curNode);
        }
        /// <summary>
        /// Null cursor throws XmlException. Otherwise the CommunicationNumbers node is wrapped.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType GetCommunicationNumbersValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return (new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType(curNode));
        }
        internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType GetCommunicationNumbers() {
            return GetCommunicationNumbersAt(0);
        }
        internal void RemoveCommunicationNumbersAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "CommunicationNumbers", index);
        }
        internal void RemoveCommunicationNumbers() {
            RemoveCommunicationNumbersAt(0);
        }
        /// <summary>
        /// Appends a CommunicationNumbers element and returns its node. It does not consult the
        /// maximum of one.
        /// </summary>
        internal System.Xml.XmlNode AddCommunicationNumbers(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "CommunicationNumbers", newValue);
        }
        internal void InsertCommunicationNumbersAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
        }
        /// <summary>
        /// Replaces the CommunicationNumbers at the given index with newValue.
        /// </summary>
        internal void ReplaceCommunicationNumbersAt(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "CommunicationNumbers", index, newValue);
        }
        /// <summary>
        /// Lets foreach run over the Identification children. It keeps only the parent reference
        /// and makes a new enumerator on each GetEnumerator call, so separate loops each keep their
        /// own position.
        /// </summary>
        internal class IdentificationCollection : System.Collections.IEnumerable {
            /// <summary>
            /// Set once by SetCollectionParents through the setter below. It cannot be readonly
            /// because it is assigned after construction.
            /// </summary>
            private GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest Parent {
                set {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            /// <summary>
            /// The typed GetEnumerator that foreach binds to, so the loop variable is a
            /// MandatoryProviderIDType rather than an object.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.IdentificationEnumerator GetEnumerator() {
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.IdentificationEnumerator(parent);
            }
        }
        /// <summary>
        /// Index-based enumerator. MoveNext advances nIndex and compares it with the parent's live
        /// count, and Current fetches that index again on every read.
        /// </summary>
        internal class IdentificationEnumerator : System.Collections.IEnumerator {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            /// <summary>
            /// Position among matching children, with -1 meaning before the first. MoveNext must be
            /// called before Current.
            /// </summary>
            private int nIndex;
            internal IdentificationEnumerator(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest par) {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Builds a new wrapper on each read. Before the first MoveNext, or after MoveNext
            /// returns false, the index has no matching child.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.MandatoryProviderIDType Current {
                get {
                    return parent.GetIdentificationAt(nIndex);
                }
            }
            /// <summary>
            /// Returns to the start position. nIndex is the only state, so nothing else needs
            /// resetting.
            /// </summary>
            public void Reset() {
                nIndex = -1;
            }
            /// <summary>
            /// Example with one Identification child: nIndex goes from -1 to 0, and 0 &lt; 1 gives
            /// true. The next call gives 1 &lt; 1, which is false. Because the count is read again
            /// each time, removing a child during the loop shortens the walk.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.IdentificationCount);
            }
            /// <summary>
            /// Non-generic Current for IEnumerator. It returns the same typed value as an object.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        /// <summary>
        /// foreach support for the optional Specialty child. It keeps only the parent reference and
        /// gives each loop its own enumerator.
        /// </summary>
        internal class SpecialtyCollection : System.Collections.IEnumerable {
            private GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest Parent {
                set {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.SpecialtyEnumerator GetEnumerator() {
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.SpecialtyEnumerator(parent);
            }
        }
        /// <summary>
        /// Works the same way as IdentificationEnumerator, but yields an__10 values built from
        /// text.
        /// </summary>
        internal class SpecialtyEnumerator : System.Collections.IEnumerator {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            private int nIndex;
            internal SpecialtyEnumerator(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest par) {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Each read builds a new an__10 from the child's value through GetSpecialtyAt.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__10 Current {
                get {
                    return parent.GetSpecialtyAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            /// <summary>
            /// With no Specialty child, the first call gives 0 &lt; 0, which is false, so a foreach
            /// body runs zero times.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.SpecialtyCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        /// <summary>
        /// foreach support for ClinicName children, through the parent reference set in
        /// SetCollectionParents.
        /// </summary>
        internal class ClinicNameCollection : System.Collections.IEnumerable {
            private GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest Parent {
                set {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.ClinicNameEnumerator GetEnumerator() {
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.ClinicNameEnumerator(parent);
            }
        }
        /// <summary>
        /// Yields an__35 values for ClinicName children, one index at a time.
        /// </summary>
        internal class ClinicNameEnumerator : System.Collections.IEnumerator {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            private int nIndex;
            internal ClinicNameEnumerator(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest par) {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Reads the current ClinicName again on each access, through GetClinicNameAt.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.an__35 Current {
                get {
                    return parent.GetClinicNameAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            /// <summary>
            /// Example with one ClinicName: the first call gives 0 &lt; 1, true. The second gives 1
            /// &lt; 1, false.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.ClinicNameCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        /// <summary>
        /// foreach support for Name children. It holds no items, only the parent reference.
        /// </summary>
        internal class NameCollection : System.Collections.IEnumerable {
            private GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest Parent {
                set {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.NameEnumerator GetEnumerator() {
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.NameEnumerator(parent);
            }
        }
        /// <summary>
        /// Yields NameType wrappers for Name children only. PrescriberAgent elements are not
        /// included.
        /// </summary>
        internal class NameEnumerator : System.Collections.IEnumerator {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            private int nIndex;
            internal NameEnumerator(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest par) {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// A new NameType over the current Name node on every read.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType Current {
                get {
                    return parent.GetNameAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            /// <summary>
            /// Compares against NameCount, which is read again on every call. Adding a Name during
            /// the loop lengthens the walk.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.NameCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        /// <summary>
        /// foreach support for the optional Address child.
        /// </summary>
        internal class AddressCollection : System.Collections.IEnumerable {
            private GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest Parent {
                set {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.AddressEnumerator GetEnumerator() {
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.AddressEnumerator(parent);
            }
        }
        /// <summary>
        /// Yields AddressType wrappers by index over the Address children.
        /// </summary>
        internal class AddressEnumerator : System.Collections.IEnumerator {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            private int nIndex;
            internal AddressEnumerator(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest par) {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Gets the Address at nIndex again through GetAddressAt on each read.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.AddressType Current {
                get {
                    return parent.GetAddressAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            /// <summary>
            /// With no Address child, the first call gives 0 &lt; 0, false, so the loop does not
            /// run.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.AddressCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        /// <summary>
        /// foreach support for the PrescriberAgent child, which uses the NameType value type.
        /// </summary>
        internal class PrescriberAgentCollection : System.Collections.IEnumerable {
            private GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest Parent {
                set {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.PrescriberAgentEnumerator GetEnumerator() {
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.PrescriberAgentEnumerator(parent);
            }
        }
        /// <summary>
        /// Yields NameType wrappers, but only for PrescriberAgent elements.
        /// </summary>
        internal class PrescriberAgentEnumerator : System.Collections.IEnumerator {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            private int nIndex;
            internal PrescriberAgentEnumerator(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest par) {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Gets the PrescriberAgent at nIndex again on each read.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.NameType Current {
                get {
                    return parent.GetPrescriberAgentAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            /// <summary>
            /// Compares against PrescriberAgentCount, not NameCount, so Name elements never extend
            /// this walk.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PrescriberAgentCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        /// <summary>
        /// foreach support for the optional CommunicationNumbers child.
        /// </summary>
        internal class CommunicationNumbersCollection : System.Collections.IEnumerable {
            private GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest Parent {
                set {
                    parent = value;
                }
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.CommunicationNumbersEnumerator GetEnumerator() {
                return new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest.CommunicationNumbersEnumerator(parent);
            }
        }
        /// <summary>
        /// Yields CommunicationNumbersType wrappers by index.
        /// </summary>
        internal class CommunicationNumbersEnumerator : System.Collections.IEnumerator {
            private readonly GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest parent;
            private int nIndex;
            internal CommunicationNumbersEnumerator(GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PrescriberTypeRefillRequest par) {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// A new wrapper over the CommunicationNumbers node at nIndex on each read.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.CommunicationNumbersType Current {
                get {
                    return parent.GetCommunicationNumbersAt(nIndex);
                }
            }
            public void Reset() {
                nIndex = -1;
            }
            /// <summary>
            /// Example with one CommunicationNumbers child: the first call gives 0 &lt; 1, true.
            /// The second gives 1 &lt; 1, false, which ends the loop.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.CommunicationNumbersCount);
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
    }
}
