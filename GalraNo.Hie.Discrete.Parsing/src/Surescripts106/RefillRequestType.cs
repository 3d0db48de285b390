/*
 * Wraps one XML element in the messaging namespace as a refill request and exposes its ten kinds
 * of child element through one repeated family of accessors: fixed count bounds, live counts,
 * indexed and cursor-based reads, and append, insert, replace and remove. Each accessor goes
 * straight to the underlying DOM through base-class helpers, filtered by element node type, the
 * messaging namespace and a local name. The class keeps no copy of child values, so every call
 * queries the tree again. Reads return a newly built child wrapper around the matched node. The
 * constructors link ten nested collection objects back to this instance, and their enumerators
 * walk the live children by index. AdjustPrefix visits all ten child kinds in a fixed order and
 * recurses into each wrapped child.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System.Xml;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    
    /// <summary>
    /// Apart from what the base holds, the only per-instance state is the ten collection fields
    /// below. Each of them carries nothing but a back-reference to this instance, so all child data
    /// lives in the DOM.
    /// </summary>
    internal class RefillRequestType : Node {
        /// <summary>
        /// Each collection is created with the instance but has no parent until
        /// SetCollectionParents runs in the constructor body. Until then an enumerator it hands out
        /// would hold a null parent, and its first MoveNext would throw a NullReferenceException
        /// when reading the count.
        /// </summary>
        internal RequestCollection MyRequests = new RequestCollection();
        internal PharmacyCollection MyPharmacys = new PharmacyCollection();
        internal PrescriberCollection MyPrescribers = new PrescriberCollection();
        internal SupervisorCollection MySupervisors = new SupervisorCollection();
        internal FacilityCollection MyFacilitys = new FacilityCollection();
        internal PatientCollection MyPatients = new PatientCollection();
        internal MedicationPrescribedCollection MyMedicationPrescribeds = new MedicationPrescribedCollection();
        internal MedicationDispensedCollection MyMedicationDispenseds = new MedicationDispensedCollection();
        internal ObservationCollection MyObservations = new ObservationCollection();
        internal BenefitsCoordinationCollection MyBenefitsCoordinations = new BenefitsCoordinationCollection();
        /// <summary>
        /// All four constructors pass their argument unchanged to the base class and then wire the
        /// collections. Any added constructor must also call SetCollectionParents, or foreach over
        /// the My* fields fails at the first MoveNext.
        /// </summary>
        internal RefillRequestType(XmlDocument doc) : 
                base(doc) {
            this.SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing DOM node, for example one found while walking a parent's children. The
        /// same collection wiring follows.
        /// </summary>
        internal RefillRequestType(XmlNode node) : 
                base(node) {
            this.SetCollectionParents();
        }
        /// <summary>
        /// Builds from another Node wrapper. What is shared with that wrapper is decided by the
        /// base constructor.
        /// </summary>
        internal RefillRequestType(Node node) : 
                base(node) {
            this.SetCollectionParents();
        }
        /// <summary>
        /// Takes the owning Document plus a namespace URI, prefix and element name, all forwarded
        /// to the base. The collections are wired afterwards exactly as in the other constructors.
        /// </summary>
        internal RefillRequestType(Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            this.SetCollectionParents();
        }
        // Adjust prefixes considering this node as new root.
        internal override void AdjustPrefix() {
            // Walks the Request children with the first/next cursor pair until the cursor comes
            // back null. Each node is first adjusted here, with true passed as the second
            // argument, and then wrapped so that the wrapper's own AdjustPrefix can handle its
            // descendants. The same two steps repeat for all ten element kinds in declaration
            // order. With one Request and one Pharmacy present, the whole Request subtree is
            // handled before the Pharmacy subtree.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode)) {
                InternalAdjustPrefix(curNode, true);
                ShortRequestType InstanceShortRequestType = new ShortRequestType(curNode);
                InstanceShortRequestType.AdjustPrefix();
            }
            // Pharmacy nodes are wrapped as MandatoryAddressPharmacyType, so the descent into them
            // goes through that type's AdjustPrefix.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode)) {
                InternalAdjustPrefix(curNode, true);
                MandatoryAddressPharmacyType InstanceMandatoryAddressPharmacyType = new MandatoryAddressPharmacyType(curNode);
                InstanceMandatoryAddressPharmacyType.AdjustPrefix();
            }
            // Prescriber nodes use the refill-specific prescriber wrapper, which is also the type
            // returned by the Prescriber accessors below.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode)) {
                InternalAdjustPrefix(curNode, true);
                PrescriberTypeRefillRequest InstancePrescriberTypeRefillRequest = new PrescriberTypeRefillRequest(curNode);
                InstancePrescriberTypeRefillRequest.AdjustPrefix();
            }
            // Supervisor is optional, so on an element without one this loop's start cursor is
            // null and the body never runs.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode)) {
                InternalAdjustPrefix(curNode, true);
                SupervisorTypeRefillRequest InstanceSupervisorTypeRefillRequest = new SupervisorTypeRefillRequest(curNode);
                InstanceSupervisorTypeRefillRequest.AdjustPrefix();
            }
            // Facility nodes are wrapped as MandatoryFaciltyType, the same type the Facility
            // accessors return.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode)) {
                InternalAdjustPrefix(curNode, true);
                MandatoryFaciltyType InstanceMandatoryFaciltyType = new MandatoryFaciltyType(curNode);
                InstanceMandatoryFaciltyType.AdjustPrefix();
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode)) {
                InternalAdjustPrefix(curNode, true);
                PatientType InstancePatientType = new PatientType(curNode);
                InstancePatientType.AdjustPrefix();
            }
            // The two medication loops use distinct wrapper types for prescribed and dispensed
            // medication, matching the accessor groups further down.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode)) {
                InternalAdjustPrefix(curNode, true);
                RefillRequestPrescribedMedicationType InstanceRefillRequestPrescribedMedicationType = new RefillRequestPrescribedMedicationType(curNode);
                InstanceRefillRequestPrescribedMedicationType.AdjustPrefix();
            }
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", curNode)) {
                InternalAdjustPrefix(curNode, true);
                RefillRequestDispensedMedicationType InstanceRefillRequestDispensedMedicationType = new RefillRequestDispensedMedicationType(curNode);
                InstanceRefillRequestDispensedMedicationType.AdjustPrefix();
            }
            // Observation is optional, like Supervisor and Facility, so this loop may run zero
            // times.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode)) {
                InternalAdjustPrefix(curNode, true);
                ObservationType InstanceObservationType = new ObservationType(curNode);
                InstanceObservationType.AdjustPrefix();
            }
            // BenefitsCoordination can occur up to three times. The loop visits every occurrence
            // rather than only the first, so all of them receive the prefix adjustment.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); (curNode != null); curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode)) {
                InternalAdjustPrefix(curNode, true);
                BenefitsCoordinationType InstanceBenefitsCoordinationType = new BenefitsCoordinationType(curNode);
                InstanceBenefitsCoordinationType.AdjustPrefix();
            }
        }
        
        /// <summary>
        /// Marks this element with xsi:type RefillRequest by setting the attribute with local name
        /// type in the XML Schema instance namespace. XmlDocument picks or reuses a prefix for that
        /// namespace. Calling it again overwrites the same attribute rather than adding a second
        /// one.
        /// </summary>
        internal void SetXsiType() {
            // The cast assumes the wrapped node is an element. Any other node kind throws
            // InvalidCastException here, before the attribute is touched.
            XmlElement el = ((XmlElement)(this.domNode));
            el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RefillRequest");
        }
        
        /// <summary>
        /// Gives every collection its back-reference. The enumerators they create read counts and
        /// items only through this instance. The order of the assignments does not matter, but
        /// leaving one out breaks enumeration of that collection.
        /// </summary>
        private void SetCollectionParents() {
            this.MyRequests.Parent = this;
            this.MyPharmacys.Parent = this;
            this.MyPrescribers.Parent = this;
            this.MySupervisors.Parent = this;
            this.MyFacilitys.Parent = this;
            this.MyPatients.Parent = this;
            this.MyMedicationPrescribeds.Parent = this;
            this.MyMedicationDispenseds.Parent = this;
            this.MyObservations.Parent = this;
            this.MyBenefitsCoordinations.Parent = this;
        }
        
        /// <summary>
        /// Request is optional and single, with bounds 0 and 1. These are fixed constants: the add
        /// and insert methods below never read them. Code that must keep at most one Request checks
        /// RequestCount or HasRequest before appending.
        /// </summary>
        internal static int RequestMinCount {
            get {
                return 0;
            }
        }
        
        internal static int RequestMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counts matching children in the live DOM on each call. The value changes as soon as a
        /// Request is added or removed, which the RequestEnumerator relies on to know where to
        /// stop.
        /// </summary>
        internal int RequestCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
            }
        }
        
        /// <summary>
        ///Gets the value of the Request element.
        ///</summary>
        internal ShortRequestType Request {
            // Shortcut for index 0, identical to GetRequest. Because the element is optional,
            // callers check HasRequest first. What the base lookup yields for an index with no
            // matching child is decided there, and the result is wrapped anyway.
            get {
                return this.GetRequestAt(0);
            }
        }
        
        /// <summary>
        /// The method forms of the bounds duplicate the static properties above and must be kept
        /// equal to them when a bound changes.
        /// </summary>
        internal static int GetRequestMinCount() {
            return 0;
        }
        
        internal static int GetRequestMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Same query as the RequestCount property, kept as a method for callers that use the
        /// Get-prefixed style.
        /// </summary>
        internal int GetRequestCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }
        
        /// <summary>
        /// Presence test through the same namespace and name filter that every other Request
        /// accessor uses.
        /// </summary>
        internal bool HasRequest() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }
        
        /// <summary>
        /// Creates a detached Request element in this node's owner document, in the messaging
        /// namespace with no prefix, and wraps it. Nothing links it into the tree until it is
        /// passed to AddRequest, InsertRequestAt or ReplaceRequestAt. Taking the owner document
        /// keeps the new node in the same document as this element.
        /// </summary>
        internal ShortRequestType NewRequest() {
            return new ShortRequestType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// The index is passed along with the element, namespace and name filter, so it selects
        /// among Request children only, not among all children. Each call builds a new wrapper.
        /// </summary>
        internal ShortRequestType GetRequestAt(int index) {
            return new ShortRequestType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
        }
        
        /// <summary>
        /// Starting point for manual iteration: loop while the node is non-null, read with
        /// GetRequestValueAtCursor and step with GetAdvancedRequestCursor, as AdjustPrefix does. A
        /// null start ends such a loop before its first pass.
        /// </summary>
        internal System.Xml.XmlNode GetStartingRequestCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }
        
        /// <summary>
        /// Hands the current node back to the base so it can find the next Request sibling after
        /// it. The cursor must come from this element's own cursor calls.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedRequestCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
        }
        
        /// <summary>
        /// A null cursor means the walk has passed the last match, so it is rejected with an
        /// XmlException instead of wrapping null. Any non-null node is wrapped without checking its
        /// name.
        /// </summary>
        internal ShortRequestType GetRequestValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new ShortRequestType(curNode);
        }
        
        /// <summary>
        /// Same as the Request property, reading index 0.
        /// </summary>
        internal ShortRequestType GetRequest() {
            return this.GetRequestAt(0);
        }
        
        /// <summary>
        /// Removes by position among Request children. The outcome for an index with no match is
        /// left to the base helper.
        /// </summary>
        internal void RemoveRequestAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
        }
        
        /// <summary>
        /// Removes only the first Request. Under the 0..1 bound that is the only one, but if a
        /// document carries extra Request elements the rest remain.
        /// </summary>
        internal void RemoveRequest() {
            this.RemoveRequestAt(0);
        }
        
        /// <summary>
        /// Appends through the base helper and returns the XmlNode it reports, which callers can
        /// use as a cursor or keep as a handle.
        /// </summary>
        internal System.Xml.XmlNode AddRequest(ShortRequestType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
        }
        
        /// <summary>
        /// Insert and replace take the value first and the index second, while the base helpers
        /// take the index before the value. That swap must be kept when another element kind is
        /// added in the same style.
        /// </summary>
        internal void InsertRequestAt(ShortRequestType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }
        
        internal void ReplaceRequestAt(ShortRequestType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }
        
        /// <summary>
        /// Pharmacy is mandatory and single, with bounds 1 and 1, so a conforming refill request
        /// carries exactly one. The shown methods can still remove it or append a second, so
        /// PharmacyCount is the way to check.
        /// </summary>
        internal static int PharmacyMinCount {
            get {
                return 1;
            }
        }
        
        internal static int PharmacyMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count. In a conforming document it is 1, and 0 means the required element is
        /// missing.
        /// </summary>
        internal int PharmacyCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
            }
        }
        
        /// <summary>
        ///Gets the value of the Pharmacy element.
        ///</summary>
        internal MandatoryAddressPharmacyType Pharmacy {
            // Reads index 0. With exactly one Pharmacy present, that is the only one.
            get {
                return this.GetPharmacyAt(0);
            }
        }
        
        internal static int GetPharmacyMinCount() {
            return 1;
        }
        
        internal static int GetPharmacyMaxCount() {
            return 1;
        }
        
        internal int GetPharmacyCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
        
        /// <summary>
        /// The usual guard before reading Pharmacy when the input may not conform to the 1..1
        /// bound.
        /// </summary>
        internal bool HasPharmacy() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
        
        /// <summary>
        /// The new element is detached until passed to AddPharmacy, InsertPharmacyAt or
        /// ReplacePharmacyAt.
        /// </summary>
        internal MandatoryAddressPharmacyType NewPharmacy() {
            return new MandatoryAddressPharmacyType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// Each call returns a new MandatoryAddressPharmacyType around the indexed node, so two
        /// calls with the same index yield separate wrappers over one element.
        /// </summary>
        internal MandatoryAddressPharmacyType GetPharmacyAt(int index) {
            return new MandatoryAddressPharmacyType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
        }
        
        /// <summary>
        /// Cursor start for Pharmacy. It is paired with GetAdvancedPharmacyCursor and
        /// GetPharmacyValueAtCursor in the same loop shape as for Request.
        /// </summary>
        internal System.Xml.XmlNode GetStartingPharmacyCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
        
        internal System.Xml.XmlNode GetAdvancedPharmacyCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
        }
        
        /// <summary>
        /// Same null guard as for Request, so the terminating null of a cursor loop is never
        /// wrapped.
        /// </summary>
        internal MandatoryAddressPharmacyType GetPharmacyValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new MandatoryAddressPharmacyType(curNode);
        }
        
        internal MandatoryAddressPharmacyType GetPharmacy() {
            return this.GetPharmacyAt(0);
        }
        
        internal void RemovePharmacyAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
        }
        
        /// <summary>
        /// Removing the only Pharmacy drops the count below PharmacyMinCount, and nothing in this
        /// class restores it.
        /// </summary>
        internal void RemovePharmacy() {
            this.RemovePharmacyAt(0);
        }
        
        /// <summary>
        /// Appending while one Pharmacy already exists gives a count of 2, above PharmacyMaxCount.
        /// The bound is not consulted here.
        /// </summary>
        internal System.Xml.XmlNode AddPharmacy(MandatoryAddressPharmacyType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
        }
        
        internal void InsertPharmacyAt(MandatoryAddressPharmacyType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }
        
        internal void ReplacePharmacyAt(MandatoryAddressPharmacyType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }
        
        /// <summary>
        /// Prescriber is required exactly once (1..1). It is typed as PrescriberTypeRefillRequest
        /// throughout, including in AdjustPrefix.
        /// </summary>
        internal static int PrescriberMinCount {
            get {
                return 1;
            }
        }
        
        internal static int PrescriberMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count, rechecked on every read.
        /// </summary>
        internal int PrescriberCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
            }
        }
        
        /// <summary>
        ///Gets the value of the Prescriber element.
        ///</summary>
        internal PrescriberTypeRefillRequest Prescriber {
            // Reads the single Prescriber at index 0.
            get {
                return this.GetPrescriberAt(0);
            }
        }
        
        internal static int GetPrescriberMinCount() {
            return 1;
        }
        
        internal static int GetPrescriberMaxCount() {
            return 1;
        }
        
        internal int GetPrescriberCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }
        
        internal bool HasPrescriber() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }
        
        /// <summary>
        /// Detached new element in the owner document. It joins the tree only through the add,
        /// insert or replace methods below.
        /// </summary>
        internal PrescriberTypeRefillRequest NewPrescriber() {
            return new PrescriberTypeRefillRequest(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// Index among Prescriber children only. A fresh wrapper is built per call.
        /// </summary>
        internal PrescriberTypeRefillRequest GetPrescriberAt(int index) {
            return new PrescriberTypeRefillRequest(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
        }
        
        internal System.Xml.XmlNode GetStartingPrescriberCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }
        
        internal System.Xml.XmlNode GetAdvancedPrescriberCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
        }
        
        /// <summary>
        /// A null cursor is rejected. A non-null node is wrapped as a prescriber whatever its name.
        /// </summary>
        internal PrescriberTypeRefillRequest GetPrescriberValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new PrescriberTypeRefillRequest(curNode);
        }
        
        internal PrescriberTypeRefillRequest GetPrescriber() {
            return this.GetPrescriberAt(0);
        }
        
        internal void RemovePrescriberAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
        }
        
        /// <summary>
        /// Removes only index 0, which leaves the element below its minimum of 1.
        /// </summary>
        internal void RemovePrescriber() {
            this.RemovePrescriberAt(0);
        }
        
        /// <summary>
        /// The returned node is the one the base helper appended.
        /// </summary>
        internal System.Xml.XmlNode AddPrescriber(PrescriberTypeRefillRequest newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
        }
        
        /// <summary>
        /// The value comes first and the index second, reversed when handed to the base.
        /// </summary>
        internal void InsertPrescriberAt(PrescriberTypeRefillRequest newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }
        
        internal void ReplacePrescriberAt(PrescriberTypeRefillRequest newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }
        
        /// <summary>
        /// Supervisor is optional and single (0..1), like Request.
        /// </summary>
        internal static int SupervisorMinCount {
            get {
                return 0;
            }
        }
        
        internal static int SupervisorMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Zero when the optional element is absent. The SupervisorEnumerator then yields nothing.
        /// </summary>
        internal int SupervisorCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
            }
        }
        
        /// <summary>
        ///Gets the value of the Supervisor element.
        ///</summary>
        internal SupervisorTypeRefillRequest Supervisor {
            // Check HasSupervisor first: since the element is optional, index 0 may have no
            // matching node.
            get {
                return this.GetSupervisorAt(0);
            }
        }
        
        internal static int GetSupervisorMinCount() {
            return 0;
        }
        
        internal static int GetSupervisorMaxCount() {
            return 1;
        }
        
        internal int GetSupervisorCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }
        
        internal bool HasSupervisor() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }
        
        /// <summary>
        /// Creates the element in this node's owner document without attaching it.
        /// </summary>
        internal SupervisorTypeRefillRequest NewSupervisor() {
            return new SupervisorTypeRefillRequest(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Supervisor", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// Wraps whatever the base lookup returns for the given index among Supervisor children.
        /// </summary>
        internal SupervisorTypeRefillRequest GetSupervisorAt(int index) {
            return new SupervisorTypeRefillRequest(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index));
        }
        
        internal System.Xml.XmlNode GetStartingSupervisorCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }
        
        internal System.Xml.XmlNode GetAdvancedSupervisorCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode);
        }
        
        /// <summary>
        /// Same out-of-range guard on a null cursor as in the other groups.
        /// </summary>
        internal SupervisorTypeRefillRequest GetSupervisorValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new SupervisorTypeRefillRequest(curNode);
        }
        
        internal SupervisorTypeRefillRequest GetSupervisor() {
            return this.GetSupervisorAt(0);
        }
        
        internal void RemoveSupervisorAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index);
        }
        
        /// <summary>
        /// Removes the first Supervisor only, which is all the 0..1 bound allows.
        /// </summary>
        internal void RemoveSupervisor() {
            this.RemoveSupervisorAt(0);
        }
        
        /// <summary>
        /// Appending when one already exists goes past SupervisorMaxCount. Check HasSupervisor
        /// before adding.
        /// </summary>
        internal System.Xml.XmlNode AddSupervisor(SupervisorTypeRefillRequest newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Supervisor", newValue);
        }
        
        internal void InsertSupervisorAt(SupervisorTypeRefillRequest newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
        }
        
        internal void ReplaceSupervisorAt(SupervisorTypeRefillRequest newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
        }
        
        /// <summary>
        /// Facility is optional and single (0..1), although its wrapper type is
        /// MandatoryFaciltyType.
        /// </summary>
        internal static int FacilityMinCount {
            get {
                return 0;
            }
        }
        
        internal static int FacilityMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of Facility children in the messaging namespace.
        /// </summary>
        internal int FacilityCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
            }
        }
        
        /// <summary>
        ///Gets the value of the Facility element.
        ///</summary>
        internal MandatoryFaciltyType Facility {
            // Index 0 only. Check HasFacility first because the element may be absent.
            get {
                return this.GetFacilityAt(0);
            }
        }
        
        internal static int GetFacilityMinCount() {
            return 0;
        }
        
        internal static int GetFacilityMaxCount() {
            return 1;
        }
        
        internal int GetFacilityCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }
        
        internal bool HasFacility() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }
        
        /// <summary>
        /// Detached new Facility element from the owner document.
        /// </summary>
        internal MandatoryFaciltyType NewFacility() {
            return new MandatoryFaciltyType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Facility", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// Each call wraps the indexed node anew.
        /// </summary>
        internal MandatoryFaciltyType GetFacilityAt(int index) {
            return new MandatoryFaciltyType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
        }
        
        internal System.Xml.XmlNode GetStartingFacilityCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }
        
        internal System.Xml.XmlNode GetAdvancedFacilityCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
        }
        
        /// <summary>
        /// Rejects a null cursor with an XmlException rather than wrapping null.
        /// </summary>
        internal MandatoryFaciltyType GetFacilityValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new MandatoryFaciltyType(curNode);
        }
        
        internal MandatoryFaciltyType GetFacility() {
            return this.GetFacilityAt(0);
        }
        
        internal void RemoveFacilityAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
        }
        
        /// <summary>
        /// Deletes the first Facility only.
        /// </summary>
        internal void RemoveFacility() {
            this.RemoveFacilityAt(0);
        }
        
        /// <summary>
        /// No bound check: a second Facility would be appended as given.
        /// </summary>
        internal System.Xml.XmlNode AddFacility(MandatoryFaciltyType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Facility", newValue);
        }
        
        internal void InsertFacilityAt(MandatoryFaciltyType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
        }
        
        internal void ReplaceFacilityAt(MandatoryFaciltyType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
        }
        
        /// <summary>
        /// Patient is required exactly once (1..1).
        /// </summary>
        internal static int PatientMinCount {
            get {
                return 1;
            }
        }
        
        internal static int PatientMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// A value of 0 here means the required Patient is missing from the tree.
        /// </summary>
        internal int PatientCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
            }
        }
        
        /// <summary>
        ///Gets the value of the Patient element.
        ///</summary>
        internal PatientType Patient {
            // Reads the single Patient at index 0.
            get {
                return this.GetPatientAt(0);
            }
        }
        
        internal static int GetPatientMinCount() {
            return 1;
        }
        
        internal static int GetPatientMaxCount() {
            return 1;
        }
        
        internal int GetPatientCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }
        
        internal bool HasPatient() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }
        
        /// <summary>
        /// Builds a detached Patient element in the same document as this node.
        /// </summary>
        internal PatientType NewPatient() {
            return new PatientType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// Position among Patient children only, wrapped in a new PatientType on each call.
        /// </summary>
        internal PatientType GetPatientAt(int index) {
            return new PatientType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
        }
        
        internal System.Xml.XmlNode GetStartingPatientCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }
        
        internal System.Xml.XmlNode GetAdvancedPatientCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
        }
        
        /// <summary>
        /// Cursor read. A null cursor throws, and a non-null one is wrapped.
        /// </summary>
        internal PatientType GetPatientValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new PatientType(curNode);
        }
        
        internal PatientType GetPatient() {
            return this.GetPatientAt(0);
        }
        
        internal void RemovePatientAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
        }
        
        /// <summary>
        /// Removing the only Patient leaves the element below its minimum.
        /// </summary>
        internal void RemovePatient() {
            this.RemovePatientAt(0);
        }
        
        /// <summary>
        /// Appends through the base helper and returns the node it reports.
        /// </summary>
        internal System.Xml.XmlNode AddPatient(PatientType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue);
        }
        
        internal void InsertPatientAt(PatientType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
        }
        
        internal void ReplacePatientAt(PatientType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
        }
        
        /// <summary>
        /// MedicationPrescribed is required exactly once (1..1). Together with MedicationDispensed,
        /// a conforming request carries one prescribed and one dispensed medication.
        /// </summary>
        internal static int MedicationPrescribedMinCount {
            get {
                return 1;
            }
        }
        
        internal static int MedicationPrescribedMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of MedicationPrescribed children.
        /// </summary>
        internal int MedicationPrescribedCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
            }
        }
        
        /// <summary>
        ///Gets the value of the MedicationPrescribed element.
        ///</summary>
        internal RefillRequestPrescribedMedicationType MedicationPrescribed {
            // Reads index 0 of the required prescribed medication.
            get {
                return this.GetMedicationPrescribedAt(0);
            }
        }
        
        internal static int GetMedicationPrescribedMinCount() {
            return 1;
        }
        
        internal static int GetMedicationPrescribedMaxCount() {
            return 1;
        }
        
        internal int GetMedicationPrescribedCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }
        
        internal bool HasMedicationPrescribed() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }
        
        /// <summary>
        /// Detached new element. Attach it with AddMedicationPrescribed or the insert and replace
        /// methods.
        /// </summary>
        internal RefillRequestPrescribedMedicationType NewMedicationPrescribed() {
            return new RefillRequestPrescribedMedicationType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// Wrapped as RefillRequestPrescribedMedicationType, the same type AdjustPrefix uses for
        /// these nodes.
        /// </summary>
        internal RefillRequestPrescribedMedicationType GetMedicationPrescribedAt(int index) {
            return new RefillRequestPrescribedMedicationType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
        }
        
        internal System.Xml.XmlNode GetStartingMedicationPrescribedCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }
        
        internal System.Xml.XmlNode GetAdvancedMedicationPrescribedCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
        }
        
        /// <summary>
        /// A null cursor throws, so a cursor loop must test for null before reading.
        /// </summary>
        internal RefillRequestPrescribedMedicationType GetMedicationPrescribedValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new RefillRequestPrescribedMedicationType(curNode);
        }
        
        internal RefillRequestPrescribedMedicationType GetMedicationPrescribed() {
            return this.GetMedicationPrescribedAt(0);
        }
        
        internal void RemoveMedicationPrescribedAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index);
        }
        
        /// <summary>
        /// Removes only index 0, so the count drops from 1 to 0.
        /// </summary>
        internal void RemoveMedicationPrescribed() {
            this.RemoveMedicationPrescribedAt(0);
        }
        
        internal System.Xml.XmlNode AddMedicationPrescribed(RefillRequestPrescribedMedicationType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue);
        }
        
        internal void InsertMedicationPrescribedAt(RefillRequestPrescribedMedicationType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
        }
        
        internal void ReplaceMedicationPrescribedAt(RefillRequestPrescribedMedicationType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
        }
        
        /// <summary>
        /// MedicationDispensed is also required exactly once (1..1), with its own refill-specific
        /// wrapper type.
        /// </summary>
        internal static int MedicationDispensedMinCount {
            get {
                return 1;
            }
        }
        
        internal static int MedicationDispensedMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Recounted from the DOM on each read.
        /// </summary>
        internal int MedicationDispensedCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
            }
        }
        
        /// <summary>
        ///Gets the value of the MedicationDispensed element.
        ///</summary>
        internal RefillRequestDispensedMedicationType MedicationDispensed {
            // Reads the single dispensed medication at index 0.
            get {
                return this.GetMedicationDispensedAt(0);
            }
        }
        
        internal static int GetMedicationDispensedMinCount() {
            return 1;
        }
        
        internal static int GetMedicationDispensedMaxCount() {
            return 1;
        }
        
        internal int GetMedicationDispensedCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
        }
        
        internal bool HasMedicationDispensed() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
        }
        
        /// <summary>
        /// Created in the owner document and left unattached.
        /// </summary>
        internal RefillRequestDispensedMedicationType NewMedicationDispensed() {
            return new RefillRequestDispensedMedicationType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("MedicationDispensed", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// Wrapped as RefillRequestDispensedMedicationType on each call.
        /// </summary>
        internal RefillRequestDispensedMedicationType GetMedicationDispensedAt(int index) {
            return new RefillRequestDispensedMedicationType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index));
        }
        
        internal System.Xml.XmlNode GetStartingMedicationDispensedCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
        }
        
        internal System.Xml.XmlNode GetAdvancedMedicationDispensedCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", curNode);
        }
        
        /// <summary>
        /// Same null-cursor guard as for the prescribed medication.
        /// </summary>
        internal RefillRequestDispensedMedicationType GetMedicationDispensedValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new RefillRequestDispensedMedicationType(curNode);
        }
        
        internal RefillRequestDispensedMedicationType GetMedicationDispensed() {
            return this.GetMedicationDispensedAt(0);
        }
        
        internal void RemoveMedicationDispensedAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index);
        }
        
        /// <summary>
        /// Removes the first occurrence only.
        /// </summary>
        internal void RemoveMedicationDispensed() {
            this.RemoveMedicationDispensedAt(0);
        }
        
        /// <summary>
        /// Appending beyond one is not prevented here.
        /// </summary>
        internal System.Xml.XmlNode AddMedicationDispensed(RefillRequestDispensedMedicationType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "MedicationDispensed", newValue);
        }
        
        internal void InsertMedicationDispensedAt(RefillRequestDispensedMedicationType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
        }
        
        internal void ReplaceMedicationDispensedAt(RefillRequestDispensedMedicationType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
        }
        
        /// <summary>
        /// Observation is optional and single (0..1).
        /// </summary>
        internal static int ObservationMinCount {
            get {
                return 0;
            }
        }
        
        internal static int ObservationMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Zero when no Observation is present, in which case enumeration yields no items.
        /// </summary>
        internal int ObservationCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
            }
        }
        
        /// <summary>
        ///Gets the value of the Observation element.
        ///</summary>
        internal ObservationType Observation {
            // Index 0 only. Check HasObservation first, since the element is optional.
            get {
                return this.GetObservationAt(0);
            }
        }
        
        internal static int GetObservationMinCount() {
            return 0;
        }
        
        internal static int GetObservationMaxCount() {
            return 1;
        }
        
        internal int GetObservationCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
        }
        
        internal bool HasObservation() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
        }
        
        /// <summary>
        /// Detached new Observation in the owner document.
        /// </summary>
        internal ObservationType NewObservation() {
            return new ObservationType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Observation", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// A fresh ObservationType is built per call.
        /// </summary>
        internal ObservationType GetObservationAt(int index) {
            return new ObservationType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index));
        }
        
        internal System.Xml.XmlNode GetStartingObservationCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
        }
        
        internal System.Xml.XmlNode GetAdvancedObservationCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode);
        }
        
        /// <summary>
        /// Null cursor rejected. Any other node is wrapped without a name check.
        /// </summary>
        internal ObservationType GetObservationValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new ObservationType(curNode);
        }
        
        internal ObservationType GetObservation() {
            return this.GetObservationAt(0);
        }
        
        internal void RemoveObservationAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index);
        }
        
        /// <summary>
        /// Deletes the first Observation only.
        /// </summary>
        internal void RemoveObservation() {
            this.RemoveObservationAt(0);
        }
        
        /// <summary>
        /// No bound check against ObservationMaxCount.
        /// </summary>
        internal System.Xml.XmlNode AddObservation(ObservationType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Observation", newValue);
        }
        
        internal void InsertObservationAt(ObservationType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
        }
        
        internal void ReplaceObservationAt(ObservationType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
        }
        
        /// <summary>
        /// BenefitsCoordination is the only repeating child, with 0 to 3 occurrences. With three
        /// present, indices 0, 1 and 2 select them, and index 3 has no match.
        /// </summary>
        internal static int BenefitsCoordinationMinCount {
            get {
                return 0;
            }
        }
        
        internal static int BenefitsCoordinationMaxCount {
            get {
                return 3;
            }
        }
        
        /// <summary>
        /// Can range above 1 only for this element kind under the schema bounds.
        /// </summary>
        internal int BenefitsCoordinationCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
            }
        }
        
        /// <summary>
        ///Gets the value of the BenefitsCoordination element.
        ///</summary>
        internal BenefitsCoordinationType BenefitsCoordination {
            // Returns only the first of up to three. Use the collection, the indexed method or the
            // cursor methods to reach the rest.
            get {
                return this.GetBenefitsCoordinationAt(0);
            }
        }
        
        internal static int GetBenefitsCoordinationMinCount() {
            return 0;
        }
        
        internal static int GetBenefitsCoordinationMaxCount() {
            return 3;
        }
        
        internal int GetBenefitsCoordinationCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
        }
        
        /// <summary>
        /// True if at least one occurrence exists. RemoveBenefitsCoordination re-queries it on each
        /// pass.
        /// </summary>
        internal bool HasBenefitsCoordination() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
        }
        
        /// <summary>
        /// Detached new element. Append it to add a further occurrence.
        /// </summary>
        internal BenefitsCoordinationType NewBenefitsCoordination() {
            return new BenefitsCoordinationType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("BenefitsCoordination", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        /// Index selects among BenefitsCoordination children only. For example,
        /// GetBenefitsCoordinationAt(2) reads the third occurrence.
        /// </summary>
        internal BenefitsCoordinationType GetBenefitsCoordinationAt(int index) {
            return new BenefitsCoordinationType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index));
        }
        
        /// <summary>
        /// Cursor start. The cursor loop visits all occurrences, as AdjustPrefix does.
        /// </summary>
        internal System.Xml.XmlNode GetStartingBenefitsCoordinationCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
        }
        
        internal System.Xml.XmlNode GetAdvancedBenefitsCoordinationCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode);
        }
        
        /// <summary>
        /// A null cursor marks the end of the walk and is rejected here.
        /// </summary>
        internal BenefitsCoordinationType GetBenefitsCoordinationValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new BenefitsCoordinationType(curNode);
        }
        
        internal BenefitsCoordinationType GetBenefitsCoordination() {
            return this.GetBenefitsCoordinationAt(0);
        }
        
        /// <summary>
        /// Removes one occurrence by position. Later occurrences shift down by one, so the old
        /// index 2 becomes index 1.
        /// </summary>
        internal void RemoveBenefitsCoordinationAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index);
        }
        
        /// <summary>
        /// Unlike the other Remove methods, which drop only index 0, this removes every occurrence
        /// by deleting the first until none remain. With three children the loop runs three times,
        /// and HasBenefitsCoordination is re-queried after each deletion.
        /// </summary>
        internal void RemoveBenefitsCoordination() {
            while (this.HasBenefitsCoordination()) {
                this.RemoveBenefitsCoordinationAt(0);
            }
        }
        
        /// <summary>
        /// Each call adds another occurrence at the end, and no check against the maximum of 3 is
        /// made.
        /// </summary>
        internal System.Xml.XmlNode AddBenefitsCoordination(BenefitsCoordinationType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "BenefitsCoordination", newValue);
        }
        
        /// <summary>
        /// Inserting at an index shifts the occurrence at that position and those after it up by
        /// one. With three already present the result has four, since the bound is not consulted.
        /// </summary>
        internal void InsertBenefitsCoordinationAt(BenefitsCoordinationType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
        }
        
        /// <summary>
        /// Replaces the occurrence at the index, so the count stays the same.
        /// </summary>
        internal void ReplaceBenefitsCoordinationAt(BenefitsCoordinationType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
        }
        
        /// <summary>
        /// Holds no items itself. It keeps only the parent and hands out a new enumerator per
        /// request, so every enumeration reads the DOM as it is at that moment.
        /// </summary>
        internal class RequestCollection : IEnumerable {
            private RefillRequestType parent;
            
            /// <summary>
            /// Write-only: it is assigned from SetCollectionParents, and with no getter, code
            /// outside cannot read the parent back through the collection.
            /// </summary>
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form of GetEnumerator. It returns the same enumerator typed as
            /// IEnumerator, so through it Current yields object, which the caller casts to
            /// ShortRequestType.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            /// <summary>
            /// Each call starts a new walk positioned before the first item.
            /// </summary>
            internal RequestEnumerator GetEnumerator() {
                return new RequestEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Walks the parent's Request children by index rather than holding node references. With
        /// two Request children, MoveNext returns true for indices 0 and 1 and false on reaching 2.
        /// </summary>
        internal class RequestEnumerator : System.Collections.IEnumerator {
            
            /// <summary>
            /// The parent is fixed at construction. All counts and items are read through it.
            /// </summary>
            private readonly RefillRequestType parent;
            
            /// <summary>
            /// Position among Request children. A value of -1 means before the first item.
            /// </summary>
            private int nIndex;
            
            internal RequestEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal ShortRequestType Current {
                // Builds a new wrapper on every read via GetRequestAt. Before the first MoveNext,
                // or after one that returned false, the index passed has no matching child.
                get {
                    return this.parent.GetRequestAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                // Advances first and then tests, so the first call moves from -1 to index 0.
                this.nIndex = (this.nIndex + 1);
                // The count is re-read on every step, so children removed during a loop shorten it
                // and children added lengthen it.
                return (this.nIndex < this.parent.RequestCount);
            }
            
            /// <summary>
            /// Object-typed Current for IEnumerator, forwarding to the typed property.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Same design as RequestCollection, for Pharmacy children. The parent is null until the
        /// owning instance's constructor assigns it.
        /// </summary>
        internal class PharmacyCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form, through which Pharmacy items arrive as object.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal PharmacyEnumerator GetEnumerator() {
                return new PharmacyEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index walk over Pharmacy children. With the single mandatory Pharmacy present, a full
        /// loop yields exactly one item.
        /// </summary>
        internal class PharmacyEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal PharmacyEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal MandatoryAddressPharmacyType Current {
                get {
                    // A new MandatoryAddressPharmacyType is built for the current index on each
                    // read.
                    return this.parent.GetPharmacyAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Compares against the live PharmacyCount each step: for a count of 1, index 0
                // passes and index 1 ends the walk.
                return (this.nIndex < this.parent.PharmacyCount);
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection over Prescriber children. It yields enumerators only once the parent has been
        /// assigned.
        /// </summary>
        internal class PrescriberCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal PrescriberEnumerator GetEnumerator() {
                return new PrescriberEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index walk over Prescriber children, the same as for Pharmacy.
        /// </summary>
        internal class PrescriberEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal PrescriberEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal PrescriberTypeRefillRequest Current {
                get {
                    // Reads through GetPrescriberAt, so the item type matches the Prescriber
                    // accessors.
                    return this.parent.GetPrescriberAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // The end test uses the live PrescriberCount.
                return (this.nIndex < this.parent.PrescriberCount);
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection over the optional Supervisor children.
        /// </summary>
        internal class SupervisorCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal SupervisorEnumerator GetEnumerator() {
                return new SupervisorEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// When no Supervisor exists, the first MoveNext compares 0 with 0 and returns false, so
        /// foreach runs zero times.
        /// </summary>
        internal class SupervisorEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal SupervisorEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal SupervisorTypeRefillRequest Current {
                get {
                    // Fresh wrapper per read of Current.
                    return this.parent.GetSupervisorAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Stops as soon as the index reaches the current SupervisorCount.
                return (this.nIndex < this.parent.SupervisorCount);
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection over Facility children, built like the others.
        /// </summary>
        internal class FacilityCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal FacilityEnumerator GetEnumerator() {
                return new FacilityEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index walk over the optional Facility element, yielding zero or one item under the
        /// schema bounds.
        /// </summary>
        internal class FacilityEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal FacilityEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal MandatoryFaciltyType Current {
                get {
                    // Wraps the Facility at the current index.
                    return this.parent.GetFacilityAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // The live count decides the end of the walk.
                return (this.nIndex < this.parent.FacilityCount);
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection over the required Patient children.
        /// </summary>
        internal class PatientCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal PatientEnumerator GetEnumerator() {
                return new PatientEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Index walk over Patient children. A conforming document yields one item.
        /// </summary>
        internal class PatientEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal PatientEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal PatientType Current {
                get {
                    // Reads through GetPatientAt on each access.
                    return this.parent.GetPatientAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // The end test compares against PatientCount on every step.
                return (this.nIndex < this.parent.PatientCount);
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection over MedicationPrescribed children.
        /// </summary>
        internal class MedicationPrescribedCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal MedicationPrescribedEnumerator GetEnumerator() {
                return new MedicationPrescribedEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index walk, yielding one item for a conforming document.
        /// </summary>
        internal class MedicationPrescribedEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal MedicationPrescribedEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal RefillRequestPrescribedMedicationType Current {
                get {
                    // Builds a new RefillRequestPrescribedMedicationType for the current index.
                    return this.parent.GetMedicationPrescribedAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }

            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Uses the live MedicationPrescribedCount.
                return (this.nIndex < this.parent.MedicationPrescribedCount);
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection over MedicationDispensed children.
        /// </summary>
        internal class MedicationDispensedCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal MedicationDispensedEnumerator GetEnumerator() {
                return new MedicationDispensedEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Index walk over the dispensed medication, the same shape as the prescribed one.
        /// </summary>
        internal class MedicationDispensedEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal MedicationDispensedEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal RefillRequestDispensedMedicationType Current {
                get {
                    // Reads through GetMedicationDispensedAt.
                    return this.parent.GetMedicationDispensedAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // The end test compares against the live MedicationDispensedCount.
                return (this.nIndex < this.parent.MedicationDispensedCount);
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection over the optional Observation children.
        /// </summary>
        internal class ObservationCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal ObservationEnumerator GetEnumerator() {
                return new ObservationEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// Yields zero or one item under the 0..1 bound.
        /// </summary>
        internal class ObservationEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal ObservationEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal ObservationType Current {
                get {
                    // Wraps the Observation at the current index.
                    return this.parent.GetObservationAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Live ObservationCount decides when the walk ends.
                return (this.nIndex < this.parent.ObservationCount);
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Collection over BenefitsCoordination children, the only one that can yield several items
        /// under the schema bounds.
        /// </summary>
        internal class BenefitsCoordinationCollection : IEnumerable {
            private RefillRequestType parent;
            
            internal RefillRequestType Parent {
                set {
                    this.parent = value;
                }
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
            
            internal BenefitsCoordinationEnumerator GetEnumerator() {
                return new BenefitsCoordinationEnumerator(this.parent);
            }
        }
        
        /// <summary>
        /// With three children this walks indices 0, 1 and 2, and the fourth MoveNext returns
        /// false.
        /// </summary>
        internal class BenefitsCoordinationEnumerator : System.Collections.IEnumerator {
            
            private readonly RefillRequestType parent;
            
            private int nIndex;
            
            internal BenefitsCoordinationEnumerator(RefillRequestType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Gets the current element in the collection.
            ///</summary>
            internal BenefitsCoordinationType Current {
                get {
                    // The item at index i is the i-th BenefitsCoordination child, wrapped anew on
                    // each read.
                    return this.parent.GetBenefitsCoordinationAt(this.nIndex);
                }
            }
            
            /// <summary>
            ///Resets the index to its initial value.
            ///</summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            ///Advances the index to the next item in the collection.
            ///</summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // The count is re-read each step, so removing the current item inside the loop
                // shifts later items down. With A, B and C present, removing each current item
                // visits A and C and skips B.
                return (this.nIndex < this.parent.BenefitsCoordinationCount);
            }
            
            /// <summary>
            /// Object-typed Current for non-generic callers, forwarding to the typed property.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
    }
}
