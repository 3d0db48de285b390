/*
 * Gives typed access to the child elements of one XML element whose children live in the messaging
 * namespace. It keeps no element values in fields of its own: every getter, count and cursor
 * queries the underlying node through the Dom* helpers inherited from ParsingUtilities.Node. Each
 * of the 24 child names gets the same group of members: schema count bounds, a live count, indexed
 * get, add, insert, replace and remove, a forward cursor over same-named siblings, and a
 * collection that foreach can walk. Text-valued children travel as strings converted to and from
 * small value types, while structured children are handed out wrapped in their own node classes.
 * Every constructor ends with SetCollectionParents, because the collection fields start without a
 * parent and enumerating them needs one, and AdjustPrefix walks all 24 groups, recursing into the
 * structured ones.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    using System;
    using System.Xml;
    using ParsingUtilities = GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// Inherits domNode and the Dom* child helpers from ParsingUtilities.Node. Each member below is
    /// a thin typed layer that fixes the element name and the messaging namespace URI passed to
    /// those helpers.
    /// </summary>
    internal class ResupplyMedicationType : ParsingUtilities.Node {
        /// <summary>
        /// One collection per child element name, created when the object is built but with no
        /// parent yet. The collections hold no items themselves. An enumerator obtained from one
        /// reads children from the parent at each step, which is why SetCollectionParents must run
        /// before any of them is enumerated.
        /// </summary>
        internal ResupplyMedicationType.DrugDescriptionCollection MyDrugDescriptions = new ResupplyMedicationType.DrugDescriptionCollection();

        internal ResupplyMedicationType.DrugCodedCollection MyDrugCodeds = new ResupplyMedicationType.DrugCodedCollection();

        internal ResupplyMedicationType.QuantityCollection MyQuantitys = new ResupplyMedicationType.QuantityCollection();

        internal ResupplyMedicationType.DaysSupplyCollection MyDaysSupplys = new ResupplyMedicationType.DaysSupplyCollection();

        internal ResupplyMedicationType.DirectionsCollection MyDirectionss = new ResupplyMedicationType.DirectionsCollection();

        internal ResupplyMedicationType.NoteCollection MyNotes = new ResupplyMedicationType.NoteCollection();

        internal ResupplyMedicationType.RefillsCollection MyRefillss = new ResupplyMedicationType.RefillsCollection();

        internal ResupplyMedicationType.SubstitutionsCollection MySubstitutionss = new ResupplyMedicationType.SubstitutionsCollection();

        internal ResupplyMedicationType.WrittenDateCollection MyWrittenDates = new ResupplyMedicationType.WrittenDateCollection();

        internal ResupplyMedicationType.LastFillDateCollection MyLastFillDates = new ResupplyMedicationType.LastFillDateCollection();

        internal ResupplyMedicationType.ExpirationDateCollection MyExpirationDates = new ResupplyMedicationType.ExpirationDateCollection();

        internal ResupplyMedicationType.EffectiveDateCollection MyEffectiveDates = new ResupplyMedicationType.EffectiveDateCollection();

        internal ResupplyMedicationType.PeriodEndCollection MyPeriodEnds = new ResupplyMedicationType.PeriodEndCollection();

        internal ResupplyMedicationType.DeliveredOnDateCollection MyDeliveredOnDates = new ResupplyMedicationType.DeliveredOnDateCollection();

        internal ResupplyMedicationType.DateValidatedCollection MyDateValidateds = new ResupplyMedicationType.DateValidatedCollection();

        /// <summary>
        /// Diagnosis may occur up to two times under the bounds declared further down, so this is
        /// one of the collections that can yield more than one item within those bounds.
        /// </summary>
        internal ResupplyMedicationType.DiagnosisCollection MyDiagnosiss = new ResupplyMedicationType.DiagnosisCollection();

        internal ResupplyMedicationType.PriorAuthorizationCollection MyPriorAuthorizations = new ResupplyMedicationType.PriorAuthorizationCollection();

        /// <summary>
        /// DrugUseEvaluation, and DrugCoverageStatusCode two fields below, allow up to five
        /// occurrences each, so loops over these two collections can see several items.
        /// </summary>
        internal ResupplyMedicationType.DrugUseEvaluationCollection MyDrugUseEvaluations = new ResupplyMedicationType.DrugUseEvaluationCollection();

        internal ResupplyMedicationType.DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new ResupplyMedicationType.DrugCoverageStatusCodeCollection();

        internal ResupplyMedicationType.PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new ResupplyMedicationType.PriorAuthorizationStatusCollection();

        internal ResupplyMedicationType.NeededNoLaterThanCollection MyNeededNoLaterThans = new ResupplyMedicationType.NeededNoLaterThanCollection();

        internal ResupplyMedicationType.TimeZoneCollection MyTimeZones = new ResupplyMedicationType.TimeZoneCollection();

        internal ResupplyMedicationType.NeededNoLaterThanReasonCollection MyNeededNoLaterThanReasons = new ResupplyMedicationType.NeededNoLaterThanReasonCollection();

        /// <summary>
        /// StructuredSIG has no bound below int.MaxValue, so how many items this collection yields
        /// depends entirely on the input.
        /// </summary>
        internal ResupplyMedicationType.StructuredSIGCollection MyStructuredSIGs = new ResupplyMedicationType.StructuredSIGCollection();
        
        /// <summary>
        /// Each constructor hands its argument to the matching base constructor and only then wires
        /// the collections. Without the SetCollectionParents call every collection's parent would
        /// stay null, and the first MoveNext on any of their enumerators would throw a
        /// NullReferenceException when it reads the parent's count.
        /// </summary>
        internal ResupplyMedicationType(XmlDocument doc) : 
                base(doc) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Wraps an existing XmlNode. Later reads see that node's children as they are at the time
        /// of each call, not as they were when the wrapper was made.
        /// </summary>
        internal ResupplyMedicationType(XmlNode node) : 
                base(node) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Built from another ParsingUtilities.Node. What the two objects share is decided by the
        /// base constructor, while this one still gets its own set of collection objects.
        /// </summary>
        internal ResupplyMedicationType(ParsingUtilities.Node node) : 
                base(node) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Passes document, namespace URI, prefix and name straight to the base. The child
        /// accessors below always match children by the fixed messaging namespace URI, whatever
        /// namespaceURI is given here.
        /// </summary>
        internal ResupplyMedicationType(ParsingUtilities.Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            this.SetCollectionParents();
        }
        
        #region Methods[Public]
        
        /// <summary>
        /// Walks the child groups in the same order as the accessor regions in this class and
        /// passes each matching element to InternalAdjustPrefix with true. Where the child type is
        /// itself a node wrapper, a temporary wrapper is built around the same DomNode and its own
        /// AdjustPrefix runs next, so the walk reaches nested elements. Text-valued children stop
        /// at the InternalAdjustPrefix call.
        /// </summary>
        internal override void AdjustPrefix() {
            // Same loop pattern as the public cursors: begin with the first DrugDescription child,
            // advance from the current node with GetDomNextChild, and stop when null comes back.
            // With no such child the body never runs.
            for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                // InternalAdjustPrefix handles the DrugCoded element before the nested
                // AdjustPrefix call handles its descendants, so within each structured child the
                // element itself is processed ahead of its children.
                new DrugCodedType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                // Quantity children are structured, so they get the same two-step treatment as
                // DrugCoded.
                new QuantityType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", DomNode)) {
                // DaysSupply, Directions, Note and Substitutions hold text only, so each of their
                // occurrences gets the single InternalAdjustPrefix call and no recursion.
                InternalAdjustPrefix(DomNode, true);
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                // Refills is wrapped in RefillsType7 for the recursive step.
                new RefillsType7(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                // The seven date groups from WrittenDate to DateValidated all recurse through
                // DateType, yet each keeps its own loop because children are found by element
                // name.
                new DateType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new DateType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new DateType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new DateType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new DateType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new DateType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new DateType(DomNode).AdjustPrefix();
            }
			
			// Diagnosis may appear twice, and every occurrence is visited and recursed into, not
			// just the first.
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new DiagnosisType2(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new PriorAuthorizationType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new DrugUseEvaluationType(DomNode).AdjustPrefix();
            }
			
			// DrugCoverageStatusCode can repeat up to five times but carries text, so each copy
			// gets only the InternalAdjustPrefix call.
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
            }
			
			// TimeZone recurses through TimeZoneType, like the other structured children.
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new TimeZoneType(DomNode).AdjustPrefix();
            }
			
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
            }
			
			// Every StructuredSIG occurrence is wrapped in SIGType and recursed into. Because
			// their number has no practical bound, the work done by this loop grows with the
			// input.
			for (XmlNode DomNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); (DomNode != null); DomNode = this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", DomNode)) {
                InternalAdjustPrefix(DomNode, true);
                new SIGType(DomNode).AdjustPrefix();
            }
        }
        
        /// <summary>
        /// Adds an attribute with local name type in the XML Schema instance namespace and value
        /// ResupplyMedicationType to this element. A second call overwrites the same attribute. The
        /// prefix the attribute gets is left to XmlElement.SetAttribute and the DOM.
        /// </summary>
        internal void SetXsiType() {
            // The cast throws InvalidCastException when domNode is not an XmlElement.
            XmlElement DomElement = ((XmlElement)(this.domNode));
            DomElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "ResupplyMedicationType");
        }
        
        /// <summary>
        /// Gives each collection a back reference to this instance. Any collection field added
        /// above has to be added here too, or enumerating it will dereference a null parent.
        /// </summary>
        private void SetCollectionParents() {
			this.MyDrugDescriptions.Parent = this;
            this.MyDrugCodeds.Parent = this;
            this.MyQuantitys.Parent = this;
            this.MyDaysSupplys.Parent = this;
            this.MyDirectionss.Parent = this;
            this.MyNotes.Parent = this;
            this.MyRefillss.Parent = this;
            this.MySubstitutionss.Parent = this;
            this.MyWrittenDates.Parent = this;
            this.MyLastFillDates.Parent = this;
            this.MyExpirationDates.Parent = this;
            this.MyEffectiveDates.Parent = this;
            this.MyPeriodEnds.Parent = this;
            this.MyDeliveredOnDates.Parent = this;
            this.MyDateValidateds.Parent = this;
            this.MyDiagnosiss.Parent = this;
            this.MyPriorAuthorizations.Parent = this;
            this.MyDrugUseEvaluations.Parent = this;
            this.MyDrugCoverageStatusCodes.Parent = this;
            this.MyPriorAuthorizationStatuss.Parent = this;
            this.MyNeededNoLaterThans.Parent = this;
            this.MyTimeZones.Parent = this;
            this.MyNeededNoLaterThanReasons.Parent = this;
            this.MyStructuredSIGs.Parent = this;
        }
        #endregion
        #region Interface[DrugDescription]
        
        /// <summary>
        /// DrugDescription is declared required and single, with minimum 1 and maximum 1. These
        /// bounds are only reported; nothing in this class checks them when children are added or
        /// removed. The static property and GetDrugDescriptionMinCount/MaxCount return the same
        /// constants and must change together.
        /// </summary>
        internal static int DrugDescriptionMinCount {
            get {
                return 1;
            }
        }
        
        internal static int DrugDescriptionMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counted from the DOM on every read, so it reflects adds and removes at once. The
        /// enumerator's MoveNext depends on that.
        /// </summary>
        internal int DrugDescriptionCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
            }
        }
		
		/// <summary>
		/// Reads index 0 through GetDrugDescriptionAt. The property makes no presence check of its
		/// own, so test HasDrugDescription or the count first when the child may be missing.
		/// </summary>
		internal an__105M DrugDescription {
            get {
                return this.GetDrugDescriptionAt(0);
            }
        }

        /// <summary>
        /// Method twins of the bound properties above, returning the same numbers.
        /// </summary>
        internal static int GetDrugDescriptionMinCount() {
            return 1;
        }

        internal static int GetDrugDescriptionMaxCount() {
            return 1;
        }

        /// <summary>
        /// Identical to the DrugDescriptionCount property; both query DomChildCount with the same
        /// name and namespace.
        /// </summary>
        internal int GetDrugDescriptionCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        /// <summary>
        /// True once at least one DrugDescription child exists. This is the guard to use before the
        /// index-0 accessors.
        /// </summary>
        internal bool HasDrugDescription() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
		
		/// <summary>
		/// Returns an empty an__105M that is tied to no node. It reaches the DOM only when passed
		/// to AddDrugDescription, InsertDrugDescriptionAt or ReplaceDrugDescriptionAt.
		/// </summary>
		internal an__105M NewDrugDescription() {
            return new an__105M();
        }

        /// <summary>
        /// Locates the index-th DrugDescription child, reads its value with GetDomNodeValue and
        /// builds an an__105M from that string. The result is built from a string alone, so
        /// changing it leaves the DOM untouched until it is written back with
        /// ReplaceDrugDescriptionAt.
        /// </summary>
        internal an__105M GetDrugDescriptionAt(int index) {
            return new an__105M(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
        }

        /// <summary>
        /// Returns the first DrugDescription child, or null when none exists. Together with
        /// GetAdvancedDrugDescriptionCursor it walks matches node by node, ending when the advance
        /// call returns null.
        /// </summary>
        internal System.Xml.XmlNode GetStartingDrugDescriptionCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        /// <summary>
        /// Steps from curNode to the next DrugDescription sibling, passing over children with other
        /// names.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
        }

        /// <summary>
        /// Builds the value from curNode.InnerText, whereas the indexed getter goes through
        /// GetDomNodeValue. A null cursor, which is what the advance call returns after the last
        /// match, raises XmlException with the message Out of range.
        /// </summary>
        internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__105M(curNode.InnerText);
        }

        /// <summary>
        /// Method form of the DrugDescription property; both read index 0.
        /// </summary>
        internal an__105M GetDrugDescription() {
			// This returns the current drugdescription
			return this.GetDrugDescriptionAt(0);
        }

        /// <summary>
        /// Removes the index-th DrugDescription child from the tree. Any later DrugDescription
        /// siblings then sit one index lower.
        /// </summary>
        internal void RemoveDrugDescriptionAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
        }
        
        /// <summary>
        /// Removes only index 0. With a maximum of one, that clears an element that keeps to its
        /// bounds, and nothing here stops the required child from being removed.
        /// </summary>
        internal void RemoveDrugDescription() {
            this.RemoveDrugDescriptionAt(0);
        }

        /// <summary>
        /// Appends a DrugDescription child whose text is newValue.ToString() and returns the new
        /// node. When newValue.IsNull() is true nothing is written and null is returned, which is
        /// how a caller can tell the value was skipped.
        /// </summary>
        internal System.Xml.XmlNode AddDrugDescription(an__105M newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
            }
            else {
                return null;
            }
        }

        /// <summary>
        /// Follows the same IsNull rule as AddDrugDescription but returns nothing, so a skipped
        /// insert leaves no trace.
        /// </summary>
        internal void InsertDrugDescriptionAt(an__105M newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes newValue.ToString() into the index-th child without the IsNull test that Add and
        /// Insert make.
        /// </summary>
        internal void ReplaceDrugDescriptionAt(an__105M newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DrugDescriptionCollection : System.Collections.IEnumerable {
			
			/// <summary>
			/// Back reference to the owning instance. It is null until Parent is assigned, which
			/// the owner's constructors do through SetCollectionParents.
			/// </summary>
			private ResupplyMedicationType parent;
			 
            /// <summary>
            /// Write-only property: the parent can be reached only through the enumerators this
            /// collection creates.
            /// </summary>
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            /// <summary>
            /// Serves callers that hold the collection as IEnumerable. A foreach over
            /// MyDrugDescriptions itself binds to the typed GetEnumerator by pattern, so its loop
            /// variable is an__105M.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// Hands out a new enumerator on each call, so nested or repeated loops keep separate
            /// positions.
            /// </summary>
            internal DrugDescriptionEnumerator GetEnumerator() {
                return new DrugDescriptionEnumerator(this.parent);
            }
        }
        /// <summary>
        /// Index-based enumerator that goes back to the parent at each step and takes no snapshot.
        /// With two DrugDescription children, nIndex starts at -1, then MoveNext yields 0 &lt; 2
        /// true, 1 &lt; 2 true, and 2 &lt; 2 false.
        /// </summary>
        internal class DrugDescriptionEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            /// <summary>
            /// Position among the parent's DrugDescription children; -1 means before the first,
            /// both after construction and after Reset.
            /// </summary>
            private int nIndex;

            internal DrugDescriptionEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            /// <summary>
            /// Calls GetDrugDescriptionAt on every read, so reading Current twice yields two
            /// separately built values from the same node. Read before the first MoveNext, it asks
            /// for index -1.
            /// </summary>
            internal an__105M Current {
                get {
                    return this.parent.GetDrugDescriptionAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            /// <summary>
            /// Increments first and then compares with the live count. If children are removed
            /// mid-loop the rest shift down, and the one that moves into the current slot is
            /// skipped.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DrugDescriptionCount);
            }

            /// <summary>
            /// The non-generic interface gets the same typed Current, returned as object.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[DrugCoded]
     
        /// <summary>
        /// DrugCoded is optional and single, with minimum 0 and maximum 1. As with every bound
        /// here, it is reported and not enforced.
        /// </summary>
        internal static int DrugCodedMinCount {
            get {
                return 0;
            }
        }
        
        internal static int DrugCodedMaxCount {
            get {
                return 1;
            }
        }
        
        internal int DrugCodedCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
            }
        }
		
		/// <summary>
		/// Reads index 0 with no presence check. Zero DrugCoded children is within the bounds, so
		/// HasDrugCoded is the guard to use first.
		/// </summary>
		internal DrugCodedType DrugCoded {
            get {
                return this.GetDrugCodedAt(0);
            }
        }

        internal static int GetDrugCodedMinCount() {
            return 0;
        }

        internal static int GetDrugCodedMaxCount() {
            return 1;
        }

        internal int GetDrugCodedCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        internal bool HasDrugCoded() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
		
		/// <summary>
		/// Creates a detached DrugCoded element in the same XmlDocument as this node, using the
		/// local name and the messaging namespace, and wraps it. It is not in the tree until passed
		/// to AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt. If this node has no
		/// OwnerDocument, the call fails with a NullReferenceException.
		/// </summary>
		internal DrugCodedType NewDrugCoded() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DrugCodedType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th DrugCoded node itself in a new DrugCodedType, not a string read from
        /// it as the text-valued getters do.
        /// </summary>
        internal DrugCodedType GetDrugCodedAt(int index) {
            return new DrugCodedType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
        }

        internal System.Xml.XmlNode GetStartingDrugCodedCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        internal System.Xml.XmlNode GetAdvancedDrugCodedCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
        }

        /// <summary>
        /// Only null is rejected. Any other node is wrapped as a DrugCodedType without a check of
        /// its name.
        /// </summary>
        internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DrugCodedType(curNode);
        }

        internal DrugCodedType GetDrugCoded() {
			// This returns the current drugcoded
			return this.GetDrugCodedAt(0);
        }

        internal void RemoveDrugCodedAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
        }
        
        /// <summary>
        /// Removes index 0 only, which covers the maximum of one.
        /// </summary>
        internal void RemoveDrugCoded() {
            this.RemoveDrugCodedAt(0);
        }

        /// <summary>
        /// Hands the wrapper itself to AppendDomElement along with the element name; how its node
        /// ends up in the tree is decided by that base helper. This path has no IsNull test.
        /// </summary>
        internal System.Xml.XmlNode AddDrugCoded(DrugCodedType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
        }

        internal void InsertDrugCodedAt(DrugCodedType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }

        /// <summary>
        /// Swaps in newValue at the index-th DrugCoded position through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DrugCodedCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DrugCodedEnumerator GetEnumerator() {
                return new DrugCodedEnumerator(this.parent);
            }
        }
        /// <summary>
        /// Same index walk as the DrugDescription enumerator, except that Current wraps the live
        /// node at nIndex instead of reading its text.
        /// </summary>
        internal class DrugCodedEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal DrugCodedEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DrugCodedType Current {
                get {
                    return this.parent.GetDrugCodedAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With no DrugCoded child, which the minimum of 0 allows, the first MoveNext
                // compares 0 < 0 and returns false, so a foreach body never runs.
                return (this.nIndex < this.parent.DrugCodedCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[Quantity]
     
        /// <summary>
        /// Quantity is required and single, with minimum 1 and maximum 1.
        /// </summary>
        internal static int QuantityMinCount {
            get {
                return 1;
            }
        }
        
        internal static int QuantityMaxCount {
            get {
                return 1;
            }
        }
        
        internal int QuantityCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
            }
        }
		
		/// <summary>
		/// Reads index 0. Quantity is required, but this property does not check that one is
		/// present.
		/// </summary>
		internal QuantityType Quantity {
            get {
                return this.GetQuantityAt(0);
            }
        }

        internal static int GetQuantityMinCount() {
            return 1;
        }

        internal static int GetQuantityMaxCount() {
            return 1;
        }

        internal int GetQuantityCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        internal bool HasQuantity() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
		
		/// <summary>
		/// Creates a Quantity element in the owner document and wraps it without attaching it.
		/// AddQuantity or InsertQuantityAt places it under this element.
		/// </summary>
		internal QuantityType NewQuantity() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new QuantityType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th Quantity node in a QuantityType.
        /// </summary>
        internal QuantityType GetQuantityAt(int index) {
            return new QuantityType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
        }

        internal System.Xml.XmlNode GetStartingQuantityCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        internal System.Xml.XmlNode GetAdvancedQuantityCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
        }

        /// <summary>
        /// Null is rejected with XmlException; any other node is wrapped with no name check.
        /// </summary>
        internal QuantityType GetQuantityValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new QuantityType(curNode);
        }

        internal QuantityType GetQuantity() {
			// This returns the current quantity
			return this.GetQuantityAt(0);
        }

        internal void RemoveQuantityAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
        }
        
        /// <summary>
        /// Removes the first Quantity. Nothing prevents this from leaving the element without its
        /// required child.
        /// </summary>
        internal void RemoveQuantity() {
            this.RemoveQuantityAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement and returns the node that helper yields.
        /// </summary>
        internal System.Xml.XmlNode AddQuantity(QuantityType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
        }

        /// <summary>
        /// Inserts at the given position among Quantity children through InsertDomElementAt. What
        /// happens for an index past the end is up to that helper.
        /// </summary>
        internal void InsertQuantityAt(QuantityType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }

        internal void ReplaceQuantityAt(QuantityType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class QuantityCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal QuantityEnumerator GetEnumerator() {
                return new QuantityEnumerator(this.parent);
            }
        }
        internal class QuantityEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal QuantityEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal QuantityType Current {
                get {
                    return this.parent.GetQuantityAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With one Quantity child, the first call moves nIndex from -1 to 0 and 0 < 1 is
                // true; the next call gives 1 < 1, false.
                return (this.nIndex < this.parent.QuantityCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[DaysSupply]
     
        /// <summary>
        /// DaysSupply is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int DaysSupplyMinCount {
            get {
                return 0;
            }
        }
        
        internal static int DaysSupplyMaxCount {
            get {
                return 1;
            }
        }
        
        internal int DaysSupplyCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
            }
        }
		
		/// <summary>
		/// Text-valued child: index 0 comes back as an n__3M built from the node's value.
		/// </summary>
		internal n__3M DaysSupply {
            get {
                return this.GetDaysSupplyAt(0);
            }
        }

        internal static int GetDaysSupplyMinCount() {
            return 0;
        }

        internal static int GetDaysSupplyMaxCount() {
            return 1;
        }

        internal int GetDaysSupplyCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        internal bool HasDaysSupply() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }
		
		/// <summary>
		/// Returns an empty n__3M that is attached to no node.
		/// </summary>
		internal n__3M NewDaysSupply() {
            return new n__3M();
        }

        /// <summary>
        /// Reads the index-th DaysSupply value through GetDomNodeValue and passes it to the n__3M
        /// string constructor. Any rejection of the text would come from that constructor, not from
        /// this method.
        /// </summary>
        internal n__3M GetDaysSupplyAt(int index) {
            return new n__3M(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
        }

        internal System.Xml.XmlNode GetStartingDaysSupplyCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
        }

        /// <summary>
        /// Uses curNode.InnerText; a null cursor raises XmlException with Out of range.
        /// </summary>
        internal n__3M GetDaysSupplyValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new n__3M(curNode.InnerText);
        }

        internal n__3M GetDaysSupply() {
			// This returns the current dayssupply
			return this.GetDaysSupplyAt(0);
        }

        internal void RemoveDaysSupplyAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
        }
        
        internal void RemoveDaysSupply() {
            this.RemoveDaysSupplyAt(0);
        }

        /// <summary>
        /// Appends DaysSupply text taken from newValue.ToString(). A value whose IsNull() is true
        /// is skipped and null is returned.
        /// </summary>
        internal System.Xml.XmlNode AddDaysSupply(n__3M newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
            }
            else {
                return null;
            }
        }

        /// <summary>
        /// Does nothing at all for a value whose IsNull() is true.
        /// </summary>
        internal void InsertDaysSupplyAt(n__3M newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
            }
        }

        /// <summary>
        /// No IsNull test here; the ToString() text is written as it comes.
        /// </summary>
        internal void ReplaceDaysSupplyAt(n__3M newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DaysSupplyCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DaysSupplyEnumerator GetEnumerator() {
                return new DaysSupplyEnumerator(this.parent);
            }
        }
        internal class DaysSupplyEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal DaysSupplyEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal n__3M Current {
                get {
                    return this.parent.GetDaysSupplyAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Like the other enumerators, this compares against the live count, so with one
                // DaysSupply child the loop body runs once.
                return (this.nIndex < this.parent.DaysSupplyCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[Directions]
     
        /// <summary>
        /// Directions is required and single, with minimum 1 and maximum 1.
        /// </summary>
        internal static int DirectionsMinCount {
            get {
                return 1;
            }
        }
        
        internal static int DirectionsMaxCount {
            get {
                return 1;
            }
        }
        
        internal int DirectionsCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
            }
        }
		
		/// <summary>
		/// Index 0 is read as an an__140M built from the node's text.
		/// </summary>
		internal an__140M Directions {
            get {
                return this.GetDirectionsAt(0);
            }
        }

        internal static int GetDirectionsMinCount() {
            return 1;
        }

        internal static int GetDirectionsMaxCount() {
            return 1;
        }

        internal int GetDirectionsCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        internal bool HasDirections() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }
		
		/// <summary>
		/// Fresh an__140M not connected to the tree.
		/// </summary>
		internal an__140M NewDirections() {
            return new an__140M();
        }

        /// <summary>
        /// GetDomNodeValue supplies the string that the an__140M is built from. The result does not
        /// follow later DOM edits; reread it after a ReplaceDirectionsAt.
        /// </summary>
        internal an__140M GetDirectionsAt(int index) {
            return new an__140M(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
        }

        internal System.Xml.XmlNode GetStartingDirectionsCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        internal System.Xml.XmlNode GetAdvancedDirectionsCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
        }

        /// <summary>
        /// Reads curNode.InnerText. A null cursor raises XmlException with the message Out of
        /// range.
        /// </summary>
        internal an__140M GetDirectionsValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__140M(curNode.InnerText);
        }

        internal an__140M GetDirections() {
			// This returns the current directions
			return this.GetDirectionsAt(0);
        }

        internal void RemoveDirectionsAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
        }
        
        /// <summary>
        /// Removes the first Directions child. The required minimum is not enforced here.
        /// </summary>
        internal void RemoveDirections() {
            this.RemoveDirectionsAt(0);
        }

        /// <summary>
        /// Appends text from newValue.ToString(). When IsNull() is true it writes nothing and
        /// returns null.
        /// </summary>
        internal System.Xml.XmlNode AddDirections(an__140M newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
            }
            else {
                return null;
            }
        }

        /// <summary>
        /// A value whose IsNull() is true is skipped without any signal to the caller.
        /// </summary>
        internal void InsertDirectionsAt(an__140M newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes the text with no IsNull check, unlike Add and Insert.
        /// </summary>
        internal void ReplaceDirectionsAt(an__140M newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DirectionsCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DirectionsEnumerator GetEnumerator() {
                return new DirectionsEnumerator(this.parent);
            }
        }
        internal class DirectionsEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal DirectionsEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal an__140M Current {
                get {
                    return this.parent.GetDirectionsAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // DirectionsCount is reread on every call, so a Directions child appended during a
                // loop extends the loop.
                return (this.nIndex < this.parent.DirectionsCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[Note]
     
        /// <summary>
        /// Note is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int NoteMinCount {
            get {
                return 0;
            }
        }
        
        internal static int NoteMaxCount {
            get {
                return 1;
            }
        }
        
        internal int NoteCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
            }
        }
		
		/// <summary>
		/// Index 0 read as an an__210 value. The property does no presence check; use HasNote
		/// first.
		/// </summary>
		internal an__210 Note {
            get {
                return this.GetNoteAt(0);
            }
        }

        internal static int GetNoteMinCount() {
            return 0;
        }

        internal static int GetNoteMaxCount() {
            return 1;
        }

        internal int GetNoteCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal bool HasNote() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }
		
		/// <summary>
		/// Returns an empty an__210 that is not in the DOM.
		/// </summary>
		internal an__210 NewNote() {
            return new an__210();
        }

        /// <summary>
        /// Converts the index-th Note's node value, read through GetDomNodeValue, into an an__210.
        /// </summary>
        internal an__210 GetNoteAt(int index) {
            return new an__210(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
        }

        internal System.Xml.XmlNode GetStartingNoteCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal System.Xml.XmlNode GetAdvancedNoteCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
        }

        /// <summary>
        /// Builds the value from curNode.InnerText. Null, as returned past the last match, is
        /// rejected with XmlException.
        /// </summary>
        internal an__210 GetNoteValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__210(curNode.InnerText);
        }

        internal an__210 GetNote() {
			// This returns the current note
			return this.GetNoteAt(0);
        }

        internal void RemoveNoteAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
        }
        
        /// <summary>
        /// Removes only the first Note, which is all the maximum of one allows.
        /// </summary>
        internal void RemoveNote() {
            this.RemoveNoteAt(0);
        }

        /// <summary>
        /// Appends a Note whose text is newValue.ToString(), or returns null without writing when
        /// IsNull() is true.
        /// </summary>
        internal System.Xml.XmlNode AddNote(an__210 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
            }
            else {
                return null;
            }
        }

        internal void InsertNoteAt(an__210 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Overwrites the index-th Note with newValue.ToString() and makes no IsNull test.
        /// </summary>
        internal void ReplaceNoteAt(an__210 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class NoteCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal NoteEnumerator GetEnumerator() {
                return new NoteEnumerator(this.parent);
            }
        }
        internal class NoteEnumerator : System.Collections.IEnumerator {

            /// <summary>
            /// Same index walk as the other enumerators. With no Note child, which the minimum of 0
            /// allows, a foreach over MyNotes does nothing.
            /// </summary>
            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal NoteEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal an__210 Current {
                get {
                    return this.parent.GetNoteAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.NoteCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[Refills]
     
        /// <summary>
        /// Refills is required and single, with minimum 1 and maximum 1.
        /// </summary>
        internal static int RefillsMinCount {
            get {
                return 1;
            }
        }
        
        internal static int RefillsMaxCount {
            get {
                return 1;
            }
        }
        
        internal int RefillsCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
            }
        }
		
		/// <summary>
		/// Wraps index 0 in a RefillsType7. Nothing here checks that the required Refills child is
		/// present.
		/// </summary>
		internal RefillsType7 Refills {
            get {
                return this.GetRefillsAt(0);
            }
        }

        internal static int GetRefillsMinCount() {
            return 1;
        }

        internal static int GetRefillsMaxCount() {
            return 1;
        }

        internal int GetRefillsCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        internal bool HasRefills() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
		
		/// <summary>
		/// Builds a detached Refills element in this node's document and wraps it in RefillsType7.
		/// It stays outside the tree until passed to AddRefills, InsertRefillsAt or
		/// ReplaceRefillsAt.
		/// </summary>
		internal RefillsType7 NewRefills() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new RefillsType7(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the node itself in a RefillsType7, not a string copy of its text.
        /// </summary>
        internal RefillsType7 GetRefillsAt(int index) {
            return new RefillsType7(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
        }

        internal System.Xml.XmlNode GetStartingRefillsCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        internal System.Xml.XmlNode GetAdvancedRefillsCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
        }

        /// <summary>
        /// Wraps curNode without checking its name; only a null cursor raises XmlException.
        /// </summary>
        internal RefillsType7 GetRefillsValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new RefillsType7(curNode);
        }

        internal RefillsType7 GetRefills() {
			// This returns the current refills
			return this.GetRefillsAt(0);
        }

        internal void RemoveRefillsAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
        }
        
        /// <summary>
        /// Removes index 0. The required minimum is not enforced.
        /// </summary>
        internal void RemoveRefills() {
            this.RemoveRefillsAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement and returns that helper's result. There is no IsNull
        /// test on this path.
        /// </summary>
        internal System.Xml.XmlNode AddRefills(RefillsType7 newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
        }

        internal void InsertRefillsAt(RefillsType7 newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th Refills child through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceRefillsAt(RefillsType7 newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class RefillsCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal RefillsEnumerator GetEnumerator() {
                return new RefillsEnumerator(this.parent);
            }
        }
        internal class RefillsEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal RefillsEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal RefillsType7 Current {
                get {
                    return this.parent.GetRefillsAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With one Refills child, MoveNext returns true once (0 < 1) and false on the next
                // call (1 < 1).
                return (this.nIndex < this.parent.RefillsCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[Substitutions]
     
        /// <summary>
        /// Substitutions is required and single, with minimum 1 and maximum 1.
        /// </summary>
        internal static int SubstitutionsMinCount {
            get {
                return 1;
            }
        }
        
        internal static int SubstitutionsMaxCount {
            get {
                return 1;
            }
        }
        
        internal int SubstitutionsCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
            }
        }
		
		/// <summary>
		/// Although SubstitutionsType3 has a type-style name, this child is handled as text: index
		/// 0 is read as a value built from the node's string.
		/// </summary>
		internal SubstitutionsType3 Substitutions {
            get {
                return this.GetSubstitutionsAt(0);
            }
        }

        internal static int GetSubstitutionsMinCount() {
            return 1;
        }

        internal static int GetSubstitutionsMaxCount() {
            return 1;
        }

        internal int GetSubstitutionsCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        internal bool HasSubstitutions() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }
		
		/// <summary>
		/// Returns an empty SubstitutionsType3 with no node behind it.
		/// </summary>
		internal SubstitutionsType3 NewSubstitutions() {
            return new SubstitutionsType3();
        }

        /// <summary>
        /// Reads the index-th Substitutions child through GetDomNodeValue and hands the string to
        /// the SubstitutionsType3 constructor.
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsAt(int index) {
            return new SubstitutionsType3(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
        }

        internal System.Xml.XmlNode GetStartingSubstitutionsCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
        }

        /// <summary>
        /// Uses curNode.InnerText; a null cursor raises XmlException with Out of range.
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new SubstitutionsType3(curNode.InnerText);
        }

        internal SubstitutionsType3 GetSubstitutions() {
			// This returns the current substitutions
			return this.GetSubstitutionsAt(0);
        }

        internal void RemoveSubstitutionsAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
        }
        
        /// <summary>
        /// Removes the first Substitutions child only, and leaves the required minimum unchecked.
        /// </summary>
        internal void RemoveSubstitutions() {
            this.RemoveSubstitutionsAt(0);
        }

        /// <summary>
        /// Appends text from newValue.ToString(). When IsNull() is true it returns null and writes
        /// nothing.
        /// </summary>
        internal System.Xml.XmlNode AddSubstitutions(SubstitutionsType3 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
            }
            else {
                return null;
            }
        }

        /// <summary>
        /// Skips a value whose IsNull() is true, silently.
        /// </summary>
        internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes the text with no IsNull test.
        /// </summary>
        internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class SubstitutionsCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal SubstitutionsEnumerator GetEnumerator() {
                return new SubstitutionsEnumerator(this.parent);
            }
        }
        internal class SubstitutionsEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal SubstitutionsEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal SubstitutionsType3 Current {
                get {
                    return this.parent.GetSubstitutionsAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Compares against the live count on every call, so a Substitutions child removed
                // mid-loop ends the loop early or shifts the rest.
                return (this.nIndex < this.parent.SubstitutionsCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[WrittenDate]
     
        /// <summary>
        /// WrittenDate is required and single, with minimum 1 and maximum 1.
        /// </summary>
        internal static int WrittenDateMinCount {
            get {
                return 1;
            }
        }
        
        internal static int WrittenDateMaxCount {
            get {
                return 1;
            }
        }
        
        internal int WrittenDateCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
            }
        }
		
		/// <summary>
		/// Wraps index 0 in a DateType without checking that the required child is present.
		/// </summary>
		internal DateType WrittenDate {
            get {
                return this.GetWrittenDateAt(0);
            }
        }

        internal static int GetWrittenDateMinCount() {
            return 1;
        }

        internal static int GetWrittenDateMaxCount() {
            return 1;
        }

        internal int GetWrittenDateCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        internal bool HasWrittenDate() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }
		
		/// <summary>
		/// Creates a detached WrittenDate element in this node's document and wraps it in DateType.
		/// It joins the tree only through AddWrittenDate, InsertWrittenDateAt or
		/// ReplaceWrittenDateAt.
		/// </summary>
		internal DateType NewWrittenDate() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DateType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th WrittenDate node itself in a DateType.
        /// </summary>
        internal DateType GetWrittenDateAt(int index) {
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
        }

        internal System.Xml.XmlNode GetStartingWrittenDateCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        internal System.Xml.XmlNode GetAdvancedWrittenDateCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
        }

        /// <summary>
        /// Wraps curNode with no name check; null raises XmlException.
        /// </summary>
        internal DateType GetWrittenDateValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetWrittenDate() {
			// This returns the current writtendate
			return this.GetWrittenDateAt(0);
        }

        internal void RemoveWrittenDateAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
        }
        
        /// <summary>
        /// Removes the first WrittenDate. Nothing prevents leaving the element without its required
        /// date.
        /// </summary>
        internal void RemoveWrittenDate() {
            this.RemoveWrittenDateAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement; no IsNull test applies to structured children.
        /// </summary>
        internal System.Xml.XmlNode AddWrittenDate(DateType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
        }

        internal void InsertWrittenDateAt(DateType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th WrittenDate through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceWrittenDateAt(DateType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class WrittenDateCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal WrittenDateEnumerator GetEnumerator() {
                return new WrittenDateEnumerator(this.parent);
            }
        }
        internal class WrittenDateEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal WrittenDateEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DateType Current {
                get {
                    return this.parent.GetWrittenDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // MoveNext reads WrittenDateCount every time. One child gives exactly one true
                // result followed by false.
                return (this.nIndex < this.parent.WrittenDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[LastFillDate]
     
        /// <summary>
        /// LastFillDate is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int LastFillDateMinCount {
            get {
                return 0;
            }
        }
        
        internal static int LastFillDateMaxCount {
            get {
                return 1;
            }
        }
        
        internal int LastFillDateCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
            }
        }
		
		/// <summary>
		/// Wraps index 0 in a DateType. Since zero occurrences are allowed, guard with
		/// HasLastFillDate.
		/// </summary>
		internal DateType LastFillDate {
            get {
                return this.GetLastFillDateAt(0);
            }
        }

        internal static int GetLastFillDateMinCount() {
            return 0;
        }

        internal static int GetLastFillDateMaxCount() {
            return 1;
        }

        internal int GetLastFillDateCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        internal bool HasLastFillDate() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
		
		/// <summary>
		/// Creates a LastFillDate element in the owner document and wraps it, without placing it
		/// under this element.
		/// </summary>
		internal DateType NewLastFillDate() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DateType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th LastFillDate node in a DateType; the same DateType wrapper serves all
        /// seven date children.
        /// </summary>
        internal DateType GetLastFillDateAt(int index) {
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
        }

        /// <summary>
        /// First LastFillDate child, or null when none exists. For an optional single child, a null
        /// here is the normal absent case.
        /// </summary>
        internal System.Xml.XmlNode GetStartingLastFillDateCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        /// <summary>
        /// Moves to the next LastFillDate sibling, or null after the last.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedLastFillDateCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException with Out of range. Any non-null node is wrapped with
        /// no name check.
        /// </summary>
        internal DateType GetLastFillDateValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetLastFillDate() {
			// This returns the current lastfilldate
			return this.GetLastFillDateAt(0);
        }

        internal void RemoveLastFillDateAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
        }
        
        /// <summary>
        /// Removes index 0, which covers the maximum of one.
        /// </summary>
        internal void RemoveLastFillDate() {
            this.RemoveLastFillDateAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement and returns its result.
        /// </summary>
        internal System.Xml.XmlNode AddLastFillDate(DateType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
        }

        internal void InsertLastFillDateAt(DateType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }

        internal void ReplaceLastFillDateAt(DateType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class LastFillDateCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal LastFillDateEnumerator GetEnumerator() {
                return new LastFillDateEnumerator(this.parent);
            }
        }
        internal class LastFillDateEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal LastFillDateEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DateType Current {
                get {
                    return this.parent.GetLastFillDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With no LastFillDate child the first MoveNext is false, so an enumeration yields
                // nothing.
                return (this.nIndex < this.parent.LastFillDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[ExpirationDate]
     
        /// <summary>
        /// ExpirationDate is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int ExpirationDateMinCount {
            get {
                return 0;
            }
        }
        
        internal static int ExpirationDateMaxCount {
            get {
                return 1;
            }
        }
        
        internal int ExpirationDateCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
            }
        }
		
		/// <summary>
		/// Reads index 0 as a DateType with no presence check.
		/// </summary>
		internal DateType ExpirationDate {
            get {
                return this.GetExpirationDateAt(0);
            }
        }

        internal static int GetExpirationDateMinCount() {
            return 0;
        }

        internal static int GetExpirationDateMaxCount() {
            return 1;
        }

        internal int GetExpirationDateCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal bool HasExpirationDate() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
		
		/// <summary>
		/// Builds a detached ExpirationDate element in this node's document and wraps it in
		/// DateType.
		/// </summary>
		internal DateType NewExpirationDate() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DateType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th ExpirationDate node in a DateType.
        /// </summary>
        internal DateType GetExpirationDateAt(int index) {
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
        }

        internal System.Xml.XmlNode GetStartingExpirationDateCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
        }

        /// <summary>
        /// Rejects only null; any other node is wrapped as a DateType.
        /// </summary>
        internal DateType GetExpirationDateValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetExpirationDate() {
			// This returns the current expirationdate
			return this.GetExpirationDateAt(0);
        }

        internal void RemoveExpirationDateAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
        }
        
        /// <summary>
        /// Removes the first ExpirationDate only.
        /// </summary>
        internal void RemoveExpirationDate() {
            this.RemoveExpirationDateAt(0);
        }

        /// <summary>
        /// Hands the DateType to AppendDomElement with the ExpirationDate name; there is no IsNull
        /// test.
        /// </summary>
        internal System.Xml.XmlNode AddExpirationDate(DateType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
        }

        /// <summary>
        /// Inserts at the given position among ExpirationDate children through InsertDomElementAt.
        /// </summary>
        internal void InsertExpirationDateAt(DateType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }

        internal void ReplaceExpirationDateAt(DateType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class ExpirationDateCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal ExpirationDateEnumerator GetEnumerator() {
                return new ExpirationDateEnumerator(this.parent);
            }
        }
        internal class ExpirationDateEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal ExpirationDateEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DateType Current {
                get {
                    // Current wraps whatever node sits at nIndex at the moment it is read, so it
                    // follows DOM changes made between MoveNext and the read.
                    return this.parent.GetExpirationDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.ExpirationDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[EffectiveDate]
     
        /// <summary>
        /// EffectiveDate is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int EffectiveDateMinCount {
            get {
                return 0;
            }
        }
        
        internal static int EffectiveDateMaxCount {
            get {
                return 1;
            }
        }
        
        internal int EffectiveDateCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
            }
        }
		
		/// <summary>
		/// Wraps index 0 in a DateType; use HasEffectiveDate first, since the child may be absent.
		/// </summary>
		internal DateType EffectiveDate {
            get {
                return this.GetEffectiveDateAt(0);
            }
        }

        internal static int GetEffectiveDateMinCount() {
            return 0;
        }

        internal static int GetEffectiveDateMaxCount() {
            return 1;
        }

        internal int GetEffectiveDateCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal bool HasEffectiveDate() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
		
		/// <summary>
		/// Creates an EffectiveDate element in the owner document and wraps it. It is not yet a
		/// child of this element.
		/// </summary>
		internal DateType NewEffectiveDate() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DateType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th EffectiveDate node itself.
        /// </summary>
        internal DateType GetEffectiveDateAt(int index) {
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
        }

        internal System.Xml.XmlNode GetStartingEffectiveDateCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
        }

        /// <summary>
        /// Null raises XmlException with Out of range; other nodes are wrapped unchecked.
        /// </summary>
        internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetEffectiveDate() {
			// This returns the current effectivedate
			return this.GetEffectiveDateAt(0);
        }

        internal void RemoveEffectiveDateAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }
        
        /// <summary>
        /// Removes index 0 only.
        /// </summary>
        internal void RemoveEffectiveDate() {
            this.RemoveEffectiveDateAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement and returns its result.
        /// </summary>
        internal System.Xml.XmlNode AddEffectiveDate(DateType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }

        internal void InsertEffectiveDateAt(DateType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th EffectiveDate through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceEffectiveDateAt(DateType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class EffectiveDateCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal EffectiveDateEnumerator GetEnumerator() {
                return new EffectiveDateEnumerator(this.parent);
            }
        }
        internal class EffectiveDateEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal EffectiveDateEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DateType Current {
                get {
                    return this.parent.GetEffectiveDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Uses the live EffectiveDateCount. One child yields one true result, then false.
                return (this.nIndex < this.parent.EffectiveDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[PeriodEnd]
     
        /// <summary>
        /// PeriodEnd is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int PeriodEndMinCount {
            get {
                return 0;
            }
        }
        
        internal static int PeriodEndMaxCount {
            get {
                return 1;
            }
        }
        
        internal int PeriodEndCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
            }
        }
		
		/// <summary>
		/// Wraps index 0 in a DateType with no presence check.
		/// </summary>
		internal DateType PeriodEnd {
            get {
                return this.GetPeriodEndAt(0);
            }
        }

        internal static int GetPeriodEndMinCount() {
            return 0;
        }

        internal static int GetPeriodEndMaxCount() {
            return 1;
        }

        internal int GetPeriodEndCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        internal bool HasPeriodEnd() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }
		
		/// <summary>
		/// Builds a detached PeriodEnd element in this node's document and wraps it in DateType.
		/// </summary>
		internal DateType NewPeriodEnd() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DateType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th PeriodEnd node in a DateType.
        /// </summary>
        internal DateType GetPeriodEndAt(int index) {
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
        }

        internal System.Xml.XmlNode GetStartingPeriodEndCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        internal System.Xml.XmlNode GetAdvancedPeriodEndCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
        }

        /// <summary>
        /// Only a null cursor is rejected; any other node is wrapped.
        /// </summary>
        internal DateType GetPeriodEndValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetPeriodEnd() {
			// This returns the current periodend
			return this.GetPeriodEndAt(0);
        }

        internal void RemovePeriodEndAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
        }
        
        /// <summary>
        /// Removes the first PeriodEnd.
        /// </summary>
        internal void RemovePeriodEnd() {
            this.RemovePeriodEndAt(0);
        }

        /// <summary>
        /// Appends the DateType through AppendDomElement; there is no IsNull test.
        /// </summary>
        internal System.Xml.XmlNode AddPeriodEnd(DateType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
        }

        internal void InsertPeriodEndAt(DateType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }

        internal void ReplacePeriodEndAt(DateType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class PeriodEndCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal PeriodEndEnumerator GetEnumerator() {
                return new PeriodEndEnumerator(this.parent);
            }
        }
        internal class PeriodEndEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal PeriodEndEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DateType Current {
                get {
                    return this.parent.GetPeriodEndAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // MoveNext compares against the live PeriodEndCount, so with no PeriodEnd child
                // the loop never starts.
                return (this.nIndex < this.parent.PeriodEndCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[DeliveredOnDate]
     
        /// <summary>
        /// DeliveredOnDate is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int DeliveredOnDateMinCount {
            get {
                return 0;
            }
        }
        
        internal static int DeliveredOnDateMaxCount {
            get {
                return 1;
            }
        }
        
        internal int DeliveredOnDateCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
            }
        }
		
		/// <summary>
		/// Reads index 0 as a DateType; guard with HasDeliveredOnDate.
		/// </summary>
		internal DateType DeliveredOnDate {
            get {
                return this.GetDeliveredOnDateAt(0);
            }
        }

        internal static int GetDeliveredOnDateMinCount() {
            return 0;
        }

        internal static int GetDeliveredOnDateMaxCount() {
            return 1;
        }

        internal int GetDeliveredOnDateCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        internal bool HasDeliveredOnDate() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }
		
		/// <summary>
		/// Creates a DeliveredOnDate element in the owner document and wraps it, detached until
		/// added.
		/// </summary>
		internal DateType NewDeliveredOnDate() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DateType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th DeliveredOnDate node itself.
        /// </summary>
        internal DateType GetDeliveredOnDateAt(int index) {
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
        }

        internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
        }

        /// <summary>
        /// Null raises XmlException; other nodes are wrapped without a name check.
        /// </summary>
        internal DateType GetDeliveredOnDateValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetDeliveredOnDate() {
			// This returns the current deliveredondate
			return this.GetDeliveredOnDateAt(0);
        }

        internal void RemoveDeliveredOnDateAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
        }
        
        /// <summary>
        /// Removes index 0 only.
        /// </summary>
        internal void RemoveDeliveredOnDate() {
            this.RemoveDeliveredOnDateAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement and returns that helper's result.
        /// </summary>
        internal System.Xml.XmlNode AddDeliveredOnDate(DateType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
        }

        internal void InsertDeliveredOnDateAt(DateType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th DeliveredOnDate through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceDeliveredOnDateAt(DateType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DeliveredOnDateCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DeliveredOnDateEnumerator GetEnumerator() {
                return new DeliveredOnDateEnumerator(this.parent);
            }
        }
        internal class DeliveredOnDateEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal DeliveredOnDateEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DateType Current {
                get {
                    return this.parent.GetDeliveredOnDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // One DeliveredOnDate child gives one true result from MoveNext, then false.
                return (this.nIndex < this.parent.DeliveredOnDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[DateValidated]
     
        /// <summary>
        /// DateValidated is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int DateValidatedMinCount {
            get {
                return 0;
            }
        }
        
        internal static int DateValidatedMaxCount {
            get {
                return 1;
            }
        }
        
        internal int DateValidatedCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
            }
        }
		
		/// <summary>
		/// Wraps index 0 in a DateType with no presence check.
		/// </summary>
		internal DateType DateValidated {
            get {
                return this.GetDateValidatedAt(0);
            }
        }

        internal static int GetDateValidatedMinCount() {
            return 0;
        }

        internal static int GetDateValidatedMaxCount() {
            return 1;
        }

        internal int GetDateValidatedCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        internal bool HasDateValidated() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }
		
		/// <summary>
		/// Builds a detached DateValidated element in this node's document and wraps it in
		/// DateType.
		/// </summary>
		internal DateType NewDateValidated() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DateType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th DateValidated node in a DateType.
        /// </summary>
        internal DateType GetDateValidatedAt(int index) {
            return new DateType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
        }

        internal System.Xml.XmlNode GetStartingDateValidatedCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        internal System.Xml.XmlNode GetAdvancedDateValidatedCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException with Out of range.
        /// </summary>
        internal DateType GetDateValidatedValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }

        internal DateType GetDateValidated() {
			// This returns the current datevalidated
			return this.GetDateValidatedAt(0);
        }

        internal void RemoveDateValidatedAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
        }
        
        /// <summary>
        /// Removes the first DateValidated only.
        /// </summary>
        internal void RemoveDateValidated() {
            this.RemoveDateValidatedAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement; there is no IsNull test.
        /// </summary>
        internal System.Xml.XmlNode AddDateValidated(DateType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
        }

        internal void InsertDateValidatedAt(DateType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }

        internal void ReplaceDateValidatedAt(DateType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DateValidatedCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DateValidatedEnumerator GetEnumerator() {
                return new DateValidatedEnumerator(this.parent);
            }
        }
        internal class DateValidatedEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal DateValidatedEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DateType Current {
                get {
                    return this.parent.GetDateValidatedAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Reads DateValidatedCount on each call, so the loop follows adds and removes made
                // while it runs.
                return (this.nIndex < this.parent.DateValidatedCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[Diagnosis]
     
        /// <summary>
        /// Diagnosis is optional and may repeat, with minimum 0 and maximum 2. The bounds are
        /// reported only; AddDiagnosis does not refuse a third.
        /// </summary>
        internal static int DiagnosisMinCount {
            get {
                return 0;
            }
        }
        
        internal static int DiagnosisMaxCount {
            get {
                return 2;
            }
        }
        
        internal int DiagnosisCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
            }
        }
		
		/// <summary>
		/// Returns only the first Diagnosis; use GetDiagnosisAt, the cursor or MyDiagnosiss to
		/// reach a second one.
		/// </summary>
		internal DiagnosisType2 Diagnosis {
            get {
                return this.GetDiagnosisAt(0);
            }
        }

        internal static int GetDiagnosisMinCount() {
            return 0;
        }

        internal static int GetDiagnosisMaxCount() {
            return 2;
        }

        internal int GetDiagnosisCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        internal bool HasDiagnosis() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }
		
		/// <summary>
		/// Creates a detached Diagnosis element in this node's document and wraps it in
		/// DiagnosisType2.
		/// </summary>
		internal DiagnosisType2 NewDiagnosis() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DiagnosisType2(((XmlNode)(this.domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th Diagnosis node. Valid indices run from 0 to DiagnosisCount - 1, so 0
        /// and 1 when both are present.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisAt(int index) {
            return new DiagnosisType2(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
        }

        /// <summary>
        /// First Diagnosis child, or null. Advancing from it visits at most the two allowed
        /// occurrences in document order.
        /// </summary>
        internal System.Xml.XmlNode GetStartingDiagnosisCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        internal System.Xml.XmlNode GetAdvancedDiagnosisCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
        }

        /// <summary>
        /// Wraps curNode unchecked; null raises XmlException with Out of range.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DiagnosisType2(curNode);
        }

        internal DiagnosisType2 GetDiagnosis() {
			// This returns the current diagnosis
			return this.GetDiagnosisAt(0);
        }

        internal void RemoveDiagnosisAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
        }
        
        /// <summary>
        /// Unlike the single-valued removers, this clears every Diagnosis. With two children: Has
        /// is true, index 0 is removed (one left), Has is true, index 0 is removed again (none
        /// left), Has is false, and the loop stops.
        /// </summary>
        internal void RemoveDiagnosis() {
            while (this.HasDiagnosis()) {
                // Always index 0, because each removal shifts the next Diagnosis into first place.
                this.RemoveDiagnosisAt(0);
            }
        }

        /// <summary>
        /// Appends another Diagnosis after any existing ones through AppendDomElement.
        /// </summary>
        internal System.Xml.XmlNode AddDiagnosis(DiagnosisType2 newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
        }

        /// <summary>
        /// Inserts at the given position; existing Diagnosis children from that index on move one
        /// place later.
        /// </summary>
        internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }

        internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DiagnosisCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DiagnosisEnumerator GetEnumerator() {
                return new DiagnosisEnumerator(this.parent);
            }
        }
        internal class DiagnosisEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal DiagnosisEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DiagnosisType2 Current {
                get {
                    return this.parent.GetDiagnosisAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With two Diagnosis children, MoveNext returns true for indices 0 and 1, and
                // false at 2.
                return (this.nIndex < this.parent.DiagnosisCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[PriorAuthorization]
     
        /// <summary>
        /// PriorAuthorization is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int PriorAuthorizationMinCount {
            get {
                return 0;
            }
        }
        
        internal static int PriorAuthorizationMaxCount {
            get {
                return 1;
            }
        }
        
        internal int PriorAuthorizationCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
            }
        }
		
		/// <summary>
		/// Wraps index 0 in a PriorAuthorizationType with no presence check.
		/// </summary>
		internal PriorAuthorizationType PriorAuthorization {
            get {
                return this.GetPriorAuthorizationAt(0);
            }
        }

        internal static int GetPriorAuthorizationMinCount() {
            return 0;
        }

        internal static int GetPriorAuthorizationMaxCount() {
            return 1;
        }

        internal int GetPriorAuthorizationCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        internal bool HasPriorAuthorization() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }
		
		/// <summary>
		/// Creates a detached PriorAuthorization element in the owner document and wraps it.
		/// </summary>
		internal PriorAuthorizationType NewPriorAuthorization() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new PriorAuthorizationType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th PriorAuthorization node itself.
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationAt(int index) {
            return new PriorAuthorizationType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
        }

        internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
        }

        /// <summary>
        /// Null raises XmlException; other nodes are wrapped as given.
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new PriorAuthorizationType(curNode);
        }

        internal PriorAuthorizationType GetPriorAuthorization() {
			// This returns the current priorauthorization
			return this.GetPriorAuthorizationAt(0);
        }

        internal void RemovePriorAuthorizationAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
        }
        
        /// <summary>
        /// Removes index 0 only, which matches the maximum of one.
        /// </summary>
        internal void RemovePriorAuthorization() {
            this.RemovePriorAuthorizationAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement and returns its result; there is no IsNull test.
        /// </summary>
        internal System.Xml.XmlNode AddPriorAuthorization(PriorAuthorizationType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
        }

        internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }

        internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class PriorAuthorizationCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal PriorAuthorizationEnumerator GetEnumerator() {
                return new PriorAuthorizationEnumerator(this.parent);
            }
        }
        internal class PriorAuthorizationEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal PriorAuthorizationEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal PriorAuthorizationType Current {
                get {
                    return this.parent.GetPriorAuthorizationAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With no PriorAuthorization child, the first MoveNext is false.
                return (this.nIndex < this.parent.PriorAuthorizationCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[DrugUseEvaluation]
     
        /// <summary>
        /// DrugUseEvaluation is optional and may repeat, with minimum 0 and maximum 5.
        /// </summary>
        internal static int DrugUseEvaluationMinCount {
            get {
                return 0;
            }
        }
        
        internal static int DrugUseEvaluationMaxCount {
            get {
                return 5;
            }
        }
        
        internal int DrugUseEvaluationCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
            }
        }
		
		/// <summary>
		/// Returns only the first DrugUseEvaluation; the others are reached by index, cursor or
		/// MyDrugUseEvaluations.
		/// </summary>
		internal DrugUseEvaluationType DrugUseEvaluation {
            get {
                return this.GetDrugUseEvaluationAt(0);
            }
        }

        internal static int GetDrugUseEvaluationMinCount() {
            return 0;
        }

        internal static int GetDrugUseEvaluationMaxCount() {
            return 5;
        }

        internal int GetDrugUseEvaluationCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        internal bool HasDrugUseEvaluation() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }
		
		/// <summary>
		/// Creates a detached DrugUseEvaluation element in this node's document and wraps it.
		/// </summary>
		internal DrugUseEvaluationType NewDrugUseEvaluation() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new DrugUseEvaluationType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th DrugUseEvaluation node; valid indices run from 0 to
        /// DrugUseEvaluationCount - 1.
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index) {
            return new DrugUseEvaluationType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
        }

        internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
        }

        /// <summary>
        /// Only null is rejected; any other node is wrapped as a DrugUseEvaluationType.
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DrugUseEvaluationType(curNode);
        }

        internal DrugUseEvaluationType GetDrugUseEvaluation() {
			// This returns the current druguseevaluation
			return this.GetDrugUseEvaluationAt(0);
        }

        internal void RemoveDrugUseEvaluationAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
        }
        
        /// <summary>
        /// Clears every DrugUseEvaluation, not just the first. With three children the loop removes
        /// index 0 three times and then stops, because HasDrugUseEvaluation turns false.
        /// </summary>
        internal void RemoveDrugUseEvaluation() {
            while (this.HasDrugUseEvaluation()) {
                this.RemoveDrugUseEvaluationAt(0);
            }
        }

        /// <summary>
        /// Appends after existing DrugUseEvaluation children; no check stops a sixth.
        /// </summary>
        internal System.Xml.XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
        }

        /// <summary>
        /// Inserts at the given position among DrugUseEvaluation children through
        /// InsertDomElementAt.
        /// </summary>
        internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }

        internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DrugUseEvaluationCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DrugUseEvaluationEnumerator GetEnumerator() {
                return new DrugUseEvaluationEnumerator(this.parent);
            }
        }
        internal class DrugUseEvaluationEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal DrugUseEvaluationEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DrugUseEvaluationType Current {
                get {
                    return this.parent.GetDrugUseEvaluationAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With five DrugUseEvaluation children, MoveNext returns true for indices 0 to 4
                // and false at 5.
                return (this.nIndex < this.parent.DrugUseEvaluationCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[DrugCoverageStatusCode]
     
        /// <summary>
        /// DrugCoverageStatusCode is optional and may repeat, with minimum 0 and maximum 5, and it
        /// is text-valued.
        /// </summary>
        internal static int DrugCoverageStatusCodeMinCount {
            get {
                return 0;
            }
        }
        
        internal static int DrugCoverageStatusCodeMaxCount {
            get {
                return 5;
            }
        }
        
        internal int DrugCoverageStatusCodeCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
            }
        }
		
		/// <summary>
		/// Returns the first code only, built from that node's text.
		/// </summary>
		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode {
            get {
                return this.GetDrugCoverageStatusCodeAt(0);
            }
        }

        internal static int GetDrugCoverageStatusCodeMinCount() {
            return 0;
        }

        internal static int GetDrugCoverageStatusCodeMaxCount() {
            return 5;
        }

        internal int GetDrugCoverageStatusCodeCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        internal bool HasDrugCoverageStatusCode() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }
		
		/// <summary>
		/// Returns an empty DrugCoverageStatusCodeType2 with no node behind it.
		/// </summary>
		internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode() {
            return new DrugCoverageStatusCodeType2();
        }

        /// <summary>
        /// Reads the index-th code through GetDomNodeValue and builds a DrugCoverageStatusCodeType2
        /// from the string.
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index) {
            return new DrugCoverageStatusCodeType2(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
        }

        internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
        }

        /// <summary>
        /// Uses curNode.InnerText; null raises XmlException with Out of range.
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new DrugCoverageStatusCodeType2(curNode.InnerText);
        }

        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode() {
			// This returns the current drugcoveragestatuscode
			return this.GetDrugCoverageStatusCodeAt(0);
        }

        internal void RemoveDrugCoverageStatusCodeAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
        }
        
        /// <summary>
        /// Removes all codes one at a time from index 0. With five codes the loop runs five times
        /// before HasDrugCoverageStatusCode returns false.
        /// </summary>
        internal void RemoveDrugCoverageStatusCode() {
            while (this.HasDrugCoverageStatusCode()){
                this.RemoveDrugCoverageStatusCodeAt(0);
            }
        }

        /// <summary>
        /// Appends another code from newValue.ToString(), or returns null without writing when
        /// IsNull() is true.
        /// </summary>
        internal System.Xml.XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
            }
            else {
                return null;
            }
        }

        /// <summary>
        /// Silently skips a value whose IsNull() is true.
        /// </summary>
        internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes the text at the index-th code with no IsNull test.
        /// </summary>
        internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DrugCoverageStatusCodeEnumerator GetEnumerator() {
                return new DrugCoverageStatusCodeEnumerator(this.parent);
            }
        }
        internal class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal DrugCoverageStatusCodeEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal DrugCoverageStatusCodeType2 Current {
                get {
                    return this.parent.GetDrugCoverageStatusCodeAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Each item is converted from text when Current is read, so a loop over five codes
                // builds five separate values.
                return (this.nIndex < this.parent.DrugCoverageStatusCodeCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[PriorAuthorizationStatus]
     
        /// <summary>
        /// PriorAuthorizationStatus is optional and single, with minimum 0 and maximum 1, and it is
        /// text-valued.
        /// </summary>
        internal static int PriorAuthorizationStatusMinCount {
            get {
                return 0;
            }
        }
        
        internal static int PriorAuthorizationStatusMaxCount {
            get {
                return 1;
            }
        }
        
        internal int PriorAuthorizationStatusCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
            }
        }
		
		/// <summary>
		/// Index 0 read as a PriorAuthorizationStatusType built from the node's text.
		/// </summary>
		internal PriorAuthorizationStatusType PriorAuthorizationStatus {
            get {
                return this.GetPriorAuthorizationStatusAt(0);
            }
        }

        internal static int GetPriorAuthorizationStatusMinCount() {
            return 0;
        }

        internal static int GetPriorAuthorizationStatusMaxCount() {
            return 1;
        }

        internal int GetPriorAuthorizationStatusCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        internal bool HasPriorAuthorizationStatus() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }
		
		/// <summary>
		/// Returns an empty PriorAuthorizationStatusType that is attached to nothing.
		/// </summary>
		internal PriorAuthorizationStatusType NewPriorAuthorizationStatus() {
            return new PriorAuthorizationStatusType();
        }

        /// <summary>
        /// Converts the index-th node value, read through GetDomNodeValue, into a
        /// PriorAuthorizationStatusType.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index) {
            return new PriorAuthorizationStatusType(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
        }

        internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
        }

        /// <summary>
        /// Reads curNode.InnerText; a null cursor raises XmlException.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new PriorAuthorizationStatusType(curNode.InnerText);
        }

        internal PriorAuthorizationStatusType GetPriorAuthorizationStatus() {
			// This returns the current priorauthorizationstatus
			return this.GetPriorAuthorizationStatusAt(0);
        }

        internal void RemovePriorAuthorizationStatusAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
        }
        
        /// <summary>
        /// Removes index 0 only.
        /// </summary>
        internal void RemovePriorAuthorizationStatus() {
            this.RemovePriorAuthorizationStatusAt(0);
        }

        /// <summary>
        /// Appends text from newValue.ToString(); an IsNull() value returns null and writes
        /// nothing.
        /// </summary>
        internal System.Xml.XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
            }
            else {
                return null;
            }
        }

        internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes without an IsNull test.
        /// </summary>
        internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class PriorAuthorizationStatusCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal PriorAuthorizationStatusEnumerator GetEnumerator() {
                return new PriorAuthorizationStatusEnumerator(this.parent);
            }
        }
        internal class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal PriorAuthorizationStatusEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal PriorAuthorizationStatusType Current {
                get {
                    return this.parent.GetPriorAuthorizationStatusAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With no PriorAuthorizationStatus child the loop body never runs.
                return (this.nIndex < this.parent.PriorAuthorizationStatusCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[NeededNoLaterThan]
     
        /// <summary>
        /// NeededNoLaterThan is optional and single, with minimum 0 and maximum 1, and it is
        /// text-valued.
        /// </summary>
        internal static int NeededNoLaterThanMinCount {
            get {
                return 0;
            }
        }
        
        internal static int NeededNoLaterThanMaxCount {
            get {
                return 1;
            }
        }
        
        internal int NeededNoLaterThanCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan");
            }
        }
		
		/// <summary>
		/// Index 0 comes back as a UtcDateType built from the node's text, not as a wrapped node.
		/// </summary>
		internal UtcDateType NeededNoLaterThan {
            get {
                return this.GetNeededNoLaterThanAt(0);
            }
        }

        internal static int GetNeededNoLaterThanMinCount() {
            return 0;
        }

        internal static int GetNeededNoLaterThanMaxCount() {
            return 1;
        }

        internal int GetNeededNoLaterThanCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan");
        }

        internal bool HasNeededNoLaterThan() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan");
        }
		
		/// <summary>
		/// Returns an empty UtcDateType that is not in the DOM.
		/// </summary>
		internal UtcDateType NewNeededNoLaterThan() {
            return new UtcDateType();
        }

        /// <summary>
        /// Hands the node value from GetDomNodeValue to the UtcDateType string constructor; any
        /// parse failure would come from there.
        /// </summary>
        internal UtcDateType GetNeededNoLaterThanAt(int index) {
            return new UtcDateType(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", index)));
        }

        internal System.Xml.XmlNode GetStartingNeededNoLaterThanCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan");
        }

        internal System.Xml.XmlNode GetAdvancedNeededNoLaterThanCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", curNode);
        }

        /// <summary>
        /// Uses curNode.InnerText; null raises XmlException with Out of range.
        /// </summary>
        internal UtcDateType GetNeededNoLaterThanValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new UtcDateType(curNode.InnerText);
        }

        internal UtcDateType GetNeededNoLaterThan() {
			// This returns the current needednolaterthan
			return this.GetNeededNoLaterThanAt(0);
        }

        internal void RemoveNeededNoLaterThanAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", index);
        }
        
        /// <summary>
        /// Removes the first NeededNoLaterThan only.
        /// </summary>
        internal void RemoveNeededNoLaterThan() {
            this.RemoveNeededNoLaterThanAt(0);
        }

        /// <summary>
        /// Appends the UtcDateType's ToString() text, or returns null without writing when IsNull()
        /// is true.
        /// </summary>
        internal System.Xml.XmlNode AddNeededNoLaterThan(UtcDateType newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", newValue.ToString());
            }
            else {
                return null;
            }
        }

        /// <summary>
        /// A value whose IsNull() is true is skipped with no signal.
        /// </summary>
        internal void InsertNeededNoLaterThanAt(UtcDateType newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes the ToString() text with no IsNull test.
        /// </summary>
        internal void ReplaceNeededNoLaterThanAt(UtcDateType newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThan", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class NeededNoLaterThanCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal NeededNoLaterThanEnumerator GetEnumerator() {
                return new NeededNoLaterThanEnumerator(this.parent);
            }
        }
        internal class NeededNoLaterThanEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal NeededNoLaterThanEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal UtcDateType Current {
                get {
                    return this.parent.GetNeededNoLaterThanAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // One NeededNoLaterThan child yields one true result from MoveNext, then false.
                return (this.nIndex < this.parent.NeededNoLaterThanCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[TimeZone]
     
        /// <summary>
        /// TimeZone is optional and single, with minimum 0 and maximum 1.
        /// </summary>
        internal static int TimeZoneMinCount {
            get {
                return 0;
            }
        }
        
        internal static int TimeZoneMaxCount {
            get {
                return 1;
            }
        }
        
        internal int TimeZoneCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone");
            }
        }
		
		/// <summary>
		/// Wraps index 0 in a TimeZoneType with no presence check.
		/// </summary>
		internal TimeZoneType TimeZone {
            get {
                return this.GetTimeZoneAt(0);
            }
        }

        internal static int GetTimeZoneMinCount() {
            return 0;
        }

        internal static int GetTimeZoneMaxCount() {
            return 1;
        }

        internal int GetTimeZoneCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone");
        }

        internal bool HasTimeZone() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone");
        }
		
		/// <summary>
		/// Creates a detached TimeZone element in this node's document and wraps it in
		/// TimeZoneType.
		/// </summary>
		internal TimeZoneType NewTimeZone() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new TimeZoneType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("TimeZone", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th TimeZone node itself.
        /// </summary>
        internal TimeZoneType GetTimeZoneAt(int index) {
            return new TimeZoneType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone", index));
        }

        internal System.Xml.XmlNode GetStartingTimeZoneCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone");
        }

        internal System.Xml.XmlNode GetAdvancedTimeZoneCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone", curNode);
        }

        /// <summary>
        /// Null raises XmlException; other nodes are wrapped unchecked.
        /// </summary>
        internal TimeZoneType GetTimeZoneValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new TimeZoneType(curNode);
        }

        internal TimeZoneType GetTimeZone() {
			// This returns the current timezone
			return this.GetTimeZoneAt(0);
        }

        internal void RemoveTimeZoneAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "TimeZone", index);
        }
        
        /// <summary>
        /// Removes index 0 only.
        /// </summary>
        internal void RemoveTimeZone() {
            this.RemoveTimeZoneAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement and returns its result.
        /// </summary>
        internal System.Xml.XmlNode AddTimeZone(TimeZoneType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "TimeZone", newValue);
        }

        internal void InsertTimeZoneAt(TimeZoneType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "TimeZone", index, newValue);
        }

        internal void ReplaceTimeZoneAt(TimeZoneType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "TimeZone", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class TimeZoneCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal TimeZoneEnumerator GetEnumerator() {
                return new TimeZoneEnumerator(this.parent);
            }
        }
        internal class TimeZoneEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal TimeZoneEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal TimeZoneType Current {
                get {
                    return this.parent.GetTimeZoneAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Reads TimeZoneCount each call; with none present the enumeration is empty.
                return (this.nIndex < this.parent.TimeZoneCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[NeededNoLaterThanReason]
     
        /// <summary>
        /// NeededNoLaterThanReason is optional and single, with minimum 0 and maximum 1, and it is
        /// text-valued.
        /// </summary>
        internal static int NeededNoLaterThanReasonMinCount {
            get {
                return 0;
            }
        }
        
        internal static int NeededNoLaterThanReasonMaxCount {
            get {
                return 1;
            }
        }
        
        internal int NeededNoLaterThanReasonCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason");
            }
        }
		
		/// <summary>
		/// Index 0 read as an an__70 from the node's text.
		/// </summary>
		internal an__70 NeededNoLaterThanReason {
            get {
                return this.GetNeededNoLaterThanReasonAt(0);
            }
        }

        internal static int GetNeededNoLaterThanReasonMinCount() {
            return 0;
        }

        internal static int GetNeededNoLaterThanReasonMaxCount() {
            return 1;
        }

        internal int GetNeededNoLaterThanReasonCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason");
        }

        internal bool HasNeededNoLaterThanReason() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason");
        }
		
		/// <summary>
		/// Returns an empty an__70 that is attached to no node.
		/// </summary>
		internal an__70 NewNeededNoLaterThanReason() {
            return new an__70();
        }

        /// <summary>
        /// Builds an an__70 from the index-th node value read through GetDomNodeValue.
        /// </summary>
        internal an__70 GetNeededNoLaterThanReasonAt(int index) {
            return new an__70(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", index)));
        }

        internal System.Xml.XmlNode GetStartingNeededNoLaterThanReasonCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason");
        }

        internal System.Xml.XmlNode GetAdvancedNeededNoLaterThanReasonCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", curNode);
        }

        /// <summary>
        /// Reads curNode.InnerText; null raises XmlException with Out of range.
        /// </summary>
        internal an__70 GetNeededNoLaterThanReasonValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new an__70(curNode.InnerText);
        }

        internal an__70 GetNeededNoLaterThanReason() {
			// This returns the current needednolaterthanreason
			return this.GetNeededNoLaterThanReasonAt(0);
        }

        internal void RemoveNeededNoLaterThanReasonAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", index);
        }
        
        /// <summary>
        /// Removes the first NeededNoLaterThanReason only.
        /// </summary>
        internal void RemoveNeededNoLaterThanReason() {
            this.RemoveNeededNoLaterThanReasonAt(0);
        }

        /// <summary>
        /// Appends text from newValue.ToString(); when IsNull() is true it returns null and writes
        /// nothing.
        /// </summary>
        internal System.Xml.XmlNode AddNeededNoLaterThanReason(an__70 newValue) {
            if ((newValue.IsNull() != true)) {
                return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", newValue.ToString());
            }
            else {
                return null;
            }
        }

        internal void InsertNeededNoLaterThanReasonAt(an__70 newValue, int index) {
            if ((newValue.IsNull() != true)) {
                this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Overwrites the index-th value with no IsNull test.
        /// </summary>
        internal void ReplaceNeededNoLaterThanReasonAt(an__70 newValue, int index) {
            this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NeededNoLaterThanReason", index, newValue.ToString());
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class NeededNoLaterThanReasonCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal NeededNoLaterThanReasonEnumerator GetEnumerator() {
                return new NeededNoLaterThanReasonEnumerator(this.parent);
            }
        }
        internal class NeededNoLaterThanReasonEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal NeededNoLaterThanReasonEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal an__70 Current {
                get {
                    return this.parent.GetNeededNoLaterThanReasonAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // With no NeededNoLaterThanReason child, the first MoveNext returns false.
                return (this.nIndex < this.parent.NeededNoLaterThanReasonCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion
        #region Interface[StructuredSIG]
     
        /// <summary>
        /// StructuredSIG is optional and repeatable, with minimum 0 and int.MaxValue as its
        /// maximum, so any count an int can hold lies within the bounds.
        /// </summary>
        internal static int StructuredSIGMinCount {
            get {
                return 0;
            }
        }
        
        internal static int StructuredSIGMaxCount {
            get {
                return int.MaxValue;
            }
        }
        
        internal int StructuredSIGCount {
            get {
                return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
            }
        }
		
		/// <summary>
		/// Returns only the first StructuredSIG; reach the rest by index, cursor or
		/// MyStructuredSIGs.
		/// </summary>
		internal SIGType StructuredSIG {
            get {
                return this.GetStructuredSIGAt(0);
            }
        }

        internal static int GetStructuredSIGMinCount() {
            return 0;
        }

        internal static int GetStructuredSIGMaxCount() {
            return int.MaxValue;
        }

        internal int GetStructuredSIGCount() {
            return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        internal bool HasStructuredSIG() {
            return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
		
		/// <summary>
		/// Creates a detached StructuredSIG element in this node's document and wraps it in
		/// SIGType.
		/// </summary>
		internal SIGType NewStructuredSIG() {
			// The CreateElement needs a prefix, which is defined by domNode's namspace
			return new SIGType(((XmlNode)(this.domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"))));
        }

        /// <summary>
        /// Wraps the index-th StructuredSIG node; valid indices run from 0 to StructuredSIGCount -
        /// 1.
        /// </summary>
        internal SIGType GetStructuredSIGAt(int index) {
            return new SIGType(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
        }

        /// <summary>
        /// First StructuredSIG child, or null. Walking with the advance call avoids repeated index
        /// lookups when there are many of them.
        /// </summary>
        internal System.Xml.XmlNode GetStartingStructuredSIGCursor() {
            return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
        }

        /// <summary>
        /// Only null is rejected; any other node is wrapped as a SIGType.
        /// </summary>
        internal SIGType GetStructuredSIGValueAtCursor(XmlNode curNode) {
            if ((curNode == null)) {
                throw new XmlException("Out of range");
            }
            return new SIGType(curNode);
        }

        internal SIGType GetStructuredSIG() {
			// This returns the current structuredsig
			return this.GetStructuredSIGAt(0);
        }

        internal void RemoveStructuredSIGAt(int index) {
            this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
        }
        
        /// <summary>
        /// Clears every StructuredSIG by removing index 0 until none remain. With four children,
        /// four removals run and the fifth HasStructuredSIG check ends the loop.
        /// </summary>
        internal void RemoveStructuredSIG() {
            while (this.HasStructuredSIG()) {
                this.RemoveStructuredSIGAt(0);
            }
        }

        /// <summary>
        /// Appends after existing StructuredSIG children through AppendDomElement.
        /// </summary>
        internal System.Xml.XmlNode AddStructuredSIG(SIGType newValue) {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
        }

        /// <summary>
        /// Inserts at the given position; StructuredSIG children from that index on move one place
        /// later.
        /// </summary>
        internal void InsertStructuredSIGAt(SIGType newValue, int index) {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }

        internal void ReplaceStructuredSIGAt(SIGType newValue, int index) {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }
        
		// This specic collection type simplifies the syntax when iterating for 'each'
        internal class StructuredSIGCollection : System.Collections.IEnumerable {
			
			private ResupplyMedicationType parent;
			 
            internal ResupplyMedicationType Parent {
                set {
                    this.parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal StructuredSIGEnumerator GetEnumerator() {
                return new StructuredSIGEnumerator(this.parent);
            }
        }
        internal class StructuredSIGEnumerator : System.Collections.IEnumerator {

            private readonly ResupplyMedicationType parent;
			
            private int nIndex;

            internal StructuredSIGEnumerator(ResupplyMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }

            internal SIGType Current {
                get {
                    return this.parent.GetStructuredSIGAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Compares against the live count each call. With three StructuredSIG children,
                // MoveNext returns true for 0, 1 and 2, and false at 3.
                return (this.nIndex < this.parent.StructuredSIGCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        #endregion		
    }
}
