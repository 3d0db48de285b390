  /*
   * Wraps one NewRx message element in the messaging namespace and gives typed access to its nine
   * child element groups: Request, Pharmacy, Prescriber, Supervisor, Facility, Patient,
   * MedicationPrescribed, Observation and BenefitsCoordination. Each group has the same toolkit:
   * fixed minimum and maximum counts, a live count, indexed and cursor-based reads, and create,
   * add, insert, replace and remove operations, all routed through the Node helpers by local name
   * and namespace. Reads do not cache children, so every call sees the element tree as it is at
   * that moment. New children are built detached with NewX and then attached with AddX, InsertXAt
   * or ReplaceXAt. Each group's collection and enumerator walk the children by index through the
   * parent. AdjustPrefix walks all nine groups and recurses into each child wrapper.
   */
  #pragma warning disable 1591

  namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
  {
    
    using System.Xml;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using XmlDocument=GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document;
    using EnumeratedType=GalraNo.Hie.Discrete.Parsing.Utils.Xml.EnumeratedType;
    /// <summary>
    /// Its only fields are the nine collection objects; everything else is read from or written to
    /// the wrapped node through the Node base class on each call.
    /// </summary>
    internal class NewRxType : Node
    {
      /// <summary>
      /// The collection objects are created by these initializers, which run before any constructor
      /// body, and each is then pointed back at this instance by SetCollectionParents. One
      /// collection serves any number of foreach loops, since each enumeration gets its own
      /// enumerator with its own index.
      /// </summary>
      internal RequestCollection MyRequests
        = new RequestCollection();

      internal PharmacyCollection MyPharmacys
        = new PharmacyCollection();

      internal PrescriberCollection MyPrescribers
        = new PrescriberCollection();

      internal SupervisorCollection MySupervisors
        = new SupervisorCollection();

      internal FacilityCollection MyFacilitys
        = new FacilityCollection();

      internal PatientCollection MyPatients
        = new PatientCollection();

      internal MedicationPrescribedCollection MyMedicationPrescribeds
        = new MedicationPrescribedCollection();

      internal ObservationCollection MyObservations
        = new ObservationCollection();

      internal BenefitsCoordinationCollection MyBenefitsCoordinations
        = new BenefitsCoordinationCollection();

      /// <summary>
      /// All four constructors pass their argument to the matching Node constructor and then run
      /// SetCollectionParents, so no instance leaves a constructor with a collection whose parent
      /// is null.
      /// </summary>
      internal NewRxType(System.Xml.XmlDocument doc)
        		:   base(doc) {
        // Without this call each collection's parent stays null, and the enumerator it hands out
        // would throw a NullReferenceException on its first MoveNext when it reads the parent's
        // count.
        SetCollectionParents();
      }

      internal NewRxType(System.Xml.XmlNode node)
        		:   base(node) {
        SetCollectionParents();
      }

      internal NewRxType(Node node)
        		:   base(node) {
        SetCollectionParents();
      }

      /// <summary>
      /// Builds a wrapper for a new node named by namespaceURI, prefix and name; how that node is
      /// created and where it is placed is decided by the Node constructor.
      /// </summary>
      internal NewRxType(XmlDocument doc, string namespaceURI, string prefix, string name)
        		:   base(doc, namespaceURI, prefix, name) {
        SetCollectionParents();
      }

      /// <summary>
      /// Visits the children of all nine groups in a fixed order, Request first and
      /// BenefitsCoordination last. Each matching child gets InternalAdjustPrefix and is then
      /// wrapped in its typed class, whose own AdjustPrefix continues into that child's subtree.
      /// This makes the call recursive over the whole message below this element.
      /// </summary>
      internal override void AdjustPrefix() {
        // The loop starts at the first Request element child and steps to the next one until
        // GetDomNextChild returns null, so an empty group runs no iterations. The same cursor
        // pattern repeats for each of the following eight groups.
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode)) {
          // The child's own prefix is adjusted before the wrapper is built, so the recursive call
          // below starts from an already adjusted node. The true argument is passed unchanged to
          // InternalAdjustPrefix for every group.
          InternalAdjustPrefix(curNode, true);
          // The wrapper is temporary and exists only to reach NewRxRequestType.AdjustPrefix for
          // this child's subtree.
          NewRxRequestType tmpNewRxRequestType = new NewRxRequestType(curNode);
          tmpNewRxRequestType.AdjustPrefix();
        }
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode)) {
          InternalAdjustPrefix(curNode, true);
          // Pharmacy children are handled by the MandatoryPharmacyType wrapper, so its
          // AdjustPrefix covers the pharmacy subtree.
          MandatoryPharmacyType tmpMandatoryPharmacyType = new MandatoryPharmacyType(curNode);
          tmpMandatoryPharmacyType.AdjustPrefix();
        }
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode)) {
          InternalAdjustPrefix(curNode, true);
          // Prescriber children recurse through MandatoryPrescriberType.
          MandatoryPrescriberType tmpMandatoryPrescriberType = new MandatoryPrescriberType(curNode);
          tmpMandatoryPrescriberType.AdjustPrefix();
        }
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode)) {
          InternalAdjustPrefix(curNode, true);
          // Supervisor children recurse through MandatorySupervisorType, even though the group's
          // minimum count is 0.
          MandatorySupervisorType tmpMandatorySupervisorType = new MandatorySupervisorType(curNode);
          tmpMandatorySupervisorType.AdjustPrefix();
        }
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode)) {
          InternalAdjustPrefix(curNode, true);
          // Facility children recurse through MandatoryFaciltyType, the same type returned by the
          // Facility accessors below.
          MandatoryFaciltyType tmpMandatoryFaciltyType = new MandatoryFaciltyType(curNode);
          tmpMandatoryFaciltyType.AdjustPrefix();
        }
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode)) {
          InternalAdjustPrefix(curNode, true);
          // Patient children recurse through PatientType.
          PatientType tmpPatientType = new PatientType(curNode);
          tmpPatientType.AdjustPrefix();
        }
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode)) {
          InternalAdjustPrefix(curNode, true);
          // MedicationPrescribed children recurse through NewRxPrescribedMedicationType, the
          // wrapper used by every MedicationPrescribed accessor.
          NewRxPrescribedMedicationType tmpNewRxPrescribedMedicationType = new NewRxPrescribedMedicationType(curNode);
          tmpNewRxPrescribedMedicationType.AdjustPrefix();
        }
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode)) {
          InternalAdjustPrefix(curNode, true);
          // Observation children recurse through ObservationType.
          ObservationType tmpObservationType = new ObservationType(curNode);
          tmpObservationType.AdjustPrefix();
        }
        for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
             curNode != null;
             curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode)) {
          // BenefitsCoordination can hold up to three elements, so this loop may visit up to three
          // children in a valid message.
          InternalAdjustPrefix(curNode, true);
          BenefitsCoordinationType tmpBenefitsCoordinationType = new BenefitsCoordinationType(curNode);
          tmpBenefitsCoordinationType.AdjustPrefix();
        }
      }

      /// <summary>
      /// Marks the wrapped element with an XML Schema instance type attribute whose value is NewRx.
      /// </summary>
      internal void SetXsiType() {
        // The cast requires domNode to be an XmlElement. If the wrapper was built over any other
        // node kind, this line throws InvalidCastException before any attribute is written.
        XmlElement tmpElement = (XmlElement)domNode;
        // This XmlElement.SetAttribute overload takes the local name, the namespace URI and the
        // value. The attribute is type in the XML Schema instance namespace with the value NewRx,
        // and a second call overwrites the value rather than adding a duplicate attribute.
        tmpElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "NewRx");
      }

      /// <summary>
      /// Links each collection to this instance so that its enumerators read counts and items from
      /// this element. The constructors call it after the base constructor has set up the node.
      /// </summary>
      private void SetCollectionParents() {
        MyRequests.Parent = this;
        MyPharmacys.Parent = this;
        MyPrescribers.Parent = this;
        MySupervisors.Parent = this;
        MyFacilitys.Parent = this;
        MyPatients.Parent = this;
        MyMedicationPrescribeds.Parent = this;
        MyObservations.Parent = this;
        MyBenefitsCoordinations.Parent = this;
      }

      /// <summary>
      /// Request may be absent or appear once (0..1). These limits are constants: the add, insert
      /// and replace methods in this class do not read them, so callers compare counts against
      /// them.
      /// </summary>
      internal static int  RequestMinCount {
        get {
          return 0;
        }
      }
      internal static int  RequestMaxCount {
        get {
          return 1;
        }
      }
      /// <summary>
      /// Counts element children named Request in the messaging namespace, re-queried on every
      /// call. RequestCount and GetRequestCount make the identical call, and the enumerator uses
      /// RequestCount as its bound.
      /// </summary>
      internal int  RequestCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }
      }
      /// <summary>
      /// Shorthand for GetRequestAt(0), as is GetRequest. Because Request's minimum is 0, test
      /// HasRequest first when the element may be missing; what index 0 yields on an empty group is
      /// up to GetDomChildAt.
      /// </summary>
      internal NewRxRequestType  Request {
        get { 
          return  GetRequestAt(0); 
        }
      }
      internal static int  GetRequestMinCount() {
        return 0;
      }

      internal static int  GetRequestMaxCount() {
        return 1;
      }

      internal int  GetRequestCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
      }

      /// <summary>
      /// HasRequest gives the same answer as RequestCount &gt; 0, through a separate HasDomChild
      /// query.
      /// </summary>
      internal bool  HasRequest() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
      }

      /// <summary>
      /// Creates a Request element in this node's owner document but does not attach it, so it does
      /// not count toward RequestCount. To add a request, call NewRequest, fill in the wrapper,
      /// then pass it to AddRequest, InsertRequestAt or ReplaceRequestAt.
      /// </summary>
      internal NewRxRequestType  NewRequest() {
        return new NewRxRequestType(domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
      }

      /// <summary>
      /// Each call builds a new NewRxRequestType object, so two calls with the same index return
      /// two distinct wrapper instances over whatever node GetDomChildAt finds.
      /// </summary>
      internal NewRxRequestType  GetRequestAt(int index) {
        return new NewRxRequestType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
      }

      /// <summary>
      /// The cursor methods walk Request children without indexes. Start with
      /// GetStartingRequestCursor, stop when the cursor is null, and step with
      /// GetAdvancedRequestCursor. This avoids looking up the child from scratch by position on
      /// each step.
      /// </summary>
      internal System.Xml.XmlNode  GetStartingRequestCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
      }
      internal System.Xml.XmlNode  GetAdvancedRequestCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
      }
      /// <summary>
      /// A null cursor means the walk has run past the last Request, or there was none; that case
      /// throws XmlException with the message Out of range instead of wrapping null.
      /// </summary>
      internal NewRxRequestType  GetRequestValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new NewRxRequestType(curNode);
      }
      internal NewRxRequestType  GetRequest() {
          return GetRequestAt(0);
      }

      /// <summary>
      /// Removes the Request at the given position among Request children, as resolved by
      /// RemoveDomChildAt.
      /// </summary>
      internal void  RemoveRequestAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
      }

      /// <summary>
      /// Removes just the first Request. If a document holds two Request elements, one remains
      /// after this call.
      /// </summary>
      internal void  RemoveRequest() {
        RemoveRequestAt(0);
      }

      /// <summary>
      /// Appends the wrapper's content as a Request child and returns the XmlNode that
      /// AppendDomElement reports. How newValue's node is placed in the tree is decided by
      /// AppendDomElement.
      /// </summary>
      internal XmlNode  AddRequest(NewRxRequestType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
      }

      /// <summary>
      /// Note the argument order: the value comes first here, but InsertDomElementAt receives the
      /// index before the value.
      /// </summary>
      internal void  InsertRequestAt(NewRxRequestType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
      }

      /// <summary>
      /// Replaces the Request at index with newValue through ReplaceDomElementAt; the count is not
      /// changed by a successful replace.
      /// </summary>
      internal void  ReplaceRequestAt(NewRxRequestType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
      }

      /// <summary>
      /// Lets foreach run over a NewRx message's Request children. Both GetEnumerator methods
      /// return a fresh RequestEnumerator bound to the parent set by SetCollectionParents.
      /// </summary>
      internal class RequestCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal RequestEnumerator GetEnumerator() {
          return new RequestEnumerator(this.parent);
        }
      }

      /// <summary>
      /// Walks Request children by position through the parent, holding only an index. Because it
      /// re-reads the live count on each step, adding or removing Request children during a loop
      /// changes which items are visited.
      /// </summary>
      internal class RequestEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal RequestEnumerator(NewRxType par) {
          parent = par;
          // Starting at -1 means Current is not valid until the first MoveNext; reading it earlier
          // asks the parent for index -1.
          nIndex = -1;
        }

        internal NewRxRequestType  Current {
          get {
            // Each read of Current builds a new wrapper for the child at nIndex. Reading Current
            // twice in one step gives two distinct objects.
            return (parent.GetRequestAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        /// <summary>
        /// The index is increased before it is compared with the count. With one Request, the first
        /// call tests 0 &lt; 1 and returns true; the second tests 1 &lt; 1 and returns false.
        /// </summary>
        public bool MoveNext() {
          nIndex++;
          return(nIndex < parent.RequestCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // RequestEnumerator

      /// <summary>
      /// Pharmacy is required exactly once (1..1). Nothing in the add or remove methods enforces
      /// this limit, so a document can hold zero or several Pharmacy elements unless callers check
      /// PharmacyCount.
      /// </summary>
      internal static int  PharmacyMinCount {
        get {
          return 1;
        }
      }
      internal static int  PharmacyMaxCount {
        get {
          return 1;
        }
      }
      internal int  PharmacyCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
      }
      /// <summary>
      /// Shorthand for the first Pharmacy child via GetPharmacyAt(0). With a minimum of 1, a
      /// well-formed message has this element, but HasPharmacy confirms it for input that was not
      /// checked.
      /// </summary>
      internal MandatoryPharmacyType  Pharmacy {
        get { 
          return  GetPharmacyAt(0); 
        }
      }
      internal static int  GetPharmacyMinCount() {
        return 1;
      }

      internal static int  GetPharmacyMaxCount() {
        return 1;
      }

      internal int  GetPharmacyCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
      }

      internal bool  HasPharmacy() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
      }

      /// <summary>
      /// Creates a detached Pharmacy element in the owner document. It is not visible to
      /// PharmacyCount or the enumerator until it is passed to AddPharmacy, InsertPharmacyAt or
      /// ReplacePharmacyAt.
      /// </summary>
      internal MandatoryPharmacyType  NewPharmacy() {
        return new MandatoryPharmacyType(domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));
      }

      internal MandatoryPharmacyType  GetPharmacyAt(int index) {
        return new MandatoryPharmacyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
      }

      internal System.Xml.XmlNode  GetStartingPharmacyCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
      }
      internal System.Xml.XmlNode  GetAdvancedPharmacyCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
      }
      /// <summary>
      /// Throws XmlException with the message Out of range when the cursor is null, that is, after
      /// GetAdvancedPharmacyCursor has stepped past the last Pharmacy.
      /// </summary>
      internal MandatoryPharmacyType  GetPharmacyValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new MandatoryPharmacyType(curNode);
      }
      internal MandatoryPharmacyType  GetPharmacy() {
          return GetPharmacyAt(0);
      }

      internal void  RemovePharmacyAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
      }

      /// <summary>
      /// Deletes the first Pharmacy. With a single Pharmacy this drops the count from 1 to 0, below
      /// PharmacyMinCount, until a new one is added.
      /// </summary>
      internal void  RemovePharmacy() {
        RemovePharmacyAt(0);
      }

      internal XmlNode  AddPharmacy(MandatoryPharmacyType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
      }

      internal void  InsertPharmacyAt(MandatoryPharmacyType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
      }

      /// <summary>
      /// ReplacePharmacyAt keeps a single Pharmacy at its position, whereas RemovePharmacy followed
      /// by AddPharmacy appends the new element at the position AppendDomElement picks.
      /// </summary>
      internal void  ReplacePharmacyAt(MandatoryPharmacyType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
      }

      /// <summary>
      /// Enumerates Pharmacy children. For a message that meets the 1..1 limit, the loop body runs
      /// once.
      /// </summary>
      internal class PharmacyCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal PharmacyEnumerator GetEnumerator() {
          return new PharmacyEnumerator(this.parent);
        }
      }

      internal class PharmacyEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal PharmacyEnumerator(NewRxType par) {
          parent = par;
          nIndex = -1;
        }

        internal MandatoryPharmacyType  Current {
          get {
            return (parent.GetPharmacyAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        public bool MoveNext() {
          nIndex++;
          // Re-reads PharmacyCount on every step. If the loop body removes the current Pharmacy,
          // the next index may skip the element that moved into its place.
          return(nIndex < parent.PharmacyCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // PharmacyEnumerator

      /// <summary>
      /// Prescriber is required exactly once (1..1). The limits are static and do not depend on the
      /// document.
      /// </summary>
      internal static int  PrescriberMinCount {
        get {
          return 1;
        }
      }
      internal static int  PrescriberMaxCount {
        get {
          return 1;
        }
      }
      internal int  PrescriberCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }
      }
      /// <summary>
      /// Returns the first Prescriber as a new MandatoryPrescriberType wrapper on each access;
      /// GetPrescriber is the method form of the same call.
      /// </summary>
      internal MandatoryPrescriberType  Prescriber {
        get { 
          return  GetPrescriberAt(0); 
        }
      }
      internal static int  GetPrescriberMinCount() {
        return 1;
      }

      internal static int  GetPrescriberMaxCount() {
        return 1;
      }

      internal int  GetPrescriberCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
      }

      internal bool  HasPrescriber() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
      }

      /// <summary>
      /// Builds a detached Prescriber element in the owner document. A second NewPrescriber call
      /// creates another separate element, and neither is attached until one is added.
      /// </summary>
      internal MandatoryPrescriberType  NewPrescriber() {
        return new MandatoryPrescriberType(domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
      }

      internal MandatoryPrescriberType  GetPrescriberAt(int index) {
        return new MandatoryPrescriberType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
      }

      internal System.Xml.XmlNode  GetStartingPrescriberCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
      }
      internal System.Xml.XmlNode  GetAdvancedPrescriberCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
      }
      /// <summary>
      /// Returns a wrapper around exactly the node given, after checking only for null. A non-null
      /// node that is not a Prescriber is wrapped all the same.
      /// </summary>
      internal MandatoryPrescriberType  GetPrescriberValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new MandatoryPrescriberType(curNode);
      }
      internal MandatoryPrescriberType  GetPrescriber() {
          return GetPrescriberAt(0);
      }

      internal void  RemovePrescriberAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
      }

      /// <summary>
      /// Removes only the first Prescriber, leaving any later Prescriber elements in place.
      /// </summary>
      internal void  RemovePrescriber() {
        RemovePrescriberAt(0);
      }

      /// <summary>
      /// Appends through AppendDomElement and returns the resulting node, which a caller can use as
      /// a cursor for GetAdvancedPrescriberCursor.
      /// </summary>
      internal XmlNode  AddPrescriber(MandatoryPrescriberType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
      }

      internal void  InsertPrescriberAt(MandatoryPrescriberType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
      }

      internal void  ReplacePrescriberAt(MandatoryPrescriberType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
      }

      internal class PrescriberCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal PrescriberEnumerator GetEnumerator() {
          return new PrescriberEnumerator(this.parent);
        }
      }

      /// <summary>
      /// The enumerator's index runs from -1 up to PrescriberCount - 1. Reset puts it back to -1 so
      /// the same enumerator can walk the children again.
      /// </summary>
      internal class PrescriberEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal PrescriberEnumerator(NewRxType par) {
          parent = par;
          nIndex = -1;
        }

        internal MandatoryPrescriberType  Current {
          get {
            return (parent.GetPrescriberAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        public bool MoveNext() {
          nIndex++;
          return(nIndex < parent.PrescriberCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // PrescriberEnumerator

      /// <summary>
      /// Supervisor is optional (0..1), so code that reads it should test HasSupervisor or
      /// SupervisorCount before using the Supervisor property.
      /// </summary>
      internal static int  SupervisorMinCount {
        get {
          return 0;
        }
      }
      internal static int  SupervisorMaxCount {
        get {
          return 1;
        }
      }
      internal int  SupervisorCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }
      }
      /// <summary>
      /// Reads Supervisor at index 0. On a message without a Supervisor, the result is whatever
      /// GetDomChildAt yields for a missing child.
      /// </summary>
      internal MandatorySupervisorType  Supervisor {
        get { 
          return  GetSupervisorAt(0); 
        }
      }
      internal static int  GetSupervisorMinCount() {
        return 0;
      }

      internal static int  GetSupervisorMaxCount() {
        return 1;
      }

      internal int  GetSupervisorCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
      }

      internal bool  HasSupervisor() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
      }

      /// <summary>
      /// Creates a detached Supervisor element in the owner document. Adding it to a message that
      /// already has one makes SupervisorCount 2, above SupervisorMaxCount.
      /// </summary>
      internal MandatorySupervisorType  NewSupervisor() {
        return new MandatorySupervisorType(domNode.OwnerDocument.CreateElement("Supervisor", "http://www.surescripts.com/messaging"));
      }

      internal MandatorySupervisorType  GetSupervisorAt(int index) {
        return new MandatorySupervisorType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index));
      }

      internal System.Xml.XmlNode  GetStartingSupervisorCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
      }
      internal System.Xml.XmlNode  GetAdvancedSupervisorCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode);
      }
      /// <summary>
      /// For a message with no Supervisor, GetStartingSupervisorCursor returns null, and passing
      /// that straight here throws XmlException with the message Out of range.
      /// </summary>
      internal MandatorySupervisorType  GetSupervisorValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new MandatorySupervisorType(curNode);
      }
      internal MandatorySupervisorType  GetSupervisor() {
          return GetSupervisorAt(0);
      }

      internal void  RemoveSupervisorAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index);
      }

      /// <summary>
      /// Removes the first Supervisor. Given the 0..1 limit, this normally clears the group; the
      /// count result is still 0 or more.
      /// </summary>
      internal void  RemoveSupervisor() {
        RemoveSupervisorAt(0);
      }

      internal XmlNode  AddSupervisor(MandatorySupervisorType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "Supervisor", newValue);
      }

      /// <summary>
      /// Inserts through InsertDomElementAt with the index placed before the value, the reverse of
      /// this method's own parameter order.
      /// </summary>
      internal void  InsertSupervisorAt(MandatorySupervisorType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
      }

      internal void  ReplaceSupervisorAt(MandatorySupervisorType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
      }

      /// <summary>
      /// Enumerates Supervisor children. When there are none, the first MoveNext tests 0 &lt; 0 and
      /// the loop body never runs.
      /// </summary>
      internal class SupervisorCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal SupervisorEnumerator GetEnumerator() {
          return new SupervisorEnumerator(this.parent);
        }
      }

      internal class SupervisorEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal SupervisorEnumerator(NewRxType par) {
          parent = par;
          nIndex = -1;
        }

        internal MandatorySupervisorType  Current {
          get {
            return (parent.GetSupervisorAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        public bool MoveNext() {
          nIndex++;
          // Compares against SupervisorCount, which is recounted each time, so the bound follows
          // changes made during the loop.
          return(nIndex < parent.SupervisorCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // SupervisorEnumerator

      /// <summary>
      /// Facility is optional (0..1); HasFacility tells whether the message carries one.
      /// </summary>
      internal static int  FacilityMinCount {
        get {
          return 0;
        }
      }
      internal static int  FacilityMaxCount {
        get {
          return 1;
        }
      }
      internal int  FacilityCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }
      }
      /// <summary>
      /// All Facility accessors return MandatoryFaciltyType wrappers; this one reads the child at
      /// index 0.
      /// </summary>
      internal MandatoryFaciltyType  Facility {
        get { 
          return  GetFacilityAt(0); 
        }
      }
      internal static int  GetFacilityMinCount() {
        return 0;
      }

      internal static int  GetFacilityMaxCount() {
        return 1;
      }

      internal int  GetFacilityCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
      }

      internal bool  HasFacility() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
      }

      /// <summary>
      /// Creates a detached Facility element. It must be attached with AddFacility,
      /// InsertFacilityAt or ReplaceFacilityAt before any read sees it.
      /// </summary>
      internal MandatoryFaciltyType  NewFacility() {
        return new MandatoryFaciltyType(domNode.OwnerDocument.CreateElement("Facility", "http://www.surescripts.com/messaging"));
      }

      internal MandatoryFaciltyType  GetFacilityAt(int index) {
        return new MandatoryFaciltyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
      }

      internal System.Xml.XmlNode  GetStartingFacilityCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
      }
      internal System.Xml.XmlNode  GetAdvancedFacilityCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
      }
      /// <summary>
      /// Same null check as the other cursor readers: a null cursor throws XmlException with the
      /// message Out of range, and any other node is wrapped as given.
      /// </summary>
      internal MandatoryFaciltyType  GetFacilityValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new MandatoryFaciltyType(curNode);
      }
      internal MandatoryFaciltyType  GetFacility() {
          return GetFacilityAt(0);
      }

      internal void  RemoveFacilityAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
      }

      /// <summary>
      /// Deletes only the first Facility element.
      /// </summary>
      internal void  RemoveFacility() {
        RemoveFacilityAt(0);
      }

      internal XmlNode  AddFacility(MandatoryFaciltyType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "Facility", newValue);
      }

      internal void  InsertFacilityAt(MandatoryFaciltyType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
      }

      /// <summary>
      /// Replaces the Facility at index. Where other Facility elements sit is not changed by this
      /// method itself.
      /// </summary>
      internal void  ReplaceFacilityAt(MandatoryFaciltyType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
      }

      /// <summary>
      /// Enumerates Facility children through FacilityEnumerator, which asks the parent for both
      /// the count and each item.
      /// </summary>
      internal class FacilityCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal FacilityEnumerator GetEnumerator() {
          return new FacilityEnumerator(this.parent);
        }
      }

      internal class FacilityEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal FacilityEnumerator(NewRxType par) {
          parent = par;
          nIndex = -1;
        }

        internal MandatoryFaciltyType  Current {
          get {
            return (parent.GetFacilityAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        public bool MoveNext() {
          nIndex++;
          // The first call moves from -1 to 0. With no Facility, 0 < 0 is false and the loop ends
          // at once.
          return(nIndex < parent.FacilityCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // FacilityEnumerator

      /// <summary>
      /// Patient is required exactly once (1..1). PatientMinCount and GetPatientMinCount both
      /// return the same constant 1, as do the two maximum members.
      /// </summary>
      internal static int  PatientMinCount {
        get {
          return 1;
        }
      }
      internal static int  PatientMaxCount {
        get {
          return 1;
        }
      }
      internal int  PatientCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }
      }
      /// <summary>
      /// Returns the first Patient through GetPatientAt(0), wrapped in a new PatientType on each
      /// access.
      /// </summary>
      internal PatientType  Patient {
        get { 
          return  GetPatientAt(0); 
        }
      }
      internal static int  GetPatientMinCount() {
        return 1;
      }

      internal static int  GetPatientMaxCount() {
        return 1;
      }

      internal int  GetPatientCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
      }

      internal bool  HasPatient() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
      }

      /// <summary>
      /// Creates a detached Patient element in the same document as this node. The same owner
      /// document is needed for the element to be attachable here by the DOM.
      /// </summary>
      internal PatientType  NewPatient() {
        return new PatientType(domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"));
      }

      internal PatientType  GetPatientAt(int index) {
        return new PatientType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
      }

      internal System.Xml.XmlNode  GetStartingPatientCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
      }
      internal System.Xml.XmlNode  GetAdvancedPatientCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
      }
      /// <summary>
      /// Wraps the given cursor node as a PatientType after checking only for null.
      /// </summary>
      internal PatientType  GetPatientValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new PatientType(curNode);
      }
      internal PatientType  GetPatient() {
          return GetPatientAt(0);
      }

      internal void  RemovePatientAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
      }

      /// <summary>
      /// Removes the first Patient; a message with one Patient goes below PatientMinCount until
      /// another is added.
      /// </summary>
      internal void  RemovePatient() {
        RemovePatientAt(0);
      }

      /// <summary>
      /// Returns the node reported by AppendDomElement after adding the Patient.
      /// </summary>
      internal XmlNode  AddPatient(PatientType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue);
      }

      internal void  InsertPatientAt(PatientType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
      }

      internal void  ReplacePatientAt(PatientType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
      }

      internal class PatientCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal PatientEnumerator GetEnumerator() {
          return new PatientEnumerator(this.parent);
        }
      }

      /// <summary>
      /// Patient enumeration follows the same index-and-count scheme as the other groups; for a
      /// valid message it yields exactly one PatientType.
      /// </summary>
      internal class PatientEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal PatientEnumerator(NewRxType par) {
          parent = par;
          nIndex = -1;
        }

        internal PatientType  Current {
          get {
            return (parent.GetPatientAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        public bool MoveNext() {
          nIndex++;
          return(nIndex < parent.PatientCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // PatientEnumerator

      /// <summary>
      /// MedicationPrescribed is required exactly once (1..1).
      /// </summary>
      internal static int  MedicationPrescribedMinCount {
        get {
          return 1;
        }
      }
      internal static int  MedicationPrescribedMaxCount {
        get {
          return 1;
        }
      }
      internal int  MedicationPrescribedCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }
      }
      /// <summary>
      /// Reads the first MedicationPrescribed as a NewRxPrescribedMedicationType, the type used by
      /// every MedicationPrescribed method here.
      /// </summary>
      internal NewRxPrescribedMedicationType  MedicationPrescribed {
        get { 
          return  GetMedicationPrescribedAt(0); 
        }
      }
      internal static int  GetMedicationPrescribedMinCount() {
        return 1;
      }

      internal static int  GetMedicationPrescribedMaxCount() {
        return 1;
      }

      internal int  GetMedicationPrescribedCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
      }

      internal bool  HasMedicationPrescribed() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
      }

      /// <summary>
      /// Creates a detached MedicationPrescribed element in the owner document. It stays outside
      /// the message until it is added, inserted or used in a replace.
      /// </summary>
      internal NewRxPrescribedMedicationType  NewMedicationPrescribed() {
        return new NewRxPrescribedMedicationType(domNode.OwnerDocument.CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging"));
      }

      internal NewRxPrescribedMedicationType  GetMedicationPrescribedAt(int index) {
        return new NewRxPrescribedMedicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
      }

      internal System.Xml.XmlNode  GetStartingMedicationPrescribedCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
      }
      internal System.Xml.XmlNode  GetAdvancedMedicationPrescribedCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
      }
      /// <summary>
      /// A null cursor throws XmlException with the message Out of range; a non-null node is
      /// wrapped without checking its name.
      /// </summary>
      internal NewRxPrescribedMedicationType  GetMedicationPrescribedValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new NewRxPrescribedMedicationType(curNode);
      }
      internal NewRxPrescribedMedicationType  GetMedicationPrescribed() {
          return GetMedicationPrescribedAt(0);
      }

      internal void  RemoveMedicationPrescribedAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index);
      }

      /// <summary>
      /// Removes only the MedicationPrescribed at index 0.
      /// </summary>
      internal void  RemoveMedicationPrescribed() {
        RemoveMedicationPrescribedAt(0);
      }

      internal XmlNode  AddMedicationPrescribed(NewRxPrescribedMedicationType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue);
      }

      /// <summary>
      /// Inserts at index through InsertDomElementAt, with index and value passed in the order that
      /// helper expects.
      /// </summary>
      internal void  InsertMedicationPrescribedAt(NewRxPrescribedMedicationType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
      }

      internal void  ReplaceMedicationPrescribedAt(NewRxPrescribedMedicationType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
      }

      internal class MedicationPrescribedCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal MedicationPrescribedEnumerator GetEnumerator() {
          return new MedicationPrescribedEnumerator(this.parent);
        }
      }

      /// <summary>
      /// Enumerates MedicationPrescribed children. The bound is MedicationPrescribedCount, read
      /// again on each MoveNext.
      /// </summary>
      internal class MedicationPrescribedEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal MedicationPrescribedEnumerator(NewRxType par) {
          parent = par;
          nIndex = -1;
        }

        internal NewRxPrescribedMedicationType  Current {
          get {
            return (parent.GetMedicationPrescribedAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        public bool MoveNext() {
          nIndex++;
          return(nIndex < parent.MedicationPrescribedCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // MedicationPrescribedEnumerator

      /// <summary>
      /// Observation is optional (0..1).
      /// </summary>
      internal static int  ObservationMinCount {
        get {
          return 0;
        }
      }
      internal static int  ObservationMaxCount {
        get {
          return 1;
        }
      }
      internal int  ObservationCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
        }
      }
      /// <summary>
      /// Returns the first Observation. Because the minimum is 0, check HasObservation or
      /// ObservationCount first.
      /// </summary>
      internal ObservationType  Observation {
        get { 
          return  GetObservationAt(0); 
        }
      }
      internal static int  GetObservationMinCount() {
        return 0;
      }

      internal static int  GetObservationMaxCount() {
        return 1;
      }

      internal int  GetObservationCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
      }

      internal bool  HasObservation() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
      }

      /// <summary>
      /// Creates a detached Observation element; it is not counted until it is attached.
      /// </summary>
      internal ObservationType  NewObservation() {
        return new ObservationType(domNode.OwnerDocument.CreateElement("Observation", "http://www.surescripts.com/messaging"));
      }

      internal ObservationType  GetObservationAt(int index) {
        return new ObservationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index));
      }

      internal System.Xml.XmlNode  GetStartingObservationCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
      }
      internal System.Xml.XmlNode  GetAdvancedObservationCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode);
      }
      /// <summary>
      /// Throws XmlException with the message Out of range for a null cursor, which is what the
      /// starting cursor gives when no Observation exists.
      /// </summary>
      internal ObservationType  GetObservationValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new ObservationType(curNode);
      }
      internal ObservationType  GetObservation() {
          return GetObservationAt(0);
      }

      internal void  RemoveObservationAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index);
      }

      /// <summary>
      /// Removes the first Observation only.
      /// </summary>
      internal void  RemoveObservation() {
        RemoveObservationAt(0);
      }

      internal XmlNode  AddObservation(ObservationType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "Observation", newValue);
      }

      internal void  InsertObservationAt(ObservationType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
      }

      internal void  ReplaceObservationAt(ObservationType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
      }

      internal class ObservationCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal ObservationEnumerator GetEnumerator() {
          return new ObservationEnumerator(this.parent);
        }
      }

      /// <summary>
      /// Walks Observation children by index. Each step costs a count query and each Current read
      /// an indexed lookup through the parent.
      /// </summary>
      internal class ObservationEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal ObservationEnumerator(NewRxType par) {
          parent = par;
          nIndex = -1;
        }

        internal ObservationType  Current {
          get {
            return (parent.GetObservationAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        public bool MoveNext() {
          nIndex++;
          return(nIndex < parent.ObservationCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // ObservationEnumerator

      /// <summary>
      /// BenefitsCoordination is the one group here that may repeat: 0 to 3 elements. Indexes 0, 1
      /// and 2 are the valid positions in a message that respects the maximum.
      /// </summary>
      internal static int  BenefitsCoordinationMinCount {
        get {
          return 0;
        }
      }
      internal static int  BenefitsCoordinationMaxCount {
        get {
          return 3;
        }
      }
      internal int  BenefitsCoordinationCount {
        get {
          return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
        }
      }
      /// <summary>
      /// Returns only the first BenefitsCoordination. Use GetBenefitsCoordinationAt, the cursor
      /// methods or the collection to reach the second and third.
      /// </summary>
      internal BenefitsCoordinationType  BenefitsCoordination {
        get { 
          return  GetBenefitsCoordinationAt(0); 
        }
      }
      internal static int  GetBenefitsCoordinationMinCount() {
        return 0;
      }

      internal static int  GetBenefitsCoordinationMaxCount() {
        return 3;
      }

      internal int  GetBenefitsCoordinationCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
      }

      internal bool  HasBenefitsCoordination() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
      }

      /// <summary>
      /// Creates a detached BenefitsCoordination element. Adding a fourth makes
      /// BenefitsCoordinationCount 4, above the maximum of 3, since AddBenefitsCoordination does
      /// not check the limit.
      /// </summary>
      internal BenefitsCoordinationType  NewBenefitsCoordination() {
        return new BenefitsCoordinationType(domNode.OwnerDocument.CreateElement("BenefitsCoordination", "http://www.surescripts.com/messaging"));
      }

      /// <summary>
      /// Builds a new BenefitsCoordinationType for the child at index. With three entries, index 2
      /// is the last one.
      /// </summary>
      internal BenefitsCoordinationType  GetBenefitsCoordinationAt(int index) {
        return new BenefitsCoordinationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index));
      }

      internal System.Xml.XmlNode  GetStartingBenefitsCoordinationCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
      }
      internal System.Xml.XmlNode  GetAdvancedBenefitsCoordinationCursor(System.Xml.XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode);
      }
      /// <summary>
      /// Lets callers walk up to three BenefitsCoordination entries by cursor. A null cursor,
      /// reached after the last entry, throws XmlException with the message Out of range.
      /// </summary>
      internal BenefitsCoordinationType  GetBenefitsCoordinationValueAtCursor(System.Xml.XmlNode curNode) {
        if (curNode == null) {
          throw new System.Xml.XmlException("Out of range");
        }
        return new BenefitsCoordinationType(curNode);
      }
      internal BenefitsCoordinationType  GetBenefitsCoordination() {
          return GetBenefitsCoordinationAt(0);
      }

      internal void  RemoveBenefitsCoordinationAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index);
      }

      /// <summary>
      /// Unlike the other RemoveX methods, this removes every BenefitsCoordination. It keeps
      /// deleting index 0 while any remain: with three entries the loop runs three times, and with
      /// none it does not run.
      /// </summary>
      internal void  RemoveBenefitsCoordination() {
        while (HasBenefitsCoordination()) {
          RemoveBenefitsCoordinationAt(0);
        }
      }

      /// <summary>
      /// Appends after the existing entries, as placed by AppendDomElement, and returns the
      /// resulting node.
      /// </summary>
      internal XmlNode  AddBenefitsCoordination(BenefitsCoordinationType newValue) {
        return AppendDomElement("http://www.surescripts.com/messaging", "BenefitsCoordination", newValue);
      }

      /// <summary>
      /// Inserting at index 0 puts the new entry in the first position, which the
      /// BenefitsCoordination property then returns.
      /// </summary>
      internal void  InsertBenefitsCoordinationAt(BenefitsCoordinationType newValue, int index) {
        InsertDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
      }

      internal void  ReplaceBenefitsCoordinationAt(BenefitsCoordinationType newValue, int index) {
        ReplaceDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
      }

      /// <summary>
      /// Enumerates all BenefitsCoordination entries in document order, up to three for a message
      /// within the limit.
      /// </summary>
      internal class BenefitsCoordinationCollection : IEnumerable {
        private NewRxType parent;

        internal NewRxType Parent {
          set { parent = value; }
        }

        IEnumerator IEnumerable.GetEnumerator() {
          return GetEnumerator();
        }

        internal BenefitsCoordinationEnumerator GetEnumerator() {
          return new BenefitsCoordinationEnumerator(this.parent);
        }
      }

      /// <summary>
      /// Walks BenefitsCoordination children by position. It is the one enumerator here that may
      /// take more than one step in a message within the limits.
      /// </summary>
      internal class BenefitsCoordinationEnumerator : IEnumerator {
        private readonly NewRxType parent;
        private int nIndex;

        internal BenefitsCoordinationEnumerator(NewRxType par) {
          parent = par;
          nIndex = -1;
        }

        internal BenefitsCoordinationType  Current {
          get {
            return (parent.GetBenefitsCoordinationAt(nIndex));
          }
        }

        public void Reset() { 
          nIndex = -1;
        }

        public bool MoveNext() {
          // With two entries, MoveNext returns true for indexes 0 and 1 and false at 2. Calling
          // RemoveBenefitsCoordinationAt on the current entry inside the loop shifts the next
          // entry down to the current index, and the following step then skips it.
          nIndex++;
          return(nIndex < parent.BenefitsCoordinationCount);
        }

        object IEnumerator.Current {
          get {
            return(Current);
          }
        }

      } // BenefitsCoordinationEnumerator

    }
  }

  #pragma warning restore 1591
