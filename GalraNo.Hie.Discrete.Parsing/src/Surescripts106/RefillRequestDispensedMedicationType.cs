/*
 * Wraps one XML element in the messaging namespace and gives typed access to its 22 kinds of child
 * elements. Three of them are required (drug description, quantity, directions); the rest are
 * optional, among them dates, diagnoses, evaluations and structured directions. Every accessor
 * finds children by node kind, namespace and local name through helpers inherited from Node, and
 * nothing is cached, so counts, values and wrappers are re-read from the DOM on each call.
 * Text-valued children are read into value objects and written back from their ToString output,
 * while structured children are handed out as Node-derived wrappers around the child element. Each
 * child name also has a nested collection and enumerator pair whose parent link every constructor
 * sets, and AdjustPrefix walks the same names in a fixed order to adjust prefixes down the tree.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using System.Xml;
using System.Xml.Schema;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    /// <summary>
    /// Each instance is a view over the DOM node that Node keeps in domNode, and child data lives
    /// only in that DOM. The only per-instance state added here is the 22 collection fields
    /// declared further down, and each of them must point back to this instance before it can be
    /// enumerated.
    /// </summary>
    internal class RefillRequestDispensedMedicationType : Node {
        /// <summary>
        /// Hands the XmlDocument to Node's constructor. Like the other three constructors, it ends
        /// by wiring the collection fields. Those fields already exist at this point because C#
        /// runs instance field initializers before the base constructor call.
        /// </summary>
        internal RefillRequestDispensedMedicationType(XmlDocument doc) : 
                base(doc) {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Hands an existing XmlNode to Node. SetXsiType later casts the wrapped node to
        /// XmlElement, so wrapping a non-element node limits what this instance can do.
        /// </summary>
        internal RefillRequestDispensedMedicationType(XmlNode node) : 
                base(node) {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Builds from another Node instance. The new instance gets its own 22 collection objects
        /// whose parent is the new instance, not the source, so enumerators from the two instances
        /// are independent objects.
        /// </summary>
        internal RefillRequestDispensedMedicationType(Node node) : 
                base(node) {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Passes document, namespace URI, prefix and local name to Node's constructor, then wires
        /// the collections exactly as the wrapping constructors do.
        /// </summary>
        internal RefillRequestDispensedMedicationType(Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Visits every child element under each of the 22 local names, one name at a time in the
        /// order written, and calls InternalAdjustPrefix on each. For the 15 structured names it
        /// also wraps the child and calls that type's AdjustPrefix, so the adjustment descends
        /// through the tree. The seven text-valued names stop at the child itself. Children with
        /// any other name or namespace are not visited.
        /// </summary>
        internal override void AdjustPrefix() {
            // Every loop here uses the same cursor pattern: start at the first matching child,
            // stop when the cursor is null, and step with GetDomNextChild from the current node.
            // Because of this, every DrugDescription child is visited, even if more are present
            // than the single one the bounds allow.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode)) {
                // DrugDescription is text-valued, so only the element itself is passed. The second
                // argument is true in every call made by this method.
                InternalAdjustPrefix(curNode, true);
            }
            // DrugCoded holds nested elements, so this loop needs a second step after the prefix
            // call on the child itself.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode)) {
                InternalAdjustPrefix(curNode, true);
                // A throwaway DrugCodedType wrapper is built over the same child so that its own
                // AdjustPrefix handles the grandchildren. The wrapper is not stored after the call
                // returns.
                new DrugCodedType(curNode).AdjustPrefix();
            }
            // Quantity is processed after DrugCoded and before DaysSupply. Each name's children
            // are handled as a group, not in their document order among siblings.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode)) {
                InternalAdjustPrefix(curNode, true);
                // Quantity is structured, so the recursion reaches its inner elements through
                // QuantityType, the same type GetQuantityAt returns.
                new QuantityType(curNode).AdjustPrefix();
            }
            // DaysSupply is read through n__3M values by the accessors below, so there are no
            // nested elements to recurse into.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            // Directions, like Note below it, is treated as text here, which matches the accessors
            // that read it through value objects.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            // Refills is visited after the text-valued Note and before Substitutions.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode)) {
                InternalAdjustPrefix(curNode, true);
                // Refills is wrapped as RefillsType3, the same type GetRefillsAt returns, so
                // prefix handling and reading view the child the same way.
                new RefillsType3(curNode).AdjustPrefix();
            }
            // Substitutions is text-valued in this type, unlike Refills just above, so only the
            // element's own prefix is adjusted.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            // The eight date children from WrittenDate to SoldDate all use DateType. Each of their
            // loops repeats the same two steps, and only the local name changes.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            // LastFillDate gets the same DateType recursion as WrittenDate. A missing LastFillDate
            // simply makes the loop run zero times.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            // ExpirationDate children, if present, are processed after LastFillDate and before
            // EffectiveDate.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            // EffectiveDate follows the same pattern; any number of matching children is handled,
            // not just the one the bounds allow.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            // PeriodEnd children are also recursed into as DateType.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            // DeliveredOnDate is the sixth of the eight date names.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            // DateValidated uses the same DateType recursion.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            // SoldDate is the last of the date names; after it come the diagnosis and
            // authorization children.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DateType(curNode).AdjustPrefix();
            }
            // The bounds allow up to two Diagnosis children, but this loop processes however many
            // are actually found.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DiagnosisType2(curNode).AdjustPrefix();
            }
            // PriorAuthorization is structured and recursed into through PriorAuthorizationType.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new PriorAuthorizationType(curNode).AdjustPrefix();
            }
            // Up to five DrugUseEvaluation children are allowed, and each one is recursed into
            // separately.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new DrugUseEvaluationType(curNode).AdjustPrefix();
            }
            // DrugCoverageStatusCode is text-valued, so no recursion follows, even though up to
            // five may occur.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            // PriorAuthorizationStatus, like DrugCoverageStatusCode, only has its own element
            // adjusted.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            // StructuredSIG has no upper bound, and this last loop wraps each one as SIGType and
            // recurses into it.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); (curNode != null); curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new SIGType(curNode).AdjustPrefix();
            }
        }
        
        /// <summary>
        /// Marks the wrapped element with an xsi:type attribute whose value is this type's name;
        /// xsi:type is how XML Schema instances name an element's type explicitly. Only that
        /// attribute is written, and no child is touched.
        /// </summary>
        internal void SetXsiType() {
            // The cast throws InvalidCastException if domNode is not an XmlElement. Call this only
            // on instances that wrap an element.
            System.Xml.XmlElement root = ((XmlElement)(domNode));
            // This SetAttribute overload takes the local name, the XML Schema instance namespace
            // URI and the value. It overwrites an existing attribute with that name and namespace
            // instead of adding a second one.
            root.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RefillRequestDispensedMedicationType");
        }

        /// <summary>
        /// Points every collection field at this instance, and all four constructors call it. A
        /// collection whose Parent was never set would hand out enumerators with a null parent, and
        /// the first MoveNext on such an enumerator would throw NullReferenceException.
        /// </summary>
        private void SetCollectionParents() {
            // The order of these assignments does not matter. Each one only stores a reference,
            // and no collection reads from its parent until it is enumerated.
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
            this.MySoldDates.Parent = this;
            this.MyDiagnosiss.Parent = this;
            this.MyPriorAuthorizations.Parent = this;
            this.MyDrugUseEvaluations.Parent = this;
            this.MyDrugCoverageStatusCodes.Parent = this;
            this.MyPriorAuthorizationStatuss.Parent = this;
            this.MyStructuredSIGs.Parent = this;
        }
        
        /// <summary>
        /// A thin enumerable over the DrugDescription children. It stores no items, only the
        /// parent, and each GetEnumerator call starts a fresh enumerator, so repeated or nested
        /// loops never share a position.
        /// </summary>
        internal class DrugDescriptionCollection : System.Collections.IEnumerable {
            /// <summary>
            /// Set through Parent by SetCollectionParents. It is read only when handed to a new
            /// enumerator.
            /// </summary>
            RefillRequestDispensedMedicationType parent;

            /// <summary>
            /// Write-only: with no getter, the parent can be replaced but not read back through the
            /// collection.
            /// </summary>
            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            /// <summary>
            /// The non-generic interface method forwards to the typed GetEnumerator, so both routes
            /// produce the same enumerator class.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            /// <summary>
            /// Captures the parent as it is at this moment. Changing Parent afterwards does not
            /// affect enumerators already handed out.
            /// </summary>
            internal DrugDescriptionEnumerator GetEnumerator() {
                return new DrugDescriptionEnumerator(parent);
            }
        }
        
        /// <summary>
        /// Walks DrugDescription children by index rather than by cursor. It asks the parent for
        /// the count on every step and for the item on every Current read.
        /// </summary>
        internal class DrugDescriptionEnumerator : System.Collections.IEnumerator {
            /// <summary>
            /// Readonly, so an enumerator stays tied to the instance it was created for.
            /// </summary>
            readonly RefillRequestDispensedMedicationType parent;

            /// <summary>
            /// Position among the DrugDescription children. The value -1 means before the first
            /// child, the state IEnumerator requires until the first MoveNext.
            /// </summary>
            int nIndex;

            internal DrugDescriptionEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                // Starting at -1 means the first MoveNext lands on index 0.
                nIndex = -1;
            }
            
            /// <summary>
            /// Builds a new value object from the child's text on every read. Reading Current twice
            /// gives two separate objects built from the same text.
            /// </summary>
            internal an__105M Current  {
                get {return parent.GetDrugDescriptionAt(nIndex);}
            }

            /// <summary>
            /// Only the index is rewound. Nothing about the DOM is cached, so a walk after Reset
            /// reflects any children added or removed in the meantime.
            /// </summary>
            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first, then compares with the live DrugDescriptionCount. With one child,
            /// the first call moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and
            /// returns false. Further calls keep incrementing, so Current does not become valid
            /// again until Reset.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.DrugDescriptionCount;
            }
            /// <summary>
            /// The untyped Current required by IEnumerator returns the same object the typed
            /// Current builds.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Same shape as the DrugDescription collection, except that its items are DrugCodedType
        /// wrappers over child elements rather than values read from text.
        /// </summary>
        internal class DrugCodedCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal DrugCodedEnumerator GetEnumerator() {
                return new DrugCodedEnumerator(parent);
            }
        }
        
        internal class DrugCodedEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal DrugCodedEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the child element at the current index in a new DrugCodedType. Since
            /// at most one DrugCoded is allowed, a typical walk yields zero or one item.
            /// </summary>
            internal DrugCodedType Current  {
                get {return parent.GetDrugCodedAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            /// <summary>
            /// If a DrugCoded child is removed during the walk, the recomputed count ends the loop
            /// rather than stepping past the end. For example, with one child removed after the
            /// first MoveNext, the next call compares 1 &lt; 0 and returns false.
            /// </summary>
            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.DrugCodedCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerates the required Quantity child. With bounds of exactly one, a well-formed parent
        /// yields one QuantityType.
        /// </summary>
        internal class QuantityCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal QuantityEnumerator GetEnumerator() {
                return new QuantityEnumerator(parent);
            }
        }
        
        internal class QuantityEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal QuantityEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// The item is fetched again from the current index on each read. If the child at that
            /// index has been replaced, the next read reflects the replacement.
            /// </summary>
            internal QuantityType Current  {
                get {return parent.GetQuantityAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.QuantityCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over the DaysSupply text children, typed as n__3M values.
        /// </summary>
        internal class DaysSupplyCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal DaysSupplyEnumerator GetEnumerator() {
                return new DaysSupplyEnumerator(parent);
            }
        }
        
        internal class DaysSupplyEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal DaysSupplyEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read turns the current child's value into a new n__3M. The value object is
            /// built from the text, not from the element.
            /// </summary>
            internal n__3M Current  {
                get {return parent.GetDaysSupplyAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // The count is re-read on every call. With no DaysSupply child, the first call
                // compares 0 < 0 and returns false, so a foreach over an element without one runs
                // zero times.
                nIndex++;
                return nIndex < parent.DaysSupplyCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over the Directions text children, which the bounds require exactly once.
        /// </summary>
        internal class DirectionsCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal DirectionsEnumerator GetEnumerator() {
                return new DirectionsEnumerator(parent);
            }
        }
        
        internal class DirectionsEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal DirectionsEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Yields an__140M values built from each Directions element's value.
            /// </summary>
            internal an__140M Current  {
                get {return parent.GetDirectionsAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // With a single Directions child, the loop runs exactly once: 0 < 1 is true, then
                // 1 < 1 is false.
                nIndex++;
                return nIndex < parent.DirectionsCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over the optional Note text child.
        /// </summary>
        internal class NoteCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal NoteEnumerator GetEnumerator() {
                return new NoteEnumerator(parent);
            }
        }
        
        internal class NoteEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal NoteEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Yields an__210 values. A note changed in the DOM between reads shows up on the next
            /// read, because nothing is held over.
            /// </summary>
            internal an__210 Current  {
                get {return parent.GetNoteAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // Ends the walk as soon as the index reaches NoteCount, which is zero when no Note
                // is present.
                nIndex++;
                return nIndex < parent.NoteCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over Refills children, each one handed out as a RefillsType3 element wrapper.
        /// </summary>
        internal class RefillsCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal RefillsEnumerator GetEnumerator() {
                return new RefillsEnumerator(parent);
            }
        }
        
        internal class RefillsEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal RefillsEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Wraps the Refills element at the current index, matching the type that AdjustPrefix
            /// recurses with.
            /// </summary>
            internal RefillsType3 Current  {
                get {return parent.GetRefillsAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // The Refills count is read from the DOM on every step, like every enumerator in
                // this type.
                nIndex++;
                return nIndex < parent.RefillsCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over Substitutions children, which this type treats as text values.
        /// </summary>
        internal class SubstitutionsCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal SubstitutionsEnumerator GetEnumerator() {
                return new SubstitutionsEnumerator(parent);
            }
        }
        
        internal class SubstitutionsEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal SubstitutionsEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Builds a SubstitutionsType3 from the element's value, unlike the Refills enumerator,
            /// which wraps the element itself.
            /// </summary>
            internal SubstitutionsType3 Current  {
                get {return parent.GetSubstitutionsAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // Stops once the index reaches SubstitutionsCount; the bounds allow at most one.
                nIndex++;
                return nIndex < parent.SubstitutionsCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over WrittenDate children, the first of eight collections that all yield
        /// DateType.
        /// </summary>
        internal class WrittenDateCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal WrittenDateEnumerator GetEnumerator() {
                return new WrittenDateEnumerator(parent);
            }
        }
        
        internal class WrittenDateEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal WrittenDateEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Wraps the WrittenDate element at the current index as a DateType.
            /// </summary>
            internal DateType Current  {
                get {return parent.GetWrittenDateAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // With no WrittenDate present, the first call already returns false.
                nIndex++;
                return nIndex < parent.WrittenDateCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over LastFillDate children as DateType wrappers.
        /// </summary>
        internal class LastFillDateCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal LastFillDateEnumerator GetEnumerator() {
                return new LastFillDateEnumerator(parent);
            }
        }
        
        internal class LastFillDateEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal LastFillDateEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the LastFillDate element at the current index.
            /// </summary>
            internal DateType Current  {
                get {return parent.GetLastFillDateAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.LastFillDateCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over ExpirationDate children as DateType wrappers.
        /// </summary>
        internal class ExpirationDateCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal ExpirationDateEnumerator GetEnumerator() {
                return new ExpirationDateEnumerator(parent);
            }
        }
        
        internal class ExpirationDateEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal ExpirationDateEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read looks up the ExpirationDate element at nIndex afresh.
            /// </summary>
            internal DateType Current  {
                get {return parent.GetExpirationDateAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.ExpirationDateCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over EffectiveDate children as DateType wrappers.
        /// </summary>
        internal class EffectiveDateCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal EffectiveDateEnumerator GetEnumerator() {
                return new EffectiveDateEnumerator(parent);
            }
        }
        
        internal class EffectiveDateEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal EffectiveDateEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the EffectiveDate element found at the current index.
            /// </summary>
            internal DateType Current  {
                get {return parent.GetEffectiveDateAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.EffectiveDateCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over PeriodEnd children as DateType wrappers.
        /// </summary>
        internal class PeriodEndCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal PeriodEndEnumerator GetEnumerator() {
                return new PeriodEndEnumerator(parent);
            }
        }
        
        internal class PeriodEndEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal PeriodEndEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the PeriodEnd element at the current index.
            /// </summary>
            internal DateType Current  {
                get {return parent.GetPeriodEndAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.PeriodEndCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over DeliveredOnDate children as DateType wrappers.
        /// </summary>
        internal class DeliveredOnDateCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal DeliveredOnDateEnumerator GetEnumerator() {
                return new DeliveredOnDateEnumerator(parent);
            }
        }
        
        internal class DeliveredOnDateEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal DeliveredOnDateEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the DeliveredOnDate element at the current index.
            /// </summary>
            internal DateType Current  {
                get {return parent.GetDeliveredOnDateAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.DeliveredOnDateCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over DateValidated children as DateType wrappers.
        /// </summary>
        internal class DateValidatedCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal DateValidatedEnumerator GetEnumerator() {
                return new DateValidatedEnumerator(parent);
            }
        }
        
        internal class DateValidatedEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal DateValidatedEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the DateValidated element at the current index.
            /// </summary>
            internal DateType Current  {
                get {return parent.GetDateValidatedAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.DateValidatedCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over SoldDate children, the last of the DateType collections.
        /// </summary>
        internal class SoldDateCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal SoldDateEnumerator GetEnumerator() {
                return new SoldDateEnumerator(parent);
            }
        }
        
        internal class SoldDateEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal SoldDateEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the SoldDate element at the current index.
            /// </summary>
            internal DateType Current  {
                get {return parent.GetSoldDateAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.SoldDateCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over Diagnosis children, the first collection here whose bounds allow more
        /// than one item.
        /// </summary>
        internal class DiagnosisCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal DiagnosisEnumerator GetEnumerator() {
                return new DiagnosisEnumerator(parent);
            }
        }
        
        internal class DiagnosisEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal DiagnosisEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the Diagnosis element at the current index as DiagnosisType2.
            /// </summary>
            internal DiagnosisType2 Current  {
                get {return parent.GetDiagnosisAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // With two Diagnosis children, successive calls return true (0 < 2), true (1 < 2)
                // and false (2 < 2), so foreach yields both in document order.
                nIndex++;
                return nIndex < parent.DiagnosisCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over PriorAuthorization children as PriorAuthorizationType wrappers.
        /// </summary>
        internal class PriorAuthorizationCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal PriorAuthorizationEnumerator GetEnumerator() {
                return new PriorAuthorizationEnumerator(parent);
            }
        }
        
        internal class PriorAuthorizationEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal PriorAuthorizationEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the PriorAuthorization element at the current index.
            /// </summary>
            internal PriorAuthorizationType Current  {
                get {return parent.GetPriorAuthorizationAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                nIndex++;
                return nIndex < parent.PriorAuthorizationCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over up to five DrugUseEvaluation children.
        /// </summary>
        internal class DrugUseEvaluationCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal DrugUseEvaluationEnumerator GetEnumerator() {
                return new DrugUseEvaluationEnumerator(parent);
            }
        }
        
        internal class DrugUseEvaluationEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal DrugUseEvaluationEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the DrugUseEvaluation element at the current index.
            /// </summary>
            internal DrugUseEvaluationType Current  {
                get {return parent.GetDrugUseEvaluationAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // With five children, MoveNext returns true for indexes 0 to 4 and false at 5. The
                // bound is not checked here, so a sixth child would also be yielded.
                nIndex++;
                return nIndex < parent.DrugUseEvaluationCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over DrugCoverageStatusCode text children, up to five by the bounds.
        /// </summary>
        internal class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal DrugCoverageStatusCodeEnumerator GetEnumerator() {
                return new DrugCoverageStatusCodeEnumerator(parent);
            }
        }
        
        internal class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal DrugCoverageStatusCodeEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Yields DrugCoverageStatusCodeType2 values built from each element's value rather
            /// than element wrappers.
            /// </summary>
            internal DrugCoverageStatusCodeType2 Current  {
                get {return parent.GetDrugCoverageStatusCodeAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // Stops when the index reaches the live DrugCoverageStatusCodeCount.
                nIndex++;
                return nIndex < parent.DrugCoverageStatusCodeCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over the optional PriorAuthorizationStatus text child.
        /// </summary>
        internal class PriorAuthorizationStatusCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal PriorAuthorizationStatusEnumerator GetEnumerator() {
                return new PriorAuthorizationStatusEnumerator(parent);
            }
        }
        
        internal class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal PriorAuthorizationStatusEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Yields PriorAuthorizationStatusType values read from the element's value.
            /// </summary>
            internal PriorAuthorizationStatusType Current  {
                get {return parent.GetPriorAuthorizationStatusAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // Returns false on the first call when no PriorAuthorizationStatus child exists.
                nIndex++;
                return nIndex < parent.PriorAuthorizationStatusCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// Enumerable over StructuredSIG children, the only name here with no upper bound.
        /// </summary>
        internal class StructuredSIGCollection : System.Collections.IEnumerable {
            RefillRequestDispensedMedicationType parent;

            internal RefillRequestDispensedMedicationType Parent {
                set { parent = value; }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
                
            internal StructuredSIGEnumerator GetEnumerator() {
                return new StructuredSIGEnumerator(parent);
            }
        }
        
        internal class StructuredSIGEnumerator : System.Collections.IEnumerator {
            readonly RefillRequestDispensedMedicationType parent;

            int nIndex;

            internal StructuredSIGEnumerator( RefillRequestDispensedMedicationType par ) {
                parent = par;
                nIndex = -1;
            }
            
            /// <summary>
            /// Each read wraps the StructuredSIG element at the current index as SIGType.
            /// </summary>
            internal SIGType Current  {
                get {return parent.GetStructuredSIGAt(nIndex);}
            }

            public void Reset() {
                nIndex = -1;
            }

            public bool MoveNext() {
                // Because the count is re-read on each step, appending a StructuredSIG during a
                // walk makes the loop reach it too.
                nIndex++;
                return nIndex < parent.StructuredSIGCount;
            }
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
        }
        
        /// <summary>
        /// One collection field per child name follows. Each is created by its initializer and then
        /// pointed at this instance by SetCollectionParents; foreach over a field walks the DOM
        /// children of that name.
        /// </summary>
        internal DrugDescriptionCollection MyDrugDescriptions=new DrugDescriptionCollection();
        
        internal DrugCodedCollection MyDrugCodeds=new DrugCodedCollection();
        
        internal QuantityCollection MyQuantitys=new QuantityCollection();
        
        internal DaysSupplyCollection MyDaysSupplys=new DaysSupplyCollection();
        
        internal DirectionsCollection MyDirectionss=new DirectionsCollection();
        
        internal NoteCollection MyNotes=new NoteCollection();
        
        /// <summary>
        /// Refills and Substitutions are neighbours here, yet their collections yield different
        /// kinds of item: element wrappers and text values.
        /// </summary>
        internal RefillsCollection MyRefillss=new RefillsCollection();
        
        internal SubstitutionsCollection MySubstitutionss=new SubstitutionsCollection();
        
        internal WrittenDateCollection MyWrittenDates=new WrittenDateCollection();
        
        internal LastFillDateCollection MyLastFillDates=new LastFillDateCollection();
        
        internal ExpirationDateCollection MyExpirationDates=new ExpirationDateCollection();
        
        internal EffectiveDateCollection MyEffectiveDates=new EffectiveDateCollection();
        
        internal PeriodEndCollection MyPeriodEnds=new PeriodEndCollection();
        
        internal DeliveredOnDateCollection MyDeliveredOnDates=new DeliveredOnDateCollection();
        
        internal DateValidatedCollection MyDateValidateds=new DateValidatedCollection();
        
        internal SoldDateCollection MySoldDates=new SoldDateCollection();
        
        internal DiagnosisCollection MyDiagnosiss=new DiagnosisCollection();
        
        internal PriorAuthorizationCollection MyPriorAuthorizations=new PriorAuthorizationCollection();
        
        internal DrugUseEvaluationCollection MyDrugUseEvaluations=new DrugUseEvaluationCollection();
        
        internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes=new DrugCoverageStatusCodeCollection();
        
        internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss=new PriorAuthorizationStatusCollection();
        
        /// <summary>
        /// The StructuredSIG collection can yield any number of items, since its maximum count is
        /// Int32.MaxValue.
        /// </summary>
        internal StructuredSIGCollection MyStructuredSIGs=new StructuredSIGCollection();
        
        /// <summary>
        /// Lower bound for DrugDescription children. The value 1 marks it as required. The add and
        /// insert methods do not read any of the bounds in this type, so keeping counts inside them
        /// is up to the caller.
        /// </summary>
        internal static int DrugDescriptionMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Upper bound of 1. Together with the minimum, exactly one DrugDescription is expected.
        /// </summary>
        internal static int DrugDescriptionMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counts the matching children directly in the DOM. If more than the maximum are present,
        /// the number returned is still the real count.
        /// </summary>
        internal int DrugDescriptionCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
            }
        }
        
        /// <summary>
        /// Shortcut for index 0. Because DrugDescription is required there is usually one child to
        /// read, but this does not check first.
        /// </summary>
        internal an__105M DrugDescription {
            get {
                return GetDrugDescriptionAt(0);
            }
        }
        
        /// <summary>
        /// Method form of DrugDescriptionMinCount, returning the same value.
        /// </summary>
        internal static int GetDrugDescriptionMinCount() {
            return 1;
        }
        
        /// <summary>
        /// Method form of DrugDescriptionMaxCount.
        /// </summary>
        internal static int GetDrugDescriptionMaxCount() {
            return 1;
        }
        
        /// <summary>
        /// Same lookup as the DrugDescriptionCount property.
        /// </summary>
        internal int GetDrugDescriptionCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        
        /// <summary>
        /// Tests for at least one matching child. Use it before reading index 0 on an element whose
        /// content is not known.
        /// </summary>
        internal bool HasDrugDescription() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        
        /// <summary>
        /// Returns an empty value object and does not touch the DOM. Fill it and pass it to
        /// AddDrugDescription or ReplaceDrugDescriptionAt to store it.
        /// </summary>
        internal an__105M NewDrugDescription() {
            return new an__105M();
        }
        
        /// <summary>
        /// Reads the value of the child at the given index and builds an an__105M from it. The
        /// result holds that value, not the element, so changing it does not change the document;
        /// write back with ReplaceDrugDescriptionAt.
        /// </summary>
        internal an__105M GetDrugDescriptionAt(int index) {
            return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
        }
        
        /// <summary>
        /// Starts a cursor walk, the same first step AdjustPrefix uses. A null return means there
        /// are no DrugDescription children.
        /// </summary>
        internal System.Xml.XmlNode GetStartingDrugDescriptionCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }
        
        /// <summary>
        /// Steps from the given node to the next DrugDescription sibling. A null return ends the
        /// walk.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
        }
        
        /// <summary>
        /// Reads a value at a cursor position without counting or indexing again.
        /// </summary>
        internal an__105M GetDrugDescriptionValueAtCursor(System.Xml.XmlNode curNode) {
            // A null cursor means the walk has ended. It is turned into an XmlException instead of
            // letting InnerText throw NullReferenceException.
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            // Uses InnerText, which concatenates all descendant text of the element, where
            // GetDrugDescriptionAt goes through GetDomNodeValue.
            return new an__105M(curNode.InnerText);
        }
        
        /// <summary>
        /// Method form of the DrugDescription property.
        /// </summary>
        internal an__105M GetDrugDescription() {
            return GetDrugDescriptionAt(0);
        }
        
        /// <summary>
        /// Removes the DrugDescription child at the given position among DrugDescription children
        /// only.
        /// </summary>
        internal void RemoveDrugDescriptionAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
        }
        
        /// <summary>
        /// Removes only the first DrugDescription, since at most one is expected. Call it only when
        /// HasDrugDescription is true, because index 0 is removed without checking.
        /// </summary>
        internal void RemoveDrugDescription() {
            RemoveDrugDescriptionAt(0);
        }
        
        /// <summary>
        /// Appends a new DrugDescription child holding the value's ToString output and returns the
        /// created node.
        /// </summary>
        internal System.Xml.XmlNode AddDrugDescription(an__105M newValue) {
            // A value reporting IsNull is skipped. For example, passing a fresh
            // NewDrugDescription() result that was never set, if it reports IsNull, appends
            // nothing and returns null.
            if ((newValue.IsNull() == false)) {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
            }
            else {
                // Callers can detect a skipped append by this null return.
                return null;
            }
        }
        
        /// <summary>
        /// Inserts a DrugDescription at the given position. A null value is skipped silently, with
        /// no return value to signal it.
        /// </summary>
        internal void InsertDrugDescriptionAt(an__105M newValue, int index) {
            // The same IsNull guard as AddDrugDescription.
            if ((newValue.IsNull() == false)) {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replaces the text of the child at the given index. There is no IsNull check here, so
        /// whatever ToString returns is written.
        /// </summary>
        internal void ReplaceDrugDescriptionAt(an__105M newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
        }
        
        /// <summary>
        /// DrugCoded is optional: the minimum is 0 and the maximum is 1.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
            }
        }
        
        /// <summary>
        /// Returns a wrapper for the first DrugCoded child. Check HasDrugCoded first, because index
        /// 0 is read unconditionally.
        /// </summary>
        internal DrugCodedType DrugCoded {
            get {
                return GetDrugCodedAt(0);
            }
        }
        
        internal static int GetDrugCodedMinCount() {
            return 0;
        }
        
        internal static int GetDrugCodedMaxCount() {
            return 1;
        }
        
        internal int GetDrugCodedCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        
        internal bool HasDrugCoded() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        
        /// <summary>
        /// Creates a detached DrugCoded element in the namespace, owned by the same document, and
        /// wraps it. The element is not in the tree until it is passed to AddDrugCoded,
        /// InsertDrugCodedAt or ReplaceDrugCodedAt.
        /// </summary>
        internal DrugCodedType NewDrugCoded() {
            return new DrugCodedType(domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
        }
        
        /// <summary>
        /// Wraps the child element itself rather than reading its text, so the returned
        /// DrugCodedType works with that element's own children.
        /// </summary>
        internal DrugCodedType GetDrugCodedAt(int index) {
            return new DrugCodedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
        }
        
        internal System.Xml.XmlNode GetStartingDrugCodedCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }
        
        internal System.Xml.XmlNode GetAdvancedDrugCodedCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
        }
        
        /// <summary>
        /// A null cursor ends the walk and raises XmlException. Any other node is wrapped as it is.
        /// </summary>
        internal DrugCodedType GetDrugCodedValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            return new DrugCodedType(curNode);
        }
        
        internal DrugCodedType GetDrugCoded() {
            return GetDrugCodedAt(0);
        }
        
        /// <summary>
        /// Removes by index among DrugCoded children only; other children are not counted.
        /// </summary>
        internal void RemoveDrugCodedAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
        }
        
        /// <summary>
        /// Removes only index 0. With the maximum of one, that is the whole content when the
        /// element is well formed.
        /// </summary>
        internal void RemoveDrugCoded() {
            RemoveDrugCodedAt(0);
        }
        
        /// <summary>
        /// Hands the whole wrapper to AppendDomElement with the namespace and name. Unlike
        /// text-valued adds, there is no IsNull test.
        /// </summary>
        internal System.Xml.XmlNode AddDrugCoded(DrugCodedType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
        }
        
        /// <summary>
        /// Inserts the wrapper's element under the DrugCoded name at the given index.
        /// </summary>
        internal void InsertDrugCodedAt(DrugCodedType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }
        
        /// <summary>
        /// Replaces the DrugCoded child at the index with the given wrapper's content.
        /// </summary>
        internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }
        
        /// <summary>
        /// Quantity is required, with exactly one expected.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
            }
        }
        
        /// <summary>
        /// Reads the first Quantity child. Because the minimum is 1, a well-formed parent always
        /// has it.
        /// </summary>
        internal QuantityType Quantity {
            get {
                return GetQuantityAt(0);
            }
        }
        
        internal static int GetQuantityMinCount() {
            return 1;
        }
        
        internal static int GetQuantityMaxCount() {
            return 1;
        }
        
        internal int GetQuantityCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        
        internal bool HasQuantity() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        
        /// <summary>
        /// Creates a detached Quantity element for filling in before it is added.
        /// </summary>
        internal QuantityType NewQuantity() {
            return new QuantityType(domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
        }
        
        /// <summary>
        /// Wraps the Quantity element at the given index, giving access to its nested content
        /// through QuantityType.
        /// </summary>
        internal QuantityType GetQuantityAt(int index) {
            return new QuantityType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
        }
        
        internal System.Xml.XmlNode GetStartingQuantityCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }
        
        internal System.Xml.XmlNode GetAdvancedQuantityCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor and otherwise wraps the node.
        /// </summary>
        internal QuantityType GetQuantityValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            return new QuantityType(curNode);
        }
        
        internal QuantityType GetQuantity() {
            return GetQuantityAt(0);
        }
        
        /// <summary>
        /// Removes the Quantity child at the given position.
        /// </summary>
        internal void RemoveQuantityAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
        }
        
        /// <summary>
        /// Removing the single required Quantity leaves the parent below its minimum until a new
        /// one is added.
        /// </summary>
        internal void RemoveQuantity() {
            RemoveQuantityAt(0);
        }
        
        /// <summary>
        /// Appends a Quantity element built from the wrapper and returns the resulting node.
        /// </summary>
        internal System.Xml.XmlNode AddQuantity(QuantityType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
        }
        
        internal void InsertQuantityAt(QuantityType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }
        
        /// <summary>
        /// Replacing in place keeps the Quantity child's position among its siblings, which
        /// removing and then adding would not.
        /// </summary>
        internal void ReplaceQuantityAt(QuantityType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }
        
        /// <summary>
        /// DaysSupply is optional, at most one, and text-valued through n__3M.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
            }
        }
        
        /// <summary>
        /// Reads index 0 as an n__3M value; check HasDaysSupply first.
        /// </summary>
        internal n__3M DaysSupply {
            get {
                return GetDaysSupplyAt(0);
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
        /// Returns an empty n__3M with no DOM effect.
        /// </summary>
        internal n__3M NewDaysSupply() {
            return new n__3M();
        }
        
        /// <summary>
        /// Builds the n__3M from the child's value, so the result is a detached snapshot of the
        /// text.
        /// </summary>
        internal n__3M GetDaysSupplyAt(int index) {
            return new n__3M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
        }
        
        internal System.Xml.XmlNode GetStartingDaysSupplyCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }
        
        internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
        }
        
        /// <summary>
        /// Reads DaysSupply at a cursor.
        /// </summary>
        internal n__3M GetDaysSupplyValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            // Uses InnerText of the cursor node as the source of the value.
            return new n__3M(curNode.InnerText);
        }
        
        internal n__3M GetDaysSupply() {
            return GetDaysSupplyAt(0);
        }
        
        internal void RemoveDaysSupplyAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
        }
        
        internal void RemoveDaysSupply() {
            RemoveDaysSupplyAt(0);
        }
        
        /// <summary>
        /// Appends only if the value is not null-flagged, and returns the new node or null.
        /// </summary>
        internal System.Xml.XmlNode AddDaysSupply(n__3M newValue) {
            if ((newValue.IsNull() == false)) {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
            }
            else {
                return null;
            }
        }
        
        /// <summary>
        /// Inserts the value's text at the index unless IsNull is true.
        /// </summary>
        internal void InsertDaysSupplyAt(n__3M newValue, int index) {
            if ((newValue.IsNull() == false)) {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Overwrites the text of the DaysSupply child at the index without an IsNull check.
        /// </summary>
        internal void ReplaceDaysSupplyAt(n__3M newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
        }
        
        /// <summary>
        /// Directions is required and single, like DrugDescription.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
            }
        }
        
        /// <summary>
        /// First Directions value, read as an__140M.
        /// </summary>
        internal an__140M Directions {
            get {
                return GetDirectionsAt(0);
            }
        }
        
        internal static int GetDirectionsMinCount() {
            return 1;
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
        /// An empty an__140M for building a value to store.
        /// </summary>
        internal an__140M NewDirections() {
            return new an__140M();
        }
        
        /// <summary>
        /// Reads the Directions child's value into a new an__140M.
        /// </summary>
        internal an__140M GetDirectionsAt(int index) {
            return new an__140M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
        }
        
        /// <summary>
        /// First cursor over Directions children, or null when there are none.
        /// </summary>
        internal System.Xml.XmlNode GetStartingDirectionsCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }
        
        internal System.Xml.XmlNode GetAdvancedDirectionsCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
        }
        
        internal an__140M GetDirectionsValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            // InnerText of the cursor node becomes the an__140M's source text.
            return new an__140M(curNode.InnerText);
        }
        
        internal an__140M GetDirections() {
            return GetDirectionsAt(0);
        }
        
        internal void RemoveDirectionsAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
        }
        
        internal void RemoveDirections() {
            RemoveDirectionsAt(0);
        }
        
        /// <summary>
        /// Stores the value's ToString text in a new Directions child. A null-flagged value adds
        /// nothing and yields null.
        /// </summary>
        internal System.Xml.XmlNode AddDirections(an__140M newValue) {
            if ((newValue.IsNull() == false)) {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
            }
            else {
                return null;
            }
        }
        
        /// <summary>
        /// Null-flagged values are ignored rather than inserted.
        /// </summary>
        internal void InsertDirectionsAt(an__140M newValue, int index) {
            if ((newValue.IsNull() == false)) {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Writes ToString of the value into the existing child at the index.
        /// </summary>
        internal void ReplaceDirectionsAt(an__140M newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
        }
        
        /// <summary>
        /// Note is optional and single, stored as an__210 text.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
            }
        }
        
        /// <summary>
        /// First Note as an__210; check HasNote first, since the child may be absent.
        /// </summary>
        internal an__210 Note {
            get {
                return GetNoteAt(0);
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
        /// An empty an__210 with no DOM effect.
        /// </summary>
        internal an__210 NewNote() {
            return new an__210();
        }
        
        /// <summary>
        /// Reads the Note child's value into a new an__210.
        /// </summary>
        internal an__210 GetNoteAt(int index) {
            return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
        }
        
        internal System.Xml.XmlNode GetStartingNoteCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }
        
        internal System.Xml.XmlNode GetAdvancedNoteCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
        }
        
        /// <summary>
        /// Cursor read for Note, with a null cursor raising XmlException.
        /// </summary>
        internal an__210 GetNoteValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            return new an__210(curNode.InnerText);
        }
        
        internal an__210 GetNote() {
            return GetNoteAt(0);
        }
        
        internal void RemoveNoteAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
        }
        
        internal void RemoveNote() {
            RemoveNoteAt(0);
        }
        
        /// <summary>
        /// Appends a Note when the value is not null-flagged, and returns null otherwise.
        /// </summary>
        internal System.Xml.XmlNode AddNote(an__210 newValue) {
            if ((newValue.IsNull() == false)) {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
            }
            else {
                return null;
            }
        }
        
        /// <summary>
        /// Insert is skipped for null-flagged values.
        /// </summary>
        internal void InsertNoteAt(an__210 newValue, int index) {
            if ((newValue.IsNull() == false)) {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replace writes the value's text without the IsNull test.
        /// </summary>
        internal void ReplaceNoteAt(an__210 newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
        }
        
        /// <summary>
        /// Refills is optional and single, and is handled as a structured RefillsType3.
        /// </summary>
        internal static int RefillsMinCount {
            get {
                return 0;
            }
        }
        
        internal static int RefillsMaxCount {
            get {
                return 1;
            }
        }
        
        internal int RefillsCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
            }
        }
        
        /// <summary>
        /// First Refills wrapper; check HasRefills before relying on it.
        /// </summary>
        internal RefillsType3 Refills {
            get {
                return GetRefillsAt(0);
            }
        }
        
        internal static int GetRefillsMinCount() {
            return 0;
        }
        
        internal static int GetRefillsMaxCount() {
            return 1;
        }
        
        internal int GetRefillsCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        
        internal bool HasRefills() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        
        /// <summary>
        /// Creates a detached Refills element in the owner document to fill before adding.
        /// </summary>
        internal RefillsType3 NewRefills() {
            return new RefillsType3(domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
        }
        
        /// <summary>
        /// Wraps the Refills element at the index rather than reading its text.
        /// </summary>
        internal RefillsType3 GetRefillsAt(int index) {
            return new RefillsType3(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
        }
        
        internal System.Xml.XmlNode GetStartingRefillsCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }
        
        internal System.Xml.XmlNode GetAdvancedRefillsCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
        }
        
        /// <summary>
        /// Wraps the cursor node as RefillsType3 after the null check.
        /// </summary>
        internal RefillsType3 GetRefillsValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            return new RefillsType3(curNode);
        }
        
        internal RefillsType3 GetRefills() {
            return GetRefillsAt(0);
        }
        
        internal void RemoveRefillsAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
        }
        
        /// <summary>
        /// Removes only the first Refills child.
        /// </summary>
        internal void RemoveRefills() {
            RemoveRefillsAt(0);
        }
        
        /// <summary>
        /// Appends the wrapper's element under the Refills name.
        /// </summary>
        internal System.Xml.XmlNode AddRefills(RefillsType3 newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
        }
        
        internal void InsertRefillsAt(RefillsType3 newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }
        
        /// <summary>
        /// Replaces the Refills child at the index with the wrapper's content.
        /// </summary>
        internal void ReplaceRefillsAt(RefillsType3 newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }
        
        /// <summary>
        /// Substitutions is optional and single, but text-valued, unlike the structured Refills.
        /// </summary>
        internal static int SubstitutionsMinCount {
            get {
                return 0;
            }
        }
        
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
        /// First Substitutions as a SubstitutionsType3 value.
        /// </summary>
        internal SubstitutionsType3 Substitutions {
            get {
                return GetSubstitutionsAt(0);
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
        /// Uses the parameterless constructor, unlike NewRefills, which creates an element. Nothing
        /// is added to the document.
        /// </summary>
        internal SubstitutionsType3 NewSubstitutions() {
            return new SubstitutionsType3();
        }
        
        /// <summary>
        /// Builds SubstitutionsType3 from the child's value, so it is a detached copy of the text.
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsAt(int index) {
            return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
        }
        
        internal System.Xml.XmlNode GetStartingSubstitutionsCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }
        
        internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
        }
        
        internal SubstitutionsType3 GetSubstitutionsValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            // Reads the cursor node's InnerText into a SubstitutionsType3.
            return new SubstitutionsType3(curNode.InnerText);
        }
        
        internal SubstitutionsType3 GetSubstitutions() {
            return GetSubstitutionsAt(0);
        }
        
        internal void RemoveSubstitutionsAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
        }
        
        internal void RemoveSubstitutions() {
            RemoveSubstitutionsAt(0);
        }
        
        /// <summary>
        /// Stores ToString of the value unless IsNull is true, in which case it returns null.
        /// </summary>
        internal System.Xml.XmlNode AddSubstitutions(SubstitutionsType3 newValue) {
            if ((newValue.IsNull() == false)) {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
            }
            else {
                return null;
            }
        }
        
        /// <summary>
        /// Skips null-flagged values on insert.
        /// </summary>
        internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index) {
            if ((newValue.IsNull() == false)) {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replace writes ToString without the IsNull test.
        /// </summary>
        internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
        }
        
        /// <summary>
        /// WrittenDate is optional and single. All eight date children use DateType and share these
        /// bounds of 0 and 1.
        /// </summary>
        internal static int WrittenDateMinCount {
            get {
                return 0;
            }
        }
        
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
        /// First WrittenDate wrapper; check HasWrittenDate first.
        /// </summary>
        internal DateType WrittenDate {
            get {
                return GetWrittenDateAt(0);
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
        /// Creates a detached WrittenDate element to fill before adding.
        /// </summary>
        internal DateType NewWrittenDate() {
            return new DateType(domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
        }
        
        /// <summary>
        /// Wraps the WrittenDate element at the index as a DateType.
        /// </summary>
        internal DateType GetWrittenDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingWrittenDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedWrittenDateCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
        }
        
        /// <summary>
        /// Cursor read for WrittenDate, raising XmlException when the cursor is null.
        /// </summary>
        internal DateType GetWrittenDateValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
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
        /// Removes only index 0; call it only when HasWrittenDate is true.
        /// </summary>
        internal void RemoveWrittenDate() {
            RemoveWrittenDateAt(0);
        }
        
        /// <summary>
        /// Appends the DateType's element under the WrittenDate name.
        /// </summary>
        internal System.Xml.XmlNode AddWrittenDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
        }
        
        /// <summary>
        /// Inserts at the given index among WrittenDate children.
        /// </summary>
        internal void InsertWrittenDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }
        
        /// <summary>
        /// Replaces the WrittenDate child at the index.
        /// </summary>
        internal void ReplaceWrittenDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }
        
        /// <summary>
        /// LastFillDate bounds are 0 and 1, as for every date child.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
            }
        }
        
        /// <summary>
        /// First LastFillDate wrapper; an absent child should be checked with HasLastFillDate
        /// first.
        /// </summary>
        internal DateType LastFillDate {
            get {
                return GetLastFillDateAt(0);
            }
        }
        
        internal static int GetLastFillDateMinCount() {
            return 0;
        }
        
        internal static int GetLastFillDateMaxCount() {
            return 1;
        }
        
        internal int GetLastFillDateCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        
        internal bool HasLastFillDate() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        
        /// <summary>
        /// A detached LastFillDate element in the same document.
        /// </summary>
        internal DateType NewLastFillDate() {
            return new DateType(domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
        }
        
        internal DateType GetLastFillDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingLastFillDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedLastFillDateCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
        }
        
        /// <summary>
        /// Cursor read for LastFillDate.
        /// </summary>
        internal DateType GetLastFillDateValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        
        internal DateType GetLastFillDate() {
            return GetLastFillDateAt(0);
        }
        
        internal void RemoveLastFillDateAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
        }
        
        /// <summary>
        /// Removes the first LastFillDate child only.
        /// </summary>
        internal void RemoveLastFillDate() {
            RemoveLastFillDateAt(0);
        }
        
        /// <summary>
        /// Appends a LastFillDate element from the DateType wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddLastFillDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
        }
        
        internal void InsertLastFillDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }
        
        internal void ReplaceLastFillDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }
        
        /// <summary>
        /// ExpirationDate bounds: optional, at most one.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
            }
        }
        
        /// <summary>
        /// First ExpirationDate wrapper.
        /// </summary>
        internal DateType ExpirationDate {
            get {
                return GetExpirationDateAt(0);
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
        /// A detached ExpirationDate element to fill before adding.
        /// </summary>
        internal DateType NewExpirationDate() {
            return new DateType(domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
        }
        
        internal DateType GetExpirationDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingExpirationDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
        }
        
        /// <summary>
        /// Cursor read for ExpirationDate, raising XmlException on a null cursor.
        /// </summary>
        internal DateType GetExpirationDateValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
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
        /// Removes only the first ExpirationDate child.
        /// </summary>
        internal void RemoveExpirationDate() {
            RemoveExpirationDateAt(0);
        }
        
        /// <summary>
        /// Appends an ExpirationDate element from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddExpirationDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
        }
        
        internal void InsertExpirationDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        
        internal void ReplaceExpirationDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }
        
        /// <summary>
        /// EffectiveDate bounds: optional, at most one.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
            }
        }
        
        /// <summary>
        /// First EffectiveDate wrapper; check HasEffectiveDate first.
        /// </summary>
        internal DateType EffectiveDate {
            get {
                return GetEffectiveDateAt(0);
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
        /// A detached EffectiveDate element in the owner document.
        /// </summary>
        internal DateType NewEffectiveDate() {
            return new DateType(domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
        }
        
        internal DateType GetEffectiveDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingEffectiveDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
        }
        
        /// <summary>
        /// Cursor read for EffectiveDate.
        /// </summary>
        internal DateType GetEffectiveDateValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            return new DateType(curNode);
        }
        
        internal DateType GetEffectiveDate() {
            return GetEffectiveDateAt(0);
        }
        
        internal void RemoveEffectiveDateAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }
        
        /// <summary>
        /// Removes only index 0 of EffectiveDate.
        /// </summary>
        internal void RemoveEffectiveDate() {
            RemoveEffectiveDateAt(0);
        }
        
        /// <summary>
        /// Appends an EffectiveDate element from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddEffectiveDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }
        
        internal void InsertEffectiveDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        
        internal void ReplaceEffectiveDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }
        
        /// <summary>
        /// PeriodEnd bounds: optional, at most one.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
            }
        }
        
        /// <summary>
        /// First PeriodEnd wrapper.
        /// </summary>
        internal DateType PeriodEnd {
            get {
                return GetPeriodEndAt(0);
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
        /// A detached PeriodEnd element to fill before adding.
        /// </summary>
        internal DateType NewPeriodEnd() {
            return new DateType(domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
        }
        
        internal DateType GetPeriodEndAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
        }
        
        internal System.Xml.XmlNode GetStartingPeriodEndCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }
        
        internal System.Xml.XmlNode GetAdvancedPeriodEndCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
        }
        
        /// <summary>
        /// Cursor read for PeriodEnd.
        /// </summary>
        internal DateType GetPeriodEndValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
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
        /// Removes only the first PeriodEnd child.
        /// </summary>
        internal void RemovePeriodEnd() {
            RemovePeriodEndAt(0);
        }
        
        /// <summary>
        /// Appends a PeriodEnd element from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddPeriodEnd(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
        }
        
        internal void InsertPeriodEndAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }
        
        internal void ReplacePeriodEndAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }
        
        /// <summary>
        /// DeliveredOnDate bounds: optional, at most one.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
            }
        }
        
        /// <summary>
        /// First DeliveredOnDate wrapper.
        /// </summary>
        internal DateType DeliveredOnDate {
            get {
                return GetDeliveredOnDateAt(0);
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
        /// A detached DeliveredOnDate element in the same document.
        /// </summary>
        internal DateType NewDeliveredOnDate() {
            return new DateType(domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
        }
        
        internal DateType GetDeliveredOnDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
        }
        
        /// <summary>
        /// Cursor read for DeliveredOnDate.
        /// </summary>
        internal DateType GetDeliveredOnDateValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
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
        /// Removes only the first DeliveredOnDate child.
        /// </summary>
        internal void RemoveDeliveredOnDate() {
            RemoveDeliveredOnDateAt(0);
        }
        
        /// <summary>
        /// Appends a DeliveredOnDate element from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddDeliveredOnDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
        }
        
        internal void InsertDeliveredOnDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }
        
        internal void ReplaceDeliveredOnDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }
        
        /// <summary>
        /// DateValidated bounds: optional, at most one.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
            }
        }
        
        /// <summary>
        /// First DateValidated wrapper.
        /// </summary>
        internal DateType DateValidated {
            get {
                return GetDateValidatedAt(0);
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
        /// A detached DateValidated element to fill before adding.
        /// </summary>
        internal DateType NewDateValidated() {
            return new DateType(domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
        }
        
        internal DateType GetDateValidatedAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
        }
        
        internal System.Xml.XmlNode GetStartingDateValidatedCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }
        
        internal System.Xml.XmlNode GetAdvancedDateValidatedCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
        }
        
        /// <summary>
        /// Cursor read for DateValidated.
        /// </summary>
        internal DateType GetDateValidatedValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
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
        /// Removes only the first DateValidated child.
        /// </summary>
        internal void RemoveDateValidated() {
            RemoveDateValidatedAt(0);
        }
        
        /// <summary>
        /// Appends a DateValidated element from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddDateValidated(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
        }
        
        internal void InsertDateValidatedAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }
        
        internal void ReplaceDateValidatedAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }
        
        /// <summary>
        /// SoldDate bounds: optional, at most one.
        /// </summary>
        internal static int SoldDateMinCount {
            get {
                return 0;
            }
        }
        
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
        /// First SoldDate wrapper.
        /// </summary>
        internal DateType SoldDate {
            get {
                return GetSoldDateAt(0);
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
        /// A detached SoldDate element in the owner document.
        /// </summary>
        internal DateType NewSoldDate() {
            return new DateType(domNode.OwnerDocument.CreateElement("SoldDate", "http://www.surescripts.com/messaging"));
        }
        
        internal DateType GetSoldDateAt(int index) {
            return new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate", index));
        }
        
        internal System.Xml.XmlNode GetStartingSoldDateCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate");
        }
        
        internal System.Xml.XmlNode GetAdvancedSoldDateCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SoldDate", curNode);
        }
        
        /// <summary>
        /// Cursor read for SoldDate.
        /// </summary>
        internal DateType GetSoldDateValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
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
        /// Removes only the first SoldDate child.
        /// </summary>
        internal void RemoveSoldDate() {
            RemoveSoldDateAt(0);
        }
        
        /// <summary>
        /// Appends a SoldDate element from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddSoldDate(DateType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "SoldDate", newValue);
        }
        
        internal void InsertSoldDateAt(DateType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "SoldDate", index, newValue);
        }
        
        internal void ReplaceSoldDateAt(DateType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "SoldDate", index, newValue);
        }
        
        /// <summary>
        /// Diagnosis is optional but may repeat.
        /// </summary>
        internal static int DiagnosisMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most two Diagnosis children are allowed. A caller adding one should compare
        /// DiagnosisCount with this value first, since AddDiagnosis does not.
        /// </summary>
        internal static int DiagnosisMaxCount {
            get {
                return 2;
            }
        }
        
        /// <summary>
        /// The real number of Diagnosis children, which may be 0, 1, 2 or more.
        /// </summary>
        internal int DiagnosisCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
            }
        }
        
        /// <summary>
        /// Only the first Diagnosis. Use the collection or GetDiagnosisAt to reach the second.
        /// </summary>
        internal DiagnosisType2 Diagnosis {
            get {
                return GetDiagnosisAt(0);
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
        /// A detached Diagnosis element wrapped as DiagnosisType2, ready to add.
        /// </summary>
        internal DiagnosisType2 NewDiagnosis() {
            return new DiagnosisType2(domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
        }
        
        /// <summary>
        /// Wraps the Diagnosis element at the index. Index 1 is the second Diagnosis, even if other
        /// children lie between them.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisAt(int index) {
            return new DiagnosisType2(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
        }
        
        internal System.Xml.XmlNode GetStartingDiagnosisCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }
        
        internal System.Xml.XmlNode GetAdvancedDiagnosisCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
        }
        
        /// <summary>
        /// Cursor read for Diagnosis, raising XmlException on a null cursor.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            return new DiagnosisType2(curNode);
        }
        
        internal DiagnosisType2 GetDiagnosis() {
            return GetDiagnosisAt(0);
        }
        
        /// <summary>
        /// Removes one Diagnosis by index. Removing index 0 of two shifts the other to index 0.
        /// </summary>
        internal void RemoveDiagnosisAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
        }
        
        /// <summary>
        /// Unlike the single-valued removers, this clears every Diagnosis child, not only the
        /// first.
        /// </summary>
        internal void RemoveDiagnosis() {
            // Repeats until none is left. Each pass removes index 0, so with two children it runs
            // twice and the count goes 2, 1, 0.
            while(HasDiagnosis()) {
                RemoveDiagnosisAt(0);
            }
        }
        
        /// <summary>
        /// Appends another Diagnosis, even when two are already present.
        /// </summary>
        internal System.Xml.XmlNode AddDiagnosis(DiagnosisType2 newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
        }
        
        /// <summary>
        /// Inserts at the given index among Diagnosis children.
        /// </summary>
        internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }
        
        /// <summary>
        /// Replaces the Diagnosis at the index without changing how many there are.
        /// </summary>
        internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }
        
        /// <summary>
        /// PriorAuthorization is optional and single.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
            }
        }
        
        /// <summary>
        /// First PriorAuthorization wrapper.
        /// </summary>
        internal PriorAuthorizationType PriorAuthorization {
            get {
                return GetPriorAuthorizationAt(0);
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
        /// A detached PriorAuthorization element to fill before adding.
        /// </summary>
        internal PriorAuthorizationType NewPriorAuthorization() {
            return new PriorAuthorizationType(domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
        }
        
        internal PriorAuthorizationType GetPriorAuthorizationAt(int index) {
            return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
        }
        
        internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }
        
        internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
        }
        
        /// <summary>
        /// Cursor read for PriorAuthorization.
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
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
        /// Removes only the first PriorAuthorization child.
        /// </summary>
        internal void RemovePriorAuthorization() {
            RemovePriorAuthorizationAt(0);
        }
        
        /// <summary>
        /// Appends a PriorAuthorization element from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddPriorAuthorization(PriorAuthorizationType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
        }
        
        internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }
        
        internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }
        
        /// <summary>
        /// DrugUseEvaluation is optional and may repeat.
        /// </summary>
        internal static int DrugUseEvaluationMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// Up to five DrugUseEvaluation children are allowed, and nothing in this type enforces
        /// that.
        /// </summary>
        internal static int DrugUseEvaluationMaxCount {
            get {
                return 5;
            }
        }
        
        internal int DrugUseEvaluationCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
            }
        }
        
        /// <summary>
        /// Only the first DrugUseEvaluation; the others need the index or the collection.
        /// </summary>
        internal DrugUseEvaluationType DrugUseEvaluation {
            get {
                return GetDrugUseEvaluationAt(0);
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
        /// A detached DrugUseEvaluation element to fill before adding.
        /// </summary>
        internal DrugUseEvaluationType NewDrugUseEvaluation() {
            return new DrugUseEvaluationType(domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
        }
        
        internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index) {
            return new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
        }
        
        internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }
        
        internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
        }
        
        /// <summary>
        /// Cursor read for DrugUseEvaluation.
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            return new DrugUseEvaluationType(curNode);
        }
        
        internal DrugUseEvaluationType GetDrugUseEvaluation() {
            return GetDrugUseEvaluationAt(0);
        }
        
        internal void RemoveDrugUseEvaluationAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
        }
        
        /// <summary>
        /// Clears every DrugUseEvaluation child.
        /// </summary>
        internal void RemoveDrugUseEvaluation() {
            // Each pass removes index 0 until HasDrugUseEvaluation is false. With five children
            // the loop runs five times.
            while(HasDrugUseEvaluation()) {
                RemoveDrugUseEvaluationAt(0);
            }
        }
        
        /// <summary>
        /// Appends another DrugUseEvaluation without comparing against the maximum of five.
        /// </summary>
        internal System.Xml.XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
        }
        
        /// <summary>
        /// Inserts at the given index among DrugUseEvaluation children.
        /// </summary>
        internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }
        
        internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }
        
        /// <summary>
        /// DrugCoverageStatusCode is optional and may repeat.
        /// </summary>
        internal static int DrugCoverageStatusCodeMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// At most five codes are allowed.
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
        /// First code as a DrugCoverageStatusCodeType2 value.
        /// </summary>
        internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode {
            get {
                return GetDrugCoverageStatusCodeAt(0);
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
        /// An empty value object with no DOM effect.
        /// </summary>
        internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode() {
            return new DrugCoverageStatusCodeType2();
        }
        
        /// <summary>
        /// Reads the child's value at the index into a new DrugCoverageStatusCodeType2, a snapshot
        /// of its text.
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index) {
            return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
        }
        
        internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }
        
        internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
        }
        
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            // Uses the cursor node's InnerText as the value's source.
            return new DrugCoverageStatusCodeType2(curNode.InnerText);
        }
        
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode() {
            return GetDrugCoverageStatusCodeAt(0);
        }
        
        internal void RemoveDrugCoverageStatusCodeAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
        }
        
        /// <summary>
        /// Clears all codes, not just the first, because several may be present.
        /// </summary>
        internal void RemoveDrugCoverageStatusCode() {
            while(HasDrugCoverageStatusCode()) {
                RemoveDrugCoverageStatusCodeAt(0);
            }
        }
        
        /// <summary>
        /// Appends the value's text unless IsNull is true, and returns null in that case.
        /// </summary>
        internal System.Xml.XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue) {
            if ((newValue.IsNull() == false)) {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
            }
            else {
                return null;
            }
        }
        
        /// <summary>
        /// Insert skips null-flagged values.
        /// </summary>
        internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
            if ((newValue.IsNull() == false)) {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replace writes ToString of the value with no IsNull test.
        /// </summary>
        internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
        }
        
        /// <summary>
        /// PriorAuthorizationStatus is optional and single, and text-valued.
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
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
            }
        }
        
        /// <summary>
        /// First PriorAuthorizationStatus as a value object.
        /// </summary>
        internal PriorAuthorizationStatusType PriorAuthorizationStatus {
            get {
                return GetPriorAuthorizationStatusAt(0);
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
        /// An empty PriorAuthorizationStatusType with no DOM effect.
        /// </summary>
        internal PriorAuthorizationStatusType NewPriorAuthorizationStatus() {
            return new PriorAuthorizationStatusType();
        }
        
        /// <summary>
        /// Reads the child's value into a new PriorAuthorizationStatusType.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index) {
            return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
        }
        
        internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }
        
        internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
        }
        
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
            }
            // Uses InnerText of the cursor node.
            return new PriorAuthorizationStatusType(curNode.InnerText);
        }
        
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatus() {
            return GetPriorAuthorizationStatusAt(0);
        }
        
        internal void RemovePriorAuthorizationStatusAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
        }
        
        /// <summary>
        /// Removes only the first PriorAuthorizationStatus child.
        /// </summary>
        internal void RemovePriorAuthorizationStatus() {
            RemovePriorAuthorizationStatusAt(0);
        }
        
        /// <summary>
        /// Appends the value's text unless IsNull is true.
        /// </summary>
        internal System.Xml.XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue) {
            if ((newValue.IsNull() == false)) {
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
            }
            else {
                return null;
            }
        }
        
        /// <summary>
        /// Insert skips null-flagged values.
        /// </summary>
        internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
            if ((newValue.IsNull() == false)) {
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Replace writes the value's text with no IsNull test.
        /// </summary>
        internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
        }
        
        /// <summary>
        /// StructuredSIG is optional.
        /// </summary>
        internal static int StructuredSIGMinCount {
            get {
                return 0;
            }
        }
        
        /// <summary>
        /// Int32.MaxValue serves as the unbounded marker, so no count of StructuredSIG children
        /// exceeds it.
        /// </summary>
        internal static int StructuredSIGMaxCount {
            get {
                return System.Int32.MaxValue;
            }
        }
        
        /// <summary>
        /// The live count of StructuredSIG children.
        /// </summary>
        internal int StructuredSIGCount {
            get {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
            }
        }
        
        /// <summary>
        /// Only the first StructuredSIG; others need the index or the collection.
        /// </summary>
        internal SIGType StructuredSIG {
            get {
                return GetStructuredSIGAt(0);
            }
        }
        
        internal static int GetStructuredSIGMinCount() {
            return 0;
        }
        
        internal static int GetStructuredSIGMaxCount() {
            return System.Int32.MaxValue;
        }
        
        internal int GetStructuredSIGCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        
        internal bool HasStructuredSIG() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        
        /// <summary>
        /// A detached StructuredSIG element wrapped as SIGType, to fill before adding.
        /// </summary>
        internal SIGType NewStructuredSIG() {
            return new SIGType(domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
        }
        
        /// <summary>
        /// Wraps the StructuredSIG element at the index.
        /// </summary>
        internal SIGType GetStructuredSIGAt(int index) {
            return new SIGType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
        }
        
        internal System.Xml.XmlNode GetStartingStructuredSIGCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }
        
        internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
        }
        
        /// <summary>
        /// Cursor read for StructuredSIG, raising XmlException on a null cursor.
        /// </summary>
        internal SIGType GetStructuredSIGValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                    throw new System.Xml.XmlException("Out of range");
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
        /// Clears every StructuredSIG child.
        /// </summary>
        internal void RemoveStructuredSIG() {
            // Each pass removes index 0 until none is left. With three children it runs three
            // times.
            while(HasStructuredSIG()) {
                RemoveStructuredSIGAt(0);
            }
        }
        
        /// <summary>
        /// Appends another StructuredSIG; with no upper bound, no count check applies.
        /// </summary>
        internal System.Xml.XmlNode AddStructuredSIG(SIGType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
        }
        
        /// <summary>
        /// Inserts at the given index among StructuredSIG children.
        /// </summary>
        internal void InsertStructuredSIGAt(SIGType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }
        
        /// <summary>
        /// Replaces the StructuredSIG at the index, keeping the count unchanged.
        /// </summary>
        internal void ReplaceStructuredSIGAt(SIGType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }
    }
}
