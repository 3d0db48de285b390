/*
 * Wraps one history dispensed-medication element of an XML DOM and gives typed access to each of
 * its 25 kinds of child element, all looked up by local name in one messaging namespace. Every
 * child kind gets the same set of members: constant schema bounds, a count read live from the DOM,
 * indexed get, add, insert, replace and remove, a first/next cursor pair, and a nested collection
 * whose enumerator re-reads the count on every step. Text-valued children are read and written as
 * values through small value types, while structured children are handed out as wrapper types
 * built on the child element itself. Every constructor ends with SetCollectionParents, so the 25
 * collection fields point back at this instance before anything is enumerated. AdjustPrefix walks
 * the same children in field order, fixes their prefixes and descends into the structured ones.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    using System.Xml;

    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    ///<summary>Base Type for History Dispensed Medication</summary>
    ///<remarks>The drug description, strength and form (i.e. tablet, suspension, etc) being dispensed.</remarks>
    internal class HistoryDispensedMedicationType : Node {
        /// <summary>
        /// One collection object per child kind, created by a field initialiser. Each one holds no
        /// items of its own; it only builds enumerators over the parent's current DOM children, so
        /// its contents always match the XML at the moment of enumeration. The back-reference each
        /// one needs is filled in by SetCollectionParents.
        /// </summary>
        internal DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();
        internal DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();
        /// <summary>
        /// Enumerates up to two Quantity children; QuantityMaxCount is 2, not 1.
        /// </summary>
        internal QuantityCollection MyQuantitys = new QuantityCollection();
        internal DaysSupplyCollection MyDaysSupplys = new DaysSupplyCollection();
        internal DirectionsCollection MyDirectionss = new DirectionsCollection();
        internal NoteCollection MyNotes = new NoteCollection();
        internal RefillsCollection MyRefillss = new RefillsCollection();
        internal SubstitutionsCollection MySubstitutionss = new SubstitutionsCollection();
        internal WrittenDateCollection MyWrittenDates = new WrittenDateCollection();
        internal LastFillDateCollection MyLastFillDates = new LastFillDateCollection();
        internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();
        internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();
        internal PeriodEndCollection MyPeriodEnds = new PeriodEndCollection();
        internal DeliveredOnDateCollection MyDeliveredOnDates = new DeliveredOnDateCollection();
        internal DateValidatedCollection MyDateValidateds = new DateValidatedCollection();
        internal SoldDateCollection MySoldDates = new SoldDateCollection();
        internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();
        internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
        internal PharmacyCollection MyPharmacys = new PharmacyCollection();
        internal PrescriberCollection MyPrescribers = new PrescriberCollection();
        /// <summary>
        /// Enumerates up to five DrugUseEvaluation children; MyDrugCoverageStatusCodes below has
        /// the same bound of 5.
        /// </summary>
        internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
        internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
        internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
        /// <summary>
        /// Enumerates StructuredSIG children, whose upper bound is int.MaxValue, so this collection
        /// is in practice unbounded.
        /// </summary>
        internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();
        internal HistorySourceCollection MyHistorySources = new HistorySourceCollection();

        /// <summary>
        /// Wraps a whole XmlDocument. Like the other three constructors it hands its argument to
        /// the base class first and only then links the collections, because each enumerator
        /// dereferences its parent and would throw NullReferenceException if SetCollectionParents
        /// were skipped.
        /// </summary>
        internal HistoryDispensedMedicationType(XmlDocument doc) : base(doc) {
            SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing XmlNode; this is the form the file itself uses for its own child
        /// wrappers, such as new DateType(curNode) in AdjustPrefix.
        /// </summary>
        internal HistoryDispensedMedicationType(XmlNode node) : base(node) {
            SetCollectionParents();
        }
        /// <summary>
        /// Builds on another Node wrapper; what is shared with that wrapper is decided by the base
        /// constructor, and only the collection links are set here.
        /// </summary>
        internal HistoryDispensedMedicationType(Node node) : base(node) {
            SetCollectionParents();
        }
        /// <summary>
        /// Takes a Document plus namespace URI, prefix and local name, all passed unchanged to the
        /// base constructor; the collection links are set afterwards, as in the other overloads.
        /// </summary>
        internal HistoryDispensedMedicationType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }

        /// <summary>
        /// Normalises the prefix of every known child element, in the same order as the fields.
        /// Each block is a cursor loop: GetDomFirstChild returns the first matching element or
        /// null, and GetDomNextChild the next match after curNode, so a kind with no children
        /// simply skips its block. InternalAdjustPrefix gets true on every call. Structured
        /// children are then wrapped and asked to adjust their own prefixes, which carries the
        /// change down their subtree. Text-only children stop at their own element.
        /// </summary>
        internal override void AdjustPrefix() {
            {
                // DrugDescription is text-valued (its getter reads the node value into an__105M),
                // so only the element's own prefix is adjusted and there is nothing to recurse
                // into.
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // Recursion step: the wrapper built on this same node adjusts its own
                    // children, so the prefix change reaches the whole DrugCoded subtree and not
                    // only the top element.
                    new DrugCodedType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // Quantity is wrapped as HistoryQuantityType here, the same type GetQuantityAt
                    // returns, so both paths treat the element identically.
                    new HistoryQuantityType(curNode).AdjustPrefix();
                }
            }
            {
                // DaysSupply, Directions and Note are text values (an__35, an__140, an__210), so
                // each of these three blocks adjusts the element alone.
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // Refills is recursed into through MedicationHistoryRefillsType, matching the
                    // type the Refills accessors hand out.
                    new MedicationHistoryRefillsType(curNode).AdjustPrefix();
                }
            }
            {
                // Substitutions has its own SubstitutionsType, but that type is built from the
                // node value, not the node, so no nested adjustment follows.
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // All eight date elements, WrittenDate through SoldDate, share DateType, so
                    // these eight blocks differ only in the element name they walk.
                    new DateType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    new DateType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    new DateType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    new DateType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    new DateType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    new DateType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    new DateType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    new DateType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // Diagnosis is wrapped as DiagnosisType2, the same type used by the Diagnosis
                    // accessors further down.
                    new DiagnosisType2(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // PriorAuthorization recurses through PriorAuthorizationType;
                    // PriorAuthorizationStatus further down is a separate text element and gets no
                    // recursion.
                    new PriorAuthorizationType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // Pharmacy is wrapped as OptionalPharmacyType, the type GetPharmacyAt returns.
                    new OptionalPharmacyType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // Prescriber is wrapped as HistoryPrescriberType, matching its accessors.
                    new HistoryPrescriberType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // Every DrugUseEvaluation child, up to the bound of five, is visited and
                    // recursed into through HistoryDrugUseEvaluationType.
                    new HistoryDrugUseEvaluationType(curNode).AdjustPrefix();
                }
            }
            {
                // DrugCoverageStatusCode and PriorAuthorizationStatus are text values, so these
                // two blocks adjust only the element itself.
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // StructuredSIG has no upper bound, so this loop may visit any number of
                    // elements, each recursed into through SIGType.
                    new SIGType(curNode).AdjustPrefix();
                }
            }
            {
                for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
                                    curNode != null;
                                    curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    // HistorySource is the last kind walked; it recurses through
                    // HistorySourceType.
                    new HistorySourceType(curNode).AdjustPrefix();
                }
            }
        }

        /// <summary>
        /// Marks the element with an xsi:type attribute in the XML Schema instance namespace, whose
        /// value is the bare name HistoryDispensedMedicationType; schema-aware readers use xsi:type
        /// to pick the type to validate against. The cast to XmlElement throws InvalidCastException
        /// when domNode is any other kind of node.
        /// </summary>
        internal void SetXsiType() {
            XmlElement currentNode = (XmlElement)domNode;
            // SetAttribute with a local name and namespace URI gives no prefix, so the prefix
            // written out comes from the DOM's namespace handling; an existing type attribute in
            // that namespace has its value replaced rather than duplicated.
            currentNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistoryDispensedMedicationType");
        }

        /// <summary>
        /// Gives each of the 25 collection fields a back-reference to this instance. The
        /// collections come from field initialisers, which run before any constructor body, so they
        /// already exist here; until this runs, every enumerator they build would carry a null
        /// parent.
        /// </summary>
        private void SetCollectionParents() {
            MyDrugDescriptions.Parent = this;
            MyDrugCodeds.Parent = this;
            MyQuantitys.Parent = this;
            MyDaysSupplys.Parent = this;
            MyDirectionss.Parent = this;
            MyNotes.Parent = this;
            MyRefillss.Parent = this;
            MySubstitutionss.Parent = this;
            MyWrittenDates.Parent = this;
            MyLastFillDates.Parent = this;
            MyExpirationDates.Parent = this;
            MyEffectiveDates.Parent = this;
            MyPeriodEnds.Parent = this;
            MyDeliveredOnDates.Parent = this;
            MyDateValidateds.Parent = this;
            MySoldDates.Parent = this;
            MyDiagnosiss.Parent = this;
            MyPriorAuthorizations.Parent = this;
            MyPharmacys.Parent = this;
            MyPrescribers.Parent = this;
            MyDrugUseEvaluations.Parent = this;
            MyDrugCoverageStatusCodes.Parent = this;
            MyPriorAuthorizationStatuss.Parent = this;
            MyStructuredSIGs.Parent = this;
            MyHistorySources.Parent = this;
        }

        ///<summary>Wrapper for the DrugDescription element</summary>
        ///<remarks>A readable description of the medication being dispensed.  This description may include name, strength, form,etc.</remarks>
        internal static int DrugDescriptionMinCount {
            get {
                // Lower bound of 1: a valid element carries at least one DrugDescription. Add,
                // Insert and Remove do not consult these bound members; callers compare them with
                // DrugDescriptionCount themselves.
                return 1;
            }
        }
        /// <summary>
        /// With both bounds at 1 a valid element has exactly one DrugDescription, so reading index
        /// 0 through GetDrugDescription is the normal access.
        /// </summary>
        internal static int DrugDescriptionMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Counts matching children by asking the DOM on every access, so it reflects adds and
        /// removes made through any route; the enumerator's MoveNext relies on this.
        /// </summary>
        internal int DrugDescriptionCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
            }
        }
        /// <summary>
        /// Shortcut for GetDrugDescription, which in turn reads index 0.
        /// </summary>
        internal an__105M DrugDescription {
            get {
                return GetDrugDescription();
            }
        }
        /// <summary>
        /// Method form of the static lower bound; it returns the same constant as the property, so
        /// a change to a bound must be made in both places.
        /// </summary>
        internal static int GetDrugDescriptionMinCount() {
            return 1;
        }
        internal static int GetDrugDescriptionMaxCount() {
            return 1;
        }
        /// <summary>
        /// Same live count as the DrugDescriptionCount property, in method form.
        /// </summary>
        internal int GetDrugDescriptionCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        /// <summary>
        /// True when at least one DrugDescription child exists; test it before GetDrugDescription
        /// so index 0 is known to be present.
        /// </summary>
        internal bool HasDrugDescription() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        /// <summary>
        /// Returns a new an__105M from its parameterless constructor. It is a plain value, not a
        /// DOM node, and nothing is written until it is passed to Add, Insert or Replace.
        /// </summary>
        internal an__105M NewDrugDescription() {
            return new an__105M();
        }
        /// <summary>
        /// Finds the index-th DrugDescription child, reads it through GetDomNodeValue and wraps the
        /// result in a new an__105M. The value is built from the node's value, not the node, so
        /// changing it leaves the XML alone; ReplaceDrugDescriptionAt writes it back.
        /// </summary>
        internal an__105M GetDrugDescriptionAt(int index) {
            return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
        }
        /// <summary>
        /// Start of a cursor walk: pass the returned node to GetAdvancedDrugDescriptionCursor
        /// repeatedly until it yields null, the same loop shape AdjustPrefix uses. A null start
        /// means there is no DrugDescription at all.
        /// </summary>
        internal XmlNode GetStartingDrugDescriptionCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        /// <summary>
        /// Returns the next DrugDescription sibling after curNode, or null after the last one,
        /// which ends a cursor loop.
        /// </summary>
        internal XmlNode GetAdvancedDrugDescriptionCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
        }
        /// <summary>
        /// Reads the value at a cursor. A null cursor, i.e. one that has run past the last match,
        /// raises XmlException with the message Out of range instead of a NullReferenceException.
        /// </summary>
        internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            // InnerText concatenates all descendant text of the element, so any markup inside it
            // is flattened into the value.
            return new an__105M(curNode.InnerText);
        }
        /// <summary>
        /// Same as GetDrugDescriptionAt(0).
        /// </summary>
        internal an__105M GetDrugDescription() {
            return GetDrugDescriptionAt(0);
        }
        /// <summary>
        /// Removes the index-th DrugDescription child; later DrugDescription siblings each move
        /// down one index.
        /// </summary>
        internal void RemoveDrugDescriptionAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
        }
        /// <summary>
        /// Removes only the first DrugDescription, which is enough while at most one is allowed;
        /// repeatable kinds such as Quantity loop instead.
        /// </summary>
        internal void RemoveDrugDescription() {
            RemoveDrugDescriptionAt(0);
        }
        /// <summary>
        /// Appends a DrugDescription element holding newValue.ToString() and returns the new node.
        /// When newValue reports IsNull nothing is appended and null is returned, so
        /// DrugDescriptionCount stays where it was, e.g. at 0 on an empty element.
        /// </summary>
        internal XmlNode AddDrugDescription(an__105M newValue) {
            if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
            return null;
        }
        /// <summary>
        /// Same IsNull rule as Add, but here a null value is dropped silently, with no return value
        /// to show it.
        /// </summary>
        internal void InsertDrugDescriptionAt(an__105M newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
        }
        /// <summary>
        /// Overwrites the index-th DrugDescription with newValue.ToString(). There is no IsNull
        /// test here, so whatever ToString gives for a null value is written.
        /// </summary>
        internal void ReplaceDrugDescriptionAt(an__105M newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
        }
        /// <summary>
        /// Enumerable view behind foreach over MyDrugDescriptions. It stores only the parent and
        /// makes a fresh enumerator per call, so two loops over it never share a position.
        /// </summary>
        internal class DrugDescriptionCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            /// <summary>
            /// Write-only link, set by SetCollectionParents during construction.
            /// </summary>
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// Being accessible inside the assembly, this typed method is the one foreach binds to,
            /// so the loop variable is an__105M without a cast from object.
            /// </summary>
            internal DrugDescriptionEnumerator GetEnumerator() {
                return new DrugDescriptionEnumerator(parent);
            }
        }

        /// <summary>
        /// Index-based enumerator over the parent's DrugDescription children: nIndex starts at -1,
        /// MoveNext advances it and compares it with the live count, and Current reads
        /// GetDrugDescriptionAt(nIndex). With one child, MoveNext returns true (0 &lt; 1) and then
        /// false (1 &lt; 1).
        /// </summary>
        internal class DrugDescriptionEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DrugDescriptionEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal an__105M Current {
                // Each read of Current performs a new DOM lookup and builds a new value. Before
                // the first MoveNext the index is -1, so callers keep the usual MoveNext-first
                // order.
                get { return parent.GetDrugDescriptionAt(nIndex); }
            }

            /// <summary>
            /// Rewinds the index only; the next pass sees the DOM as it is at that time.
            /// </summary>
            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                // The count is re-read on every step. Removing the current child during a loop
                // shifts later ones down: with two children, removing index 0 after reading it
                // makes the next test 1 < 1, so the second child is never visited.
                return (nIndex < parent.DrugDescriptionCount);
            }
            /// <summary>
            /// Untyped Current required by IEnumerator; it forwards to the typed property, boxing
            /// nothing beyond the an__105M reference.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the DrugCoded element</summary>
        ///<remarks>The coded name, strength and form (i.e. tablet, suspension, etc) being dispensed.</remarks>
        internal static int DrugCodedMinCount {
            get {
                // DrugCoded is optional: a valid element may have none.
                return 0;
            }
        }
        /// <summary>
        /// At most one DrugCoded is allowed.
        /// </summary>
        internal static int DrugCodedMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Live DOM count of DrugCoded children, 0 or 1 in a valid element.
        /// </summary>
        internal int DrugCodedCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
            }
        }
        /// <summary>
        /// Returns a DrugCodedType built on the first DrugCoded element itself rather than on its
        /// text, unlike the text-valued children above.
        /// </summary>
        internal DrugCodedType DrugCoded {
            get {
                return GetDrugCoded();
            }
        }
        /// <summary>
        /// Method forms of the DrugCoded bounds, returning the same constants as the properties.
        /// </summary>
        internal static int GetDrugCodedMinCount() {
            return 0;
        }
        internal static int GetDrugCodedMaxCount() {
            return 1;
        }
        internal int GetDrugCodedCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        /// <summary>
        /// Test this before reading DrugCoded, which always targets index 0.
        /// </summary>
        internal bool HasDrugCoded() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        /// <summary>
        /// Creates a DrugCoded element through domNode.OwnerDocument in the messaging namespace,
        /// with no prefix and no parent. It belongs to the same document it will be added to, and
        /// stays detached until passed to AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt.
        /// </summary>
        internal DrugCodedType NewDrugCoded() {
            return new DrugCodedType((XmlNode)domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th DrugCoded element itself, not its value, in a new DrugCodedType.
        /// </summary>
        internal DrugCodedType GetDrugCodedAt(int index) {
            return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
        }
        /// <summary>
        /// Cursor start for DrugCoded; null when the element is absent.
        /// </summary>
        internal XmlNode GetStartingDrugCodedCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        internal XmlNode GetAdvancedDrugCodedCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
        }
        /// <summary>
        /// A null cursor raises XmlException Out of range; otherwise the cursor node is wrapped
        /// directly, so no second lookup by index is needed.
        /// </summary>
        internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DrugCodedType(curNode);
        }
        /// <summary>
        /// Same as GetDrugCodedAt(0).
        /// </summary>
        internal DrugCodedType GetDrugCoded() {
            return GetDrugCodedAt(0);
        }
        internal void RemoveDrugCodedAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
        }
        /// <summary>
        /// Removes only index 0, which covers the single allowed DrugCoded.
        /// </summary>
        internal void RemoveDrugCoded() {
            RemoveDrugCodedAt(0);
        }
        /// <summary>
        /// AppendDomElement takes the wrapper itself and returns the resulting XmlNode. There is no
        /// IsNull test as in the text-valued Add methods; the wrapper is always appended.
        /// </summary>
        internal XmlNode AddDrugCoded(DrugCodedType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
        }
        /// <summary>
        /// Places the DrugCoded wrapper at the given position among DrugCoded children.
        /// </summary>
        internal void InsertDrugCodedAt(DrugCodedType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }
        /// <summary>
        /// Swaps the index-th DrugCoded for the element behind newValue.
        /// </summary>
        internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }
        /// <summary>
        /// Enumerable view over the DrugCoded children, built the same way as the DrugDescription
        /// collection.
        /// </summary>
        internal class DrugCodedCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DrugCodedEnumerator GetEnumerator() {
                return new DrugCodedEnumerator(parent);
            }
        }

        /// <summary>
        /// Same live-count enumerator shape as for DrugDescription, yielding DrugCodedType
        /// wrappers.
        /// </summary>
        internal class DrugCodedEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DrugCodedEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DrugCodedType Current {
                get { return parent.GetDrugCodedAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                // Re-reads DrugCodedCount each step, so a DrugCoded added during a loop is still
                // reached.
                return (nIndex < parent.DrugCodedCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the Quantity element</summary>
        ///<remarks>The quantity of the medication being dispensed.</remarks>
        internal static int QuantityMinCount {
            get {
                // Quantity is optional.
                return 0;
            }
        }
        internal static int QuantityMaxCount {
            get {
                // Up to two Quantity children are allowed, so the indexed forms GetQuantityAt(0)
                // and GetQuantityAt(1) or the collection are needed to read them all.
                return 2;
            }
        }
        /// <summary>
        /// Live DOM count of Quantity children, 0 to 2 in a valid element.
        /// </summary>
        internal int QuantityCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
            }
        }
        /// <summary>
        /// Returns only the first Quantity; a second one is reached through GetQuantityAt(1) or
        /// MyQuantitys.
        /// </summary>
        internal HistoryQuantityType Quantity {
            get {
                return GetQuantity();
            }
        }
        internal static int GetQuantityMinCount() {
            return 0;
        }
        /// <summary>
        /// Method form of the bound of 2, kept equal to QuantityMaxCount.
        /// </summary>
        internal static int GetQuantityMaxCount() {
            return 2;
        }
        internal int GetQuantityCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        internal bool HasQuantity() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        /// <summary>
        /// Creates a detached Quantity element in the owner document and namespace, wrapped as
        /// HistoryQuantityType; it enters the tree only through Add, Insert or Replace.
        /// </summary>
        internal HistoryQuantityType NewQuantity() {
            return new HistoryQuantityType((XmlNode)domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th Quantity element in a new HistoryQuantityType; index counts only
        /// Quantity siblings, not other children.
        /// </summary>
        internal HistoryQuantityType GetQuantityAt(int index) {
            return new HistoryQuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
        }
        /// <summary>
        /// Cursor start for Quantity; advance with GetAdvancedQuantityCursor until it returns null,
        /// which visits both children when two exist.
        /// </summary>
        internal XmlNode GetStartingQuantityCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
        }
        /// <summary>
        /// Throws XmlException Out of range on a null cursor, otherwise wraps the cursor node.
        /// </summary>
        internal HistoryQuantityType GetQuantityValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new HistoryQuantityType(curNode);
        }
        /// <summary>
        /// Same as GetQuantityAt(0).
        /// </summary>
        internal HistoryQuantityType GetQuantity() {
            return GetQuantityAt(0);
        }
        /// <summary>
        /// Removes one Quantity by index; with two children, removing index 0 makes the former
        /// index 1 the new index 0.
        /// </summary>
        internal void RemoveQuantityAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
        }
        /// <summary>
        /// Removes every Quantity, not only one: the loop keeps deleting index 0 while any remain.
        /// With two children, the first pass removes the first, the second moves to index 0 and is
        /// removed on the next pass, then HasQuantity is false and the loop stops.
        /// </summary>
        internal void RemoveQuantity() {
            while (HasQuantity()) RemoveQuantityAt(0);
        }
        /// <summary>
        /// Appends the wrapper's element as the last Quantity. Nothing here looks at
        /// QuantityMaxCount, so comparing QuantityCount with that bound is left to the caller.
        /// </summary>
        internal XmlNode AddQuantity(HistoryQuantityType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
        }
        /// <summary>
        /// Inserts before the Quantity currently at index, shifting that one and any later ones up
        /// by one.
        /// </summary>
        internal void InsertQuantityAt(HistoryQuantityType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }
        /// <summary>
        /// Replaces the index-th Quantity with the element behind newValue.
        /// </summary>
        internal void ReplaceQuantityAt(HistoryQuantityType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }
        /// <summary>
        /// Enumerable view over the Quantity children.
        /// </summary>
        internal class QuantityCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal QuantityEnumerator GetEnumerator() {
                return new QuantityEnumerator(parent);
            }
        }

        /// <summary>
        /// Live enumerator over Quantity: with two children MoveNext returns true for indexes 0 and
        /// 1 and false at 2.
        /// </summary>
        internal class QuantityEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal QuantityEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal HistoryQuantityType Current {
                // Builds a new HistoryQuantityType for the current index on every read.
                get { return parent.GetQuantityAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                // Count is re-read every step, so removing during a loop skips the next Quantity.
                return (nIndex < parent.QuantityCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the DaysSupply element</summary>
        ///<remarks>The number of days the quantity dispensed will supply.</remarks>
        internal static int DaysSupplyMinCount {
            get {
                // DaysSupply is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one DaysSupply; its value type is an__35.
        /// </summary>
        internal static int DaysSupplyMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Live DOM count of DaysSupply children.
        /// </summary>
        internal int DaysSupplyCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
            }
        }
        /// <summary>
        /// Reads the first DaysSupply as an an__35 value via GetDaysSupply.
        /// </summary>
        internal an__35 DaysSupply {
            get {
                return GetDaysSupply();
            }
        }
        internal static int GetDaysSupplyMinCount() {
            return 0;
        }
        internal static int GetDaysSupplyMaxCount() {
            return 1;
        }
        internal int GetDaysSupplyCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }
        internal bool HasDaysSupply() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }
        /// <summary>
        /// Returns a new an__35 value from its parameterless constructor; it is not a node and
        /// writes nothing by itself.
        /// </summary>
        internal an__35 NewDaysSupply() {
            return new an__35();
        }
        /// <summary>
        /// Reads the index-th DaysSupply through GetDomNodeValue and wraps the result in an an__35,
        /// detached from the XML.
        /// </summary>
        internal an__35 GetDaysSupplyAt(int index) {
            return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
        }
        /// <summary>
        /// Cursor start for DaysSupply; null when absent.
        /// </summary>
        internal XmlNode GetStartingDaysSupplyCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }
        internal XmlNode GetAdvancedDaysSupplyCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
        }
        /// <summary>
        /// Null cursor raises XmlException Out of range.
        /// </summary>
        internal an__35 GetDaysSupplyValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            // The cursor form reads InnerText of the node, whereas GetDaysSupplyAt goes through
            // GetDomNodeValue.
            return new an__35(curNode.InnerText);
        }
        /// <summary>
        /// Same as GetDaysSupplyAt(0).
        /// </summary>
        internal an__35 GetDaysSupply() {
            return GetDaysSupplyAt(0);
        }
        /// <summary>
        /// Removes one DaysSupply by index.
        /// </summary>
        internal void RemoveDaysSupplyAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
        }
        /// <summary>
        /// Removes only the first DaysSupply, matching the bound of one.
        /// </summary>
        internal void RemoveDaysSupply() {
            RemoveDaysSupplyAt(0);
        }
        /// <summary>
        /// Appends the value's ToString() as a new DaysSupply and returns the node, or returns null
        /// and appends nothing when IsNull is true.
        /// </summary>
        internal XmlNode AddDaysSupply(an__35 newValue) {
            if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
            return null;
        }
        /// <summary>
        /// Inserts the text at index unless the value is null, in which case nothing happens and
        /// nothing signals it.
        /// </summary>
        internal void InsertDaysSupplyAt(an__35 newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
        }
        /// <summary>
        /// Writes newValue.ToString() into the index-th DaysSupply with no IsNull test.
        /// </summary>
        internal void ReplaceDaysSupplyAt(an__35 newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
        }
        /// <summary>
        /// Enumerable view over DaysSupply values.
        /// </summary>
        internal class DaysSupplyCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DaysSupplyEnumerator GetEnumerator() {
                return new DaysSupplyEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator yielding an__35 values read fresh from the DOM on each Current.
        /// </summary>
        internal class DaysSupplyEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DaysSupplyEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal an__35 Current {
                get { return parent.GetDaysSupplyAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                // Live count test; at most one step succeeds in a valid element.
                return (nIndex < parent.DaysSupplyCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the Directions element</summary>
        ///<remarks>The patient or caregiver directions as they appear on the prescription label.</remarks>
        internal static int DirectionsMinCount {
            get {
                // Directions is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one Directions; its value type is an__140.
        /// </summary>
        internal static int DirectionsMaxCount {
            get {
                return 1;
            }
        }
        internal int DirectionsCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
            }
        }
        /// <summary>
        /// Reads the first Directions as an an__140.
        /// </summary>
        internal an__140 Directions {
            get {
                return GetDirections();
            }
        }
        internal static int GetDirectionsMinCount() {
            return 0;
        }
        internal static int GetDirectionsMaxCount() {
            return 1;
        }
        internal int GetDirectionsCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }
        internal bool HasDirections() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }
        /// <summary>
        /// New detached an__140 value, not a DOM node.
        /// </summary>
        internal an__140 NewDirections() {
            return new an__140();
        }
        /// <summary>
        /// Wraps the index-th Directions value, read via GetDomNodeValue, in an an__140.
        /// </summary>
        internal an__140 GetDirectionsAt(int index) {
            return new an__140(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
        }
        internal XmlNode GetStartingDirectionsCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }
        internal XmlNode GetAdvancedDirectionsCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range; otherwise the node's InnerText is wrapped.
        /// </summary>
        internal an__140 GetDirectionsValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new an__140(curNode.InnerText);
        }
        internal an__140 GetDirections() {
            return GetDirectionsAt(0);
        }
        internal void RemoveDirectionsAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
        }
        /// <summary>
        /// Removes only the first Directions.
        /// </summary>
        internal void RemoveDirections() {
            RemoveDirectionsAt(0);
        }
        /// <summary>
        /// Appends Directions text from ToString(), or returns null without appending when the
        /// value IsNull.
        /// </summary>
        internal XmlNode AddDirections(an__140 newValue) {
            if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
            return null;
        }
        /// <summary>
        /// Silently skips a null value.
        /// </summary>
        internal void InsertDirectionsAt(an__140 newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
        }
        /// <summary>
        /// Overwrites the index-th Directions text; no IsNull test.
        /// </summary>
        internal void ReplaceDirectionsAt(an__140 newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
        }
        /// <summary>
        /// Enumerable view over Directions values.
        /// </summary>
        internal class DirectionsCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DirectionsEnumerator GetEnumerator() {
                return new DirectionsEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over Directions values, advancing by index against the live count.
        /// </summary>
        internal class DirectionsEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DirectionsEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal an__140 Current {
                get { return parent.GetDirectionsAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.DirectionsCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the Note element</summary>
        ///<remarks>The pharmacist note related to the medication being dispensed.</remarks>
        internal static int NoteMinCount {
            get {
                // Note is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one Note; its value type is an__210.
        /// </summary>
        internal static int NoteMaxCount {
            get {
                return 1;
            }
        }
        internal int NoteCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
            }
        }
        /// <summary>
        /// Reads the first Note as an an__210.
        /// </summary>
        internal an__210 Note {
            get {
                return GetNote();
            }
        }
        internal static int GetNoteMinCount() {
            return 0;
        }
        internal static int GetNoteMaxCount() {
            return 1;
        }
        internal int GetNoteCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }
        internal bool HasNote() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }
        /// <summary>
        /// New detached an__210 value.
        /// </summary>
        internal an__210 NewNote() {
            return new an__210();
        }
        /// <summary>
        /// Wraps the value of the index-th Note, read via GetDomNodeValue, in an an__210.
        /// </summary>
        internal an__210 GetNoteAt(int index) {
            return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
        }
        internal XmlNode GetStartingNoteCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }
        internal XmlNode GetAdvancedNoteCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range; otherwise the InnerText is wrapped.
        /// </summary>
        internal an__210 GetNoteValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new an__210(curNode.InnerText);
        }
        internal an__210 GetNote() {
            return GetNoteAt(0);
        }
        internal void RemoveNoteAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
        }
        /// <summary>
        /// Removes only the first Note.
        /// </summary>
        internal void RemoveNote() {
            RemoveNoteAt(0);
        }
        /// <summary>
        /// Appends the Note text, or returns null and appends nothing when the value IsNull.
        /// </summary>
        internal XmlNode AddNote(an__210 newValue) {
            if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
            return null;
        }
        /// <summary>
        /// Null values are skipped with no signal.
        /// </summary>
        internal void InsertNoteAt(an__210 newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
        }
        /// <summary>
        /// Overwrites the index-th Note with ToString(), no IsNull test.
        /// </summary>
        internal void ReplaceNoteAt(an__210 newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
        }
        /// <summary>
        /// Enumerable view over Note values.
        /// </summary>
        internal class NoteCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal NoteEnumerator GetEnumerator() {
                return new NoteEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over Note values.
        /// </summary>
        internal class NoteEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal NoteEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal an__210 Current {
                get { return parent.GetNoteAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.NoteCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the Refills element</summary>
        ///<remarks>Number of refills as they appear on the prescription label.</remarks>
        internal static int RefillsMinCount {
            get {
                // Refills is optional.
                return 0;
            }
        }
        /// <summary>
        /// Up to two Refills children are allowed, as with Quantity.
        /// </summary>
        internal static int RefillsMaxCount {
            get {
                return 2;
            }
        }
        internal int RefillsCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
            }
        }
        /// <summary>
        /// Returns only the first Refills wrapper; the second is reached by index 1 or through
        /// MyRefillss.
        /// </summary>
        internal MedicationHistoryRefillsType Refills {
            get {
                return GetRefills();
            }
        }
        internal static int GetRefillsMinCount() {
            return 0;
        }
        internal static int GetRefillsMaxCount() {
            return 2;
        }
        internal int GetRefillsCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        internal bool HasRefills() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        /// <summary>
        /// Creates a detached Refills element in the owner document and namespace, wrapped as
        /// MedicationHistoryRefillsType.
        /// </summary>
        internal MedicationHistoryRefillsType NewRefills() {
            return new MedicationHistoryRefillsType((XmlNode)domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th Refills element itself.
        /// </summary>
        internal MedicationHistoryRefillsType GetRefillsAt(int index) {
            return new MedicationHistoryRefillsType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
        }
        internal XmlNode GetStartingRefillsCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        internal XmlNode GetAdvancedRefillsCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
        }
        /// <summary>
        /// Null cursor raises XmlException Out of range; otherwise the node is wrapped directly.
        /// </summary>
        internal MedicationHistoryRefillsType GetRefillsValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new MedicationHistoryRefillsType(curNode);
        }
        /// <summary>
        /// Same as GetRefillsAt(0).
        /// </summary>
        internal MedicationHistoryRefillsType GetRefills() {
            return GetRefillsAt(0);
        }
        internal void RemoveRefillsAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
        }
        /// <summary>
        /// Removes every Refills child by deleting index 0 until HasRefills is false; with two
        /// children that is two passes.
        /// </summary>
        internal void RemoveRefills() {
            while (HasRefills()) RemoveRefillsAt(0);
        }
        /// <summary>
        /// Appends a Refills element without checking the bound of two.
        /// </summary>
        internal XmlNode AddRefills(MedicationHistoryRefillsType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
        }
        /// <summary>
        /// Inserts at index among Refills siblings, shifting later ones up.
        /// </summary>
        internal void InsertRefillsAt(MedicationHistoryRefillsType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }
        /// <summary>
        /// Replaces the index-th Refills element.
        /// </summary>
        internal void ReplaceRefillsAt(MedicationHistoryRefillsType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }
        /// <summary>
        /// Enumerable view over Refills wrappers.
        /// </summary>
        internal class RefillsCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal RefillsEnumerator GetEnumerator() {
                return new RefillsEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over Refills; with two children it yields indexes 0 and 1.
        /// </summary>
        internal class RefillsEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal RefillsEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal MedicationHistoryRefillsType Current {
                get { return parent.GetRefillsAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.RefillsCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the Substitutions element</summary>
        ///<remarks>Describes whether substitutions performed on the medication being dispensed.</remarks>
        internal static int SubstitutionsMinCount {
            get {
                // Substitutions is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one Substitutions.
        /// </summary>
        internal static int SubstitutionsMaxCount {
            get {
                return 1;
            }
        }
        internal int SubstitutionsCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
            }
        }
        /// <summary>
        /// Reads the first Substitutions as a SubstitutionsType value, not as a node wrapper.
        /// </summary>
        internal SubstitutionsType Substitutions {
            get {
                return GetSubstitutions();
            }
        }
        internal static int GetSubstitutionsMinCount() {
            return 0;
        }
        internal static int GetSubstitutionsMaxCount() {
            return 1;
        }
        internal int GetSubstitutionsCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }
        internal bool HasSubstitutions() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }
        /// <summary>
        /// Returns a new SubstitutionsType from its parameterless constructor; it is a value and
        /// writes nothing by itself.
        /// </summary>
        internal SubstitutionsType NewSubstitutions() {
            return new SubstitutionsType();
        }
        /// <summary>
        /// Despite the Type suffix, SubstitutionsType is built from the node value read by
        /// GetDomNodeValue, so it is detached from the XML like the other text values.
        /// </summary>
        internal SubstitutionsType GetSubstitutionsAt(int index) {
            return new SubstitutionsType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
        }
        internal XmlNode GetStartingSubstitutionsCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }
        internal XmlNode GetAdvancedSubstitutionsCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range.
        /// </summary>
        internal SubstitutionsType GetSubstitutionsValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node's InnerText.
            return new SubstitutionsType(curNode.InnerText);
        }
        internal SubstitutionsType GetSubstitutions() {
            return GetSubstitutionsAt(0);
        }
        internal void RemoveSubstitutionsAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
        }
        /// <summary>
        /// Removes only the first Substitutions.
        /// </summary>
        internal void RemoveSubstitutions() {
            RemoveSubstitutionsAt(0);
        }
        /// <summary>
        /// Appends ToString() as a new Substitutions element, or returns null and appends nothing
        /// when IsNull is true.
        /// </summary>
        internal XmlNode AddSubstitutions(SubstitutionsType newValue) {
            if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
            return null;
        }
        /// <summary>
        /// Null values are skipped silently.
        /// </summary>
        internal void InsertSubstitutionsAt(SubstitutionsType newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
        }
        /// <summary>
        /// Writes ToString() at index with no IsNull test.
        /// </summary>
        internal void ReplaceSubstitutionsAt(SubstitutionsType newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
        }
        /// <summary>
        /// Enumerable view over Substitutions values.
        /// </summary>
        internal class SubstitutionsCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal SubstitutionsEnumerator GetEnumerator() {
                return new SubstitutionsEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over Substitutions values.
        /// </summary>
        internal class SubstitutionsEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal SubstitutionsEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal SubstitutionsType Current {
                get { return parent.GetSubstitutionsAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.SubstitutionsCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the WrittenDate element</summary>
        ///<remarks>The date the prescription was written.</remarks>
        internal static int WrittenDateMinCount {
            get {
                // WrittenDate is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one WrittenDate.
        /// </summary>
        internal static int WrittenDateMaxCount {
            get {
                return 1;
            }
        }
        internal int WrittenDateCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
            }
        }
        /// <summary>
        /// Returns the first WrittenDate as a DateType built on the element itself.
        /// </summary>
        internal DateType WrittenDate {
            get {
                return GetWrittenDate();
            }
        }
        internal static int GetWrittenDateMinCount() {
            return 0;
        }
        internal static int GetWrittenDateMaxCount() {
            return 1;
        }
        internal int GetWrittenDateCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }
        internal bool HasWrittenDate() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }
        /// <summary>
        /// Creates a detached WrittenDate element wrapped as DateType; the element name, not the
        /// wrapper type, is what tells the eight date children apart.
        /// </summary>
        internal DateType NewWrittenDate() {
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th WrittenDate element.
        /// </summary>
        internal DateType GetWrittenDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
        }
        internal XmlNode GetStartingWrittenDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }
        internal XmlNode GetAdvancedWrittenDateCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range; otherwise the node is wrapped.
        /// </summary>
        internal DateType GetWrittenDateValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        internal DateType GetWrittenDate() {
            return GetWrittenDateAt(0);
        }
        internal void RemoveWrittenDateAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
        }
        /// <summary>
        /// Removes only the first WrittenDate.
        /// </summary>
        internal void RemoveWrittenDate() {
            RemoveWrittenDateAt(0);
        }
        /// <summary>
        /// Appends the DateType's element as WrittenDate; nothing stops passing a DateType made by
        /// another New method, since all dates share the type.
        /// </summary>
        internal XmlNode AddWrittenDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
        }
        internal void InsertWrittenDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }
        /// <summary>
        /// Replaces the index-th WrittenDate element.
        /// </summary>
        internal void ReplaceWrittenDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }
        /// <summary>
        /// Enumerable view over WrittenDate wrappers.
        /// </summary>
        internal class WrittenDateCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal WrittenDateEnumerator GetEnumerator() {
                return new WrittenDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over WrittenDate wrappers.
        /// </summary>
        internal class WrittenDateEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal WrittenDateEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DateType Current {
                get { return parent.GetWrittenDateAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.WrittenDateCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the LastFillDate element</summary>
        ///<remarks>The date the prescription was last filled.</remarks>
        internal static int LastFillDateMinCount {
            get {
                // LastFillDate is required: its lower bound is 1, unlike the other seven dates,
                // which are optional.
                return 1;
            }
        }
        /// <summary>
        /// With both bounds at 1, a valid element has exactly one LastFillDate.
        /// </summary>
        internal static int LastFillDateMaxCount {
            get {
                return 1;
            }
        }
        /// <summary>
        /// Live count of LastFillDate children; 1 in a valid element.
        /// </summary>
        internal int LastFillDateCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
            }
        }
        /// <summary>
        /// Returns the first LastFillDate as a DateType.
        /// </summary>
        internal DateType LastFillDate {
            get {
                return GetLastFillDate();
            }
        }
        /// <summary>
        /// Method form of the lower bound of 1.
        /// </summary>
        internal static int GetLastFillDateMinCount() {
            return 1;
        }
        internal static int GetLastFillDateMaxCount() {
            return 1;
        }
        internal int GetLastFillDateCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        /// <summary>
        /// Test before reading; although the element is required, input XML may still lack it.
        /// </summary>
        internal bool HasLastFillDate() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        /// <summary>
        /// Creates a detached LastFillDate element wrapped as DateType.
        /// </summary>
        internal DateType NewLastFillDate() {
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th LastFillDate element.
        /// </summary>
        internal DateType GetLastFillDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
        }
        internal XmlNode GetStartingLastFillDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        internal XmlNode GetAdvancedLastFillDateCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
        }
        internal DateType GetLastFillDateValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        /// <summary>
        /// Same as GetLastFillDateAt(0).
        /// </summary>
        internal DateType GetLastFillDate() {
            return GetLastFillDateAt(0);
        }
        /// <summary>
        /// Removes one LastFillDate by index; removing the only one leaves the element below its
        /// lower bound of 1.
        /// </summary>
        internal void RemoveLastFillDateAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
        }
        /// <summary>
        /// Removes only the first LastFillDate.
        /// </summary>
        internal void RemoveLastFillDate() {
            RemoveLastFillDateAt(0);
        }
        /// <summary>
        /// Appends a LastFillDate element; the bound of one is not checked here.
        /// </summary>
        internal XmlNode AddLastFillDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
        }
        /// <summary>
        /// Inserts a LastFillDate at index.
        /// </summary>
        internal void InsertLastFillDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }
        /// <summary>
        /// Replaces the index-th LastFillDate, the way to change the required date without dropping
        /// below one.
        /// </summary>
        internal void ReplaceLastFillDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }
        /// <summary>
        /// Enumerable view over LastFillDate wrappers.
        /// </summary>
        internal class LastFillDateCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal LastFillDateEnumerator GetEnumerator() {
                return new LastFillDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over LastFillDate wrappers.
        /// </summary>
        internal class LastFillDateEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal LastFillDateEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DateType Current {
                get { return parent.GetLastFillDateAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.LastFillDateCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the ExpirationDate element</summary>
        ///<remarks>The expiration date listed on the prescription label.</remarks>
        internal static int ExpirationDateMinCount {
            get {
                // ExpirationDate is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one ExpirationDate.
        /// </summary>
        internal static int ExpirationDateMaxCount {
            get {
                return 1;
            }
        }
        internal int ExpirationDateCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
            }
        }
        /// <summary>
        /// First ExpirationDate as a DateType.
        /// </summary>
        internal DateType ExpirationDate {
            get {
                return GetExpirationDate();
            }
        }
        internal static int GetExpirationDateMinCount() {
            return 0;
        }
        internal static int GetExpirationDateMaxCount() {
            return 1;
        }
        internal int GetExpirationDateCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        internal bool HasExpirationDate() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        /// <summary>
        /// Creates a detached ExpirationDate element wrapped as DateType.
        /// </summary>
        internal DateType NewExpirationDate() {
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
        }
        internal DateType GetExpirationDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
        }
        internal XmlNode GetStartingExpirationDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range.
        /// </summary>
        internal DateType GetExpirationDateValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        internal DateType GetExpirationDate() {
            return GetExpirationDateAt(0);
        }
        internal void RemoveExpirationDateAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
        }
        /// <summary>
        /// Removes only the first ExpirationDate.
        /// </summary>
        internal void RemoveExpirationDate() {
            RemoveExpirationDateAt(0);
        }
        /// <summary>
        /// Appends an ExpirationDate element from the wrapper.
        /// </summary>
        internal XmlNode AddExpirationDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
        }
        internal void InsertExpirationDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        internal void ReplaceExpirationDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        /// <summary>
        /// Enumerable view over ExpirationDate wrappers.
        /// </summary>
        internal class ExpirationDateCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal ExpirationDateEnumerator GetEnumerator() {
                return new ExpirationDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over ExpirationDate wrappers.
        /// </summary>
        internal class ExpirationDateEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal ExpirationDateEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DateType Current {
                get { return parent.GetExpirationDateAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.ExpirationDateCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the EffectiveDate element</summary>
        internal static int EffectiveDateMinCount {
            get {
                // EffectiveDate is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one EffectiveDate.
        /// </summary>
        internal static int EffectiveDateMaxCount {
            get {
                return 1;
            }
        }
        internal int EffectiveDateCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
            }
        }
        /// <summary>
        /// First EffectiveDate as a DateType.
        /// </summary>
        internal DateType EffectiveDate {
            get {
                return GetEffectiveDate();
            }
        }
        internal static int GetEffectiveDateMinCount() {
            return 0;
        }
        internal static int GetEffectiveDateMaxCount() {
            return 1;
        }
        internal int GetEffectiveDateCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        internal bool HasEffectiveDate() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        /// <summary>
        /// Creates a detached EffectiveDate element wrapped as DateType.
        /// </summary>
        internal DateType NewEffectiveDate() {
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
        }
        internal DateType GetEffectiveDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
        }
        internal XmlNode GetStartingEffectiveDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
        }
        internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        /// <summary>
        /// Same as GetEffectiveDateAt(0).
        /// </summary>
        internal DateType GetEffectiveDate() {
            return GetEffectiveDateAt(0);
        }
        internal void RemoveEffectiveDateAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }
        /// <summary>
        /// Removes only the first EffectiveDate.
        /// </summary>
        internal void RemoveEffectiveDate() {
            RemoveEffectiveDateAt(0);
        }
        /// <summary>
        /// Appends an EffectiveDate element from the wrapper.
        /// </summary>
        internal XmlNode AddEffectiveDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }
        internal void InsertEffectiveDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        internal void ReplaceEffectiveDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        /// <summary>
        /// Enumerable view over EffectiveDate wrappers.
        /// </summary>
        internal class EffectiveDateCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal EffectiveDateEnumerator GetEnumerator() {
                return new EffectiveDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over EffectiveDate wrappers.
        /// </summary>
        internal class EffectiveDateEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal EffectiveDateEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DateType Current {
                get { return parent.GetEffectiveDateAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.EffectiveDateCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the PeriodEnd element</summary>
        internal static int PeriodEndMinCount {
            get {
                // PeriodEnd is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one PeriodEnd.
        /// </summary>
        internal static int PeriodEndMaxCount {
            get {
                return 1;
            }
        }
        internal int PeriodEndCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
            }
        }
        /// <summary>
        /// First PeriodEnd as a DateType.
        /// </summary>
        internal DateType PeriodEnd {
            get {
                return GetPeriodEnd();
            }
        }
        internal static int GetPeriodEndMinCount() {
            return 0;
        }
        internal static int GetPeriodEndMaxCount() {
            return 1;
        }
        internal int GetPeriodEndCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }
        internal bool HasPeriodEnd() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }
        /// <summary>
        /// Creates a detached PeriodEnd element wrapped as DateType.
        /// </summary>
        internal DateType NewPeriodEnd() {
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th PeriodEnd element.
        /// </summary>
        internal DateType GetPeriodEndAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
        }
        internal XmlNode GetStartingPeriodEndCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }
        internal XmlNode GetAdvancedPeriodEndCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
        }
        internal DateType GetPeriodEndValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        internal DateType GetPeriodEnd() {
            return GetPeriodEndAt(0);
        }
        internal void RemovePeriodEndAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
        }
        /// <summary>
        /// Removes only the first PeriodEnd.
        /// </summary>
        internal void RemovePeriodEnd() {
            RemovePeriodEndAt(0);
        }
        /// <summary>
        /// Appends a PeriodEnd element from the wrapper.
        /// </summary>
        internal XmlNode AddPeriodEnd(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
        }
        internal void InsertPeriodEndAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }
        internal void ReplacePeriodEndAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }
        /// <summary>
        /// Enumerable view over PeriodEnd wrappers.
        /// </summary>
        internal class PeriodEndCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal PeriodEndEnumerator GetEnumerator() {
                return new PeriodEndEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over PeriodEnd wrappers.
        /// </summary>
        internal class PeriodEndEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal PeriodEndEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DateType Current {
                get { return parent.GetPeriodEndAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PeriodEndCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the DeliveredOnDate element</summary>
        ///<remarks>The date the prescription was delivered (as applicable).</remarks>
        internal static int DeliveredOnDateMinCount {
            get {
                // DeliveredOnDate is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one DeliveredOnDate.
        /// </summary>
        internal static int DeliveredOnDateMaxCount {
            get {
                return 1;
            }
        }
        internal int DeliveredOnDateCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
            }
        }
        /// <summary>
        /// First DeliveredOnDate as a DateType.
        /// </summary>
        internal DateType DeliveredOnDate {
            get {
                return GetDeliveredOnDate();
            }
        }
        internal static int GetDeliveredOnDateMinCount() {
            return 0;
        }
        internal static int GetDeliveredOnDateMaxCount() {
            return 1;
        }
        internal int GetDeliveredOnDateCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }
        internal bool HasDeliveredOnDate() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }
        /// <summary>
        /// Creates a detached DeliveredOnDate element wrapped as DateType.
        /// </summary>
        internal DateType NewDeliveredOnDate() {
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th DeliveredOnDate element.
        /// </summary>
        internal DateType GetDeliveredOnDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
        }
        internal XmlNode GetStartingDeliveredOnDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }
        internal XmlNode GetAdvancedDeliveredOnDateCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
        }
        internal DateType GetDeliveredOnDateValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        internal DateType GetDeliveredOnDate() {
            return GetDeliveredOnDateAt(0);
        }
        internal void RemoveDeliveredOnDateAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
        }
        /// <summary>
        /// Removes only the first DeliveredOnDate.
        /// </summary>
        internal void RemoveDeliveredOnDate() {
            RemoveDeliveredOnDateAt(0);
        }
        /// <summary>
        /// Appends a DeliveredOnDate element from the wrapper.
        /// </summary>
        internal XmlNode AddDeliveredOnDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
        }
        internal void InsertDeliveredOnDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }
        internal void ReplaceDeliveredOnDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }
        /// <summary>
        /// Enumerable view over DeliveredOnDate wrappers.
        /// </summary>
        internal class DeliveredOnDateCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DeliveredOnDateEnumerator GetEnumerator() {
                return new DeliveredOnDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over DeliveredOnDate wrappers.
        /// </summary>
        internal class DeliveredOnDateEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DeliveredOnDateEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DateType Current {
                get { return parent.GetDeliveredOnDateAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.DeliveredOnDateCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the DateValidated element</summary>
        ///<remarks>The date when this information was verified as correct.</remarks>
        internal static int DateValidatedMinCount {
            get {
                // DateValidated is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one DateValidated.
        /// </summary>
        internal static int DateValidatedMaxCount {
            get {
                return 1;
            }
        }
        internal int DateValidatedCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
            }
        }
        /// <summary>
        /// First DateValidated as a DateType.
        /// </summary>
        internal DateType DateValidated {
            get {
                return GetDateValidated();
            }
        }
        internal static int GetDateValidatedMinCount() {
            return 0;
        }
        internal static int GetDateValidatedMaxCount() {
            return 1;
        }
        internal int GetDateValidatedCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }
        internal bool HasDateValidated() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }
        /// <summary>
        /// Creates a detached DateValidated element wrapped as DateType.
        /// </summary>
        internal DateType NewDateValidated() {
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th DateValidated element.
        /// </summary>
        internal DateType GetDateValidatedAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
        }
        internal XmlNode GetStartingDateValidatedCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }
        internal XmlNode GetAdvancedDateValidatedCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
        }
        internal DateType GetDateValidatedValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        internal DateType GetDateValidated() {
            return GetDateValidatedAt(0);
        }
        internal void RemoveDateValidatedAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
        }
        /// <summary>
        /// Removes only the first DateValidated.
        /// </summary>
        internal void RemoveDateValidated() {
            RemoveDateValidatedAt(0);
        }
        /// <summary>
        /// Appends a DateValidated element from the wrapper.
        /// </summary>
        internal XmlNode AddDateValidated(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
        }
        internal void InsertDateValidatedAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }
        internal void ReplaceDateValidatedAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }
        /// <summary>
        /// Enumerable view over DateValidated wrappers.
        /// </summary>
        internal class DateValidatedCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DateValidatedEnumerator GetEnumerator() {
                return new DateValidatedEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over DateValidated wrappers.
        /// </summary>
        internal class DateValidatedEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DateValidatedEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DateType Current {
                get { return parent.GetDateValidatedAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.DateValidatedCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the SoldDate element</summary>
        ///<remarks>The date the medication was sold.</remarks>
        internal static int SoldDateMinCount {
            get {
                // SoldDate is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one SoldDate, the last of the eight DateType children.
        /// </summary>
        internal static int SoldDateMaxCount {
            get {
                return 1;
            }
        }
        internal int SoldDateCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate");
            }
        }
        /// <summary>
        /// First SoldDate as a DateType.
        /// </summary>
        internal DateType SoldDate {
            get {
                return GetSoldDate();
            }
        }
        internal static int GetSoldDateMinCount() {
            return 0;
        }
        internal static int GetSoldDateMaxCount() {
            return 1;
        }
        internal int GetSoldDateCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate");
        }
        internal bool HasSoldDate() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate");
        }
        /// <summary>
        /// Creates a detached SoldDate element wrapped as DateType.
        /// </summary>
        internal DateType NewSoldDate() {
            return new DateType((XmlNode)domNode.OwnerDocument.CreateElement("SoldDate", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th SoldDate element.
        /// </summary>
        internal DateType GetSoldDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate", index));
        }
        internal XmlNode GetStartingSoldDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate");
        }
        internal XmlNode GetAdvancedSoldDateCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate", curNode);
        }
        internal DateType GetSoldDateValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        internal DateType GetSoldDate() {
            return GetSoldDateAt(0);
        }
        internal void RemoveSoldDateAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate", index);
        }
        /// <summary>
        /// Removes only the first SoldDate.
        /// </summary>
        internal void RemoveSoldDate() {
            RemoveSoldDateAt(0);
        }
        /// <summary>
        /// Appends a SoldDate element from the wrapper.
        /// </summary>
        internal XmlNode AddSoldDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "SoldDate", newValue);
        }
        internal void InsertSoldDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "SoldDate", index, newValue);
        }
        internal void ReplaceSoldDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "SoldDate", index, newValue);
        }
        /// <summary>
        /// Enumerable view over SoldDate wrappers.
        /// </summary>
        internal class SoldDateCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal SoldDateEnumerator GetEnumerator() {
                return new SoldDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over SoldDate wrappers.
        /// </summary>
        internal class SoldDateEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal SoldDateEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DateType Current {
                get { return parent.GetSoldDateAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.SoldDateCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the Diagnosis element</summary>
        ///<remarks>Contains a diagnosis qualifier and diagnosis code.</remarks>
        internal static int DiagnosisMinCount {
            get {
                // Diagnosis is optional.
                return 0;
            }
        }
        /// <summary>
        /// Up to two Diagnosis children are allowed.
        /// </summary>
        internal static int DiagnosisMaxCount {
            get {
                return 2;
            }
        }
        internal int DiagnosisCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
            }
        }
        /// <summary>
        /// Returns only the first Diagnosis as DiagnosisType2; a second is at index 1.
        /// </summary>
        internal DiagnosisType2 Diagnosis {
            get {
                return GetDiagnosis();
            }
        }
        internal static int GetDiagnosisMinCount() {
            return 0;
        }
        internal static int GetDiagnosisMaxCount() {
            return 2;
        }
        internal int GetDiagnosisCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }
        internal bool HasDiagnosis() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }
        /// <summary>
        /// Creates a detached Diagnosis element wrapped as DiagnosisType2.
        /// </summary>
        internal DiagnosisType2 NewDiagnosis() {
            return new DiagnosisType2((XmlNode)domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th Diagnosis element.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisAt(int index) {
            return new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
        }
        internal XmlNode GetStartingDiagnosisCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }
        internal XmlNode GetAdvancedDiagnosisCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range; otherwise the cursor node is wrapped.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new DiagnosisType2(curNode);
        }
        /// <summary>
        /// Same as GetDiagnosisAt(0).
        /// </summary>
        internal DiagnosisType2 GetDiagnosis() {
            return GetDiagnosisAt(0);
        }
        internal void RemoveDiagnosisAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
        }
        /// <summary>
        /// Removes every Diagnosis by deleting index 0 until none remain; with two children the
        /// loop runs twice.
        /// </summary>
        internal void RemoveDiagnosis() {
            while (HasDiagnosis()) RemoveDiagnosisAt(0);
        }
        /// <summary>
        /// Appends a Diagnosis element; the bound of two is not checked here.
        /// </summary>
        internal XmlNode AddDiagnosis(DiagnosisType2 newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
        }
        /// <summary>
        /// Inserts at index among Diagnosis siblings, shifting later ones up.
        /// </summary>
        internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }
        internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }
        /// <summary>
        /// Enumerable view over Diagnosis wrappers.
        /// </summary>
        internal class DiagnosisCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DiagnosisEnumerator GetEnumerator() {
                return new DiagnosisEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over Diagnosis wrappers; with two children MoveNext succeeds for indexes 0
        /// and 1.
        /// </summary>
        internal class DiagnosisEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DiagnosisEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DiagnosisType2 Current {
                get { return parent.GetDiagnosisAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                // Live count, so changes made during a loop change how many steps succeed.
                return (nIndex < parent.DiagnosisCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the PriorAuthorization element</summary>
        ///<remarks>Information about a prior authorization submitted to or approved by a payer on behalf of a patient.</remarks>
        internal static int PriorAuthorizationMinCount {
            get {
                // PriorAuthorization is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one PriorAuthorization.
        /// </summary>
        internal static int PriorAuthorizationMaxCount {
            get {
                return 1;
            }
        }
        internal int PriorAuthorizationCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
            }
        }
        /// <summary>
        /// First PriorAuthorization as a PriorAuthorizationType wrapper.
        /// </summary>
        internal PriorAuthorizationType PriorAuthorization {
            get {
                return GetPriorAuthorization();
            }
        }
        internal static int GetPriorAuthorizationMinCount() {
            return 0;
        }
        internal static int GetPriorAuthorizationMaxCount() {
            return 1;
        }
        internal int GetPriorAuthorizationCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }
        internal bool HasPriorAuthorization() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }
        /// <summary>
        /// Creates a detached PriorAuthorization element wrapped as PriorAuthorizationType.
        /// </summary>
        internal PriorAuthorizationType NewPriorAuthorization() {
            return new PriorAuthorizationType((XmlNode)domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th PriorAuthorization element.
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationAt(int index) {
            return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
        }
        internal XmlNode GetStartingPriorAuthorizationCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }
        internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
        }
        internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new PriorAuthorizationType(curNode);
        }
        internal PriorAuthorizationType GetPriorAuthorization() {
            return GetPriorAuthorizationAt(0);
        }
        internal void RemovePriorAuthorizationAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
        }
        /// <summary>
        /// Removes only the first PriorAuthorization; any PriorAuthorizationStatus child is a
        /// different element and stays.
        /// </summary>
        internal void RemovePriorAuthorization() {
            RemovePriorAuthorizationAt(0);
        }
        /// <summary>
        /// Appends a PriorAuthorization element from the wrapper.
        /// </summary>
        internal XmlNode AddPriorAuthorization(PriorAuthorizationType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
        }
        internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }
        internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }
        /// <summary>
        /// Enumerable view over PriorAuthorization wrappers.
        /// </summary>
        internal class PriorAuthorizationCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal PriorAuthorizationEnumerator GetEnumerator() {
                return new PriorAuthorizationEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over PriorAuthorization wrappers.
        /// </summary>
        internal class PriorAuthorizationEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal PriorAuthorizationEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal PriorAuthorizationType Current {
                get { return parent.GetPriorAuthorizationAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PriorAuthorizationCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the Pharmacy element</summary>
        ///<remarks>Information about the pharmacy that dispensed the medication.</remarks>
        internal static int PharmacyMinCount {
            get {
                // Pharmacy is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one Pharmacy.
        /// </summary>
        internal static int PharmacyMaxCount {
            get {
                return 1;
            }
        }
        internal int PharmacyCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
            }
        }
        /// <summary>
        /// First Pharmacy as an OptionalPharmacyType wrapper.
        /// </summary>
        internal OptionalPharmacyType Pharmacy {
            get {
                return GetPharmacy();
            }
        }
        internal static int GetPharmacyMinCount() {
            return 0;
        }
        internal static int GetPharmacyMaxCount() {
            return 1;
        }
        internal int GetPharmacyCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
        internal bool HasPharmacy() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
        /// <summary>
        /// Creates a detached Pharmacy element wrapped as OptionalPharmacyType.
        /// </summary>
        internal OptionalPharmacyType NewPharmacy() {
            return new OptionalPharmacyType((XmlNode)domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th Pharmacy element.
        /// </summary>
        internal OptionalPharmacyType GetPharmacyAt(int index) {
            return new OptionalPharmacyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
        }
        internal XmlNode GetStartingPharmacyCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }
        internal XmlNode GetAdvancedPharmacyCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
        }
        internal OptionalPharmacyType GetPharmacyValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new OptionalPharmacyType(curNode);
        }
        internal OptionalPharmacyType GetPharmacy() {
            return GetPharmacyAt(0);
        }
        internal void RemovePharmacyAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
        }
        /// <summary>
        /// Removes only the first Pharmacy.
        /// </summary>
        internal void RemovePharmacy() {
            RemovePharmacyAt(0);
        }
        /// <summary>
        /// Appends a Pharmacy element from the wrapper.
        /// </summary>
        internal XmlNode AddPharmacy(OptionalPharmacyType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
        }
        internal void InsertPharmacyAt(OptionalPharmacyType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }
        internal void ReplacePharmacyAt(OptionalPharmacyType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }
        /// <summary>
        /// Enumerable view over Pharmacy wrappers.
        /// </summary>
        internal class PharmacyCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal PharmacyEnumerator GetEnumerator() {
                return new PharmacyEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over Pharmacy wrappers.
        /// </summary>
        internal class PharmacyEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal PharmacyEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal OptionalPharmacyType Current {
                get { return parent.GetPharmacyAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PharmacyCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the Prescriber element</summary>
        ///<remarks>Information about the prescriber of the medication being dispensed.</remarks>
        internal static int PrescriberMinCount {
            get {
                // Prescriber is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one Prescriber.
        /// </summary>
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
        /// First Prescriber as a HistoryPrescriberType wrapper.
        /// </summary>
        internal HistoryPrescriberType Prescriber {
            get {
                return GetPrescriber();
            }
        }
        internal static int GetPrescriberMinCount() {
            return 0;
        }
        internal static int GetPrescriberMaxCount() {
            return 1;
        }
        internal int GetPrescriberCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }
        internal bool HasPrescriber() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }
        /// <summary>
        /// Creates a detached Prescriber element wrapped as HistoryPrescriberType.
        /// </summary>
        internal HistoryPrescriberType NewPrescriber() {
            return new HistoryPrescriberType((XmlNode)domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th Prescriber element.
        /// </summary>
        internal HistoryPrescriberType GetPrescriberAt(int index) {
            return new HistoryPrescriberType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
        }
        internal XmlNode GetStartingPrescriberCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }
        internal XmlNode GetAdvancedPrescriberCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
        }
        internal HistoryPrescriberType GetPrescriberValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new HistoryPrescriberType(curNode);
        }
        internal HistoryPrescriberType GetPrescriber() {
            return GetPrescriberAt(0);
        }
        internal void RemovePrescriberAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
        }
        /// <summary>
        /// Removes only the first Prescriber.
        /// </summary>
        internal void RemovePrescriber() {
            RemovePrescriberAt(0);
        }
        /// <summary>
        /// Appends a Prescriber element from the wrapper.
        /// </summary>
        internal XmlNode AddPrescriber(HistoryPrescriberType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
        }
        internal void InsertPrescriberAt(HistoryPrescriberType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }
        internal void ReplacePrescriberAt(HistoryPrescriberType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }
        /// <summary>
        /// Enumerable view over Prescriber wrappers.
        /// </summary>
        internal class PrescriberCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal PrescriberEnumerator GetEnumerator() {
                return new PrescriberEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over Prescriber wrappers.
        /// </summary>
        internal class PrescriberEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal PrescriberEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal HistoryPrescriberType Current {
                get { return parent.GetPrescriberAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PrescriberCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the DrugUseEvaluation element</summary>
        internal static int DrugUseEvaluationMinCount {
            get {
                // DrugUseEvaluation is optional.
                return 0;
            }
        }
        internal static int DrugUseEvaluationMaxCount {
            get {
                // Up to five DrugUseEvaluation children are allowed.
                return 5;
            }
        }
        internal int DrugUseEvaluationCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
            }
        }
        /// <summary>
        /// Returns only the first of up to five DrugUseEvaluation elements; use the collection or
        /// an index for the rest.
        /// </summary>
        internal HistoryDrugUseEvaluationType DrugUseEvaluation {
            get {
                return GetDrugUseEvaluation();
            }
        }
        internal static int GetDrugUseEvaluationMinCount() {
            return 0;
        }
        internal static int GetDrugUseEvaluationMaxCount() {
            return 5;
        }
        internal int GetDrugUseEvaluationCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }
        internal bool HasDrugUseEvaluation() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }
        /// <summary>
        /// Creates a detached DrugUseEvaluation element wrapped as HistoryDrugUseEvaluationType.
        /// </summary>
        internal HistoryDrugUseEvaluationType NewDrugUseEvaluation() {
            return new HistoryDrugUseEvaluationType((XmlNode)domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th DrugUseEvaluation element; valid indexes run from 0 to
        /// DrugUseEvaluationCount minus 1.
        /// </summary>
        internal HistoryDrugUseEvaluationType GetDrugUseEvaluationAt(int index) {
            return new HistoryDrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
        }
        internal XmlNode GetStartingDrugUseEvaluationCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }
        internal XmlNode GetAdvancedDrugUseEvaluationCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
        }
        internal HistoryDrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new HistoryDrugUseEvaluationType(curNode);
        }
        internal HistoryDrugUseEvaluationType GetDrugUseEvaluation() {
            return GetDrugUseEvaluationAt(0);
        }
        internal void RemoveDrugUseEvaluationAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
        }
        /// <summary>
        /// Removes every DrugUseEvaluation by repeatedly deleting index 0; with five children the
        /// loop runs five times.
        /// </summary>
        internal void RemoveDrugUseEvaluation() {
            while (HasDrugUseEvaluation()) RemoveDrugUseEvaluationAt(0);
        }
        /// <summary>
        /// Appends a DrugUseEvaluation element; the bound of five is not checked here.
        /// </summary>
        internal XmlNode AddDrugUseEvaluation(HistoryDrugUseEvaluationType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
        }
        /// <summary>
        /// Inserts at index, shifting later DrugUseEvaluation siblings up.
        /// </summary>
        internal void InsertDrugUseEvaluationAt(HistoryDrugUseEvaluationType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }
        internal void ReplaceDrugUseEvaluationAt(HistoryDrugUseEvaluationType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }
        /// <summary>
        /// Enumerable view over DrugUseEvaluation wrappers.
        /// </summary>
        internal class DrugUseEvaluationCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DrugUseEvaluationEnumerator GetEnumerator() {
                return new DrugUseEvaluationEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over DrugUseEvaluation wrappers; with five children MoveNext succeeds for
        /// indexes 0 through 4 and fails at 5.
        /// </summary>
        internal class DrugUseEvaluationEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DrugUseEvaluationEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal HistoryDrugUseEvaluationType Current {
                get { return parent.GetDrugUseEvaluationAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                // Live count test, re-evaluated each step.
                return (nIndex < parent.DrugUseEvaluationCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the DrugCoverageStatusCode element</summary>
        ///<remarks>Identifies the coverage status of the dispensed medication.</remarks>
        internal static int DrugCoverageStatusCodeMinCount {
            get {
                // DrugCoverageStatusCode is optional.
                return 0;
            }
        }
        /// <summary>
        /// Up to five DrugCoverageStatusCode values are allowed, the only repeatable text-valued
        /// child here.
        /// </summary>
        internal static int DrugCoverageStatusCodeMaxCount {
            get {
                return 5;
            }
        }
        internal int DrugCoverageStatusCodeCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
            }
        }
        /// <summary>
        /// Returns only the first code as a DrugCoverageStatusCodeType value.
        /// </summary>
        internal DrugCoverageStatusCodeType DrugCoverageStatusCode {
            get {
                return GetDrugCoverageStatusCode();
            }
        }
        internal static int GetDrugCoverageStatusCodeMinCount() {
            return 0;
        }
        internal static int GetDrugCoverageStatusCodeMaxCount() {
            return 5;
        }
        internal int GetDrugCoverageStatusCodeCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }
        internal bool HasDrugCoverageStatusCode() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }
        /// <summary>
        /// Returns a new DrugCoverageStatusCodeType from its parameterless constructor; it is a
        /// value, not a node.
        /// </summary>
        internal DrugCoverageStatusCodeType NewDrugCoverageStatusCode() {
            return new DrugCoverageStatusCodeType();
        }
        /// <summary>
        /// Reads the index-th code via GetDomNodeValue and wraps it in a
        /// DrugCoverageStatusCodeType, detached from the XML.
        /// </summary>
        internal DrugCoverageStatusCodeType GetDrugCoverageStatusCodeAt(int index) {
            return new DrugCoverageStatusCodeType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
        }
        internal XmlNode GetStartingDrugCoverageStatusCodeCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }
        internal XmlNode GetAdvancedDrugCoverageStatusCodeCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range.
        /// </summary>
        internal DrugCoverageStatusCodeType GetDrugCoverageStatusCodeValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            // Wraps the cursor node's InnerText.
            return new DrugCoverageStatusCodeType(curNode.InnerText);
        }
        internal DrugCoverageStatusCodeType GetDrugCoverageStatusCode() {
            return GetDrugCoverageStatusCodeAt(0);
        }
        internal void RemoveDrugCoverageStatusCodeAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
        }
        /// <summary>
        /// Removes every code, deleting index 0 until none remain, unlike the single-valued text
        /// children that remove one.
        /// </summary>
        internal void RemoveDrugCoverageStatusCode() {
            while (HasDrugCoverageStatusCode()) RemoveDrugCoverageStatusCodeAt(0);
        }
        /// <summary>
        /// Appends the code text, or returns null and appends nothing when the value IsNull; the
        /// bound of five is not checked.
        /// </summary>
        internal XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType newValue) {
            if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
            return null;
        }
        /// <summary>
        /// Null values are skipped silently.
        /// </summary>
        internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
        }
        /// <summary>
        /// Writes ToString() at index with no IsNull test.
        /// </summary>
        internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
        }
        /// <summary>
        /// Enumerable view over DrugCoverageStatusCode values.
        /// </summary>
        internal class DrugCoverageStatusCodeCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal DrugCoverageStatusCodeEnumerator GetEnumerator() {
                return new DrugCoverageStatusCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over code values, read fresh on each Current.
        /// </summary>
        internal class DrugCoverageStatusCodeEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal DrugCoverageStatusCodeEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal DrugCoverageStatusCodeType Current {
                get { return parent.GetDrugCoverageStatusCodeAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.DrugCoverageStatusCodeCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the PriorAuthorizationStatus element</summary>
        ///<remarks>Describes the current status of the prior authorization for the dispensed medication.</remarks>
        internal static int PriorAuthorizationStatusMinCount {
            get {
                // PriorAuthorizationStatus is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one PriorAuthorizationStatus.
        /// </summary>
        internal static int PriorAuthorizationStatusMaxCount {
            get {
                return 1;
            }
        }
        internal int PriorAuthorizationStatusCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
            }
        }
        /// <summary>
        /// First PriorAuthorizationStatus as a value, not a node wrapper.
        /// </summary>
        internal PriorAuthorizationStatusType PriorAuthorizationStatus {
            get {
                return GetPriorAuthorizationStatus();
            }
        }
        internal static int GetPriorAuthorizationStatusMinCount() {
            return 0;
        }
        internal static int GetPriorAuthorizationStatusMaxCount() {
            return 1;
        }
        internal int GetPriorAuthorizationStatusCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }
        internal bool HasPriorAuthorizationStatus() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }
        /// <summary>
        /// Returns a new PriorAuthorizationStatusType value from its parameterless constructor.
        /// </summary>
        internal PriorAuthorizationStatusType NewPriorAuthorizationStatus() {
            return new PriorAuthorizationStatusType();
        }
        /// <summary>
        /// Reads the index-th status via GetDomNodeValue and wraps it, detached from the XML.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index) {
            return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
        }
        internal XmlNode GetStartingPriorAuthorizationStatusCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }
        internal XmlNode GetAdvancedPriorAuthorizationStatusCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range; otherwise the InnerText is wrapped.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new PriorAuthorizationStatusType(curNode.InnerText);
        }
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatus() {
            return GetPriorAuthorizationStatusAt(0);
        }
        internal void RemovePriorAuthorizationStatusAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
        }
        /// <summary>
        /// Removes only the first PriorAuthorizationStatus.
        /// </summary>
        internal void RemovePriorAuthorizationStatus() {
            RemovePriorAuthorizationStatusAt(0);
        }
        /// <summary>
        /// Appends the status text, or returns null and appends nothing when the value IsNull.
        /// </summary>
        internal XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue) {
            if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
            return null;
        }
        /// <summary>
        /// Null values are skipped silently.
        /// </summary>
        internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
        }
        /// <summary>
        /// Writes ToString() at index with no IsNull test.
        /// </summary>
        internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
        }
        /// <summary>
        /// Enumerable view over PriorAuthorizationStatus values.
        /// </summary>
        internal class PriorAuthorizationStatusCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal PriorAuthorizationStatusEnumerator GetEnumerator() {
                return new PriorAuthorizationStatusEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over PriorAuthorizationStatus values.
        /// </summary>
        internal class PriorAuthorizationStatusEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal PriorAuthorizationStatusEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal PriorAuthorizationStatusType Current {
                get { return parent.GetPriorAuthorizationStatusAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.PriorAuthorizationStatusCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the StructuredSIG element</summary>
        ///<remarks>Provides for structured representation of the signa.</remarks>
        internal static int StructuredSIGMinCount {
            get {
                // StructuredSIG is optional.
                return 0;
            }
        }
        internal static int StructuredSIGMaxCount {
            get {
                // int.MaxValue stands for no upper bound on StructuredSIG children.
                return int.MaxValue;
            }
        }
        /// <summary>
        /// Live DOM count of StructuredSIG children, which may be any size.
        /// </summary>
        internal int StructuredSIGCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
            }
        }
        /// <summary>
        /// Returns only the first StructuredSIG as SIGType.
        /// </summary>
        internal SIGType StructuredSIG {
            get {
                return GetStructuredSIG();
            }
        }
        internal static int GetStructuredSIGMinCount() {
            return 0;
        }
        /// <summary>
        /// Method form of the unbounded maximum, int.MaxValue as well.
        /// </summary>
        internal static int GetStructuredSIGMaxCount() {
            return int.MaxValue;
        }
        internal int GetStructuredSIGCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        internal bool HasStructuredSIG() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        /// <summary>
        /// Creates a detached StructuredSIG element wrapped as SIGType.
        /// </summary>
        internal SIGType NewStructuredSIG() {
            return new SIGType((XmlNode)domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th StructuredSIG element. Each call walks the children again, so a
        /// cursor loop avoids repeated lookups when there are many.
        /// </summary>
        internal SIGType GetStructuredSIGAt(int index) {
            return new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
        }
        /// <summary>
        /// Cursor start for StructuredSIG; with many children the cursor pair walks siblings in one
        /// pass.
        /// </summary>
        internal XmlNode GetStartingStructuredSIGCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        internal XmlNode GetAdvancedStructuredSIGCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
        }
        internal SIGType GetStructuredSIGValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new SIGType(curNode);
        }
        internal SIGType GetStructuredSIG() {
            return GetStructuredSIGAt(0);
        }
        internal void RemoveStructuredSIGAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
        }
        /// <summary>
        /// Removes every StructuredSIG by deleting index 0 while any remain, one pass per child.
        /// </summary>
        internal void RemoveStructuredSIG() {
            while (HasStructuredSIG()) RemoveStructuredSIGAt(0);
        }
        /// <summary>
        /// Appends a StructuredSIG element from the wrapper; with no upper bound there is nothing
        /// to check.
        /// </summary>
        internal XmlNode AddStructuredSIG(SIGType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
        }
        internal void InsertStructuredSIGAt(SIGType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }
        internal void ReplaceStructuredSIGAt(SIGType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }
        /// <summary>
        /// Enumerable view over StructuredSIG wrappers.
        /// </summary>
        internal class StructuredSIGCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal StructuredSIGEnumerator GetEnumerator() {
                return new StructuredSIGEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over StructuredSIG wrappers, each step costing a count and an indexed lookup.
        /// </summary>
        internal class StructuredSIGEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal StructuredSIGEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal SIGType Current {
                get { return parent.GetStructuredSIGAt(nIndex); }
            }

            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                // Live count test, so elements appended during a loop are still reached.
                return (nIndex < parent.StructuredSIGCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
        ///<summary>Wrapper for the HistorySource element</summary>
        ///<remarks>Describes a provider of this medication history data.</remarks>
        internal static int HistorySourceMinCount {
            get {
                // HistorySource is optional.
                return 0;
            }
        }
        /// <summary>
        /// At most one HistorySource.
        /// </summary>
        internal static int HistorySourceMaxCount {
            get {
                return 1;
            }
        }
        internal int HistorySourceCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
            }
        }
        /// <summary>
        /// First HistorySource as a HistorySourceType wrapper.
        /// </summary>
        internal HistorySourceType HistorySource {
            get {
                return GetHistorySource();
            }
        }
        internal static int GetHistorySourceMinCount() {
            return 0;
        }
        internal static int GetHistorySourceMaxCount() {
            return 1;
        }
        internal int GetHistorySourceCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
        }
        internal bool HasHistorySource() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
        }
        /// <summary>
        /// Creates a detached HistorySource element wrapped as HistorySourceType.
        /// </summary>
        internal HistorySourceType NewHistorySource() {
            return new HistorySourceType((XmlNode)domNode.OwnerDocument.CreateElement("HistorySource", "http://www.surescripts.com/messaging"));
        }
        /// <summary>
        /// Wraps the index-th HistorySource element.
        /// </summary>
        internal HistorySourceType GetHistorySourceAt(int index) {
            return new HistorySourceType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource", index));
        }
        internal XmlNode GetStartingHistorySourceCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource");
        }
        internal XmlNode GetAdvancedHistorySourceCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource", curNode);
        }
        /// <summary>
        /// Null cursor gives XmlException Out of range; otherwise the node is wrapped.
        /// </summary>
        internal HistorySourceType GetHistorySourceValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new XmlException("Out of range");
            }
            return new HistorySourceType(curNode);
        }
        internal HistorySourceType GetHistorySource() {
            return GetHistorySourceAt(0);
        }
        internal void RemoveHistorySourceAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HistorySource", index);
        }
        /// <summary>
        /// Removes only the first HistorySource.
        /// </summary>
        internal void RemoveHistorySource() {
            RemoveHistorySourceAt(0);
        }
        /// <summary>
        /// Appends a HistorySource element from the wrapper.
        /// </summary>
        internal XmlNode AddHistorySource(HistorySourceType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "HistorySource", newValue);
        }
        internal void InsertHistorySourceAt(HistorySourceType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "HistorySource", index, newValue);
        }
        /// <summary>
        /// Replaces the index-th HistorySource element.
        /// </summary>
        internal void ReplaceHistorySourceAt(HistorySourceType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "HistorySource", index, newValue);
        }
        /// <summary>
        /// Enumerable view over HistorySource wrappers.
        /// </summary>
        internal class HistorySourceCollection: System.Collections.IEnumerable {
            private HistoryDispensedMedicationType parent;
            internal HistoryDispensedMedicationType Parent { set { parent = value; }}

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            internal HistorySourceEnumerator GetEnumerator() {
                return new HistorySourceEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over HistorySource wrappers, the last of the 25 enumerator classes.
        /// </summary>
        internal class HistorySourceEnumerator: System.Collections.IEnumerator {
            private readonly HistoryDispensedMedicationType parent;
            private int nIndex;
            internal HistorySourceEnumerator(HistoryDispensedMedicationType par) { parent = par; nIndex = -1; }
            internal HistorySourceType Current {
                get { return parent.GetHistorySourceAt(nIndex); }
            }

            /// <summary>
            /// Rewinds to -1, so the next MoveNext starts again at index 0.
            /// </summary>
            public void Reset() { nIndex = -1; }
            public bool MoveNext() {
                nIndex++;
                // Live count test, as in every enumerator here.
                return (nIndex < parent.HistorySourceCount);
            }
            object System.Collections.IEnumerator.Current {
                get { return this.Current; }
            }
        }
    }
}
