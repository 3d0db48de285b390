/*
 * Wraps one XML element of the medication type in the namespace held by NamespaceURI and gives
 * access to its 22 kinds of child element. Every member reads, counts, adds, inserts, replaces or
 * removes children directly in the underlying DOM, so the object keeps no separate copy of the
 * data. Text-only children are read and written as strings wrapped in small value types. Children
 * with their own structure are returned as wrapper objects built on the child node. Each child
 * kind also has a nested collection and enumerator that walk the live children by index, and every
 * constructor points those collections back at this instance. AdjustPrefix walks each child kind
 * in turn and recurses into the structured ones.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Node wrapper for one medication element. For each of its 22 child kinds it offers the same
    /// member set: bounds, count, presence test, indexed and cursor reads, and removal, plus add,
    /// insert and replace. Text-only children go through the string-based base helpers, and
    /// structured children go through the element-based helpers.
    /// </summary>
    internal class RxFillDispensedMedicationType : Utils.Xml.Node
    {
        /// <summary>
        /// Child lookups, counts and insertions in this class pass this constant, so a child with
        /// the right local name in any other namespace is not matched. The New methods repeat the
        /// same namespace text as a literal, so a change here has to be made there as well.
        /// </summary>
        private const string NamespaceURI = "http://www.surescripts.com/messaging";

        /// <summary>
        /// The 22 collection fields are created by their initializers, which in C# run before the
        /// base constructor. They hold no items of their own, only the parent reference that
        /// SetCollectionParents gives them, and they use it to enumerate live DOM children.
        /// </summary>
        internal DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();
        internal DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();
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
        internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
        internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
        internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
        internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();

        /// <summary>
        /// Wraps a whole XmlDocument. Like the other three constructors, it ends by calling
        /// SetCollectionParents. Without that call, GetEnumerator on any collection field would
        /// hand a null parent to the enumerator, and the first MoveNext would throw
        /// NullReferenceException.
        /// </summary>
        internal RxFillDispensedMedicationType(System.Xml.XmlDocument doc)
                :
                base(doc)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing XmlNode. This is the same form this class uses for its structured
        /// children: GetQuantityAt, for example, passes a child node to the QuantityType
        /// constructor.
        /// </summary>
        internal RxFillDispensedMedicationType(System.Xml.XmlNode node)
                :
                base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds from another Utils.Xml.Node wrapper. What is taken from that wrapper is decided
        /// by the base constructor; this body only wires up the collections.
        /// </summary>
        internal RxFillDispensedMedicationType(Utils.Xml.Node node)
                :
                base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Passes the document, namespace, prefix and element name to the base constructor, which
        /// handles the element itself. Only the collection parents are set here, after the base
        /// call has finished.
        /// </summary>
        internal RxFillDispensedMedicationType(Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
                :
                base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        

        /// <summary>
        /// Visits the child kinds in a fixed order and calls InternalAdjustPrefix with true on each
        /// matching child. For the 15 kinds that have their own wrapper type, it then builds that
        /// wrapper on the same node and calls its AdjustPrefix, so the adjustment reaches
        /// grandchildren and below. The 7 text-only kinds get no recursive call because they have
        /// no child elements to visit.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Standard cursor loop: start at the first DrugDescription child, stop when the cursor
            // comes back null, and advance from the current node each turn. Every later loop in
            // this method has the same shape with a different element name.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DrugDescription"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DrugDescription", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            // DrugCoded children have nested elements, so once the child itself is adjusted, a
            // DrugCodedType is wrapped around it and its own AdjustPrefix handles the subtree.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DrugCoded"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DrugCoded", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // The wrapper is built on curNode and discarded once its AdjustPrefix returns. The
                // loop keeps advancing from curNode, not from anything the wrapper holds.
                DrugCodedType tmpObj = new DrugCodedType(curNode);
                tmpObj.AdjustPrefix();
            }

            // Quantity is required and structured, so it gets both the adjustment of the node and
            // the recursive call through QuantityType.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Quantity"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Quantity", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                QuantityType tmpObj = new QuantityType(curNode);
                tmpObj.AdjustPrefix();
            }

            // DaysSupply is a text-only child, like DrugDescription, Directions, Note,
            // Substitutions, DrugCoverageStatusCode and PriorAuthorizationStatus, so adjusting the
            // node itself is all that is done.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DaysSupply"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DaysSupply", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Directions"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Directions", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Note"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Note", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            // Refills is structured and optional. When no Refills child exists, GetDomFirstChild
            // yields no node and the loop body never runs.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Refills"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Refills", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                RefillsType tmpObj = new RefillsType(curNode);
                tmpObj.AdjustPrefix();
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Substitutions"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Substitutions", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            // The eight date children, WrittenDate through SoldDate, all use DateType. The eight
            // loops differ only in the element name they match, and each one recurses through
            // DateType.AdjustPrefix.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "WrittenDate"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "WrittenDate", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateType tmpObj = new DateType(curNode);
                tmpObj.AdjustPrefix();
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "LastFillDate"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "LastFillDate", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateType tmpObj = new DateType(curNode);
                tmpObj.AdjustPrefix();
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "ExpirationDate"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "ExpirationDate", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateType tmpObj = new DateType(curNode);
                tmpObj.AdjustPrefix();
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "EffectiveDate"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "EffectiveDate", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateType tmpObj = new DateType(curNode);
                tmpObj.AdjustPrefix();
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "PeriodEnd"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "PeriodEnd", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateType tmpObj = new DateType(curNode);
                tmpObj.AdjustPrefix();
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DeliveredOnDate"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DeliveredOnDate", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateType tmpObj = new DateType(curNode);
                tmpObj.AdjustPrefix();
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DateValidated"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DateValidated", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateType tmpObj = new DateType(curNode);
                tmpObj.AdjustPrefix();
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "SoldDate"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "SoldDate", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DateType tmpObj = new DateType(curNode);
                tmpObj.AdjustPrefix();
            }

            // Diagnosis may occur up to twice. The loop adjusts each occurrence it finds and wraps
            // each one in DiagnosisType2 for the recursive step.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Diagnosis"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "Diagnosis", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DiagnosisType2 tmpObj = new DiagnosisType2(curNode);
                tmpObj.AdjustPrefix();
            }

            // PriorAuthorization is wrapped in PriorAuthorizationType for recursion. The text-only
            // PriorAuthorizationStatus, handled further down, gets no such wrapper.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "PriorAuthorization"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "PriorAuthorization", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                PriorAuthorizationType tmpObj = new PriorAuthorizationType(curNode);
                tmpObj.AdjustPrefix();
            }

            // Up to five DrugUseEvaluation children may be present. The loop handles however many
            // the cursor finds, not only the first one.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DrugUseEvaluation"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DrugUseEvaluation", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                DrugUseEvaluationType tmpObj = new DrugUseEvaluationType(curNode);
                tmpObj.AdjustPrefix();
            }

            // DrugCoverageStatusCode can repeat up to five times, but each occurrence is
            // text-only, so only the node itself is adjusted.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DrugCoverageStatusCode"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "DrugCoverageStatusCode", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "PriorAuthorizationStatus"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "PriorAuthorizationStatus", curNode))
            {
                InternalAdjustPrefix(curNode, true);
            }

            // StructuredSIG has no fixed upper count. Each occurrence is wrapped in SIGType for
            // its own recursive adjustment, and it is the last kind this method visits.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "StructuredSIG"); curNode != null; curNode = GetDomNextChild(Utils.Xml.Node.NodeType.Element, NamespaceURI, "StructuredSIG", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                SIGType tmpObj = new SIGType(curNode);
                tmpObj.AdjustPrefix();
            }

        }

        /// <summary>
        /// Writes an xsi:type attribute in the XML Schema instance namespace with the value
        /// RxFillDispensedMedicationType. This is the standard way an instance document names an
        /// element's schema type. The prefix that appears in the output is chosen by System.Xml.
        /// </summary>
        internal void SetXsiType()
        {
            // The cast throws InvalidCastException when domNode is not an XmlElement, because only
            // elements can carry attributes.
            System.Xml.XmlElement thisNode = (System.Xml.XmlElement)domNode;
            // The three-argument SetAttribute takes a local name, a namespace URI and a value.
            // Calling it again replaces the existing value instead of adding a second attribute,
            // so repeated calls are harmless.
            thisNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxFillDispensedMedicationType");
        }

        /// <summary>
        /// Gives each of the 22 collections a back-reference to this instance, which their
        /// enumerators use to read counts and items. A new child kind needs its own line here as
        /// well as a field above, or its enumerator would start with a null parent.
        /// </summary>
        private void SetCollectionParents()
        {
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
            MyDrugUseEvaluations.Parent = this;
            MyDrugCoverageStatusCodes.Parent = this;
            MyPriorAuthorizationStatuss.Parent = this;
            MyStructuredSIGs.Parent = this;
        }

        /// <summary>
        /// Iterable view over the DrugDescription children. It holds only the parent reference, and
        /// each GetEnumerator call starts a fresh enumerator, so foreach can run any number of
        /// times and each pass sees the DOM as it is at that moment.
        /// </summary>
        internal class DrugDescriptionCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// The non-generic interface method forwards to the typed GetEnumerator. Code that goes
            /// through IEnumerable still works, while foreach over the concrete collection gets a
            /// typed Current.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DrugDescriptionEnumerator GetEnumerator()
            {
                return new DrugDescriptionEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            /// <summary>
            /// Write-only setter, assigned from SetCollectionParents. Nothing outside can read the
            /// stored parent back.
            /// </summary>
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Index-based enumerator that keeps no snapshot. Each MoveNext counts the children again
        /// and each Current reads again by index, so adding or removing DrugDescription children
        /// during a loop shifts what the later steps see.
        /// </summary>
        internal class DrugDescriptionEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DrugDescriptionEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                // Starts before the first item. Current is meaningful only after MoveNext has
                // returned true, and Reset puts the position back to this same starting state.
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with one DrugDescription child: nIndex goes from -1 to 0 and 0 < 1 returns
                // true. The next call makes it 1, and 1 < 1 returns false, which ends the loop.
                // With zero children the first call already returns false.
                return (nIndex < parent.DrugDescriptionCount);
            }
            internal an__105M Current
            {
                get
                {
                    // Each read builds a new an__105M from the child's text, so two reads of
                    // Current return separate objects holding the same value.
                    return (parent.GetDrugDescriptionAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// DrugDescriptionMinCount and DrugDescriptionMaxCount both report 1, so a conforming
        /// element holds exactly one DrugDescription. The add and insert methods shown do not read
        /// these bounds, so keeping within them is left to callers.
        /// </summary>
        internal static int DrugDescriptionMinCount
        {
            get { return 1; }
        }
        internal static int DrugDescriptionMaxCount
        {
            get { return 1; }
        }
        /// <summary>
        /// Counts matching element children each time it is called instead of caching a number. The
        /// value therefore follows any add or remove, whether made through this class or directly
        /// on the nodes.
        /// </summary>
        internal int DrugDescriptionCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "DrugDescription");
            }
        }
        /// <summary>
        /// Shortcut for the item at index 0. With both bounds at 1, this is the only
        /// DrugDescription a conforming element has.
        /// </summary>
        internal an__105M DrugDescription
        {
            get
            {
                return GetDrugDescriptionAt(0);
            }
        }

        /// <summary>
        /// Method forms of the same bounds as the static properties above. Both pairs report 1 for
        /// DrugDescription, so callers can use either form.
        /// </summary>
        internal static int GetDrugDescriptionMinCount()
        {
            return 1;
        }
        internal static int GetDrugDescriptionMaxCount()
        {
            return 1;
        }

        internal int GetDrugDescriptionCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "DrugDescription");
        }
        /// <summary>
        /// Answers whether at least one matching child exists. Callers can check it before
        /// GetDrugDescription when the element they hold might not conform.
        /// </summary>
        internal bool HasDrugDescription()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "DrugDescription");
        }

        /// <summary>
        /// Unlike the structured New methods, this returns a bare an__105M that is not tied to any
        /// node. It reaches the DOM only when passed to AddDrugDescription, InsertDrugDescriptionAt
        /// or ReplaceDrugDescriptionAt.
        /// </summary>
        internal an__105M NewDrugDescription()
        {
            return new an__105M();
        }

        /// <summary>
        /// Reads by position in three steps: GetDomChildAt finds the index-th DrugDescription
        /// element, GetDomNodeValue takes its text, and that text becomes a new an__105M. Because
        /// the result is built from a string, it carries no link back to the node.
        /// </summary>
        internal an__105M GetDrugDescriptionAt(int index)
        {
            return new an__105M(GetDomNodeValue(GetDomChildAt(NodeType.Element, NamespaceURI, "DrugDescription", index)));
        }

        /// <summary>
        /// Cursor access as an alternative to indexes: take this starting node, pass it to
        /// GetAdvancedDrugDescriptionCursor until null comes back, and read each step with
        /// GetDrugDescriptionValueAtCursor. AdjustPrefix walks children in the same pattern.
        /// </summary>
        internal System.Xml.XmlNode GetStartingDrugDescriptionCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "DrugDescription");
        }

        internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "DrugDescription", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException("Out of range"), so reading past the end fails at
        /// once. Otherwise the node's InnerText is taken directly, and for an element InnerText
        /// joins the text of all its descendants.
        /// </summary>
        internal an__105M GetDrugDescriptionValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new an__105M(curNode.InnerText);
        }

        /// <summary>
        /// Method form of the DrugDescription property. Both read index 0 through
        /// GetDrugDescriptionAt, so they return equal values.
        /// </summary>
        internal an__105M GetDrugDescription()
        {
            return GetDrugDescriptionAt(0);
        }

        internal void RemoveDrugDescriptionAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "DrugDescription", index);
        }

        /// <summary>
        /// Removes only the child at index 0. Under the bound of one that is every DrugDescription,
        /// but a document holding two would keep the second.
        /// </summary>
        internal void RemoveDrugDescription()
        {
            RemoveDrugDescriptionAt(0);
        }

        /// <summary>
        /// Appends the value's string form as a new text child at the end. When IsNull reports
        /// true, nothing is added and null is returned, so callers that use the returned node check
        /// it first.
        /// </summary>
        internal System.Xml.XmlNode AddDrugDescription(an__105M newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, NamespaceURI, "DrugDescription", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Inserts at the given position under the same IsNull rule as AddDrugDescription. Here a
        /// skipped value is silent, since there is no return value to show it.
        /// </summary>
        internal void InsertDrugDescriptionAt(an__105M newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, NamespaceURI, "DrugDescription", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the text of the index-th child with newValue.ToString(). Unlike Add and Insert
        /// it has no IsNull check, so a value in its null state is still written as whatever its
        /// ToString returns.
        /// </summary>
        internal void ReplaceDrugDescriptionAt(an__105M newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, NamespaceURI, "DrugDescription", index, newValue.ToString());
        }

        /// <summary>
        /// Iterable view over the DrugCoded children, laid out like the DrugDescription collection
        /// but yielding DrugCodedType wrappers instead of text values.
        /// </summary>
        internal class DrugCodedCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DrugCodedEnumerator GetEnumerator()
            {
                return new DrugCodedEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Same live-index walk as the other enumerators. Here Current returns a DrugCodedType
        /// built from the XmlNode that GetDomChildAt returns, not from that node's text.
        /// </summary>
        internal class DrugCodedEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DrugCodedEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // The count is taken again on each step. Removing the only DrugCoded child during
                // a loop makes the next MoveNext compare 1 < 0 and stop.
                return (nIndex < parent.DrugCodedCount);
            }
            internal DrugCodedType Current
            {
                get
                {
                    return (parent.GetDrugCodedAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// DrugCoded is optional, with a minimum of 0 and a maximum of 1. The element may be
        /// absent, so a caller reading it checks HasDrugCoded or DrugCodedCount before using the
        /// DrugCoded property or GetDrugCoded.
        /// </summary>
        internal static int DrugCodedMinCount
        {
            get { return 0; }
        }
        internal static int DrugCodedMaxCount
        {
            get { return 1; }
        }
        internal int DrugCodedCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "DrugCoded");
            }
        }
        internal DrugCodedType DrugCoded
        {
            get
            {
                return GetDrugCodedAt(0);
            }
        }

        internal static int GetDrugCodedMinCount()
        {
            return 0;
        }
        internal static int GetDrugCodedMaxCount()
        {
            return 1;
        }

        internal int GetDrugCodedCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "DrugCoded");
        }
        internal bool HasDrugCoded()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "DrugCoded");
        }

        /// <summary>
        /// Creates a DrugCoded element in this element's own document and namespace and wraps it as
        /// DrugCodedType. XmlDocument.CreateElement does not place the element in the tree; that is
        /// left to AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt. This requires domNode to
        /// belong to a document, because OwnerDocument is read from it.
        /// </summary>
        internal DrugCodedType NewDrugCoded()
        {
            return new DrugCodedType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging")));
        }


        /// <summary>
        /// Passes the index-th DrugCoded element itself to DrugCodedType. The text-only getters
        /// read the text instead, so they have no counterpart to this wrapper.
        /// </summary>
        internal DrugCodedType GetDrugCodedAt(int index)
        {
            return new DrugCodedType(GetDomChildAt(NodeType.Element, NamespaceURI, "DrugCoded", index));
        }

        internal System.Xml.XmlNode GetStartingDrugCodedCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "DrugCoded");
        }

        internal System.Xml.XmlNode GetAdvancedDrugCodedCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "DrugCoded", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException. Any other node is wrapped without checking its name,
        /// so only cursors from the two DrugCoded cursor methods belong here.
        /// </summary>
        internal DrugCodedType GetDrugCodedValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DrugCodedType(curNode);
        }

        internal DrugCodedType GetDrugCoded()
        {
            return GetDrugCodedAt(0);
        }

        internal void RemoveDrugCodedAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "DrugCoded", index);
        }

        internal void RemoveDrugCoded()
        {
            RemoveDrugCodedAt(0);
        }

        /// <summary>
        /// Structured children go through AppendDomElement with the wrapper object instead of a
        /// string. There is no IsNull guard like the one on the text-only adders, and the returned
        /// node is whatever AppendDomElement gives back.
        /// </summary>
        internal System.Xml.XmlNode AddDrugCoded(DrugCodedType newValue)
        {
            return AppendDomElement(NamespaceURI, "DrugCoded", newValue);
        }

        /// <summary>
        /// Positional insert for a structured child. The index counts only DrugCoded siblings, as
        /// in the matching remove and replace methods.
        /// </summary>
        internal void InsertDrugCodedAt(DrugCodedType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "DrugCoded", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th DrugCoded child using the wrapper newValue. No null test is made
        /// on newValue before the call.
        /// </summary>
        internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "DrugCoded", index, newValue);
        }

        /// <summary>
        /// Iterable view over the Quantity children. Like every collection here, it depends on
        /// SetCollectionParents having given it this instance.
        /// </summary>
        internal class QuantityCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal QuantityEnumerator GetEnumerator()
            {
                return new QuantityEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Walks Quantity children by live index and yields QuantityType wrappers. No copy of the
        /// child list is made at any step.
        /// </summary>
        internal class QuantityEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal QuantityEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace for a conforming element with one Quantity: the first MoveNext gives
                // nIndex 0 and returns true, and the second gives 1 and returns false. With two
                // Quantity children present, both would be visited, because the enumerator checks
                // the actual count, not QuantityMaxCount.
                return (nIndex < parent.QuantityCount);
            }
            internal QuantityType Current
            {
                get
                {
                    return (parent.GetQuantityAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Quantity reports a minimum and maximum of 1, so it is required and single. These numbers
        /// are only reported; AddQuantity appends without consulting them.
        /// </summary>
        internal static int QuantityMinCount
        {
            get { return 1; }
        }
        internal static int QuantityMaxCount
        {
            get { return 1; }
        }
        internal int QuantityCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "Quantity");
            }
        }
        /// <summary>
        /// Returns the Quantity at index 0, the only one a conforming element has.
        /// </summary>
        internal QuantityType Quantity
        {
            get
            {
                return GetQuantityAt(0);
            }
        }

        internal static int GetQuantityMinCount()
        {
            return 1;
        }
        internal static int GetQuantityMaxCount()
        {
            return 1;
        }

        internal int GetQuantityCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "Quantity");
        }
        internal bool HasQuantity()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "Quantity");
        }

        /// <summary>
        /// Creates a detached Quantity element in the same document and namespace and wraps it in
        /// QuantityType. It is filled in through that wrapper and then placed with AddQuantity,
        /// InsertQuantityAt or ReplaceQuantityAt.
        /// </summary>
        internal QuantityType NewQuantity()
        {
            return new QuantityType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging")));
        }


        /// <summary>
        /// Wraps the index-th Quantity node. Index 0 is the one the Quantity property and
        /// GetQuantity use.
        /// </summary>
        internal QuantityType GetQuantityAt(int index)
        {
            return new QuantityType(GetDomChildAt(NodeType.Element, NamespaceURI, "Quantity", index));
        }

        internal System.Xml.XmlNode GetStartingQuantityCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "Quantity");
        }

        internal System.Xml.XmlNode GetAdvancedQuantityCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "Quantity", curNode);
        }

        /// <summary>
        /// Cursor read for Quantity. A null cursor raises XmlException("Out of range"); any other
        /// node is wrapped as given.
        /// </summary>
        internal QuantityType GetQuantityValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new QuantityType(curNode);
        }

        internal QuantityType GetQuantity()
        {
            return GetQuantityAt(0);
        }

        internal void RemoveQuantityAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "Quantity", index);
        }

        /// <summary>
        /// Removes only index 0, which under the maximum of 1 is the whole Quantity content.
        /// </summary>
        internal void RemoveQuantity()
        {
            RemoveQuantityAt(0);
        }

        /// <summary>
        /// Appends the wrapper's element as the last Quantity child through AppendDomElement and
        /// returns that helper's result.
        /// </summary>
        internal System.Xml.XmlNode AddQuantity(QuantityType newValue)
        {
            return AppendDomElement(NamespaceURI, "Quantity", newValue);
        }

        /// <summary>
        /// Inserts at a position among Quantity siblings only; the other child kinds are not
        /// counted in the index.
        /// </summary>
        internal void InsertQuantityAt(QuantityType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "Quantity", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th Quantity through ReplaceDomElementAt. As with the other structured
        /// replacers, no null test is made here.
        /// </summary>
        internal void ReplaceQuantityAt(QuantityType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "Quantity", index, newValue);
        }

        /// <summary>
        /// Iterable view over DaysSupply children, which are text-only and come back as n__3M
        /// values.
        /// </summary>
        internal class DaysSupplyCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DaysSupplyEnumerator GetEnumerator()
            {
                return new DaysSupplyEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Enumerator over DaysSupply by live index. Each Current builds a fresh n__3M from the
        /// child's text.
        /// </summary>
        internal class DaysSupplyEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DaysSupplyEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace on an element with no DaysSupply: the first MoveNext makes nIndex 0 and
                // returns 0 < 0, false. So foreach over an absent optional child simply runs zero
                // times.
                return (nIndex < parent.DaysSupplyCount);
            }
            internal n__3M Current
            {
                get
                {
                    return (parent.GetDaysSupplyAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// DaysSupply is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int DaysSupplyMinCount
        {
            get { return 0; }
        }
        internal static int DaysSupplyMaxCount
        {
            get { return 1; }
        }
        internal int DaysSupplyCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "DaysSupply");
            }
        }
        /// <summary>
        /// Reads index 0. Since DaysSupply is optional, HasDaysSupply tells whether there is
        /// anything to read.
        /// </summary>
        internal n__3M DaysSupply
        {
            get
            {
                return GetDaysSupplyAt(0);
            }
        }

        internal static int GetDaysSupplyMinCount()
        {
            return 0;
        }
        internal static int GetDaysSupplyMaxCount()
        {
            return 1;
        }

        internal int GetDaysSupplyCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "DaysSupply");
        }
        internal bool HasDaysSupply()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "DaysSupply");
        }

        /// <summary>
        /// Returns a fresh n__3M with no text and no node behind it. Passing it straight to
        /// AddDaysSupply adds nothing if its IsNull reports true.
        /// </summary>
        internal n__3M NewDaysSupply()
        {
            return new n__3M();
        }

        internal n__3M GetDaysSupplyAt(int index)
        {
            // Text read: the index-th DaysSupply element's node value becomes a new n__3M,
            // carrying a string instead of a reference to the node.
            return new n__3M(GetDomNodeValue(GetDomChildAt(NodeType.Element, NamespaceURI, "DaysSupply", index)));
        }

        internal System.Xml.XmlNode GetStartingDaysSupplyCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "DaysSupply");
        }

        internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "DaysSupply", curNode);
        }

        /// <summary>
        /// Cursor read for DaysSupply. It uses InnerText, while GetDaysSupplyAt goes through
        /// GetDomNodeValue.
        /// </summary>
        internal n__3M GetDaysSupplyValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new n__3M(curNode.InnerText);
        }

        internal n__3M GetDaysSupply()
        {
            return GetDaysSupplyAt(0);
        }

        internal void RemoveDaysSupplyAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "DaysSupply", index);
        }

        internal void RemoveDaysSupply()
        {
            // Removes the first DaysSupply only, which under the maximum of 1 clears it.
            RemoveDaysSupplyAt(0);
        }

        /// <summary>
        /// When IsNull reports false, appends newValue.ToString() as a new DaysSupply text element
        /// and returns it. Otherwise it adds nothing and returns null.
        /// </summary>
        internal System.Xml.XmlNode AddDaysSupply(n__3M newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, NamespaceURI, "DaysSupply", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Same IsNull guard as AddDaysSupply, but a skipped value leaves no sign because the
        /// method returns void.
        /// </summary>
        internal void InsertDaysSupplyAt(n__3M newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, NamespaceURI, "DaysSupply", index, newValue.ToString());
        }

        /// <summary>
        /// Writes newValue.ToString() into the index-th DaysSupply without an IsNull check. This is
        /// the only one of the three DaysSupply writers without that check.
        /// </summary>
        internal void ReplaceDaysSupplyAt(n__3M newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, NamespaceURI, "DaysSupply", index, newValue.ToString());
        }

        /// <summary>
        /// Iterable view over Directions children, which are text-only and come back as an__140M
        /// values.
        /// </summary>
        internal class DirectionsCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DirectionsEnumerator GetEnumerator()
            {
                return new DirectionsEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over Directions. It reads the count again on every MoveNext and
        /// builds a new an__140M on every Current.
        /// </summary>
        internal class DirectionsEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DirectionsEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with the required single Directions present: nIndex 0 < 1 gives true, then
                // 1 < 1 gives false, so exactly one item is yielded.
                return (nIndex < parent.DirectionsCount);
            }
            internal an__140M Current
            {
                get
                {
                    return (parent.GetDirectionsAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Directions reports a minimum and maximum of 1, so it is required and single.
        /// </summary>
        internal static int DirectionsMinCount
        {
            get { return 1; }
        }
        internal static int DirectionsMaxCount
        {
            get { return 1; }
        }
        internal int DirectionsCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "Directions");
            }
        }
        /// <summary>
        /// Reads the single Directions value at index 0.
        /// </summary>
        internal an__140M Directions
        {
            get
            {
                return GetDirectionsAt(0);
            }
        }

        internal static int GetDirectionsMinCount()
        {
            return 1;
        }
        internal static int GetDirectionsMaxCount()
        {
            return 1;
        }

        internal int GetDirectionsCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "Directions");
        }
        internal bool HasDirections()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "Directions");
        }

        internal an__140M NewDirections()
        {
            // Bare an__140M not linked to any node. It is written into the DOM only through
            // AddDirections, InsertDirectionsAt or ReplaceDirectionsAt.
            return new an__140M();
        }

        internal an__140M GetDirectionsAt(int index)
        {
            // Text of the index-th Directions element, taken through GetDomNodeValue and wrapped
            // as an__140M.
            return new an__140M(GetDomNodeValue(GetDomChildAt(NodeType.Element, NamespaceURI, "Directions", index)));
        }

        internal System.Xml.XmlNode GetStartingDirectionsCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "Directions");
        }

        internal System.Xml.XmlNode GetAdvancedDirectionsCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "Directions", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException. Otherwise InnerText is taken, which would include any
        /// nested element text.
        /// </summary>
        internal an__140M GetDirectionsValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new an__140M(curNode.InnerText);
        }

        internal an__140M GetDirections()
        {
            return GetDirectionsAt(0);
        }

        internal void RemoveDirectionsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "Directions", index);
        }

        internal void RemoveDirections()
        {
            // Removes only index 0, which is the one Directions under its bound.
            RemoveDirectionsAt(0);
        }

        /// <summary>
        /// Appends only when IsNull is false, and returns null when the value is skipped.
        /// </summary>
        internal System.Xml.XmlNode AddDirections(an__140M newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, NamespaceURI, "Directions", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Inserts only when IsNull is false. There is no feedback when the value is skipped.
        /// </summary>
        internal void InsertDirectionsAt(an__140M newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, NamespaceURI, "Directions", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the Directions text unconditionally with newValue.ToString().
        /// </summary>
        internal void ReplaceDirectionsAt(an__140M newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, NamespaceURI, "Directions", index, newValue.ToString());
        }

        /// <summary>
        /// Iterable view over Note children, which are text-only and yielded as an__210 values.
        /// </summary>
        internal class NoteCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal NoteEnumerator GetEnumerator()
            {
                return new NoteEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Enumerator over Note by live index. A Note removed during iteration shortens the count
        /// that the next MoveNext compares against.
        /// </summary>
        internal class NoteEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal NoteEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with one Note that is removed inside the loop body: the next MoveNext
                // makes nIndex 1 and compares it with the new count 0, so the loop ends.
                return (nIndex < parent.NoteCount);
            }
            internal an__210 Current
            {
                get
                {
                    return (parent.GetNoteAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Note is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int NoteMinCount
        {
            get { return 0; }
        }
        internal static int NoteMaxCount
        {
            get { return 1; }
        }
        internal int NoteCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "Note");
            }
        }
        /// <summary>
        /// Reads index 0. Callers check HasNote first, since Note may be absent.
        /// </summary>
        internal an__210 Note
        {
            get
            {
                return GetNoteAt(0);
            }
        }

        internal static int GetNoteMinCount()
        {
            return 0;
        }
        internal static int GetNoteMaxCount()
        {
            return 1;
        }

        internal int GetNoteCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "Note");
        }
        internal bool HasNote()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "Note");
        }

        internal an__210 NewNote()
        {
            // Fresh an__210 with no text, not tied to the document. Its IsNull answer decides
            // whether AddNote or InsertNoteAt writes it.
            return new an__210();
        }

        internal an__210 GetNoteAt(int index)
        {
            // Index-th Note's text through GetDomNodeValue, wrapped as a new an__210 value.
            return new an__210(GetDomNodeValue(GetDomChildAt(NodeType.Element, NamespaceURI, "Note", index)));
        }

        internal System.Xml.XmlNode GetStartingNoteCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "Note");
        }

        internal System.Xml.XmlNode GetAdvancedNoteCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "Note", curNode);
        }

        /// <summary>
        /// Cursor read of a Note. A null cursor raises XmlException("Out of range").
        /// </summary>
        internal an__210 GetNoteValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new an__210(curNode.InnerText);
        }

        internal an__210 GetNote()
        {
            return GetNoteAt(0);
        }

        internal void RemoveNoteAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "Note", index);
        }

        internal void RemoveNote()
        {
            // Removes the first Note only, which clears it under the maximum of 1.
            RemoveNoteAt(0);
        }

        /// <summary>
        /// Appends the Note text when IsNull is false. When the value is skipped, the null return
        /// is the only signal.
        /// </summary>
        internal System.Xml.XmlNode AddNote(an__210 newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, NamespaceURI, "Note", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Guarded insert for Note that returns nothing either way.
        /// </summary>
        internal void InsertNoteAt(an__210 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, NamespaceURI, "Note", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the index-th Note text with no IsNull check.
        /// </summary>
        internal void ReplaceNoteAt(an__210 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, NamespaceURI, "Note", index, newValue.ToString());
        }

        /// <summary>
        /// Iterable view over Refills children, which are structured and yielded as RefillsType
        /// wrappers.
        /// </summary>
        internal class RefillsCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal RefillsEnumerator GetEnumerator()
            {
                return new RefillsEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over Refills. Each Current wraps the current Refills node again in
        /// a new RefillsType.
        /// </summary>
        internal class RefillsEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal RefillsEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with no Refills child: the first MoveNext returns 0 < 0, false, so nothing
                // is yielded.
                return (nIndex < parent.RefillsCount);
            }
            internal RefillsType Current
            {
                get
                {
                    return (parent.GetRefillsAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Refills is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int RefillsMinCount
        {
            get { return 0; }
        }
        internal static int RefillsMaxCount
        {
            get { return 1; }
        }
        internal int RefillsCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "Refills");
            }
        }
        /// <summary>
        /// Wraps the Refills child at index 0. Check HasRefills first, since the child may be
        /// missing.
        /// </summary>
        internal RefillsType Refills
        {
            get
            {
                return GetRefillsAt(0);
            }
        }

        internal static int GetRefillsMinCount()
        {
            return 0;
        }
        internal static int GetRefillsMaxCount()
        {
            return 1;
        }

        internal int GetRefillsCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "Refills");
        }
        internal bool HasRefills()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "Refills");
        }

        internal RefillsType NewRefills()
        {
            // Creates a detached Refills element in this document and namespace and wraps it in
            // RefillsType. Its nested content is filled in through the wrapper before it is placed
            // with AddRefills, InsertRefillsAt or ReplaceRefillsAt.
            return new RefillsType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging")));
        }


        internal RefillsType GetRefillsAt(int index)
        {
            // Passes the index-th Refills node to RefillsType instead of reading its text.
            return new RefillsType(GetDomChildAt(NodeType.Element, NamespaceURI, "Refills", index));
        }

        internal System.Xml.XmlNode GetStartingRefillsCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "Refills");
        }

        internal System.Xml.XmlNode GetAdvancedRefillsCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "Refills", curNode);
        }

        /// <summary>
        /// Cursor read for Refills. Null raises XmlException, and any other node is wrapped
        /// unchecked.
        /// </summary>
        internal RefillsType GetRefillsValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new RefillsType(curNode);
        }

        internal RefillsType GetRefills()
        {
            return GetRefillsAt(0);
        }

        internal void RemoveRefillsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "Refills", index);
        }

        internal void RemoveRefills()
        {
            // Removes only the first Refills, which under its maximum of 1 is all of them.
            RemoveRefillsAt(0);
        }

        /// <summary>
        /// Appends the wrapper's element through AppendDomElement and returns whatever it gives
        /// back.
        /// </summary>
        internal System.Xml.XmlNode AddRefills(RefillsType newValue)
        {
            return AppendDomElement(NamespaceURI, "Refills", newValue);
        }

        /// <summary>
        /// Inserts a Refills wrapper at a position counted among Refills siblings only.
        /// </summary>
        internal void InsertRefillsAt(RefillsType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "Refills", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th Refills with newValue through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceRefillsAt(RefillsType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "Refills", index, newValue);
        }

        /// <summary>
        /// Iterable view over Substitutions children. Although the value type is named like a type,
        /// these children are handled as text and yielded as SubstitutionsType3 values.
        /// </summary>
        internal class SubstitutionsCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal SubstitutionsEnumerator GetEnumerator()
            {
                return new SubstitutionsEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Enumerator over Substitutions by live index. Each Current builds a new
        /// SubstitutionsType3 from the child's text.
        /// </summary>
        internal class SubstitutionsEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal SubstitutionsEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with the required single Substitutions: one true result at nIndex 0, then
                // false at nIndex 1.
                return (nIndex < parent.SubstitutionsCount);
            }
            internal SubstitutionsType3 Current
            {
                get
                {
                    return (parent.GetSubstitutionsAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Substitutions reports a minimum and maximum of 1, so it is required and single.
        /// </summary>
        internal static int SubstitutionsMinCount
        {
            get { return 1; }
        }
        internal static int SubstitutionsMaxCount
        {
            get { return 1; }
        }
        internal int SubstitutionsCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "Substitutions");
            }
        }
        /// <summary>
        /// Reads the single Substitutions value at index 0.
        /// </summary>
        internal SubstitutionsType3 Substitutions
        {
            get
            {
                return GetSubstitutionsAt(0);
            }
        }

        internal static int GetSubstitutionsMinCount()
        {
            return 1;
        }
        internal static int GetSubstitutionsMaxCount()
        {
            return 1;
        }

        internal int GetSubstitutionsCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "Substitutions");
        }
        internal bool HasSubstitutions()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "Substitutions");
        }

        internal SubstitutionsType3 NewSubstitutions()
        {
            // Uses the parameterless SubstitutionsType3 constructor, so the result is not tied to
            // any node. It reaches the DOM only through AddSubstitutions, InsertSubstitutionsAt or
            // ReplaceSubstitutionsAt.
            return new SubstitutionsType3();
        }

        internal SubstitutionsType3 GetSubstitutionsAt(int index)
        {
            // Takes the index-th Substitutions element's node value and wraps it, the same
            // string-based path the other text-only getters use.
            return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt(NodeType.Element, NamespaceURI, "Substitutions", index)));
        }

        internal System.Xml.XmlNode GetStartingSubstitutionsCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "Substitutions");
        }

        internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "Substitutions", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException; otherwise InnerText becomes the SubstitutionsType3.
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new SubstitutionsType3(curNode.InnerText);
        }

        internal SubstitutionsType3 GetSubstitutions()
        {
            return GetSubstitutionsAt(0);
        }

        internal void RemoveSubstitutionsAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "Substitutions", index);
        }

        internal void RemoveSubstitutions()
        {
            // Removes index 0 only, which clears Substitutions under its bound of one.
            RemoveSubstitutionsAt(0);
        }

        /// <summary>
        /// Adds the Substitutions text when IsNull is false, and returns null otherwise.
        /// </summary>
        internal System.Xml.XmlNode AddSubstitutions(SubstitutionsType3 newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, NamespaceURI, "Substitutions", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Inserts the Substitutions text when IsNull is false and reports nothing either way.
        /// </summary>
        internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, NamespaceURI, "Substitutions", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the Substitutions text with no IsNull check.
        /// </summary>
        internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, NamespaceURI, "Substitutions", index, newValue.ToString());
        }

        /// <summary>
        /// Iterable view over WrittenDate children, yielding DateType wrappers. The seven date
        /// kinds after it follow the same layout with a different element name.
        /// </summary>
        internal class WrittenDateCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal WrittenDateEnumerator GetEnumerator()
            {
                return new WrittenDateEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over WrittenDate. Each Current returns a new DateType built on the
        /// child node.
        /// </summary>
        internal class WrittenDateEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal WrittenDateEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with a WrittenDate present: nIndex 0 < 1 yields it, then 1 < 1 stops the
                // loop.
                return (nIndex < parent.WrittenDateCount);
            }
            internal DateType Current
            {
                get
                {
                    return (parent.GetWrittenDateAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// WrittenDate is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int WrittenDateMinCount
        {
            get { return 0; }
        }
        internal static int WrittenDateMaxCount
        {
            get { return 1; }
        }
        internal int WrittenDateCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "WrittenDate");
            }
        }
        /// <summary>
        /// Wraps the WrittenDate at index 0. Check HasWrittenDate first, since it may be absent.
        /// </summary>
        internal DateType WrittenDate
        {
            get
            {
                return GetWrittenDateAt(0);
            }
        }

        internal static int GetWrittenDateMinCount()
        {
            return 0;
        }
        internal static int GetWrittenDateMaxCount()
        {
            return 1;
        }

        internal int GetWrittenDateCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "WrittenDate");
        }
        internal bool HasWrittenDate()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "WrittenDate");
        }

        internal DateType NewWrittenDate()
        {
            // Creates a detached WrittenDate element wrapped in DateType. The same DateType class
            // serves all eight date children; the element name given here is what sets this one
            // apart.
            return new DateType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging")));
        }


        internal DateType GetWrittenDateAt(int index)
        {
            // Wraps the index-th WrittenDate node in DateType.
            return new DateType(GetDomChildAt(NodeType.Element, NamespaceURI, "WrittenDate", index));
        }

        internal System.Xml.XmlNode GetStartingWrittenDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "WrittenDate");
        }

        internal System.Xml.XmlNode GetAdvancedWrittenDateCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "WrittenDate", curNode);
        }

        /// <summary>
        /// Cursor read for WrittenDate. Null raises XmlException, and any other node is wrapped as
        /// a DateType without a name check.
        /// </summary>
        internal DateType GetWrittenDateValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DateType(curNode);
        }

        internal DateType GetWrittenDate()
        {
            return GetWrittenDateAt(0);
        }

        internal void RemoveWrittenDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "WrittenDate", index);
        }

        internal void RemoveWrittenDate()
        {
            // Removes only the first WrittenDate, which is all of them under the maximum of 1.
            RemoveWrittenDateAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement under the name WrittenDate. The name in the output
        /// comes from this argument, not from the wrapper, which could have been created for
        /// another date element.
        /// </summary>
        internal System.Xml.XmlNode AddWrittenDate(DateType newValue)
        {
            return AppendDomElement(NamespaceURI, "WrittenDate", newValue);
        }

        /// <summary>
        /// Inserts a WrittenDate at a position among WrittenDate siblings only.
        /// </summary>
        internal void InsertWrittenDateAt(DateType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "WrittenDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th WrittenDate through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceWrittenDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "WrittenDate", index, newValue);
        }

        /// <summary>
        /// Iterable view over LastFillDate children, yielding DateType wrappers.
        /// </summary>
        internal class LastFillDateCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal LastFillDateEnumerator GetEnumerator()
            {
                return new LastFillDateEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Enumerator over LastFillDate that reads count and item again on every step.
        /// </summary>
        internal class LastFillDateEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal LastFillDateEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // With no LastFillDate present, the first MoveNext compares 0 < 0 and returns
                // false, so the loop body never runs.
                return (nIndex < parent.LastFillDateCount);
            }
            internal DateType Current
            {
                get
                {
                    return (parent.GetLastFillDateAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// LastFillDate is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int LastFillDateMinCount
        {
            get { return 0; }
        }
        internal static int LastFillDateMaxCount
        {
            get { return 1; }
        }
        internal int LastFillDateCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "LastFillDate");
            }
        }
        /// <summary>
        /// Wraps LastFillDate index 0. Check HasLastFillDate first.
        /// </summary>
        internal DateType LastFillDate
        {
            get
            {
                return GetLastFillDateAt(0);
            }
        }

        internal static int GetLastFillDateMinCount()
        {
            return 0;
        }
        internal static int GetLastFillDateMaxCount()
        {
            return 1;
        }

        internal int GetLastFillDateCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "LastFillDate");
        }
        internal bool HasLastFillDate()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "LastFillDate");
        }

        internal DateType NewLastFillDate()
        {
            // Detached LastFillDate element in this document, wrapped in DateType and not yet
            // placed in the tree.
            return new DateType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging")));
        }


        internal DateType GetLastFillDateAt(int index)
        {
            // Wraps the index-th LastFillDate node.
            return new DateType(GetDomChildAt(NodeType.Element, NamespaceURI, "LastFillDate", index));
        }

        internal System.Xml.XmlNode GetStartingLastFillDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "LastFillDate");
        }

        internal System.Xml.XmlNode GetAdvancedLastFillDateCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "LastFillDate", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException; otherwise the node is wrapped as DateType.
        /// </summary>
        internal DateType GetLastFillDateValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DateType(curNode);
        }

        internal DateType GetLastFillDate()
        {
            return GetLastFillDateAt(0);
        }

        internal void RemoveLastFillDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "LastFillDate", index);
        }

        internal void RemoveLastFillDate()
        {
            // Removes LastFillDate at index 0 only.
            RemoveLastFillDateAt(0);
        }

        /// <summary>
        /// Appends a LastFillDate child built from the given DateType through AppendDomElement.
        /// </summary>
        internal System.Xml.XmlNode AddLastFillDate(DateType newValue)
        {
            return AppendDomElement(NamespaceURI, "LastFillDate", newValue);
        }

        /// <summary>
        /// Inserts at a LastFillDate-only index.
        /// </summary>
        internal void InsertLastFillDateAt(DateType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "LastFillDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th LastFillDate.
        /// </summary>
        internal void ReplaceLastFillDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "LastFillDate", index, newValue);
        }

        /// <summary>
        /// Iterable view over ExpirationDate children, yielding DateType wrappers.
        /// </summary>
        internal class ExpirationDateCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal ExpirationDateEnumerator GetEnumerator()
            {
                return new ExpirationDateEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Enumerator over ExpirationDate by live index, without a snapshot.
        /// </summary>
        internal class ExpirationDateEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal ExpirationDateEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with one ExpirationDate: one true result, then false once nIndex reaches
                // 1.
                return (nIndex < parent.ExpirationDateCount);
            }
            internal DateType Current
            {
                get
                {
                    return (parent.GetExpirationDateAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// ExpirationDate is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int ExpirationDateMinCount
        {
            get { return 0; }
        }
        internal static int ExpirationDateMaxCount
        {
            get { return 1; }
        }
        internal int ExpirationDateCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "ExpirationDate");
            }
        }
        /// <summary>
        /// Wraps ExpirationDate index 0. HasExpirationDate tells whether it exists.
        /// </summary>
        internal DateType ExpirationDate
        {
            get
            {
                return GetExpirationDateAt(0);
            }
        }

        internal static int GetExpirationDateMinCount()
        {
            return 0;
        }
        internal static int GetExpirationDateMaxCount()
        {
            return 1;
        }

        internal int GetExpirationDateCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "ExpirationDate");
        }
        internal bool HasExpirationDate()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "ExpirationDate");
        }

        internal DateType NewExpirationDate()
        {
            // Detached ExpirationDate element wrapped in DateType, ready to be filled in and then
            // added.
            return new DateType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging")));
        }


        internal DateType GetExpirationDateAt(int index)
        {
            // Wraps the index-th ExpirationDate node.
            return new DateType(GetDomChildAt(NodeType.Element, NamespaceURI, "ExpirationDate", index));
        }

        internal System.Xml.XmlNode GetStartingExpirationDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "ExpirationDate");
        }

        internal System.Xml.XmlNode GetAdvancedExpirationDateCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "ExpirationDate", curNode);
        }

        /// <summary>
        /// Cursor read for ExpirationDate. A null cursor raises XmlException("Out of range").
        /// </summary>
        internal DateType GetExpirationDateValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DateType(curNode);
        }

        internal DateType GetExpirationDate()
        {
            return GetExpirationDateAt(0);
        }

        internal void RemoveExpirationDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "ExpirationDate", index);
        }

        internal void RemoveExpirationDate()
        {
            // Removes the first ExpirationDate only.
            RemoveExpirationDateAt(0);
        }

        /// <summary>
        /// Appends an ExpirationDate child from the given wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddExpirationDate(DateType newValue)
        {
            return AppendDomElement(NamespaceURI, "ExpirationDate", newValue);
        }

        /// <summary>
        /// Inserts among ExpirationDate siblings at the given index.
        /// </summary>
        internal void InsertExpirationDateAt(DateType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "ExpirationDate", index, newValue);
        }

        /// <summary>
        /// Replaces the ExpirationDate at the given index.
        /// </summary>
        internal void ReplaceExpirationDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "ExpirationDate", index, newValue);
        }

        /// <summary>
        /// Iterable view over EffectiveDate children, yielding DateType wrappers.
        /// </summary>
        internal class EffectiveDateCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal EffectiveDateEnumerator GetEnumerator()
            {
                return new EffectiveDateEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over EffectiveDate children.
        /// </summary>
        internal class EffectiveDateEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal EffectiveDateEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Counts EffectiveDate children again on each call, so a child appended during the
                // loop is reached if the index has not yet passed it.
                return (nIndex < parent.EffectiveDateCount);
            }
            internal DateType Current
            {
                get
                {
                    return (parent.GetEffectiveDateAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// EffectiveDate is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int EffectiveDateMinCount
        {
            get { return 0; }
        }
        internal static int EffectiveDateMaxCount
        {
            get { return 1; }
        }
        internal int EffectiveDateCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "EffectiveDate");
            }
        }
        /// <summary>
        /// Wraps EffectiveDate index 0. Check HasEffectiveDate first.
        /// </summary>
        internal DateType EffectiveDate
        {
            get
            {
                return GetEffectiveDateAt(0);
            }
        }

        internal static int GetEffectiveDateMinCount()
        {
            return 0;
        }
        internal static int GetEffectiveDateMaxCount()
        {
            return 1;
        }

        internal int GetEffectiveDateCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "EffectiveDate");
        }
        internal bool HasEffectiveDate()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "EffectiveDate");
        }

        internal DateType NewEffectiveDate()
        {
            // Detached EffectiveDate element wrapped in DateType, created in this element's own
            // document.
            return new DateType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging")));
        }


        internal DateType GetEffectiveDateAt(int index)
        {
            // Wraps the index-th EffectiveDate node.
            return new DateType(GetDomChildAt(NodeType.Element, NamespaceURI, "EffectiveDate", index));
        }

        internal System.Xml.XmlNode GetStartingEffectiveDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "EffectiveDate");
        }

        internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "EffectiveDate", curNode);
        }

        /// <summary>
        /// Cursor read for EffectiveDate, raising XmlException on null.
        /// </summary>
        internal DateType GetEffectiveDateValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DateType(curNode);
        }

        internal DateType GetEffectiveDate()
        {
            return GetEffectiveDateAt(0);
        }

        internal void RemoveEffectiveDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "EffectiveDate", index);
        }

        internal void RemoveEffectiveDate()
        {
            // Removes EffectiveDate index 0 only.
            RemoveEffectiveDateAt(0);
        }

        internal System.Xml.XmlNode AddEffectiveDate(DateType newValue)
        {
            // Appends an EffectiveDate child from the wrapper.
            return AppendDomElement(NamespaceURI, "EffectiveDate", newValue);
        }

        internal void InsertEffectiveDateAt(DateType newValue, int index)
        {
            // Inserts at an EffectiveDate-only index.
            InsertDomElementAt(NamespaceURI, "EffectiveDate", index, newValue);
        }

        internal void ReplaceEffectiveDateAt(DateType newValue, int index)
        {
            // Replaces the index-th EffectiveDate.
            ReplaceDomElementAt(NamespaceURI, "EffectiveDate", index, newValue);
        }

        /// <summary>
        /// Iterable view over PeriodEnd children, yielding DateType wrappers.
        /// </summary>
        internal class PeriodEndCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal PeriodEndEnumerator GetEnumerator()
            {
                return new PeriodEndEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Enumerator over PeriodEnd that keeps only an index and the parent reference.
        /// </summary>
        internal class PeriodEndEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal PeriodEndEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // With zero PeriodEnd children the first MoveNext returns false, so foreach does
                // nothing.
                return (nIndex < parent.PeriodEndCount);
            }
            internal DateType Current
            {
                get
                {
                    return (parent.GetPeriodEndAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// PeriodEnd is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int PeriodEndMinCount
        {
            get { return 0; }
        }
        internal static int PeriodEndMaxCount
        {
            get { return 1; }
        }
        internal int PeriodEndCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "PeriodEnd");
            }
        }
        /// <summary>
        /// Wraps PeriodEnd index 0. HasPeriodEnd guards the read.
        /// </summary>
        internal DateType PeriodEnd
        {
            get
            {
                return GetPeriodEndAt(0);
            }
        }

        internal static int GetPeriodEndMinCount()
        {
            return 0;
        }
        internal static int GetPeriodEndMaxCount()
        {
            return 1;
        }

        internal int GetPeriodEndCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "PeriodEnd");
        }
        internal bool HasPeriodEnd()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "PeriodEnd");
        }

        internal DateType NewPeriodEnd()
        {
            // Detached PeriodEnd element wrapped in DateType.
            return new DateType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging")));
        }


        internal DateType GetPeriodEndAt(int index)
        {
            // Wraps the index-th PeriodEnd node.
            return new DateType(GetDomChildAt(NodeType.Element, NamespaceURI, "PeriodEnd", index));
        }

        internal System.Xml.XmlNode GetStartingPeriodEndCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "PeriodEnd");
        }

        internal System.Xml.XmlNode GetAdvancedPeriodEndCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "PeriodEnd", curNode);
        }

        /// <summary>
        /// Cursor read for PeriodEnd. Null raises XmlException.
        /// </summary>
        internal DateType GetPeriodEndValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DateType(curNode);
        }

        internal DateType GetPeriodEnd()
        {
            return GetPeriodEndAt(0);
        }

        internal void RemovePeriodEndAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "PeriodEnd", index);
        }

        internal void RemovePeriodEnd()
        {
            // Removes the first PeriodEnd only.
            RemovePeriodEndAt(0);
        }

        internal System.Xml.XmlNode AddPeriodEnd(DateType newValue)
        {
            // Appends a PeriodEnd child from the given wrapper.
            return AppendDomElement(NamespaceURI, "PeriodEnd", newValue);
        }

        internal void InsertPeriodEndAt(DateType newValue, int index)
        {
            // Inserts among PeriodEnd siblings.
            InsertDomElementAt(NamespaceURI, "PeriodEnd", index, newValue);
        }

        internal void ReplacePeriodEndAt(DateType newValue, int index)
        {
            // Replaces the PeriodEnd at the given index.
            ReplaceDomElementAt(NamespaceURI, "PeriodEnd", index, newValue);
        }

        /// <summary>
        /// Iterable view over DeliveredOnDate children, yielding DateType wrappers.
        /// </summary>
        internal class DeliveredOnDateCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DeliveredOnDateEnumerator GetEnumerator()
            {
                return new DeliveredOnDateEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over DeliveredOnDate.
        /// </summary>
        internal class DeliveredOnDateEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DeliveredOnDateEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with one DeliveredOnDate: true at index 0, false at index 1.
                return (nIndex < parent.DeliveredOnDateCount);
            }
            internal DateType Current
            {
                get
                {
                    return (parent.GetDeliveredOnDateAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// DeliveredOnDate is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int DeliveredOnDateMinCount
        {
            get { return 0; }
        }
        internal static int DeliveredOnDateMaxCount
        {
            get { return 1; }
        }
        internal int DeliveredOnDateCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "DeliveredOnDate");
            }
        }
        /// <summary>
        /// Wraps DeliveredOnDate index 0. Check HasDeliveredOnDate first.
        /// </summary>
        internal DateType DeliveredOnDate
        {
            get
            {
                return GetDeliveredOnDateAt(0);
            }
        }

        internal static int GetDeliveredOnDateMinCount()
        {
            return 0;
        }
        internal static int GetDeliveredOnDateMaxCount()
        {
            return 1;
        }

        internal int GetDeliveredOnDateCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "DeliveredOnDate");
        }
        internal bool HasDeliveredOnDate()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "DeliveredOnDate");
        }

        internal DateType NewDeliveredOnDate()
        {
            // Detached DeliveredOnDate element wrapped in DateType.
            return new DateType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging")));
        }


        internal DateType GetDeliveredOnDateAt(int index)
        {
            // Wraps the index-th DeliveredOnDate node.
            return new DateType(GetDomChildAt(NodeType.Element, NamespaceURI, "DeliveredOnDate", index));
        }

        internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "DeliveredOnDate");
        }

        internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "DeliveredOnDate", curNode);
        }

        /// <summary>
        /// Cursor read for DeliveredOnDate, raising XmlException on null.
        /// </summary>
        internal DateType GetDeliveredOnDateValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DateType(curNode);
        }

        internal DateType GetDeliveredOnDate()
        {
            return GetDeliveredOnDateAt(0);
        }

        internal void RemoveDeliveredOnDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "DeliveredOnDate", index);
        }

        internal void RemoveDeliveredOnDate()
        {
            // Removes DeliveredOnDate index 0 only.
            RemoveDeliveredOnDateAt(0);
        }

        /// <summary>
        /// Appends a DeliveredOnDate child from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddDeliveredOnDate(DateType newValue)
        {
            return AppendDomElement(NamespaceURI, "DeliveredOnDate", newValue);
        }

        /// <summary>
        /// Inserts at a DeliveredOnDate-only index.
        /// </summary>
        internal void InsertDeliveredOnDateAt(DateType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "DeliveredOnDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th DeliveredOnDate.
        /// </summary>
        internal void ReplaceDeliveredOnDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "DeliveredOnDate", index, newValue);
        }

        /// <summary>
        /// Iterable view over DateValidated children, yielding DateType wrappers.
        /// </summary>
        internal class DateValidatedCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DateValidatedEnumerator GetEnumerator()
            {
                return new DateValidatedEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Enumerator over DateValidated by live index.
        /// </summary>
        internal class DateValidatedEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DateValidatedEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Reads DateValidatedCount again on every call, so the stopping point follows the
                // current DOM.
                return (nIndex < parent.DateValidatedCount);
            }
            internal DateType Current
            {
                get
                {
                    return (parent.GetDateValidatedAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// DateValidated is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int DateValidatedMinCount
        {
            get { return 0; }
        }
        internal static int DateValidatedMaxCount
        {
            get { return 1; }
        }
        internal int DateValidatedCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "DateValidated");
            }
        }
        /// <summary>
        /// Wraps DateValidated index 0. HasDateValidated guards the read.
        /// </summary>
        internal DateType DateValidated
        {
            get
            {
                return GetDateValidatedAt(0);
            }
        }

        internal static int GetDateValidatedMinCount()
        {
            return 0;
        }
        internal static int GetDateValidatedMaxCount()
        {
            return 1;
        }

        internal int GetDateValidatedCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "DateValidated");
        }
        internal bool HasDateValidated()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "DateValidated");
        }

        internal DateType NewDateValidated()
        {
            // Detached DateValidated element wrapped in DateType.
            return new DateType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging")));
        }


        internal DateType GetDateValidatedAt(int index)
        {
            // Wraps the index-th DateValidated node.
            return new DateType(GetDomChildAt(NodeType.Element, NamespaceURI, "DateValidated", index));
        }

        internal System.Xml.XmlNode GetStartingDateValidatedCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "DateValidated");
        }

        internal System.Xml.XmlNode GetAdvancedDateValidatedCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "DateValidated", curNode);
        }

        /// <summary>
        /// Cursor read for DateValidated. A null cursor raises XmlException.
        /// </summary>
        internal DateType GetDateValidatedValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DateType(curNode);
        }

        internal DateType GetDateValidated()
        {
            return GetDateValidatedAt(0);
        }

        internal void RemoveDateValidatedAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "DateValidated", index);
        }

        internal void RemoveDateValidated()
        {
            // Removes the first DateValidated only.
            RemoveDateValidatedAt(0);
        }

        /// <summary>
        /// Appends a DateValidated child from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddDateValidated(DateType newValue)
        {
            return AppendDomElement(NamespaceURI, "DateValidated", newValue);
        }

        /// <summary>
        /// Inserts among DateValidated siblings.
        /// </summary>
        internal void InsertDateValidatedAt(DateType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "DateValidated", index, newValue);
        }

        /// <summary>
        /// Replaces the DateValidated at the given index.
        /// </summary>
        internal void ReplaceDateValidatedAt(DateType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "DateValidated", index, newValue);
        }

        /// <summary>
        /// Iterable view over SoldDate children, the last of the eight DateType kinds.
        /// </summary>
        internal class SoldDateCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal SoldDateEnumerator GetEnumerator()
            {
                return new SoldDateEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over SoldDate.
        /// </summary>
        internal class SoldDateEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal SoldDateEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // With no SoldDate child, the first call returns false.
                return (nIndex < parent.SoldDateCount);
            }
            internal DateType Current
            {
                get
                {
                    return (parent.GetSoldDateAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// SoldDate is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int SoldDateMinCount
        {
            get { return 0; }
        }
        internal static int SoldDateMaxCount
        {
            get { return 1; }
        }
        internal int SoldDateCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "SoldDate");
            }
        }
        /// <summary>
        /// Wraps SoldDate index 0. Check HasSoldDate first.
        /// </summary>
        internal DateType SoldDate
        {
            get
            {
                return GetSoldDateAt(0);
            }
        }

        internal static int GetSoldDateMinCount()
        {
            return 0;
        }
        internal static int GetSoldDateMaxCount()
        {
            return 1;
        }

        internal int GetSoldDateCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "SoldDate");
        }
        internal bool HasSoldDate()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "SoldDate");
        }

        internal DateType NewSoldDate()
        {
            // Detached SoldDate element wrapped in DateType.
            return new DateType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("SoldDate", "http://www.surescripts.com/messaging")));
        }


        internal DateType GetSoldDateAt(int index)
        {
            // Wraps the index-th SoldDate node.
            return new DateType(GetDomChildAt(NodeType.Element, NamespaceURI, "SoldDate", index));
        }

        internal System.Xml.XmlNode GetStartingSoldDateCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "SoldDate");
        }

        internal System.Xml.XmlNode GetAdvancedSoldDateCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "SoldDate", curNode);
        }

        /// <summary>
        /// Cursor read for SoldDate, raising XmlException on null.
        /// </summary>
        internal DateType GetSoldDateValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DateType(curNode);
        }

        internal DateType GetSoldDate()
        {
            return GetSoldDateAt(0);
        }

        internal void RemoveSoldDateAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "SoldDate", index);
        }

        internal void RemoveSoldDate()
        {
            // Removes SoldDate index 0 only.
            RemoveSoldDateAt(0);
        }

        /// <summary>
        /// Appends a SoldDate child from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddSoldDate(DateType newValue)
        {
            return AppendDomElement(NamespaceURI, "SoldDate", newValue);
        }

        /// <summary>
        /// Inserts at a SoldDate-only index.
        /// </summary>
        internal void InsertSoldDateAt(DateType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "SoldDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th SoldDate.
        /// </summary>
        internal void ReplaceSoldDateAt(DateType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "SoldDate", index, newValue);
        }

        /// <summary>
        /// Iterable view over Diagnosis children, yielding DiagnosisType2 wrappers. This is the
        /// first kind here that may repeat.
        /// </summary>
        internal class DiagnosisCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DiagnosisEnumerator GetEnumerator()
            {
                return new DiagnosisEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over Diagnosis. With up to two children it may yield more than
        /// once.
        /// </summary>
        internal class DiagnosisEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DiagnosisEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with two Diagnosis children: nIndex 0 < 2 is true, 1 < 2 is true, and 2 <
                // 2 is false, so both are yielded in document order.
                return (nIndex < parent.DiagnosisCount);
            }
            internal DiagnosisType2 Current
            {
                get
                {
                    return (parent.GetDiagnosisAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// Diagnosis may appear from 0 to 2 times. Both the property and the method forms report
        /// those same two numbers.
        /// </summary>
        internal static int DiagnosisMinCount
        {
            get { return 0; }
        }
        internal static int DiagnosisMaxCount
        {
            get { return 2; }
        }
        internal int DiagnosisCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "Diagnosis");
            }
        }
        /// <summary>
        /// Returns only the first Diagnosis. A second one has to be read with GetDiagnosisAt(1),
        /// the enumerator or the cursor methods.
        /// </summary>
        internal DiagnosisType2 Diagnosis
        {
            get
            {
                return GetDiagnosisAt(0);
            }
        }

        internal static int GetDiagnosisMinCount()
        {
            return 0;
        }
        internal static int GetDiagnosisMaxCount()
        {
            return 2;
        }

        internal int GetDiagnosisCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "Diagnosis");
        }
        internal bool HasDiagnosis()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "Diagnosis");
        }

        internal DiagnosisType2 NewDiagnosis()
        {
            // Detached Diagnosis element in this document, wrapped in DiagnosisType2 and placed
            // later with AddDiagnosis, InsertDiagnosisAt or ReplaceDiagnosisAt.
            return new DiagnosisType2((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging")));
        }


        internal DiagnosisType2 GetDiagnosisAt(int index)
        {
            // Wraps the index-th Diagnosis node. Valid indexes under the bound are 0 and 1.
            return new DiagnosisType2(GetDomChildAt(NodeType.Element, NamespaceURI, "Diagnosis", index));
        }

        internal System.Xml.XmlNode GetStartingDiagnosisCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "Diagnosis");
        }

        internal System.Xml.XmlNode GetAdvancedDiagnosisCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "Diagnosis", curNode);
        }

        /// <summary>
        /// Cursor read for Diagnosis. Stepping the cursor reaches each occurrence, and null raises
        /// XmlException.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DiagnosisType2(curNode);
        }

        /// <summary>
        /// Method form that reads only index 0, the same as the Diagnosis property.
        /// </summary>
        internal DiagnosisType2 GetDiagnosis()
        {
            return GetDiagnosisAt(0);
        }

        internal void RemoveDiagnosisAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "Diagnosis", index);
        }

        internal void RemoveDiagnosis()
        {
            // Clears every Diagnosis: while any remains, index 0 is removed and the rest shift
            // down. With two children, the first pass removes the first, the second child moves to
            // index 0, the second pass removes it, and HasDiagnosis then returns false. Removing
            // at 0, 1, 2 in turn would skip children as they shift.
            while (HasDiagnosis())
                RemoveDiagnosisAt(0);
        }

        /// <summary>
        /// Appends another Diagnosis at the end. The maximum of 2 is not checked here.
        /// </summary>
        internal System.Xml.XmlNode AddDiagnosis(DiagnosisType2 newValue)
        {
            return AppendDomElement(NamespaceURI, "Diagnosis", newValue);
        }

        /// <summary>
        /// Inserts a Diagnosis before the one now at index, counting Diagnosis siblings only.
        /// </summary>
        internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "Diagnosis", index, newValue);
        }

        /// <summary>
        /// Replaces one Diagnosis by index and leaves any other occurrence unchanged.
        /// </summary>
        internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "Diagnosis", index, newValue);
        }

        /// <summary>
        /// Iterable view over PriorAuthorization children, yielding PriorAuthorizationType
        /// wrappers.
        /// </summary>
        internal class PriorAuthorizationCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal PriorAuthorizationEnumerator GetEnumerator()
            {
                return new PriorAuthorizationEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over PriorAuthorization.
        /// </summary>
        internal class PriorAuthorizationEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal PriorAuthorizationEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with one PriorAuthorization: true at 0, false at 1. With none, it is false
                // at once.
                return (nIndex < parent.PriorAuthorizationCount);
            }
            internal PriorAuthorizationType Current
            {
                get
                {
                    return (parent.GetPriorAuthorizationAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// PriorAuthorization is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int PriorAuthorizationMinCount
        {
            get { return 0; }
        }
        internal static int PriorAuthorizationMaxCount
        {
            get { return 1; }
        }
        internal int PriorAuthorizationCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "PriorAuthorization");
            }
        }
        /// <summary>
        /// Wraps PriorAuthorization index 0. HasPriorAuthorization guards the read.
        /// </summary>
        internal PriorAuthorizationType PriorAuthorization
        {
            get
            {
                return GetPriorAuthorizationAt(0);
            }
        }

        internal static int GetPriorAuthorizationMinCount()
        {
            return 0;
        }
        internal static int GetPriorAuthorizationMaxCount()
        {
            return 1;
        }

        internal int GetPriorAuthorizationCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "PriorAuthorization");
        }
        internal bool HasPriorAuthorization()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "PriorAuthorization");
        }

        internal PriorAuthorizationType NewPriorAuthorization()
        {
            // Detached PriorAuthorization element wrapped in PriorAuthorizationType, to be filled
            // in and then placed in the tree.
            return new PriorAuthorizationType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging")));
        }


        internal PriorAuthorizationType GetPriorAuthorizationAt(int index)
        {
            // Wraps the index-th PriorAuthorization node.
            return new PriorAuthorizationType(GetDomChildAt(NodeType.Element, NamespaceURI, "PriorAuthorization", index));
        }

        internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "PriorAuthorization");
        }

        internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "PriorAuthorization", curNode);
        }

        /// <summary>
        /// Cursor read for PriorAuthorization, raising XmlException on null.
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new PriorAuthorizationType(curNode);
        }

        internal PriorAuthorizationType GetPriorAuthorization()
        {
            return GetPriorAuthorizationAt(0);
        }

        internal void RemovePriorAuthorizationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "PriorAuthorization", index);
        }

        internal void RemovePriorAuthorization()
        {
            // Removes only index 0, unlike the looping removers for the repeatable kinds.
            RemovePriorAuthorizationAt(0);
        }

        /// <summary>
        /// Appends a PriorAuthorization child from the wrapper.
        /// </summary>
        internal System.Xml.XmlNode AddPriorAuthorization(PriorAuthorizationType newValue)
        {
            return AppendDomElement(NamespaceURI, "PriorAuthorization", newValue);
        }

        /// <summary>
        /// Inserts at a PriorAuthorization-only index.
        /// </summary>
        internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "PriorAuthorization", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th PriorAuthorization.
        /// </summary>
        internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "PriorAuthorization", index, newValue);
        }

        /// <summary>
        /// Iterable view over DrugUseEvaluation children, yielding DrugUseEvaluationType wrappers.
        /// It can hold up to five.
        /// </summary>
        internal class DrugUseEvaluationCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DrugUseEvaluationEnumerator GetEnumerator()
            {
                return new DrugUseEvaluationEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over DrugUseEvaluation.
        /// </summary>
        internal class DrugUseEvaluationEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DrugUseEvaluationEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with five DrugUseEvaluation children: the comparisons 0 < 5 through 4 < 5
                // return true five times, then 5 < 5 returns false.
                return (nIndex < parent.DrugUseEvaluationCount);
            }
            internal DrugUseEvaluationType Current
            {
                get
                {
                    return (parent.GetDrugUseEvaluationAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// DrugUseEvaluation may appear from 0 to 5 times.
        /// </summary>
        internal static int DrugUseEvaluationMinCount
        {
            get { return 0; }
        }
        internal static int DrugUseEvaluationMaxCount
        {
            get { return 5; }
        }
        internal int DrugUseEvaluationCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "DrugUseEvaluation");
            }
        }
        /// <summary>
        /// Returns only the first DrugUseEvaluation. Use the indexed, enumerator or cursor forms
        /// for the rest.
        /// </summary>
        internal DrugUseEvaluationType DrugUseEvaluation
        {
            get
            {
                return GetDrugUseEvaluationAt(0);
            }
        }

        internal static int GetDrugUseEvaluationMinCount()
        {
            return 0;
        }
        internal static int GetDrugUseEvaluationMaxCount()
        {
            return 5;
        }

        internal int GetDrugUseEvaluationCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "DrugUseEvaluation");
        }
        internal bool HasDrugUseEvaluation()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "DrugUseEvaluation");
        }

        internal DrugUseEvaluationType NewDrugUseEvaluation()
        {
            // Detached DrugUseEvaluation element wrapped in DrugUseEvaluationType.
            return new DrugUseEvaluationType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging")));
        }


        internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index)
        {
            // Wraps the index-th DrugUseEvaluation node. Valid indexes under the bound run from 0
            // to 4.
            return new DrugUseEvaluationType(GetDomChildAt(NodeType.Element, NamespaceURI, "DrugUseEvaluation", index));
        }

        internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "DrugUseEvaluation");
        }

        internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "DrugUseEvaluation", curNode);
        }

        /// <summary>
        /// Cursor read for DrugUseEvaluation, raising XmlException on null.
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DrugUseEvaluationType(curNode);
        }

        /// <summary>
        /// Method form of the DrugUseEvaluation property, reading index 0.
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluation()
        {
            return GetDrugUseEvaluationAt(0);
        }

        internal void RemoveDrugUseEvaluationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "DrugUseEvaluation", index);
        }

        internal void RemoveDrugUseEvaluation()
        {
            // Clears every DrugUseEvaluation by removing index 0 until none remain. With five
            // children, removing at 0, 1, 2 instead would remove the first, third and fifth and
            // leave the second and fourth.
            while (HasDrugUseEvaluation())
                RemoveDrugUseEvaluationAt(0);
        }

        /// <summary>
        /// Appends another DrugUseEvaluation at the end. The maximum of 5 is not read here.
        /// </summary>
        internal System.Xml.XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue)
        {
            return AppendDomElement(NamespaceURI, "DrugUseEvaluation", newValue);
        }

        /// <summary>
        /// Inserts among DrugUseEvaluation siblings at the given index.
        /// </summary>
        internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "DrugUseEvaluation", index, newValue);
        }

        /// <summary>
        /// Replaces one DrugUseEvaluation by index.
        /// </summary>
        internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "DrugUseEvaluation", index, newValue);
        }

        /// <summary>
        /// Iterable view over DrugCoverageStatusCode children. They are text-only but repeatable,
        /// and each is yielded as a DrugCoverageStatusCodeType2 value.
        /// </summary>
        internal class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal DrugCoverageStatusCodeEnumerator GetEnumerator()
            {
                return new DrugCoverageStatusCodeEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over DrugCoverageStatusCode. Each Current builds a new value from
        /// the child's text.
        /// </summary>
        internal class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal DrugCoverageStatusCodeEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with three codes: true for nIndex 0, 1 and 2, then false at 3.
                return (nIndex < parent.DrugCoverageStatusCodeCount);
            }
            internal DrugCoverageStatusCodeType2 Current
            {
                get
                {
                    return (parent.GetDrugCoverageStatusCodeAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// DrugCoverageStatusCode may appear from 0 to 5 times.
        /// </summary>
        internal static int DrugCoverageStatusCodeMinCount
        {
            get { return 0; }
        }
        internal static int DrugCoverageStatusCodeMaxCount
        {
            get { return 5; }
        }
        internal int DrugCoverageStatusCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode");
            }
        }
        /// <summary>
        /// Returns only the first code's value. Reading every code needs the enumerator or the
        /// indexed getter.
        /// </summary>
        internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode
        {
            get
            {
                return GetDrugCoverageStatusCodeAt(0);
            }
        }

        internal static int GetDrugCoverageStatusCodeMinCount()
        {
            return 0;
        }
        internal static int GetDrugCoverageStatusCodeMaxCount()
        {
            return 5;
        }

        internal int GetDrugCoverageStatusCodeCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode");
        }
        internal bool HasDrugCoverageStatusCode()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode");
        }

        internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
        {
            // Bare DrugCoverageStatusCodeType2 not tied to any node. It is written into the DOM
            // only through the add, insert or replace methods.
            return new DrugCoverageStatusCodeType2();
        }

        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index)
        {
            // Text of the index-th code through GetDomNodeValue, wrapped as a new value.
            return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode", index)));
        }

        internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode");
        }

        internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode", curNode);
        }

        /// <summary>
        /// Cursor read of a code from InnerText. A null cursor raises XmlException.
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new DrugCoverageStatusCodeType2(curNode.InnerText);
        }

        /// <summary>
        /// Method form reading only index 0.
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode()
        {
            return GetDrugCoverageStatusCodeAt(0);
        }

        internal void RemoveDrugCoverageStatusCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode", index);
        }

        internal void RemoveDrugCoverageStatusCode()
        {
            // Clears every code by repeatedly removing index 0 while HasDrugCoverageStatusCode is
            // true. This is the only text-only kind shown with a looping remover.
            while (HasDrugCoverageStatusCode())
                RemoveDrugCoverageStatusCodeAt(0);
        }

        /// <summary>
        /// Appends a code's text when IsNull is false and returns null otherwise. The maximum of 5
        /// is not checked.
        /// </summary>
        internal System.Xml.XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Guarded insert of a code's text with no indication when the value is skipped.
        /// </summary>
        internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the index-th code's text with no IsNull check.
        /// </summary>
        internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, NamespaceURI, "DrugCoverageStatusCode", index, newValue.ToString());
        }

        /// <summary>
        /// Iterable view over PriorAuthorizationStatus children, which are text-only and yielded as
        /// PriorAuthorizationStatusType values.
        /// </summary>
        internal class PriorAuthorizationStatusCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal PriorAuthorizationStatusEnumerator GetEnumerator()
            {
                return new PriorAuthorizationStatusEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over PriorAuthorizationStatus.
        /// </summary>
        internal class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal PriorAuthorizationStatusEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // With no PriorAuthorizationStatus child, the first MoveNext returns false.
                return (nIndex < parent.PriorAuthorizationStatusCount);
            }
            internal PriorAuthorizationStatusType Current
            {
                get
                {
                    return (parent.GetPriorAuthorizationStatusAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// PriorAuthorizationStatus is optional and single: minimum 0, maximum 1.
        /// </summary>
        internal static int PriorAuthorizationStatusMinCount
        {
            get { return 0; }
        }
        internal static int PriorAuthorizationStatusMaxCount
        {
            get { return 1; }
        }
        internal int PriorAuthorizationStatusCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus");
            }
        }
        /// <summary>
        /// Reads PriorAuthorizationStatus index 0. Check HasPriorAuthorizationStatus first.
        /// </summary>
        internal PriorAuthorizationStatusType PriorAuthorizationStatus
        {
            get
            {
                return GetPriorAuthorizationStatusAt(0);
            }
        }

        internal static int GetPriorAuthorizationStatusMinCount()
        {
            return 0;
        }
        internal static int GetPriorAuthorizationStatusMaxCount()
        {
            return 1;
        }

        internal int GetPriorAuthorizationStatusCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus");
        }
        internal bool HasPriorAuthorizationStatus()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus");
        }

        internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
        {
            // Bare PriorAuthorizationStatusType value not tied to any node.
            return new PriorAuthorizationStatusType();
        }

        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index)
        {
            // Text of the index-th PriorAuthorizationStatus, wrapped as a new value.
            return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus", index)));
        }

        internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus");
        }

        internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus", curNode);
        }

        /// <summary>
        /// Cursor read from InnerText, raising XmlException on null.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new PriorAuthorizationStatusType(curNode.InnerText);
        }

        internal PriorAuthorizationStatusType GetPriorAuthorizationStatus()
        {
            return GetPriorAuthorizationStatusAt(0);
        }

        internal void RemovePriorAuthorizationStatusAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus", index);
        }

        internal void RemovePriorAuthorizationStatus()
        {
            // Removes index 0 only, which clears PriorAuthorizationStatus under its bound.
            RemovePriorAuthorizationStatusAt(0);
        }

        /// <summary>
        /// Appends when IsNull is false and returns null when the value is skipped.
        /// </summary>
        internal System.Xml.XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus", newValue.ToString());
            else
                return null;
        }

        /// <summary>
        /// Guarded insert that returns nothing.
        /// </summary>
        internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the text with no IsNull check.
        /// </summary>
        internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, NamespaceURI, "PriorAuthorizationStatus", index, newValue.ToString());
        }

        /// <summary>
        /// Iterable view over StructuredSIG children, yielding SIGType wrappers. This kind has no
        /// fixed upper count.
        /// </summary>
        internal class StructuredSIGCollection : System.Collections.IEnumerable
        {
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }
            internal StructuredSIGEnumerator GetEnumerator()
            {
                return new StructuredSIGEnumerator(parent);
            }
            private RxFillDispensedMedicationType parent;
            internal RxFillDispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }
        }

        /// <summary>
        /// Live-index enumerator over StructuredSIG. Because the count is read on every step, it
        /// covers however many children are present.
        /// </summary>
        internal class StructuredSIGEnumerator : System.Collections.IEnumerator
        {
            private readonly RxFillDispensedMedicationType parent;
            private int nIndex;
            internal StructuredSIGEnumerator(RxFillDispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Trace with three StructuredSIG children: true at 0, 1 and 2, then false at 3.
                return (nIndex < parent.StructuredSIGCount);
            }
            internal SIGType Current
            {
                get
                {
                    return (parent.GetStructuredSIGAt(nIndex));
                }
            }
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }

        /// <summary>
        /// StructuredSIG has a minimum of 0. The maximum reports Int32.MaxValue, the largest int,
        /// so any count this class can return stays within it.
        /// </summary>
        internal static int StructuredSIGMinCount
        {
            get { return 0; }
        }
        internal static int StructuredSIGMaxCount
        {
            get { return System.Int32.MaxValue; }
        }
        internal int StructuredSIGCount
        {
            get
            {
                return DomChildCount(NodeType.Element, NamespaceURI, "StructuredSIG");
            }
        }
        /// <summary>
        /// Returns only the first StructuredSIG. Use the other read forms to see the rest.
        /// </summary>
        internal SIGType StructuredSIG
        {
            get
            {
                return GetStructuredSIGAt(0);
            }
        }

        internal static int GetStructuredSIGMinCount()
        {
            return 0;
        }
        internal static int GetStructuredSIGMaxCount()
        {
            return System.Int32.MaxValue;
        }

        internal int GetStructuredSIGCount()
        {
            return DomChildCount(NodeType.Element, NamespaceURI, "StructuredSIG");
        }
        internal bool HasStructuredSIG()
        {
            return HasDomChild(NodeType.Element, NamespaceURI, "StructuredSIG");
        }

        internal SIGType NewStructuredSIG()
        {
            // Detached StructuredSIG element wrapped in SIGType, created in this document and
            // placed later.
            return new SIGType((System.Xml.XmlNode)(domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging")));
        }


        internal SIGType GetStructuredSIGAt(int index)
        {
            // Wraps the index-th StructuredSIG node in SIGType.
            return new SIGType(GetDomChildAt(NodeType.Element, NamespaceURI, "StructuredSIG", index));
        }

        internal System.Xml.XmlNode GetStartingStructuredSIGCursor()
        {
            return GetDomFirstChild(NodeType.Element, NamespaceURI, "StructuredSIG");
        }

        internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, NamespaceURI, "StructuredSIG", curNode);
        }

        /// <summary>
        /// Cursor read for StructuredSIG, raising XmlException on null.
        /// </summary>
        internal SIGType GetStructuredSIGValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new SIGType(curNode);
        }

        /// <summary>
        /// Method form reading StructuredSIG index 0.
        /// </summary>
        internal SIGType GetStructuredSIG()
        {
            return GetStructuredSIGAt(0);
        }

        internal void RemoveStructuredSIGAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, NamespaceURI, "StructuredSIG", index);
        }

        internal void RemoveStructuredSIG()
        {
            // Clears every StructuredSIG by removing index 0 until HasStructuredSIG returns false.
            // The number of passes equals the number of children.
            while (HasStructuredSIG())
                RemoveStructuredSIGAt(0);
        }

        /// <summary>
        /// Appends another StructuredSIG at the end of the StructuredSIG children.
        /// </summary>
        internal System.Xml.XmlNode AddStructuredSIG(SIGType newValue)
        {
            return AppendDomElement(NamespaceURI, "StructuredSIG", newValue);
        }

        /// <summary>
        /// Inserts a StructuredSIG at a position among its own siblings.
        /// </summary>
        internal void InsertStructuredSIGAt(SIGType newValue, int index)
        {
            InsertDomElementAt(NamespaceURI, "StructuredSIG", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th StructuredSIG and leaves the others unchanged.
        /// </summary>
        internal void ReplaceStructuredSIGAt(SIGType newValue, int index)
        {
            ReplaceDomElementAt(NamespaceURI, "StructuredSIG", index, newValue);
        }
    }
}
