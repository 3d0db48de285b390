/*
 * Gives typed access to the child elements of one change-response XML element: Request, Response,
 * Pharmacy, Prescriber, Supervisor, Facility, Patient, MedicationPrescribed and Observation, all
 * in the same messaging namespace. Each member calls a Node helper with that namespace and a local
 * name, so counts and lookups are recomputed from the DOM on every call and nothing is cached
 * here. Every child kind gets the same member set: bound constants, count and presence checks,
 * index and cursor reads, and append, insert, replace and remove. Nested collection classes keep
 * only a back reference to this wrapper, which each constructor sets, and their enumerators
 * re-query it by index.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    using System.Collections;
    using System.Xml;
    using Utils.Xml;

    /// <summary>
    /// All element state lives in the DOM node reached through the Node base as domNode; the nine
    /// collection fields below only carry a parent reference so each child kind can be enumerated.
    /// </summary>
    internal class RxChangeResponseType : Node {
        /// <summary>
        /// Field initializers create these collections before any constructor body runs, but each
        /// starts with a null parent; SetCollectionParents must run before one is enumerated, or
        /// the enumerator's first MoveNext dereferences that null parent.
        /// </summary>
        internal RequestCollection MyRequests = new RequestCollection();
        internal ResponseCollection MyResponses = new ResponseCollection();
        internal PharmacyCollection MyPharmacys = new PharmacyCollection();
        internal PrescriberCollection MyPrescribers = new PrescriberCollection();
        internal SupervisorCollection MySupervisors = new SupervisorCollection();
        internal FacilityCollection MyFacilitys = new FacilityCollection();
        internal PatientCollection MyPatients = new PatientCollection();
        internal MedicationPrescribedCollection MyMedicationPrescribeds = new MedicationPrescribedCollection();
        internal ObservationCollection MyObservations = new ObservationCollection();

        /// <summary>
        /// All four constructors forward their argument to the matching Node constructor and then
        /// wire the collections; any added constructor must also call SetCollectionParents,
        /// otherwise enumerating MyRequests or any other collection throws NullReferenceException.
        /// </summary>
        internal RxChangeResponseType(XmlDocument doc) : base(doc) {
            SetCollectionParents();
        }

        internal RxChangeResponseType(XmlNode node) : base(node) {
            SetCollectionParents();
        }

        internal RxChangeResponseType(Node node) : base(node) {
            SetCollectionParents();
        }

        /// <summary>
        /// Passes the document, namespace, prefix and element name unchanged to Node; what is built
        /// from those four values is decided there.
        /// </summary>
        internal RxChangeResponseType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }

        /// <summary>
        /// Walks the children kind by kind in a fixed order, Request first and Observation last,
        /// and for each matching element adjusts that node's prefix and then recurses into it
        /// through its own wrapper, so the subtree under each listed child is processed. Children
        /// with other names or namespaces are not visited by these loops.
        /// </summary>
        internal override void AdjustPrefix() {
            // Cursor loop: start at the first Request child in the messaging namespace, step to
            // the next one after curNode each round, stop when the helper yields null; with no
            // Request children the body never runs.
            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode)) {
                // The child node itself is adjusted before its wrapper recurses, so a child is
                // always handled before its own descendants.
                InternalAdjustPrefix(curNode, true);
                // The wrapper exists only to reach RequestType's own AdjustPrefix for this node;
                // it is dropped after the step.
                var tmpNode = new RequestType(curNode);
                tmpNode.AdjustPrefix();
            }

            // Response children are wrapped as ChangeResponseType, the same type every Response
            // accessor in this class returns.
            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response", curNode)) {
                InternalAdjustPrefix(curNode, true);
                var tmpNode = new ChangeResponseType(curNode);
                tmpNode.AdjustPrefix();
            }

            // Pharmacy children use MandatoryPharmacyType, matching GetPharmacyAt and the other
            // Pharmacy accessors.
            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode)) {
                InternalAdjustPrefix(curNode, true);
                var tmpNode = new MandatoryPharmacyType(curNode);
                tmpNode.AdjustPrefix();
            }

            // Prescriber and, next, Supervisor children each recurse through their own wrapper
            // types in the same way.
            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode)) {
                InternalAdjustPrefix(curNode, true);
                var tmpNode = new PrescriberType(curNode);
                tmpNode.AdjustPrefix();
            }

            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode)) {
                InternalAdjustPrefix(curNode, true);
                var tmpNode = new SupervisorType(curNode);
                tmpNode.AdjustPrefix();
            }

            // The wrapper type name MandatoryFaciltyType is used as spelled, here and in every
            // Facility accessor.
            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode)) {
                InternalAdjustPrefix(curNode, true);
                var tmpNode = new MandatoryFaciltyType(curNode);
                tmpNode.AdjustPrefix();
            }

            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode)) {
                InternalAdjustPrefix(curNode, true);
                var tmpNode = new PatientType(curNode);
                tmpNode.AdjustPrefix();
            }

            // The MedicationPrescribed element is wrapped as RxChangeResponseMedicationType;
            // element name and wrapper name differ, so a change to either must be made in this
            // loop and in the MedicationPrescribed accessors alike.
            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode)) {
                InternalAdjustPrefix(curNode, true);
                var tmpNode = new RxChangeResponseMedicationType(curNode);
                tmpNode.AdjustPrefix();
            }

            // Observation is the last kind processed; a new child kind needs its own loop of this
            // shape, or its subtree is not visited.
            for(var curNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode)) {
                InternalAdjustPrefix(curNode, true);
                var tmpNode = new ObservationType(curNode);
                tmpNode.AdjustPrefix();
            }

        }

        /// <summary>
        /// Sets the attribute with local name type in the XML Schema instance namespace, that is
        /// xsi:type, to RxChangeResponse; calling it again sets the same attribute's value rather
        /// than adding a second one.
        /// </summary>
        internal void SetXsiType() {
            // The cast throws InvalidCastException when domNode is not an XmlElement, for instance
            // a document or text node.
            XmlElement curElement = (XmlElement)domNode;
            curElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxChangeResponse");
        }

        /// <summary>
        /// Gives every collection field its back reference to this instance. It runs in each
        /// constructor, after the field initializers, because the enumerators read counts and items
        /// through that reference.
        /// </summary>
        private void SetCollectionParents() {
            MyRequests.Parent = this;
            MyResponses.Parent = this;
            MyPharmacys.Parent = this;
            MyPrescribers.Parent = this;
            MySupervisors.Parent = this;
            MyFacilitys.Parent = this;
            MyPatients.Parent = this;
            MyMedicationPrescribeds.Parent = this;
            MyObservations.Parent = this;
        }

        // Element RequestType
        internal static int RequestMinCount {
            // Request may be absent or appear once: lower bound 0, upper bound 1. These constants
            // only report the bounds; AddRequest and InsertRequestAt below do not consult them, so
            // a caller that must stay within the upper bound checks RequestCount first.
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
        /// Recomputed from the DOM on each read by counting Request elements in the messaging
        /// namespace; no value is stored, so it changes as soon as a Request is added or removed.
        /// </summary>
        internal int RequestCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
            }
        }
        /// <summary>
        /// Same result as GetRequest: both go through GetRequestAt(0). Check HasRequest first,
        /// since Request is optional and index 0 may not exist.
        /// </summary>
        internal RequestType Request {
            get {
                return this.GetRequestAt(0);
            }
        }
        /// <summary>
        /// Static method twin of RequestMinCount, returning the same 0; the Max pair likewise both
        /// return 1.
        /// </summary>
        internal static int GetRequestMinCount() {
            return 0;
        }
        internal static int GetRequestMaxCount() {
            return 1;
        }
        internal int GetRequestCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }
        /// <summary>
        /// Presence check through HasDomChild, an alternative to comparing RequestCount with zero.
        /// </summary>
        internal bool HasRequest() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }
        /// <summary>
        /// Creates a Request element in the messaging namespace using this node's owner document
        /// but does not insert it; the result must be passed to AddRequest, InsertRequestAt or
        /// ReplaceRequestAt to become part of the message.
        /// </summary>
        internal RequestType NewRequest() {
            return new RequestType(domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// The index goes to GetDomChildAt together with the Request name and namespace, so index 0
        /// means the first matching element rather than the first child overall.
        /// </summary>
        internal RequestType GetRequestAt(int index) {
            return new RequestType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
        }
        /// <summary>
        /// Cursor protocol, an alternative to indices: take the starting cursor, test it for null,
        /// read it with GetRequestValueAtCursor, then pass it to GetAdvancedRequestCursor; the same
        /// pattern drives the loops in AdjustPrefix.
        /// </summary>
        internal XmlNode GetStartingRequestCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }
        internal XmlNode GetAdvancedRequestCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
        }
        /// <summary>
        /// A null cursor, which is what ends the walk, raises XmlException with the message Out of
        /// range instead of wrapping null.
        /// </summary>
        internal RequestType GetRequestValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new RequestType(curNode);
        }
        internal RequestType GetRequest() {
            return GetRequestAt(0);
        }
        /// <summary>
        /// Removes by position among Request elements; RemoveRequest is the shortcut for index 0,
        /// the only position the bounds above allow.
        /// </summary>
        internal void RemoveRequestAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
        }
        internal void RemoveRequest() {
            RemoveRequestAt(0);
        }
        /// <summary>
        /// Appends newValue as a Request child through AppendDomElement and returns the XmlNode
        /// that helper reports.
        /// </summary>
        internal XmlNode AddRequest(RequestType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
        }
        /// <summary>
        /// This method takes the value first and the index second, and swaps them when calling
        /// InsertDomElementAt; ReplaceRequestAt does the same.
        /// </summary>
        internal void InsertRequestAt(RequestType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }
        internal void ReplaceRequestAt(RequestType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }

        // Element ChangeResponseType
        internal static int ResponseMinCount {
            // Response is required exactly once: both bounds are 1. A message built without
            // AddResponse falls short of ResponseMinCount, and nothing in this class adds one on
            // its own.
            get {
                return 1;
            }
        }
        internal static int ResponseMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Live count of Response children; with a single Response present it returns 1, which is
        /// what ResponseEnumerator compares its index against.
        /// </summary>
        internal int ResponseCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
            }
        }
        /// <summary>
        /// Reads the first Response through GetResponseAt(0); GetResponse gives the same result.
        /// </summary>
        internal ChangeResponseType Response {
            get {
                return this.GetResponseAt(0);
            }
        }
        internal static int GetResponseMinCount() {
            return 1;
        }
        internal static int GetResponseMaxCount() {
            return 1;
        }
        internal int GetResponseCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
        }
        internal bool HasResponse() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
        }
        /// <summary>
        /// Builds the element in the same namespace the Response accessors search, so a node made
        /// here and appended with AddResponse is counted by ResponseCount and found by
        /// GetResponseAt.
        /// </summary>
        internal ChangeResponseType NewResponse() {
            return new ChangeResponseType(domNode.OwnerDocument.CreateElement("Response", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Returns a new ChangeResponseType wrapper on every call; two calls for the same index
        /// give two distinct wrapper objects.
        /// </summary>
        internal ChangeResponseType GetResponseAt(int index) {
            return new ChangeResponseType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Response", index));
        }
        internal XmlNode GetStartingResponseCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
        }
        internal XmlNode GetAdvancedResponseCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response", curNode);
        }
        /// <summary>
        /// Guards only against null; a non-null node that is not a Response element is wrapped
        /// without any check.
        /// </summary>
        internal ChangeResponseType GetResponseValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new ChangeResponseType(curNode);
        }
        internal ChangeResponseType GetResponse() {
            return GetResponseAt(0);
        }
        internal void RemoveResponseAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Response", index);
        }
        /// <summary>
        /// Removing the only Response leaves ResponseCount at 0, below ResponseMinCount.
        /// </summary>
        internal void RemoveResponse() {
            RemoveResponseAt(0);
        }
        internal XmlNode AddResponse(ChangeResponseType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Response", newValue);
        }
        internal void InsertResponseAt(ChangeResponseType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Response", index, newValue);
        }
        /// <summary>
        /// Replaces the Response at the given position with newValue through ReplaceDomElementAt;
        /// index and value are again passed in the reverse order of this signature.
        /// </summary>
        internal void ReplaceResponseAt(ChangeResponseType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Response", index, newValue);
        }

        // Element MandatoryPharmacyType
        internal static int PharmacyMinCount {
            // Pharmacy is mandatory and single, bounds 1 and 1, like Response.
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
        /// Counted afresh on each read; PharmacyEnumerator calls this on every MoveNext.
        /// </summary>
        internal int PharmacyCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
            }
        }
        internal MandatoryPharmacyType Pharmacy {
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
        internal bool HasPharmacy() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
        /// <summary>
        /// The new Pharmacy element stays detached until AddPharmacy, InsertPharmacyAt or
        /// ReplacePharmacyAt places it.
        /// </summary>
        internal MandatoryPharmacyType NewPharmacy() {
            return new MandatoryPharmacyType(domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));
        }
        internal MandatoryPharmacyType GetPharmacyAt(int index) {
            return new MandatoryPharmacyType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
        }
        /// <summary>
        /// Returns the first Pharmacy element as a raw XmlNode; as in the AdjustPrefix loops, a
        /// null result means there is none.
        /// </summary>
        internal XmlNode GetStartingPharmacyCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
        internal XmlNode GetAdvancedPharmacyCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
        }
        /// <summary>
        /// Turns a cursor into a MandatoryPharmacyType, throwing XmlException for a null cursor.
        /// </summary>
        internal MandatoryPharmacyType GetPharmacyValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new MandatoryPharmacyType(curNode);
        }
        internal MandatoryPharmacyType GetPharmacy() {
            return GetPharmacyAt(0);
        }
        internal void RemovePharmacyAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
        }
        internal void RemovePharmacy() {
            RemovePharmacyAt(0);
        }
        internal XmlNode AddPharmacy(MandatoryPharmacyType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
        }
        internal void InsertPharmacyAt(MandatoryPharmacyType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }
        internal void ReplacePharmacyAt(MandatoryPharmacyType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }

        // Element PrescriberType
        internal static int PrescriberMinCount {
            // Prescriber is required once, bounds 1 and 1.
            get {
                return 1;
            }
        }
        internal static int PrescriberMaxCount {
            get {
                return 1;
            }
        }
        internal int PrescriberCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
            }
        }
        /// <summary>
        /// Property form of GetPrescriber; both read index 0.
        /// </summary>
        internal PrescriberType Prescriber {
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
        /// The element is created through domNode.OwnerDocument, so it belongs to the same document
        /// as this wrapper and can be appended here without importing it first.
        /// </summary>
        internal PrescriberType NewPrescriber() {
            return new PrescriberType(domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
        }
        internal PrescriberType GetPrescriberAt(int index) {
            return new PrescriberType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
        }
        internal XmlNode GetStartingPrescriberCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }
        /// <summary>
        /// Advances from curNode to the next Prescriber element; feed it the node returned by
        /// GetStartingPrescriberCursor or by an earlier call of this method.
        /// </summary>
        internal XmlNode GetAdvancedPrescriberCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
        }
        internal PrescriberType GetPrescriberValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new PrescriberType(curNode);
        }
        internal PrescriberType GetPrescriber() {
            return GetPrescriberAt(0);
        }
        /// <summary>
        /// Index-based removal; positions are counted among Prescriber elements only, as in
        /// GetPrescriberAt.
        /// </summary>
        internal void RemovePrescriberAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
        }
        internal void RemovePrescriber() {
            RemovePrescriberAt(0);
        }
        internal XmlNode AddPrescriber(PrescriberType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
        }
        internal void InsertPrescriberAt(PrescriberType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }
        internal void ReplacePrescriberAt(PrescriberType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }

        // Element SupervisorType
        internal static int SupervisorMinCount {
            // Supervisor is optional, bounds 0 and 1, like Request.
            get {
                return 0;
            }
        }
        internal static int SupervisorMaxCount {
            get {
                return 1;
            }
        }
        internal int SupervisorCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
            }
        }
        /// <summary>
        /// Reads index 0 without a presence check; call HasSupervisor first when the element may be
        /// absent.
        /// </summary>
        internal SupervisorType Supervisor {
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
        internal SupervisorType NewSupervisor() {
            return new SupervisorType(domNode.OwnerDocument.CreateElement("Supervisor", "http://www.surescripts.com/messaging"));
        }
        internal SupervisorType GetSupervisorAt(int index) {
            return new SupervisorType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index));
        }
        internal XmlNode GetStartingSupervisorCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }
        internal XmlNode GetAdvancedSupervisorCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode);
        }
        /// <summary>
        /// Same null guard as the other cursor readers: null throws XmlException, anything else is
        /// wrapped.
        /// </summary>
        internal SupervisorType GetSupervisorValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new SupervisorType(curNode);
        }
        internal SupervisorType GetSupervisor() {
            return GetSupervisorAt(0);
        }
        internal void RemoveSupervisorAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index);
        }
        internal void RemoveSupervisor() {
            RemoveSupervisorAt(0);
        }
        internal XmlNode AddSupervisor(SupervisorType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Supervisor", newValue);
        }
        internal void InsertSupervisorAt(SupervisorType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
        }
        internal void ReplaceSupervisorAt(SupervisorType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
        }

        // Element MandatoryFaciltyType
        internal static int FacilityMinCount {
            // Facility is optional, bounds 0 and 1, even though its wrapper type name carries the
            // Mandatory prefix; these bounds, not the type name, state how often the element may
            // occur here.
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
        /// Live Facility count; FacilityEnumerator stops when its index reaches this value.
        /// </summary>
        internal int FacilityCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
            }
        }
        internal MandatoryFaciltyType Facility {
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
        /// Creates a detached Facility element wrapped as MandatoryFaciltyType.
        /// </summary>
        internal MandatoryFaciltyType NewFacility() {
            return new MandatoryFaciltyType(domNode.OwnerDocument.CreateElement("Facility", "http://www.surescripts.com/messaging"));
        }
        internal MandatoryFaciltyType GetFacilityAt(int index) {
            return new MandatoryFaciltyType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
        }
        internal XmlNode GetStartingFacilityCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }
        internal XmlNode GetAdvancedFacilityCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
        }
        internal MandatoryFaciltyType GetFacilityValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new MandatoryFaciltyType(curNode);
        }
        internal MandatoryFaciltyType GetFacility() {
            return GetFacilityAt(0);
        }
        internal void RemoveFacilityAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
        }
        /// <summary>
        /// Removes the first Facility, the only one the bounds permit.
        /// </summary>
        internal void RemoveFacility() {
            RemoveFacilityAt(0);
        }
        internal XmlNode AddFacility(MandatoryFaciltyType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Facility", newValue);
        }
        internal void InsertFacilityAt(MandatoryFaciltyType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
        }
        internal void ReplaceFacilityAt(MandatoryFaciltyType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
        }

        // Element PatientType
        internal static int PatientMinCount {
            // Patient is required exactly once, bounds 1 and 1.
            get {
                return 1;
            }
        }
        internal static int PatientMaxCount {
            get {
                return 1;
            }
        }
        internal int PatientCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
            }
        }
        /// <summary>
        /// Returns the first Patient wrapper through GetPatientAt(0).
        /// </summary>
        internal PatientType Patient {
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
        internal PatientType NewPatient() {
            return new PatientType(domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"));
        }
        internal PatientType GetPatientAt(int index) {
            return new PatientType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
        }
        /// <summary>
        /// Cursor start for Patient elements; null means the message has no Patient.
        /// </summary>
        internal XmlNode GetStartingPatientCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }
        internal XmlNode GetAdvancedPatientCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
        }
        internal PatientType GetPatientValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new PatientType(curNode);
        }
        internal PatientType GetPatient() {
            return GetPatientAt(0);
        }
        internal void RemovePatientAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
        }
        internal void RemovePatient() {
            RemovePatientAt(0);
        }
        internal XmlNode AddPatient(PatientType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue);
        }
        /// <summary>
        /// Index first in the helper call, value second, the reverse of this method's parameters.
        /// </summary>
        internal void InsertPatientAt(PatientType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
        }
        internal void ReplacePatientAt(PatientType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
        }

        // Element RxChangeResponseMedicationType
        internal static int MedicationPrescribedMinCount {
            // MedicationPrescribed is optional, bounds 0 and 1.
            get {
                return 0;
            }
        }
        internal static int MedicationPrescribedMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Counts MedicationPrescribed elements in the DOM each time it is read.
        /// </summary>
        internal int MedicationPrescribedCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
            }
        }
        internal RxChangeResponseMedicationType MedicationPrescribed {
            get {
                return this.GetMedicationPrescribedAt(0);
            }
        }
        internal static int GetMedicationPrescribedMinCount() {
            return 0;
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
        /// New elements are named MedicationPrescribed but wrapped as
        /// RxChangeResponseMedicationType, the same pairing AdjustPrefix uses.
        /// </summary>
        internal RxChangeResponseMedicationType NewMedicationPrescribed() {
            return new RxChangeResponseMedicationType(domNode.OwnerDocument.CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging"));
        }
        internal RxChangeResponseMedicationType GetMedicationPrescribedAt(int index) {
            return new RxChangeResponseMedicationType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
        }
        internal XmlNode GetStartingMedicationPrescribedCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }
        internal XmlNode GetAdvancedMedicationPrescribedCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
        }
        /// <summary>
        /// Wraps a MedicationPrescribed cursor, rejecting null with XmlException.
        /// </summary>
        internal RxChangeResponseMedicationType GetMedicationPrescribedValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new RxChangeResponseMedicationType(curNode);
        }
        internal RxChangeResponseMedicationType GetMedicationPrescribed() {
            return GetMedicationPrescribedAt(0);
        }
        internal void RemoveMedicationPrescribedAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index);
        }
        internal void RemoveMedicationPrescribed() {
            RemoveMedicationPrescribedAt(0);
        }
        internal XmlNode AddMedicationPrescribed(RxChangeResponseMedicationType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue);
        }
        internal void InsertMedicationPrescribedAt(RxChangeResponseMedicationType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
        }
        internal void ReplaceMedicationPrescribedAt(RxChangeResponseMedicationType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
        }

        // Element ObservationType
        internal static int ObservationMinCount {
            // Observation is optional, bounds 0 and 1.
            get {
                return 0;
            }
        }
        internal static int ObservationMaxCount {
            get {
                return 1;
            }
        }
        internal int ObservationCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
            }
        }
        /// <summary>
        /// First Observation through GetObservationAt(0); pair with HasObservation because the
        /// element may be missing.
        /// </summary>
        internal ObservationType Observation {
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
        internal ObservationType NewObservation() {
            return new ObservationType(domNode.OwnerDocument.CreateElement("Observation", "http://www.surescripts.com/messaging"));
        }
        internal ObservationType GetObservationAt(int index) {
            return new ObservationType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index));
        }
        /// <summary>
        /// Cursor start; walk with GetAdvancedObservationCursor until it yields null.
        /// </summary>
        internal XmlNode GetStartingObservationCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
        }
        internal XmlNode GetAdvancedObservationCursor(XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode);
        }
        internal ObservationType GetObservationValueAtCursor(XmlNode curNode) {
            if(curNode == null)
                throw new XmlException("Out of range");
            return new ObservationType(curNode);
        }
        internal ObservationType GetObservation() {
            return GetObservationAt(0);
        }
        internal void RemoveObservationAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index);
        }
        internal void RemoveObservation() {
            RemoveObservationAt(0);
        }
        internal XmlNode AddObservation(ObservationType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Observation", newValue);
        }
        internal void InsertObservationAt(ObservationType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
        }
        internal void ReplaceObservationAt(ObservationType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
        }

        /// <summary>
        /// Enumerable view over Request children: it stores only the parent set by
        /// SetCollectionParents and creates a new RequestEnumerator for each enumeration, so two
        /// loops over the same collection do not share a position.
        /// </summary>
        internal class RequestCollection: IEnumerable {
            /// <summary>
            /// Null until Parent is assigned; the property has only a setter, so this reference
            /// cannot be read back from outside.
            /// </summary>
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            /// <summary>
            /// Non-generic interface entry point; the cast succeeds because RequestEnumerator
            /// implements IEnumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            /// <summary>
            /// Typed entry point for direct callers; it returns the concrete enumerator so Current
            /// is RequestType without a cast.
            /// </summary>
            internal RequestEnumerator GetEnumerator() {
                return new RequestEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks Request children by position, starting before the first at index -1; it reads the
        /// parent on every step instead of taking a snapshot.
        /// </summary>
        internal class RequestEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            /// <summary>
            /// Index -1 means positioned before the first element, as the IEnumerator contract
            /// expects before the first MoveNext.
            /// </summary>
            internal RequestEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Builds a new RequestType on each read by calling GetRequestAt with the current
            /// index; reading it before the first MoveNext passes -1.
            /// </summary>
            internal RequestType Current {
                get {
                    return (parent.GetRequestAt(nIndex));
                }
            }
            /// <summary>
            /// Rewinds to before the first element; the next MoveNext starts again at index 0.
            /// </summary>
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first, then compares with the live count. With one Request child the
            /// first call moves to 0 and 0 &lt; 1 is true; the second moves to 1 and 1 &lt; 1 is
            /// false. Removing Request elements mid-loop shortens the walk at once because
            /// RequestCount is re-read.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.RequestCount);
            }

            /// <summary>
            /// Object-typed Current required by IEnumerator, returning the same wrapper as the
            /// typed property.
            /// </summary>
            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Same design as RequestCollection, for Response children; each GetEnumerator call starts
        /// a fresh ResponseEnumerator.
        /// </summary>
        internal class ResponseCollection: IEnumerable {
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            internal ResponseEnumerator GetEnumerator() {
                return new ResponseEnumerator(parent);
            }
        }

        /// <summary>
        /// Position-based walk over Response children, re-reading ResponseCount on each MoveNext.
        /// </summary>
        internal class ResponseEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            internal ResponseEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            internal ChangeResponseType Current {
                get {
                    return (parent.GetResponseAt(nIndex));
                }
            }
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// With the required single Response present, this yields exactly one step: 0 &lt; 1 is
            /// true, then 1 &lt; 1 ends the walk.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.ResponseCount);
            }

            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over Pharmacy children, wired to this wrapper by SetCollectionParents.
        /// </summary>
        internal class PharmacyCollection: IEnumerable {
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            internal PharmacyEnumerator GetEnumerator() {
                return new PharmacyEnumerator(parent);
            }
        }

        internal class PharmacyEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            internal PharmacyEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            internal MandatoryPharmacyType Current {
                get {
                    return (parent.GetPharmacyAt(nIndex));
                }
            }
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Advances, then tests against PharmacyCount; with no Pharmacy element the first call
            /// already returns false, since 0 &lt; 0 is false.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PharmacyCount);
            }

            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over Prescriber children.
        /// </summary>
        internal class PrescriberCollection: IEnumerable {
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            internal PrescriberEnumerator GetEnumerator() {
                return new PrescriberEnumerator(parent);
            }
        }

        internal class PrescriberEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            internal PrescriberEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Creates a PrescriberType on each access, so repeated reads within one step give
            /// distinct wrapper objects.
            /// </summary>
            internal PrescriberType Current {
                get {
                    return (parent.GetPrescriberAt(nIndex));
                }
            }
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Increment, then compare against the current PrescriberCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PrescriberCount);
            }

            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over the optional Supervisor children; a message without Supervisor
        /// enumerates nothing.
        /// </summary>
        internal class SupervisorCollection: IEnumerable {
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            internal SupervisorEnumerator GetEnumerator() {
                return new SupervisorEnumerator(parent);
            }
        }

        internal class SupervisorEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            internal SupervisorEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            internal SupervisorType Current {
                get {
                    return (parent.GetSupervisorAt(nIndex));
                }
            }
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// With no Supervisor element, 0 &lt; 0 is false on the first call and the loop body
            /// never runs.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.SupervisorCount);
            }

            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over Facility children, yielding MandatoryFaciltyType items.
        /// </summary>
        internal class FacilityCollection: IEnumerable {
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            internal FacilityEnumerator GetEnumerator() {
                return new FacilityEnumerator(parent);
            }
        }

        internal class FacilityEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            internal FacilityEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            internal MandatoryFaciltyType Current {
                get {
                    return (parent.GetFacilityAt(nIndex));
                }
            }
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Bounded by FacilityCount, which is re-read on every call.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.FacilityCount);
            }

            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over Patient children.
        /// </summary>
        internal class PatientCollection: IEnumerable {
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            internal PatientEnumerator GetEnumerator() {
                return new PatientEnumerator(parent);
            }
        }

        internal class PatientEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            /// <summary>
            /// Starts before the first Patient, at index -1.
            /// </summary>
            internal PatientEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            internal PatientType Current {
                get {
                    return (parent.GetPatientAt(nIndex));
                }
            }
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Increment-then-compare against the live PatientCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PatientCount);
            }

            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over MedicationPrescribed children, with items typed
        /// RxChangeResponseMedicationType.
        /// </summary>
        internal class MedicationPrescribedCollection: IEnumerable {
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            internal MedicationPrescribedEnumerator GetEnumerator() {
                return new MedicationPrescribedEnumerator(parent);
            }
        }

        internal class MedicationPrescribedEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            internal MedicationPrescribedEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            internal RxChangeResponseMedicationType Current {
                get {
                    return (parent.GetMedicationPrescribedAt(nIndex));
                }
            }
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Stops once the index reaches MedicationPrescribedCount.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.MedicationPrescribedCount);
            }

            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Enumerable view over Observation children, the last kind this class handles.
        /// </summary>
        internal class ObservationCollection: IEnumerable {
            RxChangeResponseType parent;
            internal RxChangeResponseType Parent {
                set {
                    parent = value;
                }
            }
            IEnumerator IEnumerable.GetEnumerator() {
                return (IEnumerator)GetEnumerator();
            }
            internal ObservationEnumerator GetEnumerator() {
                return new ObservationEnumerator(parent);
            }
        }

        internal class ObservationEnumerator: IEnumerator {
            readonly RxChangeResponseType parent;
            private int nIndex;

            internal ObservationEnumerator(RxChangeResponseType par) {
                this.parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// A new ObservationType per read, at the current index.
            /// </summary>
            internal ObservationType Current {
                get {
                    return (parent.GetObservationAt(nIndex));
                }
            }
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Increment-then-compare against the live ObservationCount; Reset sends the index back
            /// to -1.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.ObservationCount);
            }

            /// <summary>
            /// Object-typed form of Current required by IEnumerator.
            /// </summary>
            object IEnumerator.Current {
                get {
                    return (Current);
                }
            }
        }
    }
}
