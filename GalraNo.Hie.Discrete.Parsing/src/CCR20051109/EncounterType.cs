/*
 * Wraps one encounter element of a CCR XML document and gives typed access to its eight optional
 * child kinds in the urn:astm-org:CCR namespace: Locations, Practitioners, Frequency, Interval,
 * Duration, Indications, Instructions and Consent. Nothing is cached. Every count, lookup, insert
 * and removal goes straight to the DOM through helpers inherited from CCRCodedDataObjectType. Each
 * child kind also has an enumerable collection field, and its enumerator fetches items by index
 * from the owning EncounterType. Each of the four constructors links those collections to the
 * instance before returning. AdjustPrefix walks every child kind and recurses into it before
 * calling the base class pass.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
	/// <summary>
	/// Consent children are wrapped as CCRCodedDataObjectType, the same class this type extends,
	/// rather than in a type of their own.
	/// </summary>
	internal class EncounterType : CCRCodedDataObjectType {
	
		/// <summary>
		/// Enumerable views over the children with the matching name. They hold no items, only a
		/// back-reference set by SetCollectionParents, so a foreach over them reads the DOM as it
		/// stands at each step.
		/// </summary>
		internal LocationsCollection MyLocationss = new LocationsCollection();
		internal PractitionersCollection MyPractitionerss = new PractitionersCollection();
		internal FrequencyCollection MyFrequencys = new FrequencyCollection();
		internal IntervalCollection MyIntervals = new IntervalCollection();
		internal DurationCollection MyDurations = new DurationCollection();
		internal IndicationsCollection MyIndicationss = new IndicationsCollection();
		internal InstructionsCollection MyInstructionss = new InstructionsCollection();
		internal ConsentCollection MyConsents = new ConsentCollection();
		
		/// <summary>
		/// Each constructor ends with SetCollectionParents. The collection fields are already built
		/// by their initializers, which C# runs before the base constructor, so the call only has
		/// to link them. A new constructor must keep the call, or enumerating any collection
		/// dereferences a null parent and throws NullReferenceException.
		/// </summary>
		internal EncounterType(XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}
		
		internal EncounterType(XmlNode node) : base(node) {
			SetCollectionParents();
		}
		
		internal EncounterType(Node node) : base(node) {
			SetCollectionParents();
		}
		
		/// <summary>
		/// Namespace URI, prefix and element name go to the base class unchanged; this class adds
		/// only the collection linking.
		/// </summary>
		internal EncounterType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		
	
		/// <summary>
		/// Prefix pass over the subtree below this encounter. For each of the eight child kinds in
		/// turn, every matching element goes to InternalAdjustPrefix with true. It is then wrapped
		/// in its typed class so that class's own AdjustPrefix handles its descendants. The
		/// inherited pass runs only after all eight loops have finished.
		/// </summary>
		internal override void AdjustPrefix() {
			
			// Cursor walk: start at the first Locations child and step to the next one after
			// curNode until the helper returns null. With no Locations child the body never runs.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Locations");
			     curNode != null;
			     curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Locations", curNode)) {
			    InternalAdjustPrefix(curNode, true);
				// The wrapper is temporary; it exists only to run the child type's own
				// AdjustPrefix on the same node.
				LocationsType tmpLocations = new LocationsType(curNode);
				tmpLocations.AdjustPrefix();
			}
			
			// Same walk for Practitioners. The loop visits every Practitioners child present, even
			// though the bound below allows at most one.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners");
			     curNode != null;
			     curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners", curNode)) {
			    InternalAdjustPrefix(curNode, true);
				PractitionersType tmpPractitioners_type = new PractitionersType(curNode);
				tmpPractitioners_type.AdjustPrefix();
			}
			
			// Frequency may repeat without limit, so this loop can visit many siblings; each one
			// is adjusted on its own.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency");
			     curNode != null;
			     curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency", curNode)) {
			    InternalAdjustPrefix(curNode, true);
				FrequencyType tmpFrequency = new FrequencyType(curNode);
				tmpFrequency.AdjustPrefix();
			}
			
			// Interval children are walked the same way, each recursed into through IntervalType.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Interval");
			     curNode != null;
			     curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Interval", curNode)) {
			    InternalAdjustPrefix(curNode, true);
				IntervalType tmpInterval = new IntervalType(curNode);
				tmpInterval.AdjustPrefix();
			}
			
			// Duration children follow, each recursed into through DurationType.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Duration");
			     curNode != null;
			     curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Duration", curNode)) {
			    InternalAdjustPrefix(curNode, true);
				DurationType tmpDuration = new DurationType(curNode);
				tmpDuration.AdjustPrefix();
			}
			
			// Indications children may repeat, so every one found gets the prefix step and its own
			// recursive pass.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Indications");
			     curNode != null;
			     curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Indications", curNode)) {
			    InternalAdjustPrefix(curNode, true);
				IndicationsType tmpIndications = new IndicationsType(curNode);
				tmpIndications.AdjustPrefix();
			}
			
			// Instructions is bounded to one like Locations, but the walk does not stop after the
			// first match.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions");
			     curNode != null;
			     curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions", curNode)) {
			    InternalAdjustPrefix(curNode, true);
				InstructionsType tmpInstructions = new InstructionsType(curNode);
				tmpInstructions.AdjustPrefix();
			}
			
			// Consent children get the generic CCRCodedDataObjectType wrapper, so that class's
			// AdjustPrefix is the one that descends into them.
			for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
			     curNode != null;
			     curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Consent", curNode)) {
			    InternalAdjustPrefix(curNode, true);
				CCRCodedDataObjectType tmpConsent = new CCRCodedDataObjectType(curNode);
				tmpConsent.AdjustPrefix();
			}
			
			// Runs last, after every child kind has been processed.
			base.AdjustPrefix();
		}
		
		/// <summary>
		/// Gives each collection its back-reference to this instance. The Parent properties are
		/// write-only and the collections keep nothing else, so this is the only link an enumerator
		/// has to the DOM.
		/// </summary>
		private void SetCollectionParents() {
			MyLocationss.Parent = this;
			MyPractitionerss.Parent = this;
			MyFrequencys.Parent = this;
			MyIntervals.Parent = this;
			MyDurations.Parent = this;
			MyIndicationss.Parent = this;
			MyInstructionss.Parent = this;
			MyConsents.Parent = this;
		}

		
		/// <summary>
		/// Schema bounds for Locations: zero or one. These are constants only. AddLocations and
		/// InsertLocationsAt add no check against them, so a caller that must keep the bound checks
		/// LocationsCount first. GetLocationsMinCount and GetLocationsMaxCount return the same
		/// values in method form.
		/// </summary>
		internal static int LocationsMinCount {
			get {
				return 0;
			}
		}

		internal static int LocationsMaxCount {
			get {
				return 1;
			}
		}

		/// <summary>
		/// Counted from the DOM on every read. GetLocationsCount below runs the same query.
		/// </summary>
		internal int LocationsCount {
			get {
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Locations");
			}
		}
		
		/// <summary>
		/// Shorthand for GetLocationsAt(0), just like GetLocations. It has no setter, so
		/// overwriting the single Locations child goes through ReplaceLocationsAt(value, 0).
		/// </summary>
		internal LocationsType Locations {
			get {
				return GetLocationsAt(0);
			}
		}

		internal static int GetLocationsMinCount() {
			return 0;
		}

		internal static int GetLocationsMaxCount() {
			return 1;
		}

		internal int GetLocationsCount() {
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Locations");
		}
		
		/// <summary>
		/// Presence test used where only existence matters; it returns true whenever LocationsCount
		/// would be above zero.
		/// </summary>
		internal bool HasLocations() {
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Locations");
		}

		/// <summary>
		/// Builds a detached Locations element in this node's owner document, in the CCR namespace
		/// and with no prefix. It is not in the tree until passed to AddLocations,
		/// InsertLocationsAt or ReplaceLocationsAt.
		/// </summary>
		internal LocationsType NewLocations() {
			return new LocationsType(domNode.OwnerDocument.CreateElement("Locations", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// The index is passed with the Locations name, so it selects among Locations children
		/// only. A fresh wrapper is built on every call.
		/// </summary>
		internal LocationsType GetLocationsAt(int index) {
			return new LocationsType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Locations", index));
		}

		/// <summary>
		/// Cursor protocol: take this start node, step with GetAdvancedLocationsCursor and read
		/// with GetLocationsValueAtCursor. A null cursor means the walk is over; if there is no
		/// Locations child, the start itself is null.
		/// </summary>
		internal XmlNode GetStartingLocationsCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Locations");
		}
		
		internal XmlNode GetAdvancedLocationsCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Locations", curNode);
		}
		
		/// <summary>
		/// Guards the null cursor that ends a walk. Reading past the end raises XmlException with
		/// the message Out of range instead of returning a wrapper over null.
		/// </summary>
		internal LocationsType GetLocationsValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}	
			return new LocationsType(curNode);
		}

		internal LocationsType GetLocations() {
			return GetLocationsAt(0);
		}

		/// <summary>
		/// Index scheme is the same as GetLocationsAt: position among Locations children.
		/// </summary>
		internal void RemoveLocationsAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Locations", index);
		}
		
		/// <summary>
		/// Removes only the first Locations child, in line with the maximum of one; any further
		/// Locations children stay in place.
		/// </summary>
		internal void RemoveLocations() {
			RemoveLocationsAt(0);
		}

		/// <summary>
		/// Appends newValue as a Locations child. NewLocations is the matching way to build one in
		/// the same document.
		/// </summary>
		internal void AddLocations(LocationsType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Locations", newValue);
		}

		/// <summary>
		/// Index counts Locations children, the same scheme used by GetLocationsAt and
		/// RemoveLocationsAt.
		/// </summary>
		internal void InsertLocationsAt(LocationsType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Locations", index, newValue);
		}

		/// <summary>
		/// Swaps the Locations child at index for newValue; index 0 overwrites the single allowed
		/// entry.
		/// </summary>
		internal void ReplaceLocationsAt(LocationsType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Locations", index, newValue); 
		}
	
		/// <summary>
		/// Practitioners repeats the Locations layout: zero or one child, with bounds reported but
		/// not enforced by the add and insert methods below.
		/// </summary>
		internal static int PractitionersMinCount {
			get {
				return 0;
			}
		}

		internal static int PractitionersMaxCount {
			get {
				return 1;
			}
		}

		internal int PractitionersCount {
			get {
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners");
			}
		}
		
		/// <summary>
		/// First Practitioners child through GetPractitionersAt(0); GetPractitioners below is
		/// identical.
		/// </summary>
		internal PractitionersType Practitioners {
			get {
				return GetPractitionersAt(0);
			}
		}

		internal static int GetPractitionersMinCount() {
			return 0;
		}

		internal static int GetPractitionersMaxCount() {
			return 1;
		}

		internal int GetPractitionersCount() {
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners");
		}
		
		internal bool HasPractitioners() {
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners");
		}

		/// <summary>
		/// Detached element in the owner document; it must be added, inserted or used in a replace
		/// to appear in the tree.
		/// </summary>
		internal PractitionersType NewPractitioners() {
			return new PractitionersType(domNode.OwnerDocument.CreateElement("Practitioners", "urn:astm-org:CCR"));
		}

		internal PractitionersType GetPractitionersAt(int index) {
			return new PractitionersType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners", index));
		}

		/// <summary>
		/// Start of a cursor walk over Practitioners children, advanced and read by the next two
		/// methods.
		/// </summary>
		internal XmlNode GetStartingPractitionersCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners");
		}
		
		internal XmlNode GetAdvancedPractitionersCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners", curNode);
		}
		
		/// <summary>
		/// A null cursor means the walk has run off the end, and it raises XmlException as for
		/// Locations.
		/// </summary>
		internal PractitionersType GetPractitionersValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}	
			return new PractitionersType(curNode);
		}

		internal PractitionersType GetPractitioners() {
			return GetPractitionersAt(0);
		}

		internal void RemovePractitionersAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Practitioners", index);
		}
		
		/// <summary>
		/// Removes index 0 only, matching the maximum of one.
		/// </summary>
		internal void RemovePractitioners() {
			RemovePractitionersAt(0);
		}

		internal void AddPractitioners(PractitionersType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Practitioners", newValue);
		}

		internal void InsertPractitionersAt(PractitionersType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Practitioners", index, newValue);
		}

		internal void ReplacePractitionersAt(PractitionersType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Practitioners", index, newValue); 
		}
	
		/// <summary>
		/// Frequency, Interval, Duration and Indications are unbounded: the maximum is
		/// Int32.MaxValue, the largest int, which stands for no upper limit.
		/// </summary>
		internal static int FrequencyMinCount {
			get {
				return 0;
			}
		}

		internal static int FrequencyMaxCount {
			get {
				return Int32.MaxValue;
			}
		}

		internal int FrequencyCount {
			get {
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency");
			}
		}
		
		/// <summary>
		/// Only the first Frequency child; use MyFrequencys or the cursor methods to reach the
		/// rest.
		/// </summary>
		internal FrequencyType Frequency {
			get {
				return GetFrequencyAt(0);
			}
		}

		internal static int GetFrequencyMinCount() {
			return 0;
		}

		internal static int GetFrequencyMaxCount() {
			return Int32.MaxValue;
		}

		internal int GetFrequencyCount() {
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}
		
		internal bool HasFrequency() {
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}

		internal FrequencyType NewFrequency() {
			return new FrequencyType(domNode.OwnerDocument.CreateElement("Frequency", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// With repeats allowed the index matters. For three Frequency children, FrequencyCount is
		/// 3 and the valid indexes are 0 to 2.
		/// </summary>
		internal FrequencyType GetFrequencyAt(int index) {
			return new FrequencyType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency", index));
		}

		internal XmlNode GetStartingFrequencyCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency");
		}
		
		internal XmlNode GetAdvancedFrequencyCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency", curNode);
		}
		
		/// <summary>
		/// Ends a cursor walk with XmlException when curNode is null, as the other ValueAtCursor
		/// methods do.
		/// </summary>
		internal FrequencyType GetFrequencyValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}	
			return new FrequencyType(curNode);
		}

		internal FrequencyType GetFrequency() {
			return GetFrequencyAt(0);
		}

		internal void RemoveFrequencyAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Frequency", index);
		}
		
		/// <summary>
		/// Removes every Frequency child, not just the first. Each pass deletes index 0, so with
		/// three children the loop body runs three times and the fourth HasFrequency check ends it.
		/// With none present it does nothing.
		/// </summary>
		internal void RemoveFrequency() {
			while (HasFrequency()) {
				RemoveFrequencyAt(0);
			}
		}

		/// <summary>
		/// Appends without any count check, as the unbounded maximum allows.
		/// </summary>
		internal void AddFrequency(FrequencyType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Frequency", newValue);
		}

		internal void InsertFrequencyAt(FrequencyType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Frequency", index, newValue);
		}

		internal void ReplaceFrequencyAt(FrequencyType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Frequency", index, newValue); 
		}
	
		/// <summary>
		/// Interval follows the Frequency pattern: zero or more children, with a removal method
		/// that drains all of them.
		/// </summary>
		internal static int IntervalMinCount {
			get {
				return 0;
			}
		}

		internal static int IntervalMaxCount {
			get {
				return Int32.MaxValue;
			}
		}

		internal int IntervalCount {
			get {
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Interval");
			}
		}
		
		/// <summary>
		/// First Interval child only; GetInterval below is the same call.
		/// </summary>
		internal IntervalType Interval {
			get {
				return GetIntervalAt(0);
			}
		}

		internal static int GetIntervalMinCount() {
			return 0;
		}

		internal static int GetIntervalMaxCount() {
			return Int32.MaxValue;
		}

		internal int GetIntervalCount() {
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Interval");
		}
		
		internal bool HasInterval() {
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Interval");
		}

		internal IntervalType NewInterval() {
			return new IntervalType(domNode.OwnerDocument.CreateElement("Interval", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Index selects among Interval children; GetIntervalAt(1) is the second Interval, whatever
		/// other children sit between.
		/// </summary>
		internal IntervalType GetIntervalAt(int index) {
			return new IntervalType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Interval", index));
		}

		internal XmlNode GetStartingIntervalCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Interval");
		}
		
		internal XmlNode GetAdvancedIntervalCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Interval", curNode);
		}
		
		internal IntervalType GetIntervalValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}	
			return new IntervalType(curNode);
		}

		internal IntervalType GetInterval() {
			return GetIntervalAt(0);
		}

		internal void RemoveIntervalAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Interval", index);
		}
		
		/// <summary>
		/// Same drain loop as RemoveFrequency: keeps deleting the first Interval until HasInterval
		/// reports none.
		/// </summary>
		internal void RemoveInterval() {
			while (HasInterval()) {
				RemoveIntervalAt(0);
			}
		}

		internal void AddInterval(IntervalType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Interval", newValue);
		}

		internal void InsertIntervalAt(IntervalType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Interval", index, newValue);
		}

		internal void ReplaceIntervalAt(IntervalType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Interval", index, newValue); 
		}
	
		/// <summary>
		/// Duration bounds: zero to Int32.MaxValue, reported but not checked by AddDuration or
		/// InsertDurationAt.
		/// </summary>
		internal static int DurationMinCount {
			get {
				return 0;
			}
		}

		internal static int DurationMaxCount {
			get {
				return Int32.MaxValue;
			}
		}

		internal int DurationCount {
			get {
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Duration");
			}
		}
		
		/// <summary>
		/// First Duration child through GetDurationAt(0).
		/// </summary>
		internal DurationType Duration {
			get {
				return GetDurationAt(0);
			}
		}

		internal static int GetDurationMinCount() {
			return 0;
		}

		internal static int GetDurationMaxCount() {
			return Int32.MaxValue;
		}

		internal int GetDurationCount() {
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Duration");
		}
		
		internal bool HasDuration() {
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Duration");
		}

		internal DurationType NewDuration() {
			return new DurationType(domNode.OwnerDocument.CreateElement("Duration", "urn:astm-org:CCR"));
		}

		internal DurationType GetDurationAt(int index) {
			return new DurationType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Duration", index));
		}

		internal XmlNode GetStartingDurationCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Duration");
		}
		
		internal XmlNode GetAdvancedDurationCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Duration", curNode);
		}
		
		/// <summary>
		/// A null cursor raises XmlException instead of producing a wrapper over null.
		/// </summary>
		internal DurationType GetDurationValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}	
			return new DurationType(curNode);
		}

		internal DurationType GetDuration() {
			return GetDurationAt(0);
		}

		internal void RemoveDurationAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Duration", index);
		}
		
		/// <summary>
		/// Deletes all Duration children one at a time from the front; RemoveDurationAt removes
		/// just one.
		/// </summary>
		internal void RemoveDuration() {
			while (HasDuration()) {
				RemoveDurationAt(0);
			}
		}

		internal void AddDuration(DurationType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Duration", newValue);
		}

		internal void InsertDurationAt(DurationType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Duration", index, newValue);
		}

		internal void ReplaceDurationAt(DurationType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Duration", index, newValue); 
		}
	
		/// <summary>
		/// Indications bounds: zero or more children, with the same unbounded maximum as Frequency.
		/// </summary>
		internal static int IndicationsMinCount {
			get {
				return 0;
			}
		}

		internal static int IndicationsMaxCount {
			get {
				return Int32.MaxValue;
			}
		}

		internal int IndicationsCount {
			get {
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Indications");
			}
		}
		
		/// <summary>
		/// Returns the first Indications child; iterate MyIndicationss to see every one.
		/// </summary>
		internal IndicationsType Indications {
			get {
				return GetIndicationsAt(0);
			}
		}

		internal static int GetIndicationsMinCount() {
			return 0;
		}

		internal static int GetIndicationsMaxCount() {
			return Int32.MaxValue;
		}

		internal int GetIndicationsCount() {
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Indications");
		}
		
		internal bool HasIndications() {
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Indications");
		}

		internal IndicationsType NewIndications() {
			return new IndicationsType(domNode.OwnerDocument.CreateElement("Indications", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Builds a new IndicationsType over the Indications child at this position on each call.
		/// </summary>
		internal IndicationsType GetIndicationsAt(int index) {
			return new IndicationsType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Indications", index));
		}

		internal XmlNode GetStartingIndicationsCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Indications");
		}
		
		internal XmlNode GetAdvancedIndicationsCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Indications", curNode);
		}
		
		internal IndicationsType GetIndicationsValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}	
			return new IndicationsType(curNode);
		}

		internal IndicationsType GetIndications() {
			return GetIndicationsAt(0);
		}

		internal void RemoveIndicationsAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Indications", index);
		}
		
		/// <summary>
		/// Loops until no Indications child is left; each pass removes index 0, so the remaining
		/// ones shift forward and are removed in turn.
		/// </summary>
		internal void RemoveIndications() {
			while (HasIndications()) {
				RemoveIndicationsAt(0);
			}
		}

		internal void AddIndications(IndicationsType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Indications", newValue);
		}

		internal void InsertIndicationsAt(IndicationsType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Indications", index, newValue);
		}

		internal void ReplaceIndicationsAt(IndicationsType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Indications", index, newValue); 
		}
	
		/// <summary>
		/// Instructions goes back to the zero-or-one pattern, so RemoveInstructions below removes a
		/// single child rather than looping.
		/// </summary>
		internal static int InstructionsMinCount {
			get {
				return 0;
			}
		}

		internal static int InstructionsMaxCount {
			get {
				return 1;
			}
		}

		internal int InstructionsCount {
			get {
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions");
			}
		}
		
		/// <summary>
		/// First Instructions child through GetInstructionsAt(0).
		/// </summary>
		internal InstructionsType Instructions {
			get {
				return GetInstructionsAt(0);
			}
		}

		internal static int GetInstructionsMinCount() {
			return 0;
		}

		internal static int GetInstructionsMaxCount() {
			return 1;
		}

		internal int GetInstructionsCount() {
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions");
		}
		
		internal bool HasInstructions() {
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions");
		}

		internal InstructionsType NewInstructions() {
			return new InstructionsType(domNode.OwnerDocument.CreateElement("Instructions", "urn:astm-org:CCR"));
		}

		internal InstructionsType GetInstructionsAt(int index) {
			return new InstructionsType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions", index));
		}

		internal XmlNode GetStartingInstructionsCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions");
		}
		
		internal XmlNode GetAdvancedInstructionsCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions", curNode);
		}
		
		/// <summary>
		/// Same end-of-walk guard: a null cursor raises XmlException with the message Out of range.
		/// </summary>
		internal InstructionsType GetInstructionsValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}	
			return new InstructionsType(curNode);
		}

		internal InstructionsType GetInstructions() {
			return GetInstructionsAt(0);
		}

		internal void RemoveInstructionsAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Instructions", index);
		}
		
		/// <summary>
		/// Removes only index 0, matching the maximum of one.
		/// </summary>
		internal void RemoveInstructions() {
			RemoveInstructionsAt(0);
		}

		internal void AddInstructions(InstructionsType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Instructions", newValue);
		}

		internal void InsertInstructionsAt(InstructionsType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Instructions", index, newValue);
		}

		internal void ReplaceInstructionsAt(InstructionsType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Instructions", index, newValue); 
		}
	
		/// <summary>
		/// Consent bounds: zero or one, as for Locations and Instructions.
		/// </summary>
		internal static int ConsentMinCount {
			get {
				return 0;
			}
		}

		internal static int ConsentMaxCount {
			get {
				return 1;
			}
		}

		internal int ConsentCount {
			get {
				return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
			}
		}
		
		/// <summary>
		/// Typed as CCRCodedDataObjectType. NewConsent, GetConsentAt, the cursor reader and
		/// ConsentEnumerator all wrap Consent elements in that class.
		/// </summary>
		internal CCRCodedDataObjectType Consent {
			get {
				return GetConsentAt(0);
			}
		}

		internal static int GetConsentMinCount() {
			return 0;
		}

		internal static int GetConsentMaxCount() {
			return 1;
		}

		internal int GetConsentCount() {
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}
		
		internal bool HasConsent() {
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}

		/// <summary>
		/// Builds a detached Consent element in the CCR namespace, wrapped in the generic class; it
		/// must be added or inserted to appear in the tree.
		/// </summary>
		internal CCRCodedDataObjectType NewConsent() {
			return new CCRCodedDataObjectType(domNode.OwnerDocument.CreateElement("Consent", "urn:astm-org:CCR"));
		}

		internal CCRCodedDataObjectType GetConsentAt(int index) {
			return new CCRCodedDataObjectType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Consent", index));
		}

		internal XmlNode GetStartingConsentCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Consent");
		}
		
		internal XmlNode GetAdvancedConsentCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Consent", curNode);
		}
		
		internal CCRCodedDataObjectType GetConsentValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}	
			return new CCRCodedDataObjectType(curNode);
		}

		internal CCRCodedDataObjectType GetConsent() {
			return GetConsentAt(0);
		}

		internal void RemoveConsentAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Consent", index);
		}
		
		/// <summary>
		/// Removes only the first Consent child.
		/// </summary>
		internal void RemoveConsent() {
			RemoveConsentAt(0);
		}

		internal void AddConsent(CCRCodedDataObjectType newValue) {
			AppendDomElement("urn:astm-org:CCR", "Consent", newValue);
		}

		internal void InsertConsentAt(CCRCodedDataObjectType newValue, int index) {
			InsertDomElementAt("urn:astm-org:CCR", "Consent", index, newValue);
		}

		internal void ReplaceConsentAt(CCRCodedDataObjectType newValue, int index) {
			ReplaceDomElementAt("urn:astm-org:CCR", "Consent", index, newValue); 
		}
	
		/// <summary>
		/// Non-generic enumerable over the Locations children. The explicit interface method
		/// forwards to the typed GetEnumerator, and each call gives a new enumerator positioned
		/// before the first item.
		/// </summary>
		internal class LocationsCollection : System.Collections.IEnumerable {
			
			private EncounterType parent;
			/// <summary>
			/// Write-only and set by SetCollectionParents; until then parent is null.
			/// </summary>
			internal EncounterType Parent {
				set { parent = value; }
			}
				
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal LocationsEnumerator GetEnumerator() {
				return new LocationsEnumerator(parent);
			}
		}

		/// <summary>
		/// Index-based enumerator that asks the parent for each item. nIndex starts at -1, and
		/// MoveNext steps it and compares it with the live LocationsCount. With one Locations
		/// child, the first MoveNext gives 0 &lt; 1, true, and the second gives 1 &lt; 1, false.
		/// </summary>
		internal class LocationsEnumerator : System.Collections.IEnumerator {
			private readonly EncounterType parent;
			private int nIndex;
			internal LocationsEnumerator(EncounterType par) {
				parent = par;
				nIndex = -1;
			}
			/// <summary>
			/// Builds a new wrapper from the current index on each read; it is meaningful only
			/// after MoveNext has returned true.
			/// </summary>
			internal LocationsType Current {
				get { return (parent.GetLocationsAt(nIndex)); }
			}
			object System.Collections.IEnumerator.Current {
				get { return (Current); }
			}
			/// <summary>
			/// Puts the index back before the first item, so the next MoveNext starts again at
			/// index 0.
			/// </summary>
			public void Reset() {
				nIndex = -1;
			}
			/// <summary>
			/// The count is read again on every step. Adding or removing Locations children
			/// mid-loop changes where the loop stops. Removing the current item shifts the next one
			/// into the index just passed, and the following MoveNext skips it.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.LocationsCount);
			}
		}

		/// <summary>
		/// Enumerable over Practitioners children, built the same way as LocationsCollection.
		/// </summary>
		internal class PractitionersCollection : System.Collections.IEnumerable {
			
			private EncounterType parent;
			internal EncounterType Parent {
				set { parent = value; }
			}
				
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal PractitionersEnumerator GetEnumerator() {
				return new PractitionersEnumerator(parent);
			}
		}

		/// <summary>
		/// Steps from -1 against the live PractitionersCount; with no Practitioners child the first
		/// MoveNext returns false.
		/// </summary>
		internal class PractitionersEnumerator : System.Collections.IEnumerator {
			private readonly EncounterType parent;
			private int nIndex;
			internal PractitionersEnumerator(EncounterType par) {
				parent = par;
				nIndex = -1;
			}
			internal PractitionersType Current {
				get { return (parent.GetPractitionersAt(nIndex)); }
			}
			object System.Collections.IEnumerator.Current {
				get { return (Current); }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.PractitionersCount);
			}
		}

		/// <summary>
		/// Enumerable over Frequency children, which can be many.
		/// </summary>
		internal class FrequencyCollection : System.Collections.IEnumerable {
			
			private EncounterType parent;
			internal EncounterType Parent {
				set { parent = value; }
			}
				
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal FrequencyEnumerator GetEnumerator() {
				return new FrequencyEnumerator(parent);
			}
		}

		/// <summary>
		/// Enumerates Frequency children by index. With three present, MoveNext returns true for
		/// indexes 0, 1 and 2, then false at 3.
		/// </summary>
		internal class FrequencyEnumerator : System.Collections.IEnumerator {
			private readonly EncounterType parent;
			private int nIndex;
			internal FrequencyEnumerator(EncounterType par) {
				parent = par;
				nIndex = -1;
			}
			internal FrequencyType Current {
				get { return (parent.GetFrequencyAt(nIndex)); }
			}
			object System.Collections.IEnumerator.Current {
				get { return (Current); }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				// Count is re-read each step, so removing items during a foreach skips the one
				// that moves into the current index.
				return (nIndex < parent.FrequencyCount);
			}
		}

		/// <summary>
		/// Enumerable over Interval children, linked to its parent by SetCollectionParents.
		/// </summary>
		internal class IntervalCollection : System.Collections.IEnumerable {
			
			private EncounterType parent;
			internal EncounterType Parent {
				set { parent = value; }
			}
				
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal IntervalEnumerator GetEnumerator() {
				return new IntervalEnumerator(parent);
			}
		}

		/// <summary>
		/// Index enumerator over Interval children; Current calls GetIntervalAt with the current
		/// index.
		/// </summary>
		internal class IntervalEnumerator : System.Collections.IEnumerator {
			private readonly EncounterType parent;
			private int nIndex;
			internal IntervalEnumerator(EncounterType par) {
				parent = par;
				nIndex = -1;
			}
			internal IntervalType Current {
				get { return (parent.GetIntervalAt(nIndex)); }
			}
			object System.Collections.IEnumerator.Current {
				get { return (Current); }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				// Stops once the index reaches the live IntervalCount.
				return (nIndex < parent.IntervalCount);
			}
		}

		/// <summary>
		/// Enumerable over Duration children, same pattern as the other collections.
		/// </summary>
		internal class DurationCollection : System.Collections.IEnumerable {
			
			private EncounterType parent;
			internal EncounterType Parent {
				set { parent = value; }
			}
				
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal DurationEnumerator GetEnumerator() {
				return new DurationEnumerator(parent);
			}
		}

		/// <summary>
		/// Index enumerator over Duration children, starting at -1 and reset back to it.
		/// </summary>
		internal class DurationEnumerator : System.Collections.IEnumerator {
			private readonly EncounterType parent;
			private int nIndex;
			internal DurationEnumerator(EncounterType par) {
				parent = par;
				nIndex = -1;
			}
			internal DurationType Current {
				get { return (parent.GetDurationAt(nIndex)); }
			}
			object System.Collections.IEnumerator.Current {
				get { return (Current); }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				// Compared against DurationCount as it stands at this call, not at the start of
				// the loop.
				return (nIndex < parent.DurationCount);
			}
		}

		/// <summary>
		/// Enumerable over Indications children.
		/// </summary>
		internal class IndicationsCollection : System.Collections.IEnumerable {
			
			private EncounterType parent;
			internal EncounterType Parent {
				set { parent = value; }
			}
				
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal IndicationsEnumerator GetEnumerator() {
				return new IndicationsEnumerator(parent);
			}
		}

		/// <summary>
		/// Index enumerator over Indications children; each Current read wraps the child at nIndex
		/// anew.
		/// </summary>
		internal class IndicationsEnumerator : System.Collections.IEnumerator {
			private readonly EncounterType parent;
			private int nIndex;
			internal IndicationsEnumerator(EncounterType par) {
				parent = par;
				nIndex = -1;
			}
			internal IndicationsType Current {
				get { return (parent.GetIndicationsAt(nIndex)); }
			}
			object System.Collections.IEnumerator.Current {
				get { return (Current); }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.IndicationsCount);
			}
		}

		/// <summary>
		/// Enumerable over Instructions children; normally at most one item given the bound.
		/// </summary>
		internal class InstructionsCollection : System.Collections.IEnumerable {
			
			private EncounterType parent;
			internal EncounterType Parent {
				set { parent = value; }
			}
				
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal InstructionsEnumerator GetEnumerator() {
				return new InstructionsEnumerator(parent);
			}
		}

		/// <summary>
		/// Index enumerator over Instructions children, ending when nIndex reaches
		/// InstructionsCount.
		/// </summary>
		internal class InstructionsEnumerator : System.Collections.IEnumerator {
			private readonly EncounterType parent;
			private int nIndex;
			internal InstructionsEnumerator(EncounterType par) {
				parent = par;
				nIndex = -1;
			}
			internal InstructionsType Current {
				get { return (parent.GetInstructionsAt(nIndex)); }
			}
			object System.Collections.IEnumerator.Current {
				get { return (Current); }
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.InstructionsCount);
			}
		}

		/// <summary>
		/// Enumerable over Consent children, yielding CCRCodedDataObjectType wrappers.
		/// </summary>
		internal class ConsentCollection : System.Collections.IEnumerable {
			
			private EncounterType parent;
			internal EncounterType Parent {
				set { parent = value; }
			}
				
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal ConsentEnumerator GetEnumerator() {
				return new ConsentEnumerator(parent);
			}
		}

		/// <summary>
		/// Index enumerator over Consent children, starting before the first item at -1.
		/// </summary>
		internal class ConsentEnumerator : System.Collections.IEnumerator {
			private readonly EncounterType parent;
			private int nIndex;
			internal ConsentEnumerator(EncounterType par) {
				parent = par;
				nIndex = -1;
			}
			internal CCRCodedDataObjectType Current {
				get { return (parent.GetConsentAt(nIndex)); }
			}
			object System.Collections.IEnumerator.Current {
				get { return (Current); }
			}
			public void Reset() {
				nIndex = -1;
			}
			/// <summary>
			/// With one Consent child, the first call returns true for index 0 and the second
			/// returns false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return (nIndex < parent.ConsentCount);
			}
		}
	}
}
