/*
 * Wraps one XML element in the Surescripts messaging namespace and gives typed access to its
 * twenty-one named child elements: counting, presence tests, indexed and cursor-based reads, and
 * add, insert, replace and remove. Seven children (DrugDescription, DaysSupply, Directions, Note,
 * Substitutions, DrugCoverageStatusCode, PriorAuthorizationStatus) are handled as element text
 * through value objects, while the other fourteen are returned as wrapper objects built around
 * their own DOM nodes. Every read goes back to the DOM through the inherited Node helpers; this
 * class keeps no copy of any child. Each constructor passes its argument to the base Node and then
 * calls SetCollectionParents, so the per-child collection fields can only be enumerated once
 * construction has finished. AdjustPrefix walks every child kind in a fixed order and recurses
 * into the fourteen that have a wrapper type, and the nested enumerators re-read the live count on
 * every step.
 */
#pragma warning disable 219
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    using System.Xml;
    using System.Collections;
    
    /// <summary>
    /// Derives all tree access (domNode, DomChildCount, GetDomChildAt, AppendDomChild,
    /// AppendDomElement and the rest) from the shared Node base; the only state added here is the
    /// twenty-one collection views declared below, each bound to this instance.
    /// </summary>
    internal class OptionalDateMedicationType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
        
        /// <summary>
        /// Each collection field gets its own instance from its initializer, and C# runs field
        /// initializers before the base constructor, but the collection's parent stays null until
        /// SetCollectionParents runs in the constructor body. This one yields the DrugDescription
        /// children as an__105M values.
        /// </summary>
        internal OptionalDateMedicationType.DrugDescriptionCollection MyDrugDescriptions = new OptionalDateMedicationType.DrugDescriptionCollection();
        
        /// <summary>
        /// Yields DrugCoded children as DrugCodedType wrappers; with MinCount 0 an instance that
        /// has no such child enumerates nothing.
        /// </summary>
        internal OptionalDateMedicationType.DrugCodedCollection MyDrugCodeds = new OptionalDateMedicationType.DrugCodedCollection();
        
        /// <summary>
        /// Yields Quantity children as QuantityType wrappers; the declared bounds say exactly one,
        /// but enumeration returns however many the DOM actually holds.
        /// </summary>
        internal OptionalDateMedicationType.QuantityCollection MyQuantitys = new OptionalDateMedicationType.QuantityCollection();
        
        /// <summary>
        /// Yields DaysSupply children as n__3M text values; optional, at most one by the declared
        /// bounds.
        /// </summary>
        internal OptionalDateMedicationType.DaysSupplyCollection MyDaysSupplys = new OptionalDateMedicationType.DaysSupplyCollection();
        
        /// <summary>
        /// Yields Directions children as an__140M text values, read through GetDirectionsAt on each
        /// step.
        /// </summary>
        internal OptionalDateMedicationType.DirectionsCollection MyDirectionss = new OptionalDateMedicationType.DirectionsCollection();
        
        /// <summary>
        /// Yields Note children as an__210 text values; an absent Note gives an empty enumeration
        /// rather than an error.
        /// </summary>
        internal OptionalDateMedicationType.NoteCollection MyNotes = new OptionalDateMedicationType.NoteCollection();
        
        /// <summary>
        /// Yields Refills children as RefillsType node wrappers.
        /// </summary>
        internal OptionalDateMedicationType.RefillsCollection MyRefillss = new OptionalDateMedicationType.RefillsCollection();
        
        /// <summary>
        /// Yields Substitutions children as SubstitutionsType3 text values.
        /// </summary>
        internal OptionalDateMedicationType.SubstitutionsCollection MySubstitutionss = new OptionalDateMedicationType.SubstitutionsCollection();
        
        /// <summary>
        /// Yields WrittenDate children; this and the next six collections all produce DateType
        /// wrappers and differ only in the element name they look up.
        /// </summary>
        internal OptionalDateMedicationType.WrittenDateCollection MyWrittenDates = new OptionalDateMedicationType.WrittenDateCollection();
        
        /// <summary>
        /// Yields LastFillDate children as DateType wrappers.
        /// </summary>
        internal OptionalDateMedicationType.LastFillDateCollection MyLastFillDates = new OptionalDateMedicationType.LastFillDateCollection();
        
        /// <summary>
        /// Yields ExpirationDate children as DateType wrappers.
        /// </summary>
        internal OptionalDateMedicationType.ExpirationDateCollection MyExpirationDates = new OptionalDateMedicationType.ExpirationDateCollection();
        
        /// <summary>
        /// Yields EffectiveDate children as DateType wrappers.
        /// </summary>
        internal OptionalDateMedicationType.EffectiveDateCollection MyEffectiveDates = new OptionalDateMedicationType.EffectiveDateCollection();
        
        /// <summary>
        /// Yields PeriodEnd children as DateType wrappers.
        /// </summary>
        internal OptionalDateMedicationType.PeriodEndCollection MyPeriodEnds = new OptionalDateMedicationType.PeriodEndCollection();
        
        /// <summary>
        /// Yields DeliveredOnDate children as DateType wrappers.
        /// </summary>
        internal OptionalDateMedicationType.DeliveredOnDateCollection MyDeliveredOnDates = new OptionalDateMedicationType.DeliveredOnDateCollection();
        
        /// <summary>
        /// Yields DateValidated children as DateType wrappers.
        /// </summary>
        internal OptionalDateMedicationType.DateValidatedCollection MyDateValidateds = new OptionalDateMedicationType.DateValidatedCollection();
        
        /// <summary>
        /// Yields Diagnosis children as DiagnosisType2 wrappers; this is one of the four repeating
        /// kinds, so it can yield up to two items on a document that keeps its bounds.
        /// </summary>
        internal OptionalDateMedicationType.DiagnosisCollection MyDiagnosiss = new OptionalDateMedicationType.DiagnosisCollection();
        
        /// <summary>
        /// Yields the optional PriorAuthorization child as a PriorAuthorizationType wrapper.
        /// </summary>
        internal OptionalDateMedicationType.PriorAuthorizationCollection MyPriorAuthorizations = new OptionalDateMedicationType.PriorAuthorizationCollection();
        
        /// <summary>
        /// Yields DrugUseEvaluation children as DrugUseEvaluationType wrappers, up to five by the
        /// declared bounds.
        /// </summary>
        internal OptionalDateMedicationType.DrugUseEvaluationCollection MyDrugUseEvaluations = new OptionalDateMedicationType.DrugUseEvaluationCollection();
        
        /// <summary>
        /// Yields DrugCoverageStatusCode children as DrugCoverageStatusCodeType2 text values, up to
        /// five by the declared bounds.
        /// </summary>
        internal OptionalDateMedicationType.DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new OptionalDateMedicationType.DrugCoverageStatusCodeCollection();
        
        /// <summary>
        /// Yields the optional PriorAuthorizationStatus child as a PriorAuthorizationStatusType
        /// text value.
        /// </summary>
        internal OptionalDateMedicationType.PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new OptionalDateMedicationType.PriorAuthorizationStatusCollection();
        
        /// <summary>
        /// Yields StructuredSIG children as SIGType wrappers; the declared maximum is int.MaxValue,
        /// so this is the only collection with no practical upper bound.
        /// </summary>
        internal OptionalDateMedicationType.StructuredSIGCollection MyStructuredSIGs = new OptionalDateMedicationType.StructuredSIGCollection();
        
        #region Constructors
        
        /// <summary>
        /// Builds the wrapper from an XmlDocument; which node becomes domNode is decided by the
        /// base constructor, after which the collections are bound.
        /// </summary>
        internal OptionalDateMedicationType(System.Xml.XmlDocument doc) : 
                base(doc) {
            // Has to run after base(doc) so that every collection points at a fully built
            // instance; an enumerator taken from a collection whose parent is still null would
            // dereference null on its first MoveNext.
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Wraps an existing XmlNode, the same way this class wraps its own children elsewhere, for
        /// example new DrugCodedType(DomNode) inside AdjustPrefix.
        /// </summary>
        internal OptionalDateMedicationType(System.Xml.XmlNode node) : 
                base(node) {
            // Binds the twenty-one collections to this instance; without it foreach over any My…
            // field would reach a null parent.
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Builds the wrapper from another Node wrapper; the base constructor decides how the
        /// existing node is taken over.
        /// </summary>
        internal OptionalDateMedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
                base(node) {
            // Same parent binding as in the other constructors; every construction path ends with
            // this call.
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Creates the wrapper for a new element described by namespace URI, prefix and local name
        /// inside a library Document; the element itself is made by the base constructor.
        /// </summary>
        internal OptionalDateMedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            // Binds the collections only after the new element exists, for the same reason as in
            // the other constructors.
            this.SetCollectionParents();
        }
        #endregion
        
        #region AdjustPrefix
        /// <summary>
        /// Walks the children kind by kind in a fixed order (DrugDescription first, StructuredSIG
        /// last), not in document order. Each matching element gets InternalAdjustPrefix(node,
        /// true), and the fourteen kinds that have a wrapper type are also wrapped and given their
        /// own AdjustPrefix call so their subtrees are handled too. A child whose name or namespace
        /// matches none of the twenty-one pairs is never visited.
        /// </summary>
        internal override void AdjustPrefix() {
            // One cursor variable is reused by all twenty-one loops; each loop resets it with
            // GetDomFirstChild, so its value after one loop does not affect the next.
            System.Xml.XmlNode DomNode;
            // The loop shape is the same one the public cursor methods expose: GetDomFirstChild
            // starts it, GetDomNextChild moves on, and null ends it; with no DrugDescription child
            // the body never runs.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", DomNode)) {
                // DrugDescription holds plain text, so only the element itself is adjusted and
                // there is no recursive call.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
            }
            // DrugCoded has its own wrapper type, so this loop both adjusts the element and
            // descends into it.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Wraps the child in a temporary DrugCodedType only to call its AdjustPrefix; the
                // wrapper is discarded afterwards, and dropping this line would leave that
                // element's descendants untouched.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugCodedType(DomNode).AdjustPrefix();
            }
            // Quantity is a structured child, handled like DrugCoded.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Descends into the Quantity subtree through a throwaway QuantityType wrapper.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.QuantityType(DomNode).AdjustPrefix();
            }
            // DaysSupply is text-valued; the element is adjusted but nothing below it is visited.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
            }
            // Directions is text-valued; only the element itself is adjusted.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
            }
            // Note is text-valued; only the element itself is adjusted.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
            }
            // Refills is structured, so it is adjusted and then descended into.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into Refills through a temporary RefillsType wrapper.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.RefillsType(DomNode).AdjustPrefix();
            }
            // Substitutions is text-valued even though its value type is named like a structure;
            // there is no recursive call here.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
            }
            // The next seven loops (WrittenDate to DateValidated) differ only in the element name;
            // all of them use DateType for recursion.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Descends into WrittenDate; the DateType wrapper is created just for this call.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(DomNode).AdjustPrefix();
            }
            // LastFillDate, handled exactly like WrittenDate.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into LastFillDate through DateType.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(DomNode).AdjustPrefix();
            }
            // ExpirationDate, same pattern as the other date elements.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into ExpirationDate through DateType.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(DomNode).AdjustPrefix();
            }
            // EffectiveDate, same pattern as the other date elements.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into EffectiveDate through DateType.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(DomNode).AdjustPrefix();
            }
            // PeriodEnd, same pattern as the other date elements.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into PeriodEnd through DateType.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(DomNode).AdjustPrefix();
            }
            // DeliveredOnDate, same pattern as the other date elements.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into DeliveredOnDate through DateType.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(DomNode).AdjustPrefix();
            }
            // DateValidated, the last of the seven date elements.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into DateValidated through DateType.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DateType(DomNode).AdjustPrefix();
            }
            // Diagnosis may repeat (up to two by the declared bounds); the loop visits every
            // occurrence, not just the first.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Each Diagnosis occurrence gets its own DiagnosisType2 wrapper and its own
                // recursive AdjustPrefix.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DiagnosisType2(DomNode).AdjustPrefix();
            }
            // PriorAuthorization is optional and structured, so it is adjusted and then descended
            // into.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into PriorAuthorization through a temporary PriorAuthorizationType
                // wrapper.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.PriorAuthorizationType(DomNode).AdjustPrefix();
            }
            // DrugUseEvaluation may repeat up to five times; every occurrence is visited.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into each DrugUseEvaluation through its own wrapper.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.DrugUseEvaluationType(DomNode).AdjustPrefix();
            }
            // DrugCoverageStatusCode repeats but is text-valued, so each occurrence is adjusted
            // without recursion.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
            }
            // PriorAuthorizationStatus is text-valued; only the element itself is adjusted.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
            }
            // StructuredSIG is the unbounded repeating child, and the loop visits all of its
            // occurrences.
            for (DomNode = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); (DomNode != null); DomNode = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", DomNode)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode, true);
                // Recursion into each StructuredSIG goes through SIGType, the wrapper type whose
                // name differs from the element name.
                new GalraNo.Hie.Discrete.Parsing.Types.Surescripts106.SIGType(DomNode).AdjustPrefix();
            }
        }
        #endregion
        
        #region xsi:type Methods
        /// <summary>
        /// Marks this element with an xsi:type attribute naming OptionalDateMedicationType, for use
        /// where the element appears in place of a base schema type.
        /// </summary>
        internal void SetXsiType() {
            // The cast to XmlElement throws InvalidCastException if domNode is some other kind of
            // XmlNode, so this may only be called on a wrapper around an element.
            System.Xml.XmlElement elem = ((System.Xml.XmlElement)(this.domNode));
            // Uses the local-name plus namespace-URI overload of XmlElement.SetAttribute with the
            // XML Schema instance namespace, so the DOM chooses the prefix and a second call
            // overwrites the value instead of adding another attribute.
            elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "OptionalDateMedicationType");
        }
        #endregion
        
        #region Collection Property Parent Assignments
        /// <summary>
        /// Gives each collection a reference back to this instance; the enumerators read counts and
        /// items through that reference. All twenty-one fields must appear here, because a
        /// collection left out would keep a null parent.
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
            MyDiagnosiss.Parent = this;
            MyPriorAuthorizations.Parent = this;
            MyDrugUseEvaluations.Parent = this;
            MyDrugCoverageStatusCodes.Parent = this;
            MyPriorAuthorizationStatuss.Parent = this;
            MyStructuredSIGs.Parent = this;
        }
        #endregion
        
        #region DrugDescription Element Attributes
        /// <summary>
        /// Static schema bounds: a minimum and maximum of 1 say exactly one DrugDescription is
        /// expected. These are constants only; none of the add or insert methods in this section
        /// checks them.
        /// </summary>
        internal static int DrugDescriptionMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Upper bound of 1 for DrugDescription; GetDrugDescriptionMaxCount returns the same
        /// constant.
        /// </summary>
        internal static int DrugDescriptionMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counted from the DOM on every read, so the result changes as soon as an Add or Remove
        /// runs; DrugDescriptionEnumerator.MoveNext compares against this property.
        /// </summary>
        internal int DrugDescriptionCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_105_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__105M DrugDescription {
            // Always reads occurrence 0 through GetDrugDescriptionAt. It does not check the count
            // first, so when the element is absent the result is whatever GetDomChildAt yields for
            // index 0.
            get {
                return this.GetDrugDescriptionAt(0);
            }
        }
        #endregion
        
        #region DrugDescription Element Methods
        /// <summary>
        /// Method form of DrugDescriptionMinCount, returning the same constant 1.
        /// </summary>
        internal static int GetDrugDescriptionMinCount() {
            return 1;
        }
        
        /// <summary>
        /// Method form of DrugDescriptionMaxCount, returning the same constant 1.
        /// </summary>
        internal static int GetDrugDescriptionMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Same live count as the DrugDescriptionCount property.
        /// </summary>
        internal int GetDrugDescriptionCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        
        /// <summary>
        /// Presence test through HasDomChild; since the minimum is 1, false means this node is
        /// missing a required child.
        /// </summary>
        internal bool HasDrugDescription() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_105_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__105M NewDrugDescription() {
            // Returns an empty value object that is not attached to anything; the DOM changes only
            // when it is passed to AddDrugDescription or InsertDrugDescriptionAt.
            return new an__105M();
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_105_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__105M GetDrugDescriptionAt(int index) {
            // Finds the index-th DrugDescription child, reads it with GetDomNodeValue, and builds
            // an an__105M from the result; to change the stored text, use
            // ReplaceDrugDescriptionAt.
            return new an__105M(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
        }
        
        internal System.Xml.XmlNode GetStartingDrugDescriptionCursor() {
            // Starts a cursor walk at the first DrugDescription child; null means there is none,
            // the same end test AdjustPrefix uses.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        
        internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor(System.Xml.XmlNode curNode) {
            // Moves from curNode to the next DrugDescription sibling. For two children A and B, a
            // walk gives A, then B, then null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_105_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__105M GetDrugDescriptionValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor (the end of a walk, or a walk that never started) throws XmlException
            // "Out of range", so callers check for null before reading.
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Reads the cursor node's InnerText directly, whereas the indexed path goes through
            // GetDomNodeValue.
            return new an__105M(curNode.InnerText);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_105_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__105M GetDrugDescription() {
            // Method form of the DrugDescription property; both read occurrence 0.
            return this.GetDrugDescriptionAt(0);
        }
        
        internal void RemoveDrugDescriptionAt(int index) {
            // Deletes the index-th DrugDescription child; any later ones shift down, so removing
            // index 0 twice deletes the first two.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
        }
        
        internal void RemoveDrugDescription() {
            // Removes occurrence 0 only; with a maximum of 1 that is the whole set whenever the
            // document keeps its bounds.
            this.RemoveDrugDescriptionAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_105_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDrugDescription(an__105M newValue) {
            // A value whose IsNull() is true is skipped and null is returned without touching the
            // DOM; otherwise a DrugDescription element holding newValue.ToString() is appended.
            if ((newValue.IsNull() == false)) {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_105_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDrugDescriptionAt(an__105M newValue, int index) {
            if ((newValue.IsNull() == false)) {
                // Same IsNull filter as AddDrugDescription; a null value makes this a silent
                // no-op, otherwise the text element is placed at the given index.
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_105_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDrugDescriptionAt(an__105M newValue, int index) {
            // Overwrites the index-th DrugDescription with newValue.ToString(), keeping its
            // position among the siblings.
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
        }
        #endregion
        
        #region DrugCoded Element Attributes
        /// <summary>
        /// DrugCoded is optional (minimum 0), so an instance without it is valid and callers check
        /// HasDrugCoded before reading.
        /// </summary>
        internal static int DrugCodedMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one DrugCoded is expected; AddDrugCoded does not enforce this.
        /// </summary>
        internal static int DrugCodedMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of DrugCoded children, read again on every access.
        /// </summary>
        internal int DrugCodedCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCodedType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCodedType DrugCoded {
            // Delegates to GetDrugCodedAt(0) without a presence check, so for this optional child
            // the result when absent depends on GetDomChildAt.
            get {
                return this.GetDrugCodedAt(0);
            }
        }
        #endregion
        
        #region DrugCoded Element Methods
        /// <summary>
        /// Constant 0, matching DrugCodedMinCount.
        /// </summary>
        internal static int GetDrugCodedMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant 1, matching DrugCodedMaxCount.
        /// </summary>
        internal static int GetDrugCodedMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count, identical to the DrugCodedCount property.
        /// </summary>
        internal int GetDrugCodedCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        
        /// <summary>
        /// True when at least one DrugCoded child exists; use this before the DrugCoded property or
        /// GetDrugCoded.
        /// </summary>
        internal bool HasDrugCoded() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCodedType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCodedType NewDrugCoded() {
            // Creates a DrugCoded element in this node's owner document, in the messaging
            // namespace with no prefix, and wraps it. It is detached until passed to AddDrugCoded
            // or InsertDrugCodedAt, so it does not show up in this node's children before then.
            return new DrugCodedType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCodedType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCodedType GetDrugCodedAt(int index) {
            // Wraps the index-th DrugCoded child node itself rather than its text, unlike the text
            // accessors such as GetDrugDescriptionAt.
            return new DrugCodedType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
        }
        
        internal System.Xml.XmlNode GetStartingDrugCodedCursor() {
            // First DrugCoded child, or null if there is none; start of a cursor walk.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        
        internal System.Xml.XmlNode GetAdvancedDrugCodedCursor(System.Xml.XmlNode curNode) {
            // Next DrugCoded sibling after curNode, or null at the end.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCodedType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCodedType GetDrugCodedValueAtCursor(System.Xml.XmlNode curNode) {
            // Ends cursor walks safely: a null cursor is reported as XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node directly; no index lookup is involved, so a walk over n
            // children costs n steps instead of n indexed searches.
            return new DrugCodedType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCodedType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCodedType GetDrugCoded() {
            // Method form of the DrugCoded property; reads occurrence 0.
            return this.GetDrugCodedAt(0);
        }
        
        internal void RemoveDrugCodedAt(int index) {
            // Deletes the index-th DrugCoded child; later siblings of the same name move down one
            // index.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
        }
        
        internal void RemoveDrugCoded() {
            // Removes occurrence 0 only, which is the whole set for an element limited to one.
            this.RemoveDrugCodedAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCodedType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDrugCoded(DrugCodedType newValue) {
            // Passes the wrapper to AppendDomElement together with the element name and namespace;
            // unlike the text adders, there is no IsNull filter here.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCodedType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDrugCodedAt(DrugCodedType newValue, int index) {
            // Structured counterpart of InsertDrugDescriptionAt; there is no null-value filter,
            // and the wrapper is handed to InsertDomElementAt.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCodedType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index) {
            // Replaces the index-th DrugCoded child with the given wrapper through
            // ReplaceDomElementAt.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }
        #endregion
        
        #region Quantity Element Attributes
        /// <summary>
        /// Quantity is required: minimum 1.
        /// </summary>
        internal static int QuantityMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Quantity maximum 1; together with the minimum this means exactly one.
        /// </summary>
        internal static int QuantityMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of Quantity children; MoveNext in QuantityEnumerator reads this on each step.
        /// </summary>
        internal int QuantityCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = QuantityType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 1</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal QuantityType Quantity {
            // First Quantity via GetQuantityAt(0); no count check.
            get {
                return this.GetQuantityAt(0);
            }
        }
        #endregion
        
        #region Quantity Element Methods
        /// <summary>
        /// Constant minimum of 1.
        /// </summary>
        internal static int GetQuantityMinCount() {
            return 1;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetQuantityMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count, same as the QuantityCount property.
        /// </summary>
        internal int GetQuantityCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        
        /// <summary>
        /// False here means the required Quantity child is missing.
        /// </summary>
        internal bool HasQuantity() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = QuantityType</para><para>*** End Summary *** </para>
        /// </summary>
        internal QuantityType NewQuantity() {
            // Builds a detached Quantity element in the owner document and wraps it in
            // QuantityType; fill it in, then attach it with AddQuantity or InsertQuantityAt.
            return new QuantityType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = QuantityType</para><para>*** End Summary *** </para>
        /// </summary>
        internal QuantityType GetQuantityAt(int index) {
            // Wraps the index-th Quantity child node.
            return new QuantityType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
        }
        
        internal System.Xml.XmlNode GetStartingQuantityCursor() {
            // Cursor start: the first Quantity child, or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        
        internal System.Xml.XmlNode GetAdvancedQuantityCursor(System.Xml.XmlNode curNode) {
            // Cursor step: the next Quantity sibling after curNode, or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = QuantityType</para><para>*** End Summary *** </para>
        /// </summary>
        internal QuantityType GetQuantityValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as QuantityType.
            return new QuantityType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = QuantityType</para><para>*** End Summary *** </para>
        /// </summary>
        internal QuantityType GetQuantity() {
            // Reads occurrence 0, same as the Quantity property.
            return this.GetQuantityAt(0);
        }
        
        internal void RemoveQuantityAt(int index) {
            // Removes the index-th Quantity child; removing the only one leaves the node without
            // its required Quantity.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
        }
        
        internal void RemoveQuantity() {
            // Removes occurrence 0 only.
            this.RemoveQuantityAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = QuantityType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddQuantity(QuantityType newValue) {
            // Appends the wrapped element as a Quantity child through AppendDomElement and returns
            // the XmlNode that call produces.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = QuantityType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertQuantityAt(QuantityType newValue, int index) {
            // Inserts the wrapped element as a Quantity child at the given index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = QuantityType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceQuantityAt(QuantityType newValue, int index) {
            // Swaps the index-th Quantity for the given wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }
        #endregion

        #region DaysSupply Element Attributes
        /// <summary>
        /// DaysSupply is optional (minimum 0).
        /// </summary>
        internal static int DaysSupplyMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one DaysSupply is expected.
        /// </summary>
        internal static int DaysSupplyMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live DaysSupply count.
        /// </summary>
        internal int DaysSupplyCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = n_3_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal n__3M DaysSupply {
            // Text value of occurrence 0 as n__3M; absent-element behaviour follows GetDomChildAt
            // for index 0.
            get {
                return this.GetDaysSupplyAt(0);
            }
        }
        #endregion
        
        #region DaysSupply Element Methods
        /// <summary>
        /// Constant 0, matching DaysSupplyMinCount.
        /// </summary>
        internal static int GetDaysSupplyMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant 1, matching DaysSupplyMaxCount.
        /// </summary>
        internal static int GetDaysSupplyMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetDaysSupplyCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }
        
        /// <summary>
        /// Check this before reading the optional DaysSupply.
        /// </summary>
        internal bool HasDaysSupply() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = n_3_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal n__3M NewDaysSupply() {
            // Empty n__3M not tied to the DOM; write it with AddDaysSupply.
            return new n__3M();
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = n_3_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal n__3M GetDaysSupplyAt(int index) {
            // Reads the index-th DaysSupply through GetDomNodeValue and builds an n__3M from it.
            return new n__3M(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
        }
        
        internal System.Xml.XmlNode GetStartingDaysSupplyCursor() {
            // First DaysSupply child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }
        
        internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor(System.Xml.XmlNode curNode) {
            // Next DaysSupply sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = n_3_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal n__3M GetDaysSupplyValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor is rejected with XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Builds the value from the cursor node's InnerText.
            return new n__3M(curNode.InnerText);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = n_3_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal n__3M GetDaysSupply() {
            // Occurrence 0 in method form.
            return this.GetDaysSupplyAt(0);
        }
        
        internal void RemoveDaysSupplyAt(int index) {
            // Deletes the index-th DaysSupply child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
        }
        
        internal void RemoveDaysSupply() {
            // Removes occurrence 0 only.
            this.RemoveDaysSupplyAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = n_3_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDaysSupply(n__3M newValue) {
            // An IsNull() value is skipped and null returned; otherwise a DaysSupply element with
            // newValue.ToString() as its text is appended.
            if ((newValue.IsNull() == false)) {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = n_3_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDaysSupplyAt(n__3M newValue, int index) {
            if ((newValue.IsNull() == false)) {
                // No-op for an IsNull() value; otherwise inserts the text element at index.
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = n_3_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDaysSupplyAt(n__3M newValue, int index) {
            // Rewrites the index-th DaysSupply text with newValue.ToString().
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
        }
        #endregion
        
        #region Directions Element Attributes
        /// <summary>
        /// Directions is required (minimum 1).
        /// </summary>
        internal static int DirectionsMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Directions maximum 1, so exactly one is expected.
        /// </summary>
        internal static int DirectionsMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of Directions children.
        /// </summary>
        internal int DirectionsCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_140_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__140M Directions {
            // First Directions value via GetDirectionsAt(0).
            get {
                return this.GetDirectionsAt(0);
            }
        }
        #endregion
        
        #region Directions Element Methods
        /// <summary>
        /// Constant minimum of 1.
        /// </summary>
        internal static int GetDirectionsMinCount() {
            return 1;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetDirectionsMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count, same as the property.
        /// </summary>
        internal int GetDirectionsCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }
        
        /// <summary>
        /// False means the required Directions child is missing.
        /// </summary>
        internal bool HasDirections() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_140_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__140M NewDirections() {
            // New empty an__140M, not yet in the document.
            return new an__140M();
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_140_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__140M GetDirectionsAt(int index) {
            // Reads the index-th Directions text through GetDomNodeValue into an an__140M.
            return new an__140M(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
        }
        
        internal System.Xml.XmlNode GetStartingDirectionsCursor() {
            // First Directions child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }
        
        internal System.Xml.XmlNode GetAdvancedDirectionsCursor(System.Xml.XmlNode curNode) {
            // Next Directions sibling after curNode, or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_140_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__140M GetDirectionsValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Value built from the cursor node's InnerText.
            return new an__140M(curNode.InnerText);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_140_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__140M GetDirections() {
            // Occurrence 0 in method form.
            return this.GetDirectionsAt(0);
        }
        
        internal void RemoveDirectionsAt(int index) {
            // Deletes the index-th Directions child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
        }
        
        internal void RemoveDirections() {
            // Removes occurrence 0 only.
            this.RemoveDirectionsAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_140_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDirections(an__140M newValue) {
            // Appends only when newValue.IsNull() is false; otherwise returns null and changes
            // nothing.
            if ((newValue.IsNull() == false)) {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_140_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDirectionsAt(an__140M newValue, int index) {
            if ((newValue.IsNull() == false)) {
                // Inserts only non-null values; a null value is ignored without any error.
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_140_M</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDirectionsAt(an__140M newValue, int index) {
            // Writes newValue.ToString() over the index-th Directions child.
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
        }
        #endregion
        
        #region Note Element Attributes
        /// <summary>
        /// Note is optional (minimum 0).
        /// </summary>
        internal static int NoteMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one Note is expected.
        /// </summary>
        internal static int NoteMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of Note children; zero when the optional Note is absent.
        /// </summary>
        internal int NoteCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_210</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__210 Note {
            // First Note as an an__210 value.
            get {
                return this.GetNoteAt(0);
            }
        }
        #endregion
        
        #region Note Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetNoteMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetNoteMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetNoteCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }
        
        /// <summary>
        /// Check this before reading the optional Note.
        /// </summary>
        internal bool HasNote() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_210</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__210 NewNote() {
            // Empty an__210 not linked to the DOM.
            return new an__210();
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_210</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__210 GetNoteAt(int index) {
            // Reads the index-th Note through GetDomNodeValue into an an__210.
            return new an__210(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
        }
        
        internal System.Xml.XmlNode GetStartingNoteCursor() {
            // First Note child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }
        
        internal System.Xml.XmlNode GetAdvancedNoteCursor(System.Xml.XmlNode curNode) {
            // Next Note sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_210</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__210 GetNoteValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Value built from the cursor node's InnerText.
            return new an__210(curNode.InnerText);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_210</para><para>*** End Summary *** </para>
        /// </summary>
        internal an__210 GetNote() {
            // Occurrence 0 in method form.
            return this.GetNoteAt(0);
        }
        
        internal void RemoveNoteAt(int index) {
            // Deletes the index-th Note child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
        }
        
        internal void RemoveNote() {
            // Removes occurrence 0 only.
            this.RemoveNoteAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_210</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddNote(an__210 newValue) {
            // Skips IsNull() values and returns null; otherwise appends a Note element holding
            // newValue.ToString().
            if ((newValue.IsNull() == false)) {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_210</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertNoteAt(an__210 newValue, int index) {
            if ((newValue.IsNull() == false)) {
                // Ignores IsNull() values; otherwise inserts the Note text at index.
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = an_210</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceNoteAt(an__210 newValue, int index) {
            // Replaces the index-th Note's text with newValue.ToString().
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
        }
        #endregion
        
        #region Refills Element Attributes
        /// <summary>
        /// Refills is required (minimum 1).
        /// </summary>
        internal static int RefillsMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Refills maximum 1, so exactly one is expected.
        /// </summary>
        internal static int RefillsMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of Refills children.
        /// </summary>
        internal int RefillsCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = RefillsType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 1</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal RefillsType Refills {
            // First Refills as a RefillsType wrapper; no presence check.
            get {
                return this.GetRefillsAt(0);
            }
        }
        #endregion
        
        #region Refills Element Methods
        /// <summary>
        /// Constant minimum of 1.
        /// </summary>
        internal static int GetRefillsMinCount() {
            return 1;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetRefillsMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetRefillsCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        
        /// <summary>
        /// False means the required Refills child is missing.
        /// </summary>
        internal bool HasRefills() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = RefillsType</para><para>*** End Summary *** </para>
        /// </summary>
        internal RefillsType NewRefills() {
            // Creates a detached Refills element in the owner document, messaging namespace and no
            // prefix, wrapped as RefillsType; attach it with AddRefills or InsertRefillsAt.
            return new RefillsType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = RefillsType</para><para>*** End Summary *** </para>
        /// </summary>
        internal RefillsType GetRefillsAt(int index) {
            // Wraps the index-th Refills child node.
            return new RefillsType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
        }
        
        internal System.Xml.XmlNode GetStartingRefillsCursor() {
            // First Refills child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        
        internal System.Xml.XmlNode GetAdvancedRefillsCursor(System.Xml.XmlNode curNode) {
            // Next Refills sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = RefillsType</para><para>*** End Summary *** </para>
        /// </summary>
        internal RefillsType GetRefillsValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor is reported as XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as RefillsType.
            return new RefillsType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = RefillsType</para><para>*** End Summary *** </para>
        /// </summary>
        internal RefillsType GetRefills() {
            // Occurrence 0 in method form.
            return this.GetRefillsAt(0);
        }
        
        internal void RemoveRefillsAt(int index) {
            // Deletes the index-th Refills child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
        }
        
        internal void RemoveRefills() {
            // Removes occurrence 0 only.
            this.RemoveRefillsAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = RefillsType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddRefills(RefillsType newValue) {
            // Appends the wrapper as a Refills element through AppendDomElement; there is no
            // null-value filter.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = RefillsType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertRefillsAt(RefillsType newValue, int index) {
            // Inserts the wrapper as a Refills element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = RefillsType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceRefillsAt(RefillsType newValue, int index) {
            // Replaces the index-th Refills with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }
        #endregion

        #region Substitutions Element Attributes
        /// <summary>
        /// Substitutions is required (minimum 1).
        /// </summary>
        internal static int SubstitutionsMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Substitutions maximum 1, so exactly one is expected.
        /// </summary>
        internal static int SubstitutionsMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of Substitutions children.
        /// </summary>
        internal int SubstitutionsCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SubstitutionsType3</para><para>*** End Summary *** </para>
        /// </summary>
        internal SubstitutionsType3 Substitutions {
            // First Substitutions value as SubstitutionsType3; it is read from text, not wrapped
            // as a node.
            get {
                return this.GetSubstitutionsAt(0);
            }
        }
        #endregion
        
        #region Substitutions Element Methods
        /// <summary>
        /// Constant minimum of 1.
        /// </summary>
        internal static int GetSubstitutionsMinCount() {
            return 1;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetSubstitutionsMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetSubstitutionsCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }
        
        /// <summary>
        /// False means the required Substitutions child is missing.
        /// </summary>
        internal bool HasSubstitutions() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SubstitutionsType3</para><para>*** End Summary *** </para>
        /// </summary>
        internal SubstitutionsType3 NewSubstitutions() {
            // Returns a new SubstitutionsType3 from its parameterless constructor; unlike the
            // structured kinds, no element is created here.
            return new SubstitutionsType3();
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SubstitutionsType3</para><para>*** End Summary *** </para>
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsAt(int index) {
            // Reads the index-th Substitutions text through GetDomNodeValue and builds a
            // SubstitutionsType3 from it.
            return new SubstitutionsType3(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
        }
        
        internal System.Xml.XmlNode GetStartingSubstitutionsCursor() {
            // First Substitutions child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }
        
        internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor(System.Xml.XmlNode curNode) {
            // Next Substitutions sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SubstitutionsType3</para><para>*** End Summary *** </para>
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Value built from the cursor node's InnerText.
            return new SubstitutionsType3(curNode.InnerText);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SubstitutionsType3</para><para>*** End Summary *** </para>
        /// </summary>
        internal SubstitutionsType3 GetSubstitutions() {
            // Occurrence 0 in method form.
            return this.GetSubstitutionsAt(0);
        }
        
        internal void RemoveSubstitutionsAt(int index) {
            // Deletes the index-th Substitutions child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
        }
        
        internal void RemoveSubstitutions() {
            // Removes occurrence 0 only.
            this.RemoveSubstitutionsAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SubstitutionsType3</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddSubstitutions(SubstitutionsType3 newValue) {
            // Appends a Substitutions text element only for a value whose IsNull() is false;
            // returns null otherwise.
            if ((newValue.IsNull() == false)) {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SubstitutionsType3</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index) {
            if ((newValue.IsNull() == false)) {
                // Inserts the text element only for non-null values; a null value is silently
                // ignored.
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SubstitutionsType3</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index) {
            // Rewrites the index-th Substitutions text with newValue.ToString().
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
        }
        #endregion

        #region WrittenDate Element Attributes
        /// <summary>
        /// WrittenDate is optional (minimum 0).
        /// </summary>
        internal static int WrittenDateMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one WrittenDate is expected.
        /// </summary>
        internal static int WrittenDateMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of WrittenDate children only; the six other DateType children are counted
        /// separately by name.
        /// </summary>
        internal int WrittenDateCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType WrittenDate {
            // First WrittenDate as a DateType wrapper.
            get {
                return this.GetWrittenDateAt(0);
            }
        }
        #endregion
        
        #region WrittenDate Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetWrittenDateMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetWrittenDateMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetWrittenDateCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }
        
        /// <summary>
        /// Check this before reading the optional WrittenDate.
        /// </summary>
        internal bool HasWrittenDate() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType NewWrittenDate() {
            // Creates a detached element named WrittenDate; that name is what separates it from
            // the six other DateType children, since all seven share one wrapper type.
            return new DateType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetWrittenDateAt(int index) {
            // Wraps the index-th WrittenDate child node.
            return new DateType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingWrittenDateCursor() {
            // First WrittenDate child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedWrittenDateCursor(System.Xml.XmlNode curNode) {
            // Next WrittenDate sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetWrittenDateValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DateType.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetWrittenDate() {
            // Occurrence 0 in method form.
            return this.GetWrittenDateAt(0);
        }
        
        internal void RemoveWrittenDateAt(int index) {
            // Deletes the index-th WrittenDate child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
        }
        
        internal void RemoveWrittenDate() {
            // Removes occurrence 0 only.
            this.RemoveWrittenDateAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddWrittenDate(DateType newValue) {
            // Appends the DateType under the name WrittenDate; the same wrapper passed to
            // AddLastFillDate would be given the name LastFillDate.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertWrittenDateAt(DateType newValue, int index) {
            // Inserts the DateType as a WrittenDate element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceWrittenDateAt(DateType newValue, int index) {
            // Replaces the index-th WrittenDate with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }
        #endregion

        #region LastFillDate Element Attributes
        /// <summary>
        /// LastFillDate is optional (minimum 0).
        /// </summary>
        internal static int LastFillDateMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one LastFillDate is expected.
        /// </summary>
        internal static int LastFillDateMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of LastFillDate children.
        /// </summary>
        internal int LastFillDateCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType LastFillDate {
            // First LastFillDate as DateType.
            get {
                return this.GetLastFillDateAt(0);
            }
        }
        #endregion
        
        #region LastFillDate Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetLastFillDateMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetLastFillDateMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetLastFillDateCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        
        /// <summary>
        /// Check this before reading the optional LastFillDate.
        /// </summary>
        internal bool HasLastFillDate() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType NewLastFillDate() {
            // Detached element named LastFillDate, wrapped as DateType.
            return new DateType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetLastFillDateAt(int index) {
            // Wraps the index-th LastFillDate child node.
            return new DateType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingLastFillDateCursor() {
            // First LastFillDate child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedLastFillDateCursor(System.Xml.XmlNode curNode) {
            // Next LastFillDate sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetLastFillDateValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DateType.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetLastFillDate() {
            // Occurrence 0 in method form.
            return this.GetLastFillDateAt(0);
        }
        
        internal void RemoveLastFillDateAt(int index) {
            // Deletes the index-th LastFillDate child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
        }
        
        internal void RemoveLastFillDate() {
            // Removes occurrence 0 only.
            this.RemoveLastFillDateAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddLastFillDate(DateType newValue) {
            // Appends the DateType as a LastFillDate element.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertLastFillDateAt(DateType newValue, int index) {
            // Inserts the DateType as a LastFillDate element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceLastFillDateAt(DateType newValue, int index) {
            // Replaces the index-th LastFillDate with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }
        #endregion
        
        #region ExpirationDate Element Attributes
        /// <summary>
        /// ExpirationDate is optional (minimum 0).
        /// </summary>
        internal static int ExpirationDateMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one ExpirationDate is expected.
        /// </summary>
        internal static int ExpirationDateMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of ExpirationDate children.
        /// </summary>
        internal int ExpirationDateCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType ExpirationDate {
            // First ExpirationDate as DateType.
            get {
                return this.GetExpirationDateAt(0);
            }
        }
        #endregion
        
        #region ExpirationDate Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetExpirationDateMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetExpirationDateMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetExpirationDateCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        
        /// <summary>
        /// Check this before reading the optional ExpirationDate.
        /// </summary>
        internal bool HasExpirationDate() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType NewExpirationDate() {
            // Detached element named ExpirationDate, wrapped as DateType.
            return new DateType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetExpirationDateAt(int index) {
            // Wraps the index-th ExpirationDate child node.
            return new DateType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingExpirationDateCursor() {
            // First ExpirationDate child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode) {
            // Next ExpirationDate sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetExpirationDateValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DateType.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetExpirationDate() {
            // Occurrence 0 in method form.
            return this.GetExpirationDateAt(0);
        }
        
        internal void RemoveExpirationDateAt(int index) {
            // Deletes the index-th ExpirationDate child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
        }
        
        internal void RemoveExpirationDate() {
            // Removes occurrence 0 only.
            this.RemoveExpirationDateAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddExpirationDate(DateType newValue) {
            // Appends the DateType as an ExpirationDate element.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertExpirationDateAt(DateType newValue, int index) {
            // Inserts the DateType as an ExpirationDate element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceExpirationDateAt(DateType newValue, int index) {
            // Replaces the index-th ExpirationDate with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        #endregion
        
        #region EffectiveDate Element Attributes
        /// <summary>
        /// EffectiveDate is optional (minimum 0).
        /// </summary>
        internal static int EffectiveDateMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one EffectiveDate is expected.
        /// </summary>
        internal static int EffectiveDateMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of EffectiveDate children.
        /// </summary>
        internal int EffectiveDateCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType EffectiveDate {
            // First EffectiveDate as DateType.
            get {
                return this.GetEffectiveDateAt(0);
            }
        }
        #endregion
        
        #region EffectiveDate Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetEffectiveDateMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetEffectiveDateMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetEffectiveDateCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        
        /// <summary>
        /// Check this before reading the optional EffectiveDate.
        /// </summary>
        internal bool HasEffectiveDate() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType NewEffectiveDate() {
            // Detached element named EffectiveDate, wrapped as DateType.
            return new DateType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetEffectiveDateAt(int index) {
            // Wraps the index-th EffectiveDate child node.
            return new DateType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingEffectiveDateCursor() {
            // First EffectiveDate child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode) {
            // Next EffectiveDate sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetEffectiveDateValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DateType.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetEffectiveDate() {
            // Occurrence 0 in method form.
            return this.GetEffectiveDateAt(0);
        }
        
        internal void RemoveEffectiveDateAt(int index) {
            // Deletes the index-th EffectiveDate child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }
        
        internal void RemoveEffectiveDate() {
            // Removes occurrence 0 only.
            this.RemoveEffectiveDateAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddEffectiveDate(DateType newValue) {
            // Appends the DateType as an EffectiveDate element.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertEffectiveDateAt(DateType newValue, int index) {
            // Inserts the DateType as an EffectiveDate element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceEffectiveDateAt(DateType newValue, int index) {
            // Replaces the index-th EffectiveDate with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        #endregion
        
        #region PeriodEnd Element Attributes
        /// <summary>
        /// PeriodEnd is optional (minimum 0).
        /// </summary>
        internal static int PeriodEndMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one PeriodEnd is expected.
        /// </summary>
        internal static int PeriodEndMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of PeriodEnd children.
        /// </summary>
        internal int PeriodEndCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType PeriodEnd {
            // First PeriodEnd as DateType.
            get {
                return this.GetPeriodEndAt(0);
            }
        }
        #endregion
        
        #region PeriodEnd Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetPeriodEndMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetPeriodEndMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetPeriodEndCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }
        
        /// <summary>
        /// Check this before reading the optional PeriodEnd.
        /// </summary>
        internal bool HasPeriodEnd() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType NewPeriodEnd() {
            // Detached element named PeriodEnd, wrapped as DateType.
            return new DateType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetPeriodEndAt(int index) {
            // Wraps the index-th PeriodEnd child node.
            return new DateType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
        }
        
        internal System.Xml.XmlNode GetStartingPeriodEndCursor() {
            // First PeriodEnd child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }
        
        internal System.Xml.XmlNode GetAdvancedPeriodEndCursor(System.Xml.XmlNode curNode) {
            // Next PeriodEnd sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetPeriodEndValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DateType.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetPeriodEnd() {
            // Occurrence 0 in method form.
            return this.GetPeriodEndAt(0);
        }
        
        internal void RemovePeriodEndAt(int index) {
            // Deletes the index-th PeriodEnd child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
        }
        
        internal void RemovePeriodEnd() {
            // Removes occurrence 0 only.
            this.RemovePeriodEndAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddPeriodEnd(DateType newValue) {
            // Appends the DateType as a PeriodEnd element.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertPeriodEndAt(DateType newValue, int index) {
            // Inserts the DateType as a PeriodEnd element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplacePeriodEndAt(DateType newValue, int index) {
            // Replaces the index-th PeriodEnd with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }
        #endregion
        
        #region DeliveredOnDate Element Attributes
        /// <summary>
        /// DeliveredOnDate is optional (minimum 0).
        /// </summary>
        internal static int DeliveredOnDateMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one DeliveredOnDate is expected.
        /// </summary>
        internal static int DeliveredOnDateMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of DeliveredOnDate children.
        /// </summary>
        internal int DeliveredOnDateCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType DeliveredOnDate {
            // First DeliveredOnDate as DateType.
            get {
                return this.GetDeliveredOnDateAt(0);
            }
        }
        #endregion
        
        #region DeliveredOnDate Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetDeliveredOnDateMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetDeliveredOnDateMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetDeliveredOnDateCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }
        
        /// <summary>
        /// Check this before reading the optional DeliveredOnDate.
        /// </summary>
        internal bool HasDeliveredOnDate() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType NewDeliveredOnDate() {
            // Detached element named DeliveredOnDate, wrapped as DateType.
            return new DateType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetDeliveredOnDateAt(int index) {
            // Wraps the index-th DeliveredOnDate child node.
            return new DateType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor() {
            // First DeliveredOnDate child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor(System.Xml.XmlNode curNode) {
            // Next DeliveredOnDate sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetDeliveredOnDateValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DateType.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetDeliveredOnDate() {
            // Occurrence 0 in method form.
            return this.GetDeliveredOnDateAt(0);
        }
        
        internal void RemoveDeliveredOnDateAt(int index) {
            // Deletes the index-th DeliveredOnDate child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
        }
        
        internal void RemoveDeliveredOnDate() {
            // Removes occurrence 0 only.
            this.RemoveDeliveredOnDateAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDeliveredOnDate(DateType newValue) {
            // Appends the DateType as a DeliveredOnDate element.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDeliveredOnDateAt(DateType newValue, int index) {
            // Inserts the DateType as a DeliveredOnDate element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDeliveredOnDateAt(DateType newValue, int index) {
            // Replaces the index-th DeliveredOnDate with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }
        #endregion
        
        #region DateValidated Element Attributes
        /// <summary>
        /// DateValidated is optional (minimum 0).
        /// </summary>
        internal static int DateValidatedMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one DateValidated is expected.
        /// </summary>
        internal static int DateValidatedMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of DateValidated children.
        /// </summary>
        internal int DateValidatedCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType DateValidated {
            // First DateValidated as DateType.
            get {
                return this.GetDateValidatedAt(0);
            }
        }
        #endregion
        
        #region DateValidated Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetDateValidatedMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetDateValidatedMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetDateValidatedCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }
        
        /// <summary>
        /// Check this before reading the optional DateValidated.
        /// </summary>
        internal bool HasDateValidated() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType NewDateValidated() {
            // Detached element named DateValidated, wrapped as DateType.
            return new DateType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetDateValidatedAt(int index) {
            // Wraps the index-th DateValidated child node.
            return new DateType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
        }
        
        internal System.Xml.XmlNode GetStartingDateValidatedCursor() {
            // First DateValidated child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }
        
        internal System.Xml.XmlNode GetAdvancedDateValidatedCursor(System.Xml.XmlNode curNode) {
            // Next DateValidated sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetDateValidatedValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DateType.
            return new DateType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DateType GetDateValidated() {
            // Occurrence 0 in method form.
            return this.GetDateValidatedAt(0);
        }
        
        internal void RemoveDateValidatedAt(int index) {
            // Deletes the index-th DateValidated child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
        }
        
        internal void RemoveDateValidated() {
            // Removes occurrence 0 only.
            this.RemoveDateValidatedAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDateValidated(DateType newValue) {
            // Appends the DateType as a DateValidated element.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDateValidatedAt(DateType newValue, int index) {
            // Inserts the DateType as a DateValidated element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DateType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDateValidatedAt(DateType newValue, int index) {
            // Replaces the index-th DateValidated with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }
        #endregion
        
        #region Diagnosis Element Attributes
        /// <summary>
        /// Diagnosis is optional (minimum 0) and may repeat.
        /// </summary>
        internal static int DiagnosisMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// A maximum of 2 makes Diagnosis one of the four repeating kinds; AddDiagnosis does not
        /// refuse a third occurrence.
        /// </summary>
        internal static int DiagnosisMaxCount {
            get {
                return 2;
            }
        }
        
        /// <summary>
        /// Live count of Diagnosis children; with two present, valid indexes are 0 and 1.
        /// </summary>
        internal int DiagnosisCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DiagnosisType2</para><para>Reoccurring flag = true</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 2</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DiagnosisType2 Diagnosis {
            // Returns only the first Diagnosis; use GetDiagnosisAt, a cursor walk or MyDiagnosiss
            // to reach the second.
            get {
                return this.GetDiagnosisAt(0);
            }
        }
        #endregion
        
        #region Diagnosis Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetDiagnosisMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 2.
        /// </summary>
        internal static int GetDiagnosisMaxCount() {
            return 2;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetDiagnosisCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }
        
        /// <summary>
        /// True when at least one Diagnosis exists; RemoveDiagnosis also uses this as its loop
        /// test.
        /// </summary>
        internal bool HasDiagnosis() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DiagnosisType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DiagnosisType2 NewDiagnosis() {
            // Creates a detached Diagnosis element in the owner document, wrapped as
            // DiagnosisType2.
            return new DiagnosisType2(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DiagnosisType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DiagnosisType2 GetDiagnosisAt(int index) {
            // Wraps the index-th Diagnosis child node.
            return new DiagnosisType2(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
        }
        
        internal System.Xml.XmlNode GetStartingDiagnosisCursor() {
            // First Diagnosis child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }
        
        internal System.Xml.XmlNode GetAdvancedDiagnosisCursor(System.Xml.XmlNode curNode) {
            // Next Diagnosis sibling or null; with two children the walk ends after the second
            // step.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DiagnosisType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DiagnosisType2 GetDiagnosisValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DiagnosisType2.
            return new DiagnosisType2(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DiagnosisType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DiagnosisType2 GetDiagnosis() {
            // Occurrence 0 only, even when a second Diagnosis exists.
            return this.GetDiagnosisAt(0);
        }
        
        internal void RemoveDiagnosisAt(int index) {
            // Deletes the index-th Diagnosis; removing index 0 of two moves the former index 1 to
            // index 0.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
        }
        
        internal void RemoveDiagnosis() {
            // Unlike the single-occurrence kinds, this removes every Diagnosis. It keeps deleting
            // index 0 while any remain: with two children the count goes 2 to 1 to 0, and then
            // HasDiagnosis returns false. Deleting at a fixed index 0 is what makes the shifting
            // indexes harmless.
            while (this.HasDiagnosis()) {
                this.RemoveDiagnosisAt(0);
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DiagnosisType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDiagnosis(DiagnosisType2 newValue) {
            // Appends the wrapper as a Diagnosis element after the existing ones.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DiagnosisType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index) {
            // Inserts the wrapper as a Diagnosis element at index among the existing Diagnosis
            // siblings.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DiagnosisType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index) {
            // Replaces the index-th Diagnosis with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }
        #endregion

        #region PriorAuthorization Element Attributes
        /// <summary>
        /// PriorAuthorization is optional (minimum 0).
        /// </summary>
        internal static int PriorAuthorizationMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one PriorAuthorization is expected.
        /// </summary>
        internal static int PriorAuthorizationMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of PriorAuthorization children.
        /// </summary>
        internal int PriorAuthorizationCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationType</para><para>Reoccurring flag = false</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 1</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationType PriorAuthorization {
            // First PriorAuthorization as PriorAuthorizationType.
            get {
                return this.GetPriorAuthorizationAt(0);
            }
        }
        #endregion
        
        #region PriorAuthorization Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetPriorAuthorizationMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetPriorAuthorizationMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetPriorAuthorizationCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }
        
        /// <summary>
        /// Check this before reading the optional PriorAuthorization.
        /// </summary>
        internal bool HasPriorAuthorization() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationType NewPriorAuthorization() {
            // Detached PriorAuthorization element, wrapped as PriorAuthorizationType.
            return new PriorAuthorizationType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationAt(int index) {
            // Wraps the index-th PriorAuthorization child node.
            return new PriorAuthorizationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
        }
        
        internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor() {
            // First PriorAuthorization child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }
        
        internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor(System.Xml.XmlNode curNode) {
            // Next PriorAuthorization sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as PriorAuthorizationType.
            return new PriorAuthorizationType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorization() {
            // Occurrence 0 in method form.
            return this.GetPriorAuthorizationAt(0);
        }
        
        internal void RemovePriorAuthorizationAt(int index) {
            // Deletes the index-th PriorAuthorization child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
        }
        
        internal void RemovePriorAuthorization() {
            // Removes occurrence 0 only.
            this.RemovePriorAuthorizationAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddPriorAuthorization(PriorAuthorizationType newValue) {
            // Appends the wrapper as a PriorAuthorization element.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
            // Inserts the wrapper as a PriorAuthorization element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
            // Replaces the index-th PriorAuthorization with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }
        #endregion
        
        #region DrugUseEvaluation Element Attributes
        /// <summary>
        /// DrugUseEvaluation is optional (minimum 0) and repeating.
        /// </summary>
        internal static int DrugUseEvaluationMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// Up to five DrugUseEvaluation children are expected; the constant is not checked on add.
        /// </summary>
        internal static int DrugUseEvaluationMaxCount {
            get {
                return 5;
            }
        }
        
        /// <summary>
        /// Live count of DrugUseEvaluation children.
        /// </summary>
        internal int DrugUseEvaluationCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugUseEvaluationType</para><para>Reoccurring flag = true</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = 5</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugUseEvaluationType DrugUseEvaluation {
            // First DrugUseEvaluation only; use the indexed, cursor or collection access for the
            // rest.
            get {
                return this.GetDrugUseEvaluationAt(0);
            }
        }
        #endregion
        
        #region DrugUseEvaluation Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetDrugUseEvaluationMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 5.
        /// </summary>
        internal static int GetDrugUseEvaluationMaxCount() {
            return 5;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetDrugUseEvaluationCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }
        
        /// <summary>
        /// True while any DrugUseEvaluation remains; RemoveDrugUseEvaluation uses it as its stop
        /// test.
        /// </summary>
        internal bool HasDrugUseEvaluation() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugUseEvaluationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugUseEvaluationType NewDrugUseEvaluation() {
            // Detached DrugUseEvaluation element, wrapped as DrugUseEvaluationType.
            return new DrugUseEvaluationType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugUseEvaluationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index) {
            // Wraps the index-th DrugUseEvaluation child node.
            return new DrugUseEvaluationType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
        }
        
        internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor() {
            // First DrugUseEvaluation child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }
        
        internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor(System.Xml.XmlNode curNode) {
            // Next DrugUseEvaluation sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugUseEvaluationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as DrugUseEvaluationType.
            return new DrugUseEvaluationType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugUseEvaluationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluation() {
            // Occurrence 0 in method form.
            return this.GetDrugUseEvaluationAt(0);
        }
        
        internal void RemoveDrugUseEvaluationAt(int index) {
            // Deletes the index-th DrugUseEvaluation; later ones shift down one index.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
        }
        
        internal void RemoveDrugUseEvaluation() {
            // Clears every DrugUseEvaluation by deleting index 0 until none are left; with five
            // children the loop runs five times.
            while (this.HasDrugUseEvaluation()) {
                this.RemoveDrugUseEvaluationAt(0);
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugUseEvaluationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue) {
            // Appends the wrapper as a DrugUseEvaluation element.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugUseEvaluationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
            // Inserts the wrapper as a DrugUseEvaluation element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugUseEvaluationType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
            // Replaces the index-th DrugUseEvaluation with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }
        #endregion
        
        #region DrugCoverageStatusCode Element Attributes
        /// <summary>
        /// DrugCoverageStatusCode is optional (minimum 0) and repeating.
        /// </summary>
        internal static int DrugCoverageStatusCodeMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// Up to five DrugCoverageStatusCode values are expected.
        /// </summary>
        internal static int DrugCoverageStatusCodeMaxCount {
            get {
                return 5;
            }
        }
        
        /// <summary>
        /// Live count of DrugCoverageStatusCode children.
        /// </summary>
        internal int DrugCoverageStatusCodeCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCoverageStatusCodeType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode {
            // First code only, read as text into DrugCoverageStatusCodeType2.
            get {
                return this.GetDrugCoverageStatusCodeAt(0);
            }
        }
        #endregion
        
        #region DrugCoverageStatusCode Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetDrugCoverageStatusCodeMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 5.
        /// </summary>
        internal static int GetDrugCoverageStatusCodeMaxCount() {
            return 5;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetDrugCoverageStatusCodeCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }
        
        /// <summary>
        /// True while any DrugCoverageStatusCode remains; RemoveDrugCoverageStatusCode uses it as
        /// its stop test.
        /// </summary>
        internal bool HasDrugCoverageStatusCode() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCoverageStatusCodeType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode() {
            // New empty DrugCoverageStatusCodeType2 from its parameterless constructor; no element
            // is created.
            return new DrugCoverageStatusCodeType2();
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCoverageStatusCodeType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index) {
            // Reads the index-th code through GetDomNodeValue into a DrugCoverageStatusCodeType2.
            return new DrugCoverageStatusCodeType2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
        }
        
        internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor() {
            // First DrugCoverageStatusCode child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }
        
        internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor(System.Xml.XmlNode curNode) {
            // Next DrugCoverageStatusCode sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCoverageStatusCodeType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Value built from the cursor node's InnerText.
            return new DrugCoverageStatusCodeType2(curNode.InnerText);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCoverageStatusCodeType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode() {
            // Occurrence 0 in method form.
            return this.GetDrugCoverageStatusCodeAt(0);
        }
        
        internal void RemoveDrugCoverageStatusCodeAt(int index) {
            // Deletes the index-th code; later ones shift down.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
        }
        
        internal void RemoveDrugCoverageStatusCode() {
            // This is the only text-valued kind whose remove-all loops: it deletes index 0 until
            // HasDrugCoverageStatusCode is false, for example three passes for three codes.
            while (this.HasDrugCoverageStatusCode()) {
                this.RemoveDrugCoverageStatusCodeAt(0);
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCoverageStatusCodeType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue) {
            // Skips IsNull() values and returns null; otherwise appends a text element after any
            // existing codes.
            if ((newValue.IsNull() == false)) {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCoverageStatusCodeType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
            if ((newValue.IsNull() == false)) {
                // Ignores IsNull() values; otherwise inserts the code text at index.
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = DrugCoverageStatusCodeType2</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
            // Rewrites the index-th code with newValue.ToString().
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
        }
        #endregion

        #region PriorAuthorizationStatus Element Attributes
        /// <summary>
        /// PriorAuthorizationStatus is optional (minimum 0).
        /// </summary>
        internal static int PriorAuthorizationStatusMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most one PriorAuthorizationStatus is expected.
        /// </summary>
        internal static int PriorAuthorizationStatusMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of PriorAuthorizationStatus children.
        /// </summary>
        internal int PriorAuthorizationStatusCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationStatusType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationStatusType PriorAuthorizationStatus {
            // First status read as text into PriorAuthorizationStatusType.
            get {
                return this.GetPriorAuthorizationStatusAt(0);
            }
        }
        #endregion
        
        #region PriorAuthorizationStatus Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetPriorAuthorizationStatusMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant maximum of 1.
        /// </summary>
        internal static int GetPriorAuthorizationStatusMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetPriorAuthorizationStatusCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }
        
        /// <summary>
        /// Check this before reading the optional status.
        /// </summary>
        internal bool HasPriorAuthorizationStatus() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationStatusType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationStatusType NewPriorAuthorizationStatus() {
            // New empty PriorAuthorizationStatusType; no element is created.
            return new PriorAuthorizationStatusType();
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationStatusType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index) {
            // Reads the index-th status through GetDomNodeValue into a
            // PriorAuthorizationStatusType.
            return new PriorAuthorizationStatusType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
        }
        
        internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor() {
            // First PriorAuthorizationStatus child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }
        
        internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor(System.Xml.XmlNode curNode) {
            // Next PriorAuthorizationStatus sibling or null.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationStatusType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Value built from the cursor node's InnerText.
            return new PriorAuthorizationStatusType(curNode.InnerText);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationStatusType</para><para>*** End Summary *** </para>
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatus() {
            // Occurrence 0 in method form.
            return this.GetPriorAuthorizationStatusAt(0);
        }
        
        internal void RemovePriorAuthorizationStatusAt(int index) {
            // Deletes the index-th PriorAuthorizationStatus child.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
        }
        
        internal void RemovePriorAuthorizationStatus() {
            // Removes occurrence 0 only.
            this.RemovePriorAuthorizationStatusAt(0);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationStatusType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue) {
            // Appends only non-null values; an IsNull() value returns null with no change.
            if ((newValue.IsNull() == false)) {
                return this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
            }
            return null;
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationStatusType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
            if ((newValue.IsNull() == false)) {
                // Inserts only non-null values at index; a null value is ignored.
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = PriorAuthorizationStatusType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
            // Rewrites the index-th status with newValue.ToString().
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
        }
        #endregion

        #region StructuredSIG Element Attributes
        /// <summary>
        /// StructuredSIG is optional (minimum 0) and repeating.
        /// </summary>
        internal static int StructuredSIGMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// Returns int.MaxValue, the value this class uses where the summary gives the maximum as
        /// unbounded.
        /// </summary>
        internal static int StructuredSIGMaxCount {
            get {
                return int.MaxValue;
            }
        }
        
        /// <summary>
        /// Live count of StructuredSIG children.
        /// </summary>
        internal int StructuredSIGCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SIGType</para><para>Reoccurring flag = true</para><para>comments = Used to transmit an atomic or composite clinical information element</para><para>GroupElement = false</para><para>min count = 0</para><para>max count = Infinity</para><para>tabs = 2</para><para>*** End Summary *** </para>
        /// </summary>
        internal SIGType StructuredSIG {
            // First StructuredSIG only, wrapped as SIGType.
            get {
                return this.GetStructuredSIGAt(0);
            }
        }
        #endregion
        
        #region StructuredSIG Element Methods
        /// <summary>
        /// Constant minimum of 0.
        /// </summary>
        internal static int GetStructuredSIGMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Constant int.MaxValue, matching StructuredSIGMaxCount.
        /// </summary>
        internal static int GetStructuredSIGMaxCount() {
            return int.MaxValue;
        }
        
        /// <summary>
        /// Live count in method form.
        /// </summary>
        internal int GetStructuredSIGCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        
        /// <summary>
        /// True while any StructuredSIG remains; RemoveStructuredSIG uses it as its stop test.
        /// </summary>
        internal bool HasStructuredSIG() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SIGType</para><para>*** End Summary *** </para>
        /// </summary>
        internal SIGType NewStructuredSIG() {
            // Creates a detached element named StructuredSIG but wraps it as SIGType; the element
            // name, not the wrapper type, is what the accessors here look up.
            return new SIGType(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"))));
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SIGType</para><para>*** End Summary *** </para>
        /// </summary>
        internal SIGType GetStructuredSIGAt(int index) {
            // Wraps the index-th StructuredSIG child node as SIGType.
            return new SIGType(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
        }
        
        internal System.Xml.XmlNode GetStartingStructuredSIGCursor() {
            // First StructuredSIG child or null.
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        
        internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor(System.Xml.XmlNode curNode) {
            // Next StructuredSIG sibling or null; for long lists this walk avoids a fresh indexed
            // search per item.
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SIGType</para><para>*** End Summary *** </para>
        /// </summary>
        internal SIGType GetStructuredSIGValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor throws XmlException "Out of range".
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Wraps the cursor node as SIGType.
            return new SIGType(curNode);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SIGType</para><para>*** End Summary *** </para>
        /// </summary>
        internal SIGType GetStructuredSIG() {
            // Occurrence 0 in method form.
            return this.GetStructuredSIGAt(0);
        }
        
        internal void RemoveStructuredSIGAt(int index) {
            // Deletes the index-th StructuredSIG; later ones shift down one index.
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
        }
        
        internal void RemoveStructuredSIG() {
            // Removes every StructuredSIG by deleting index 0 until HasStructuredSIG is false, one
            // pass per child.
            while (this.HasStructuredSIG()) {
                this.RemoveStructuredSIGAt(0);
            }
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SIGType</para><para>*** End Summary *** </para>
        /// </summary>
        internal System.Xml.XmlNode AddStructuredSIG(SIGType newValue) {
            // Appends the SIGType as a StructuredSIG element after the existing ones.
            return this.AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SIGType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void InsertStructuredSIGAt(SIGType newValue, int index) {
            // Inserts the SIGType as a StructuredSIG element at index.
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }
        
        /// <summary>
        ///<para>*** Start Summary *** </para><para>type = SIGType</para><para>*** End Summary *** </para>
        /// </summary>
        internal void ReplaceStructuredSIGAt(SIGType newValue, int index) {
            // Replaces the index-th StructuredSIG with the wrapper.
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }
        #endregion
        
        #region Collection Classes
        /// <summary>
        /// Enumerable view over the DrugDescription children; it stores no items, only the owning
        /// instance, and each enumerator reads from the DOM through that owner.
        /// </summary>
        internal class DrugDescriptionCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Set only through Parent by SetCollectionParents; it is null until then.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            /// <summary>
            /// Write-only, so nothing outside can read the owner back from the collection.
            /// </summary>
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// The non-generic interface entry point; it returns the same typed enumerator as the
            /// internal GetEnumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// Each call makes a new enumerator starting before the first item, so two loops over
            /// the same collection do not share a position.
            /// </summary>
            internal OptionalDateMedicationType.DrugDescriptionEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DrugDescriptionEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Index-based enumerator over DrugDescription: it keeps only a position and asks the owner
        /// for the count and the item on every step.
        /// </summary>
        internal class DrugDescriptionEnumerator : System.Collections.IEnumerator {
            
            /// <summary>
            /// Position among the DrugDescription children; -1 means before the first.
            /// </summary>
            private int nIndex;

            /// <summary>
            /// Owner captured at creation; later changes to the collection's parent do not affect
            /// an existing enumerator.
            /// </summary>
            private readonly OptionalDateMedicationType parent;

            internal DrugDescriptionEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                // Starting at -1 makes the first MoveNext land on index 0.
                this.nIndex = -1;
            }
            
            internal an__105M Current {
                get {
                    // Fetches the item at the current index on each read; read before MoveNext, it
                    // passes -1 to GetDrugDescriptionAt.
                    return this.parent.GetDrugDescriptionAt(this.nIndex);
                }
            }

            public void Reset() {
                // Returns to the before-first position; the next MoveNext gives index 0 again.
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Increments first, then compares against the live count: with one child, the
                // first call gives 0 < 1 (true) and the second gives 1 < 1 (false).
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DrugDescriptionCount);
            }

            /// <summary>
            /// Boxes the typed Current for non-generic callers.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the DrugCoded children, bound to its owner by SetCollectionParents.
        /// </summary>
        internal class DrugCodedCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference; null until SetCollectionParents runs.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// Returns a fresh DrugCodedEnumerator positioned before the first item.
            /// </summary>
            internal OptionalDateMedicationType.DrugCodedEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DrugCodedEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over DrugCoded: the count is re-read on each MoveNext, and each Current
        /// wraps the node found at that index.
        /// </summary>
        internal class DrugCodedEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal DrugCodedEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DrugCodedType Current {
                get {
                    // Looks up the DrugCoded child at nIndex each time it is read.
                    return this.parent.GetDrugCodedAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // With DrugCoded absent the count is 0, so the first call gives 0 < 0 and a
                // foreach body never runs.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DrugCodedCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the Quantity children.
        /// </summary>
        internal class QuantityCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New QuantityEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.QuantityEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.QuantityEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over Quantity, reading count and items from the owner on demand.
        /// </summary>
        internal class QuantityEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts before the first item.
            /// </summary>
            internal QuantityEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal QuantityType Current {
                get {
                    // Wraps the Quantity child at the current index.
                    return this.parent.GetQuantityAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Compares the incremented index with QuantityCount as it is at this moment.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.QuantityCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the DaysSupply text values.
        /// </summary>
        internal class DaysSupplyCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New DaysSupplyEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.DaysSupplyEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DaysSupplyEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over DaysSupply values, each built from text on demand.
        /// </summary>
        internal class DaysSupplyEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal DaysSupplyEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal n__3M Current {
                get {
                    // Builds an n__3M from the DaysSupply text at the current index on every read.
                    return this.parent.GetDaysSupplyAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live DaysSupplyCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DaysSupplyCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the Directions text values.
        /// </summary>
        internal class DirectionsCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New DirectionsEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.DirectionsEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DirectionsEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over Directions.
        /// </summary>
        internal class DirectionsEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal DirectionsEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__140M Current {
                get {
                    // Reads the Directions text at the current index each time.
                    return this.parent.GetDirectionsAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live DirectionsCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DirectionsCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the Note text values.
        /// </summary>
        internal class NoteCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New NoteEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.NoteEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.NoteEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over Note.
        /// </summary>
        internal class NoteEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal NoteEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal an__210 Current {
                get {
                    // Reads the Note text at the current index each time.
                    return this.parent.GetNoteAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // With no Note present the first call gives 0 < 0 and stops immediately.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.NoteCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the Refills children.
        /// </summary>
        internal class RefillsCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New RefillsEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.RefillsEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.RefillsEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over Refills.
        /// </summary>
        internal class RefillsEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal RefillsEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal RefillsType Current {
                get {
                    // Wraps the Refills child at the current index.
                    return this.parent.GetRefillsAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live RefillsCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.RefillsCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the Substitutions text values.
        /// </summary>
        internal class SubstitutionsCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New SubstitutionsEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.SubstitutionsEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.SubstitutionsEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over Substitutions.
        /// </summary>
        internal class SubstitutionsEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal SubstitutionsEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal SubstitutionsType3 Current {
                get {
                    // Reads the Substitutions text at the current index each time.
                    return this.parent.GetSubstitutionsAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live SubstitutionsCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.SubstitutionsCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the WrittenDate children.
        /// </summary>
        internal class WrittenDateCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New WrittenDateEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.WrittenDateEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.WrittenDateEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over WrittenDate; it yields only elements with that name, never the
        /// other DateType children.
        /// </summary>
        internal class WrittenDateEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal WrittenDateEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Wraps the WrittenDate child at the current index.
                    return this.parent.GetWrittenDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live WrittenDateCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.WrittenDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the LastFillDate children.
        /// </summary>
        internal class LastFillDateCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New LastFillDateEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.LastFillDateEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.LastFillDateEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over LastFillDate.
        /// </summary>
        internal class LastFillDateEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal LastFillDateEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Wraps the LastFillDate child at the current index.
                    return this.parent.GetLastFillDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live LastFillDateCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.LastFillDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the ExpirationDate children.
        /// </summary>
        internal class ExpirationDateCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New ExpirationDateEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.ExpirationDateEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.ExpirationDateEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over ExpirationDate.
        /// </summary>
        internal class ExpirationDateEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal ExpirationDateEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Wraps the ExpirationDate child at the current index.
                    return this.parent.GetExpirationDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live ExpirationDateCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.ExpirationDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the EffectiveDate children.
        /// </summary>
        internal class EffectiveDateCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New EffectiveDateEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.EffectiveDateEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.EffectiveDateEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over EffectiveDate.
        /// </summary>
        internal class EffectiveDateEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal EffectiveDateEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Wraps the EffectiveDate child at the current index.
                    return this.parent.GetEffectiveDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live EffectiveDateCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.EffectiveDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the PeriodEnd children.
        /// </summary>
        internal class PeriodEndCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New PeriodEndEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.PeriodEndEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.PeriodEndEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over PeriodEnd.
        /// </summary>
        internal class PeriodEndEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal PeriodEndEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Wraps the PeriodEnd child at the current index.
                    return this.parent.GetPeriodEndAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live PeriodEndCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.PeriodEndCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the DeliveredOnDate children.
        /// </summary>
        internal class DeliveredOnDateCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New DeliveredOnDateEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.DeliveredOnDateEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DeliveredOnDateEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over DeliveredOnDate.
        /// </summary>
        internal class DeliveredOnDateEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal DeliveredOnDateEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Wraps the DeliveredOnDate child at the current index.
                    return this.parent.GetDeliveredOnDateAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live DeliveredOnDateCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DeliveredOnDateCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the DateValidated children.
        /// </summary>
        internal class DateValidatedCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New DateValidatedEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.DateValidatedEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DateValidatedEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over DateValidated.
        /// </summary>
        internal class DateValidatedEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal DateValidatedEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DateType Current {
                get {
                    // Wraps the DateValidated child at the current index.
                    return this.parent.GetDateValidatedAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live DateValidatedCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DateValidatedCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the repeating Diagnosis children.
        /// </summary>
        internal class DiagnosisCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New DiagnosisEnumerator per call, so nested loops over Diagnosis each keep their own
            /// position.
            /// </summary>
            internal OptionalDateMedicationType.DiagnosisEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DiagnosisEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over Diagnosis. Because positions are indexes into the current DOM,
        /// removing children during a loop shifts what later indexes refer to.
        /// </summary>
        internal class DiagnosisEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal DiagnosisEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DiagnosisType2 Current {
                get {
                    // Wraps the Diagnosis child at nIndex as it stands now. For example, with two
                    // children, if index 0 is removed after being read, the old second item moves
                    // to index 0 and the next MoveNext (1 < 1) ends the loop without visiting it.
                    return this.parent.GetDiagnosisAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // With two Diagnosis children: 0 < 2 true, 1 < 2 true, 2 < 2 false.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DiagnosisCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the PriorAuthorization children.
        /// </summary>
        internal class PriorAuthorizationCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New PriorAuthorizationEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.PriorAuthorizationEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.PriorAuthorizationEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over PriorAuthorization.
        /// </summary>
        internal class PriorAuthorizationEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal PriorAuthorizationEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal PriorAuthorizationType Current {
                get {
                    // Wraps the PriorAuthorization child at the current index.
                    return this.parent.GetPriorAuthorizationAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live PriorAuthorizationCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.PriorAuthorizationCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the repeating DrugUseEvaluation children.
        /// </summary>
        internal class DrugUseEvaluationCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New DrugUseEvaluationEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.DrugUseEvaluationEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DrugUseEvaluationEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over DrugUseEvaluation; adding children during a loop raises the count
        /// the next MoveNext sees, so the new items are visited too.
        /// </summary>
        internal class DrugUseEvaluationEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal DrugUseEvaluationEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DrugUseEvaluationType Current {
                get {
                    // Wraps the DrugUseEvaluation child at the current index.
                    return this.parent.GetDrugUseEvaluationAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // With five children MoveNext returns true for indexes 0 to 4 and false at 5.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DrugUseEvaluationCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the repeating DrugCoverageStatusCode values.
        /// </summary>
        internal class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New DrugCoverageStatusCodeEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.DrugCoverageStatusCodeEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.DrugCoverageStatusCodeEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over DrugCoverageStatusCode; each step builds a value from the current
        /// text.
        /// </summary>
        internal class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal DrugCoverageStatusCodeEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal DrugCoverageStatusCodeType2 Current {
                get {
                    // Reads the code text at the current index each time.
                    return this.parent.GetDrugCoverageStatusCodeAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live DrugCoverageStatusCodeCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.DrugCoverageStatusCodeCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the PriorAuthorizationStatus values.
        /// </summary>
        internal class PriorAuthorizationStatusCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New PriorAuthorizationStatusEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.PriorAuthorizationStatusEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.PriorAuthorizationStatusEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over PriorAuthorizationStatus.
        /// </summary>
        internal class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal PriorAuthorizationStatusEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal PriorAuthorizationStatusType Current {
                get {
                    // Reads the status text at the current index each time.
                    return this.parent.GetPriorAuthorizationStatusAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live PriorAuthorizationStatusCount.
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.PriorAuthorizationStatusCount);
            }

            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable view over the unbounded StructuredSIG children.
        /// </summary>
        internal class StructuredSIGCollection : System.Collections.IEnumerable {
            
            /// <summary>
            /// Owner reference assigned by SetCollectionParents.
            /// </summary>
            private OptionalDateMedicationType parent;
            
            internal OptionalDateMedicationType Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// Interface form that returns the typed enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }

            /// <summary>
            /// New StructuredSIGEnumerator per call.
            /// </summary>
            internal OptionalDateMedicationType.StructuredSIGEnumerator GetEnumerator() {
                return new OptionalDateMedicationType.StructuredSIGEnumerator(this.parent);
            }
        }

        /// <summary>
        /// Live enumerator over StructuredSIG. Each step does an indexed lookup, so for long lists
        /// the cursor methods walk siblings more directly.
        /// </summary>
        internal class StructuredSIGEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;

            private readonly OptionalDateMedicationType parent;

            /// <summary>
            /// Captures the owner and starts at -1.
            /// </summary>
            internal StructuredSIGEnumerator(OptionalDateMedicationType par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            internal SIGType Current {
                get {
                    // Wraps the StructuredSIG child at the current index as SIGType.
                    return this.parent.GetStructuredSIGAt(this.nIndex);
                }
            }

            public void Reset() {
                this.nIndex = -1;
            }

            public bool MoveNext() {
                // Advances and checks against the live StructuredSIGCount.
                this.nIndex = (this.nIndex + 1);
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
#pragma warning restore 219
