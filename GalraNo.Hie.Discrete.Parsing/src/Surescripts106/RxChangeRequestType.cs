/*
 * Wraps one XML element as a typed Node and gives ten kinds of child element the same set of
 * accessors: fixed count bounds, live counts, indexed reads, cursor walking, and add, insert,
 * replace and remove. Nothing is cached. Every accessor asks the Node base helpers again, matching
 * children by local name in the messaging namespace, and each indexed or cursor read builds a new
 * wrapper around the matched XmlNode. The nested collection and enumerator pairs let callers
 * foreach over one child kind. They hold only a back-reference to the owning wrapper, which
 * SetCollectionParents sets in every constructor, and each step calls back into the matching Count
 * and GetXAt members. AdjustPrefix visits all ten kinds in a fixed order and continues into each
 * child wrapper.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	using System;
	using System.Collections;
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	internal class RxChangeRequestType : Node{
		/// <summary>
		/// Points each of the ten collection fields back at this wrapper. The field initializers
		/// create the collections with no parent, so every constructor must call this. An
		/// enumerator taken from an unwired collection carries a null parent and throws
		/// NullReferenceException on its first MoveNext.
		/// </summary>
		private void SetCollectionParents() {
			MyRequests.Parent = this;
			MyPharmacys.Parent = this;
			MyPrescribers.Parent = this;
			MySupervisors.Parent = this;
			MyFacilitys.Parent = this;
			MyPatients.Parent = this;
			MyMedicationPrescribeds.Parent = this;
			MyMedicationRequesteds.Parent = this;
			MyObservations.Parent = this;
			MyBenefitsCoordinations.Parent = this;
		}
		/// <summary>
		/// Foreach adapter over the Request children. It stores nothing but the parent reference,
		/// so it never holds stale data: each enumeration reads the DOM as it stands when the loop
		/// runs.
		/// </summary>
		internal class RequestCollection: IEnumerable {
			private RxChangeRequestType parent;
			/// <summary>
			/// Write-only and set from SetCollectionParents. The same collection object stays valid
			/// however the parent's children change later.
			/// </summary>
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			/// <summary>
			/// Non-generic IEnumerable entry point. It forwards to the typed GetEnumerator so both
			/// paths share one implementation.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			/// <summary>
			/// Returned with its concrete type, so a foreach inside this assembly binds to this
			/// method and the loop variable is a RequestType rather than object. Each call creates
			/// a fresh enumerator, so nested or repeated loops keep separate positions.
			/// </summary>
			internal RequestEnumerator GetEnumerator() {
				return new RequestEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based cursor over the parent's Request children, with no snapshot. MoveNext
		/// compares against the live RequestCount, and Current asks the parent for the child at the
		/// current index. Adding or removing Request children during a loop therefore changes what
		/// later steps see.
		/// </summary>
		internal class RequestEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal RequestEnumerator(RxChangeRequestType par) {
				parent = par;
				// Starts one before the first child so that the first MoveNext lands on index 0,
				// as the IEnumerator contract expects.
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new RequestType on every read. Two reads of Current at the same position
			/// give distinct wrapper objects over the same node.
			/// </summary>
			internal RequestType Current {
				get {
					return parent.GetRequestAt(nIndex);
				}
			}
			/// <summary>
			/// Rewinds to the position before the first child; the next MoveNext returns to index
			/// 0.
			/// </summary>
			public void Reset () {
				nIndex = -1;
			}

			/// <summary>
			/// Increments first, then tests against the count. With one Request child, the first
			/// call moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and returns
			/// false. Further calls keep incrementing past the end and keep returning false.
			/// </summary>
			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.RequestCount);
			}
			/// <summary>
			/// Untyped Current for the non-generic interface. It returns the same wrapper as the
			/// typed property, seen as object.
			/// </summary>
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			/// <summary>
			/// Current position: -1 before the first MoveNext, then 0, 1, and so on.
			/// </summary>
			private int nIndex;
		}
		/// <summary>
		/// Same shape as RequestCollection, bound to the Pharmacy children and yielding
		/// RxChangeRequestPharmacyType wrappers through PharmacyEnumerator.
		/// </summary>
		internal class PharmacyCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal PharmacyEnumerator GetEnumerator() {
				return new PharmacyEnumerator(parent);
			}
		}

		/// <summary>
		/// Pharmacy counterpart of RequestEnumerator: Current goes through GetPharmacyAt and
		/// MoveNext checks PharmacyCount on each step.
		/// </summary>
		internal class PharmacyEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal PharmacyEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal RxChangeRequestPharmacyType Current {
				get {
					return parent.GetPharmacyAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			/// <summary>
			/// With the single expected Pharmacy child this yields one item. With none, the first
			/// call returns false and the loop body never runs.
			/// </summary>
			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.PharmacyCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// Foreach adapter for the Prescriber children. Like the others it holds only the parent
		/// link, so an enumeration reflects the DOM at the time it runs.
		/// </summary>
		internal class PrescriberCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal PrescriberEnumerator GetEnumerator() {
				return new PrescriberEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks the Prescriber children by index, asking the parent for PrescriberCount and
		/// GetPrescriberAt on each step.
		/// </summary>
		internal class PrescriberEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal PrescriberEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal PrescriberType Current {
				get {
					return parent.GetPrescriberAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.PrescriberCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// Foreach adapter for the optional Supervisor child. When no Supervisor element exists,
		/// enumerating it produces nothing.
		/// </summary>
		internal class SupervisorCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal SupervisorEnumerator GetEnumerator() {
				return new SupervisorEnumerator(parent);
			}
		}

		/// <summary>
		/// Supervisor enumerator; MoveNext rereads SupervisorCount on every step rather than
		/// storing it.
		/// </summary>
		internal class SupervisorEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal SupervisorEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal SupervisorType Current {
				get {
					return parent.GetSupervisorAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.SupervisorCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// Foreach adapter for Facility children, which are wrapped as MandatoryFaciltyType.
		/// </summary>
		internal class FacilityCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal FacilityEnumerator GetEnumerator() {
				return new FacilityEnumerator(parent);
			}
		}

		/// <summary>
		/// Facility enumerator. Current and GetFacilityAt both produce the MandatoryFaciltyType
		/// wrapper, so loop code and indexed code see the same type.
		/// </summary>
		internal class FacilityEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal FacilityEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal MandatoryFaciltyType Current {
				get {
					return parent.GetFacilityAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.FacilityCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// Foreach adapter for the Patient children, yielding PatientType wrappers.
		/// </summary>
		internal class PatientCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal PatientEnumerator GetEnumerator() {
				return new PatientEnumerator(parent);
			}
		}

		/// <summary>
		/// Patient enumerator; each Current read asks GetPatientAt for a new wrapper.
		/// </summary>
		internal class PatientEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal PatientEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal PatientType Current {
				get {
					return parent.GetPatientAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.PatientCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// Foreach adapter for the MedicationPrescribed children, yielding
		/// RxChangePrescribedMedicationType wrappers.
		/// </summary>
		internal class MedicationPrescribedCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal MedicationPrescribedEnumerator GetEnumerator() {
				return new MedicationPrescribedEnumerator(parent);
			}
		}

		/// <summary>
		/// MedicationPrescribed enumerator, bounded by the live MedicationPrescribedCount.
		/// </summary>
		internal class MedicationPrescribedEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal MedicationPrescribedEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal RxChangePrescribedMedicationType Current {
				get {
					return parent.GetMedicationPrescribedAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.MedicationPrescribedCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// Foreach adapter for MedicationRequested, the kind with the largest declared maximum here
		/// (9). It is therefore the collection most likely to iterate more than once.
		/// </summary>
		internal class MedicationRequestedCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal MedicationRequestedEnumerator GetEnumerator() {
				return new MedicationRequestedEnumerator(parent);
			}
		}

		/// <summary>
		/// Elements named MedicationRequested are wrapped as RxChangeDispensedMedicationType, the
		/// same type GetMedicationRequestedAt returns.
		/// </summary>
		internal class MedicationRequestedEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal MedicationRequestedEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal RxChangeDispensedMedicationType Current {
				get {
					return parent.GetMedicationRequestedAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			/// <summary>
			/// With three MedicationRequested children, successive calls return true at indexes 0,
			/// 1 and 2 and false at 3. Removing one during the loop lowers the count, so the walk
			/// ends one step sooner.
			/// </summary>
			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.MedicationRequestedCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// Foreach adapter for the optional Observation child, yielding ObservationType wrappers.
		/// </summary>
		internal class ObservationCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal ObservationEnumerator GetEnumerator() {
				return new ObservationEnumerator(parent);
			}
		}

		/// <summary>
		/// Observation enumerator; Current goes through GetObservationAt.
		/// </summary>
		internal class ObservationEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal ObservationEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal ObservationType Current {
				get {
					return parent.GetObservationAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.ObservationCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// Foreach adapter for BenefitsCoordination children, which may repeat up to three times.
		/// </summary>
		internal class BenefitsCoordinationCollection: IEnumerable {
			private RxChangeRequestType parent;
			internal RxChangeRequestType Parent {
				set { this.parent = value;}
			}
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal BenefitsCoordinationEnumerator GetEnumerator() {
				return new BenefitsCoordinationEnumerator(parent);
			}
		}

		/// <summary>
		/// BenefitsCoordination enumerator, bounded by the live BenefitsCoordinationCount.
		/// </summary>
		internal class BenefitsCoordinationEnumerator: IEnumerator {
			private readonly RxChangeRequestType parent;
			internal BenefitsCoordinationEnumerator(RxChangeRequestType par) {
				parent = par;
				nIndex = -1;
			}

			internal BenefitsCoordinationType Current {
				get {
					return parent.GetBenefitsCoordinationAt(nIndex);
				}
			}
			public void Reset () {
				nIndex = -1;
			}

			/// <summary>
			/// With two BenefitsCoordination children, calls return true for indexes 0 and 1 and
			/// false once the index reaches 2.
			/// </summary>
			public bool MoveNext () {
				nIndex++;
				return (nIndex < parent.BenefitsCoordinationCount);
			}
			object IEnumerator.Current {
				get {
					return Current;
				}
			}
			private int nIndex;
		}
		/// <summary>
		/// One collection per child kind. Each is created here when the object is constructed and
		/// tied to this instance by SetCollectionParents in each constructor body.
		/// </summary>
		internal RequestCollection MyRequests = new RequestCollection();
		internal PharmacyCollection MyPharmacys = new PharmacyCollection();
		internal PrescriberCollection MyPrescribers = new PrescriberCollection();
		internal SupervisorCollection MySupervisors = new SupervisorCollection();
		internal FacilityCollection MyFacilitys = new FacilityCollection();
		internal PatientCollection MyPatients = new PatientCollection();
		internal MedicationPrescribedCollection MyMedicationPrescribeds = new MedicationPrescribedCollection();
		internal MedicationRequestedCollection MyMedicationRequesteds = new MedicationRequestedCollection();
		internal ObservationCollection MyObservations = new ObservationCollection();
		internal BenefitsCoordinationCollection MyBenefitsCoordinations = new BenefitsCoordinationCollection();

		/// <summary>
		/// Each of the four constructors forwards its argument to the matching Node base
		/// constructor and then wires the collections. Any added constructor must also call
		/// SetCollectionParents.
		/// </summary>
		internal RxChangeRequestType(XmlDocument doc) :
						base(doc) {
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing XmlNode through the base constructor, then wires the collections.
		/// </summary>
		internal RxChangeRequestType(XmlNode node) : 
						base(node) {
			SetCollectionParents();
		}

		/// <summary>
		/// Built from another Node; what is shared with it is decided by the base constructor.
		/// </summary>
		internal RxChangeRequestType(Node node) :
						base(node) {
			SetCollectionParents();
		}
		/// <summary>
		/// Passes document, namespace URI, prefix and local name to the base, which determines the
		/// resulting element; the collections are wired afterwards as in the other constructors.
		/// </summary>
		internal RxChangeRequestType(Document doc, String namespaceURI, String prefix, String name) :
						base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		#region Object Method
		/// <summary>
		/// Overrides the base hook and visits every child of each known kind, in the same order as
		/// the accessor regions below. For each child it first calls InternalAdjustPrefix on that
		/// child node with true, then wraps the node in its typed class and calls that wrapper's
		/// AdjustPrefix, so the pass continues into grandchildren. Children with other names or
		/// namespaces are not visited here. Each kind sits in its own braces so that curNode and
		/// tmpObject can be declared again.
		/// </summary>
		internal override void AdjustPrefix () {
			{
				// The loop stops when a lookup yields null; if GetDomFirstChild yields null, the
				// body never runs for this kind.
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode)) {
					InternalAdjustPrefix(curNode, true);
					// The wrapper is temporary. Only the effect of its AdjustPrefix call on the
					// shared DOM remains.
					RequestType  tmpObject = new RequestType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				// Pharmacy children get the same two steps, using RxChangeRequestPharmacyType for
				// the recursive call.
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode)) {
					InternalAdjustPrefix(curNode, true);
					RxChangeRequestPharmacyType  tmpObject = new RxChangeRequestPharmacyType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode)) {
					InternalAdjustPrefix(curNode, true);
					PrescriberType  tmpObject = new PrescriberType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode)) {
					InternalAdjustPrefix(curNode, true);
					SupervisorType  tmpObject = new SupervisorType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				// Facility children are wrapped as MandatoryFaciltyType for the recursive call,
				// matching GetFacilityAt.
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode)) {
					InternalAdjustPrefix(curNode, true);
					MandatoryFaciltyType  tmpObject = new MandatoryFaciltyType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode)) {
					InternalAdjustPrefix(curNode, true);
					PatientType  tmpObject = new PatientType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode)) {
					InternalAdjustPrefix(curNode, true);
					RxChangePrescribedMedicationType  tmpObject = new RxChangePrescribedMedicationType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				// Every MedicationRequested child is visited, up to the nine the bounds allow.
				// Each one is wrapped as RxChangeDispensedMedicationType.
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested", curNode)) {
					InternalAdjustPrefix(curNode, true);
					RxChangeDispensedMedicationType  tmpObject = new RxChangeDispensedMedicationType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode)) {
					InternalAdjustPrefix(curNode, true);
					ObservationType  tmpObject = new ObservationType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
			{
				// Last kind visited. Each BenefitsCoordination child, up to three, is adjusted in
				// document order.
				for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination") ;
						 curNode != null ;
						 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode)) {
					InternalAdjustPrefix(curNode, true);
					BenefitsCoordinationType  tmpObject = new BenefitsCoordinationType(curNode);
					tmpObject.AdjustPrefix();
				}
			}
		}

		/// <summary>
		/// Marks the element with xsi:type RxChangeRequest by setting a "type" attribute in the XML
		/// Schema instance namespace. domNode must be an XmlElement, or the cast throws
		/// InvalidCastException. Calling it again overwrites the same attribute rather than adding
		/// a second one.
		/// </summary>
		internal void SetXsiType () {
			XmlElement ele = (XmlElement)domNode;
			ele.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxChangeRequest");
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// Schema bounds for Request: optional, at most one. These are constants; AddRequest and
		/// InsertRequestAt here do not consult them, so keeping within them is up to the caller.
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
		/// Live count of Request children in the messaging namespace. It is recomputed from the DOM
		/// on each read and matches GetRequestCount.
		/// </summary>
		internal int RequestCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
			}
		}
		/// <summary>
		/// Shorthand for GetRequestAt(0), the same as GetRequest. Since Request is optional, check
		/// HasRequest or RequestCount first.
		/// </summary>
		internal RequestType Request {
			get {
				return GetRequestAt(0);
			}
		}

		/// <summary>
		/// Method forms of the bounds, returning the same 0 and 1 as the properties above.
		/// </summary>
		internal static int GetRequestMinCount () {
			return 0;
		}

		internal static int GetRequestMaxCount () {
			return 1;
		}

		internal int GetRequestCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		/// <summary>
		/// True when at least one Request child exists, as the base helper reports. It is
		/// equivalent in meaning to RequestCount &gt; 0.
		/// </summary>
		internal bool HasRequest () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		/// <summary>
		/// Creates a Request element, with no prefix and in the messaging namespace, owned by this
		/// element's document, and wraps it. It stays detached until passed to AddRequest,
		/// InsertRequestAt or ReplaceRequestAt.
		/// </summary>
		internal RequestType NewRequest () {
			return new RequestType(domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// The index counts only Request elements in the messaging namespace and skips other
		/// children. If Request children are interleaved with other elements, index 1 is the second
		/// Request, wherever it sits among all children.
		/// </summary>
		internal RequestType GetRequestAt (int index) {
			return new RequestType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
		}

		/// <summary>
		/// Start of a manual cursor walk. Pair it with GetAdvancedRequestCursor and
		/// GetRequestValueAtCursor; the loops in AdjustPrefix treat a null result as the end.
		/// </summary>
		internal XmlNode GetStartingRequestCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
		}

		/// <summary>
		/// Moves from curNode to the next Request child. Pass the node returned by the previous
		/// cursor call.
		/// </summary>
		internal XmlNode GetAdvancedRequestCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
		}

		/// <summary>
		/// Turns a cursor into a wrapper. A null cursor, which marks the end of the walk, raises
		/// XmlException with the message "Out of range" instead of wrapping null.
		/// </summary>
		internal RequestType GetRequestValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new RequestType(curNode);
			}
		}

		/// <summary>
		/// Method form of the Request property; both read index 0.
		/// </summary>
		internal RequestType GetRequest () {
			return GetRequestAt(0);
		}

		/// <summary>
		/// Removes the Request child at the given position, counted among Request children only.
		/// </summary>
		internal void RemoveRequestAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
		}
		/// <summary>
		/// Removes only the first Request. With a maximum of one, that clears the kind when the
		/// document stays within bounds.
		/// </summary>
		internal void RemoveRequest () {
			RemoveRequestAt(0);
		}

		/// <summary>
		/// Appends newValue's node as a Request child through the base helper and returns the
		/// XmlNode that the helper reports.
		/// </summary>
		internal XmlNode AddRequest (RequestType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
		}

		/// <summary>
		/// The value comes first here, while the base call takes the index before the value; keep
		/// this in mind when editing either side.
		/// </summary>
		internal void InsertRequestAt (RequestType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}

		/// <summary>
		/// Replaces the Request at the given index with newValue; the index counts Request children
		/// only.
		/// </summary>
		internal void ReplaceRequestAt (RequestType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// Pharmacy is required and single, so both bounds are 1. A conforming element has
		/// PharmacyCount equal to 1, but this class does not check that itself.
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
		/// Reads the live number of Pharmacy children; with the bounds above, any value other than
		/// 1 means the element is out of its declared shape.
		/// </summary>
		internal int PharmacyCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
			}
		}
		/// <summary>
		/// Pharmacy is mandatory, so reading index 0 here assumes the element is present in the
		/// DOM.
		/// </summary>
		internal RxChangeRequestPharmacyType Pharmacy {
			get {
				return GetPharmacyAt(0);
			}
		}

		internal static int GetPharmacyMinCount () {
			return 1;
		}

		internal static int GetPharmacyMaxCount () {
			return 1;
		}

		internal int GetPharmacyCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}

		internal bool HasPharmacy () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}

		/// <summary>
		/// Relies on domNode.OwnerDocument, so it must be called on a wrapper whose domNode belongs
		/// to a document. The new element is detached until added.
		/// </summary>
		internal RxChangeRequestPharmacyType NewPharmacy () {
			return new RxChangeRequestPharmacyType(domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Each call wraps the matched node in a new RxChangeRequestPharmacyType; holding on to the
		/// wrapper does not keep a position if children are later reordered.
		/// </summary>
		internal RxChangeRequestPharmacyType GetPharmacyAt (int index) {
			return new RxChangeRequestPharmacyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
		}

		internal XmlNode GetStartingPharmacyCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
		}

		internal XmlNode GetAdvancedPharmacyCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
		}

		/// <summary>
		/// Cursor-to-wrapper conversion; a null cursor throws XmlException rather than returning a
		/// wrapper around null.
		/// </summary>
		internal RxChangeRequestPharmacyType GetPharmacyValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new RxChangeRequestPharmacyType(curNode);
			}
		}

		internal RxChangeRequestPharmacyType GetPharmacy () {
			return GetPharmacyAt(0);
		}

		internal void RemovePharmacyAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
		}
		/// <summary>
		/// Removes index 0. Since exactly one Pharmacy is required, this leaves the element below
		/// its minimum until another Pharmacy is added or inserted.
		/// </summary>
		internal void RemovePharmacy () {
			RemovePharmacyAt(0);
		}

		internal XmlNode AddPharmacy (RxChangeRequestPharmacyType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
		}

		/// <summary>
		/// Inserts newValue among the Pharmacy children at the given index, in value-then-index
		/// order like the other Insert methods.
		/// </summary>
		internal void InsertPharmacyAt (RxChangeRequestPharmacyType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}

		internal void ReplacePharmacyAt (RxChangeRequestPharmacyType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// Prescriber is required and single, with the same 1-to-1 bounds as Pharmacy.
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
		internal int PrescriberCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
			}
		}
		/// <summary>
		/// Shorthand for the first Prescriber. With the required single child, this is the only
		/// one.
		/// </summary>
		internal PrescriberType Prescriber {
			get {
				return GetPrescriberAt(0);
			}
		}

		internal static int GetPrescriberMinCount () {
			return 1;
		}

		internal static int GetPrescriberMaxCount () {
			return 1;
		}

		internal int GetPrescriberCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}

		internal bool HasPrescriber () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}

		/// <summary>
		/// Creates a detached Prescriber element in this document, ready for AddPrescriber or
		/// ReplacePrescriberAt.
		/// </summary>
		internal PrescriberType NewPrescriber () {
			return new PrescriberType(domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
		}

		internal PrescriberType GetPrescriberAt (int index) {
			return new PrescriberType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
		}

		internal XmlNode GetStartingPrescriberCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
		}

		internal XmlNode GetAdvancedPrescriberCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
		}

		internal PrescriberType GetPrescriberValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new PrescriberType(curNode);
			}
		}

		internal PrescriberType GetPrescriber () {
			return GetPrescriberAt(0);
		}

		/// <summary>
		/// The index counts Prescriber children only; other siblings do not shift it.
		/// </summary>
		internal void RemovePrescriberAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
		}
		/// <summary>
		/// Removes the first Prescriber, dropping the element below its required count until a
		/// replacement is added.
		/// </summary>
		internal void RemovePrescriber () {
			RemovePrescriberAt(0);
		}

		internal XmlNode AddPrescriber (PrescriberType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
		}

		internal void InsertPrescriberAt (PrescriberType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}

		internal void ReplacePrescriberAt (PrescriberType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// Supervisor is optional: 0 to 1. Code reading it should not assume it exists.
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
		internal int SupervisorCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
			}
		}
		/// <summary>
		/// Reads index 0 without checking; call HasSupervisor first, since absence is valid here.
		/// </summary>
		internal SupervisorType Supervisor {
			get {
				return GetSupervisorAt(0);
			}
		}

		internal static int GetSupervisorMinCount () {
			return 0;
		}

		internal static int GetSupervisorMaxCount () {
			return 1;
		}

		internal int GetSupervisorCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}

		internal bool HasSupervisor () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}

		/// <summary>
		/// Detached Supervisor element in this document; nothing is attached until AddSupervisor or
		/// InsertSupervisorAt is called.
		/// </summary>
		internal SupervisorType NewSupervisor () {
			return new SupervisorType(domNode.OwnerDocument.CreateElement("Supervisor", "http://www.surescripts.com/messaging"));
		}

		internal SupervisorType GetSupervisorAt (int index) {
			return new SupervisorType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index));
		}

		internal XmlNode GetStartingSupervisorCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
		}

		internal XmlNode GetAdvancedSupervisorCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode);
		}

		internal SupervisorType GetSupervisorValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new SupervisorType(curNode);
			}
		}

		internal SupervisorType GetSupervisor () {
			return GetSupervisorAt(0);
		}

		internal void RemoveSupervisorAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index);
		}
		/// <summary>
		/// Removes the first Supervisor, which clears the kind for a document within bounds.
		/// </summary>
		internal void RemoveSupervisor () {
			RemoveSupervisorAt(0);
		}

		internal XmlNode AddSupervisor (SupervisorType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Supervisor", newValue);
		}

		internal void InsertSupervisorAt (SupervisorType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
		}

		internal void ReplaceSupervisorAt (SupervisorType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// Facility is optional, 0 to 1, even though its wrapper class is MandatoryFaciltyType.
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
		internal int FacilityCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
			}
		}
		/// <summary>
		/// Reads index 0 without checking; use HasFacility first, because a missing Facility is
		/// allowed.
		/// </summary>
		internal MandatoryFaciltyType Facility {
			get {
				return GetFacilityAt(0);
			}
		}

		internal static int GetFacilityMinCount () {
			return 0;
		}

		internal static int GetFacilityMaxCount () {
			return 1;
		}

		internal int GetFacilityCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}

		internal bool HasFacility () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}

		/// <summary>
		/// Creates the detached Facility element and wraps it as MandatoryFaciltyType, matching
		/// what GetFacilityAt returns.
		/// </summary>
		internal MandatoryFaciltyType NewFacility () {
			return new MandatoryFaciltyType(domNode.OwnerDocument.CreateElement("Facility", "http://www.surescripts.com/messaging"));
		}

		internal MandatoryFaciltyType GetFacilityAt (int index) {
			return new MandatoryFaciltyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
		}

		internal XmlNode GetStartingFacilityCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
		}

		internal XmlNode GetAdvancedFacilityCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
		}

		internal MandatoryFaciltyType GetFacilityValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new MandatoryFaciltyType(curNode);
			}
		}

		internal MandatoryFaciltyType GetFacility () {
			return GetFacilityAt(0);
		}

		internal void RemoveFacilityAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
		}
		/// <summary>
		/// Removes only the first Facility; since at most one is expected, this normally leaves
		/// none.
		/// </summary>
		internal void RemoveFacility () {
			RemoveFacilityAt(0);
		}

		internal XmlNode AddFacility (MandatoryFaciltyType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Facility", newValue);
		}

		internal void InsertFacilityAt (MandatoryFaciltyType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
		}

		internal void ReplaceFacilityAt (MandatoryFaciltyType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// Patient is required and single, with both bounds equal to 1.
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
		internal int PatientCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
			}
		}
		/// <summary>
		/// Shorthand for the first and only expected Patient.
		/// </summary>
		internal PatientType Patient {
			get {
				return GetPatientAt(0);
			}
		}

		internal static int GetPatientMinCount () {
			return 1;
		}

		internal static int GetPatientMaxCount () {
			return 1;
		}

		internal int GetPatientCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}

		internal bool HasPatient () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}

		/// <summary>
		/// Detached Patient element in this document, to be added or used as a replacement.
		/// </summary>
		internal PatientType NewPatient () {
			return new PatientType(domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"));
		}

		internal PatientType GetPatientAt (int index) {
			return new PatientType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
		}

		internal XmlNode GetStartingPatientCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
		}

		internal XmlNode GetAdvancedPatientCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
		}

		internal PatientType GetPatientValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new PatientType(curNode);
			}
		}

		internal PatientType GetPatient () {
			return GetPatientAt(0);
		}

		internal void RemovePatientAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
		}
		/// <summary>
		/// Removes index 0, leaving the element without its required Patient until one is added
		/// again.
		/// </summary>
		internal void RemovePatient () {
			RemovePatientAt(0);
		}

		internal XmlNode AddPatient (PatientType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue);
		}

		internal void InsertPatientAt (PatientType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
		}

		internal void ReplacePatientAt (PatientType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// MedicationPrescribed is required and single: exactly one is expected.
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
		internal int MedicationPrescribedCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
			}
		}
		/// <summary>
		/// Reads index 0 of MedicationPrescribed; with the required single child, this is the
		/// prescribed medication.
		/// </summary>
		internal RxChangePrescribedMedicationType MedicationPrescribed {
			get {
				return GetMedicationPrescribedAt(0);
			}
		}

		internal static int GetMedicationPrescribedMinCount () {
			return 1;
		}

		internal static int GetMedicationPrescribedMaxCount () {
			return 1;
		}

		internal int GetMedicationPrescribedCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}

		internal bool HasMedicationPrescribed () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}

		/// <summary>
		/// Creates a detached MedicationPrescribed element wrapped as
		/// RxChangePrescribedMedicationType.
		/// </summary>
		internal RxChangePrescribedMedicationType NewMedicationPrescribed () {
			return new RxChangePrescribedMedicationType(domNode.OwnerDocument.CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging"));
		}

		internal RxChangePrescribedMedicationType GetMedicationPrescribedAt (int index) {
			return new RxChangePrescribedMedicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
		}

		internal XmlNode GetStartingMedicationPrescribedCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
		}

		internal XmlNode GetAdvancedMedicationPrescribedCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
		}

		internal RxChangePrescribedMedicationType GetMedicationPrescribedValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new RxChangePrescribedMedicationType(curNode);
			}
		}

		internal RxChangePrescribedMedicationType GetMedicationPrescribed () {
			return GetMedicationPrescribedAt(0);
		}

		internal void RemoveMedicationPrescribedAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index);
		}
		/// <summary>
		/// Removes only the first MedicationPrescribed, taking the element below its minimum until
		/// another is supplied.
		/// </summary>
		internal void RemoveMedicationPrescribed () {
			RemoveMedicationPrescribedAt(0);
		}

		internal XmlNode AddMedicationPrescribed (RxChangePrescribedMedicationType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue);
		}

		internal void InsertMedicationPrescribedAt (RxChangePrescribedMedicationType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
		}

		internal void ReplaceMedicationPrescribedAt (RxChangePrescribedMedicationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// MedicationRequested is optional and repeatable, from 0 up to 9, the widest range of any
		/// kind here.
		/// </summary>
		internal static int MedicationRequestedMinCount {
			get {
				return 0;
			}
		}

		internal static int MedicationRequestedMaxCount {
			get {
				return 9;
			}
		}
		internal int MedicationRequestedCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested");
			}
		}
		/// <summary>
		/// Returns only the first of possibly several children. Use MyMedicationRequesteds or the
		/// cursor methods to reach the rest.
		/// </summary>
		internal RxChangeDispensedMedicationType MedicationRequested {
			get {
				return GetMedicationRequestedAt(0);
			}
		}

		internal static int GetMedicationRequestedMinCount () {
			return 0;
		}

		internal static int GetMedicationRequestedMaxCount () {
			return 9;
		}

		internal int GetMedicationRequestedCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested");
		}

		internal bool HasMedicationRequested () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested");
		}

		internal RxChangeDispensedMedicationType NewMedicationRequested () {
			return new RxChangeDispensedMedicationType(domNode.OwnerDocument.CreateElement("MedicationRequested", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Valid indexes run from 0 to MedicationRequestedCount - 1. With four children, index 3 is
		/// the last.
		/// </summary>
		internal RxChangeDispensedMedicationType GetMedicationRequestedAt (int index) {
			return new RxChangeDispensedMedicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested", index));
		}

		internal XmlNode GetStartingMedicationRequestedCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested");
		}

		internal XmlNode GetAdvancedMedicationRequestedCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested", curNode);
		}

		internal RxChangeDispensedMedicationType GetMedicationRequestedValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new RxChangeDispensedMedicationType(curNode);
			}
		}

		internal RxChangeDispensedMedicationType GetMedicationRequested () {
			return GetMedicationRequestedAt(0);
		}

		internal void RemoveMedicationRequestedAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationRequested", index);
		}
		/// <summary>
		/// Clears every MedicationRequested child, not just the first, by removing index 0 while
		/// HasMedicationRequested is true. With three children it removes three times, each removal
		/// shifting the rest down to index 0, then stops. With none, it does nothing.
		/// </summary>
		internal void RemoveMedicationRequested () {
			while (HasMedicationRequested()) {
				RemoveMedicationRequestedAt(0);
			}
		}

		/// <summary>
		/// Each call appends another MedicationRequested child. Nothing here stops a tenth, so
		/// callers must keep within the maximum of 9.
		/// </summary>
		internal XmlNode AddMedicationRequested (RxChangeDispensedMedicationType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "MedicationRequested", newValue);
		}

		/// <summary>
		/// The index counts MedicationRequested children only, with the value passed before the
		/// index.
		/// </summary>
		internal void InsertMedicationRequestedAt (RxChangeDispensedMedicationType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationRequested", index, newValue);
		}

		internal void ReplaceMedicationRequestedAt (RxChangeDispensedMedicationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationRequested", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// Observation is optional and single: 0 to 1.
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
		internal int ObservationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
			}
		}
		/// <summary>
		/// Reads index 0 without checking; guard with HasObservation, since the element may be
		/// absent.
		/// </summary>
		internal ObservationType Observation {
			get {
				return GetObservationAt(0);
			}
		}

		internal static int GetObservationMinCount () {
			return 0;
		}

		internal static int GetObservationMaxCount () {
			return 1;
		}

		internal int GetObservationCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}

		internal bool HasObservation () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}

		/// <summary>
		/// Detached Observation element in this document, wrapped as ObservationType.
		/// </summary>
		internal ObservationType NewObservation () {
			return new ObservationType(domNode.OwnerDocument.CreateElement("Observation", "http://www.surescripts.com/messaging"));
		}

		internal ObservationType GetObservationAt (int index) {
			return new ObservationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index));
		}

		internal XmlNode GetStartingObservationCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation");
		}

		internal XmlNode GetAdvancedObservationCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", curNode);
		}

		internal ObservationType GetObservationValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new ObservationType(curNode);
			}
		}

		internal ObservationType GetObservation () {
			return GetObservationAt(0);
		}

		internal void RemoveObservationAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Observation", index);
		}
		/// <summary>
		/// Removes the first Observation, which empties the kind for a document within bounds.
		/// </summary>
		internal void RemoveObservation () {
			RemoveObservationAt(0);
		}

		internal XmlNode AddObservation (ObservationType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Observation", newValue);
		}

		internal void InsertObservationAt (ObservationType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
		}

		internal void ReplaceObservationAt (ObservationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Observation", index, newValue);
		}
		#endregion Object getMethode
		#region Object Method
		/// <summary>
		/// BenefitsCoordination is optional and may repeat: 0 up to 3.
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
		internal int BenefitsCoordinationCount {
			get {
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
			}
		}
		/// <summary>
		/// Returns only the first BenefitsCoordination; others are reachable by index, cursor or
		/// MyBenefitsCoordinations.
		/// </summary>
		internal BenefitsCoordinationType BenefitsCoordination {
			get {
				return GetBenefitsCoordinationAt(0);
			}
		}

		internal static int GetBenefitsCoordinationMinCount () {
			return 0;
		}

		internal static int GetBenefitsCoordinationMaxCount () {
			return 3;
		}

		internal int GetBenefitsCoordinationCount () {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
		}

		internal bool HasBenefitsCoordination () {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
		}

		internal BenefitsCoordinationType NewBenefitsCoordination () {
			return new BenefitsCoordinationType(domNode.OwnerDocument.CreateElement("BenefitsCoordination", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Valid indexes run from 0 to BenefitsCoordinationCount - 1; with three children, index 2
		/// is the last.
		/// </summary>
		internal BenefitsCoordinationType GetBenefitsCoordinationAt (int index) {
			return new BenefitsCoordinationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index));
		}

		internal XmlNode GetStartingBenefitsCoordinationCursor () {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
		}

		internal XmlNode GetAdvancedBenefitsCoordinationCursor (XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode);
		}

		internal BenefitsCoordinationType GetBenefitsCoordinationValueAtCursor (XmlNode curNode) {
			if (curNode == null) {
				throw new System.Xml.XmlException("Out of range");
			} else {
				return new BenefitsCoordinationType(curNode);
			}
		}

		internal BenefitsCoordinationType GetBenefitsCoordination () {
			return GetBenefitsCoordinationAt(0);
		}

		internal void RemoveBenefitsCoordinationAt (int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index);
		}
		/// <summary>
		/// Clears all BenefitsCoordination children, like RemoveMedicationRequested, by removing
		/// index 0 until HasBenefitsCoordination is false. Two children mean two removals, then the
		/// loop ends.
		/// </summary>
		internal void RemoveBenefitsCoordination () {
			while (HasBenefitsCoordination()) {
				RemoveBenefitsCoordinationAt(0);
			}
		}

		/// <summary>
		/// Appends another BenefitsCoordination child; keeping within three is left to the caller.
		/// </summary>
		internal XmlNode AddBenefitsCoordination (BenefitsCoordinationType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "BenefitsCoordination", newValue);
		}

		internal void InsertBenefitsCoordinationAt (BenefitsCoordinationType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
		}

		/// <summary>
		/// Replaces the BenefitsCoordination at the given index, counted among BenefitsCoordination
		/// children only.
		/// </summary>
		internal void ReplaceBenefitsCoordinationAt (BenefitsCoordinationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
		}
		#endregion Object getMethode
	}
}
