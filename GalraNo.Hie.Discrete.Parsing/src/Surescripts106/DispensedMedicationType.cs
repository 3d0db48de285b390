/*
 * Wraps one XML element from the surescripts messaging namespace and gives typed, index-based
 * access to its twenty-one kinds of child element: read, add, insert, replace and remove. All of
 * it works directly on the underlying DOM, through helper calls inherited from Node. Counts are
 * re-read from the DOM on every call, so the only state kept here is the set of nested collection
 * objects, and each of those holds nothing but a back-reference to this instance, set by every
 * constructor. Children whose type wraps an element are returned as wrapper objects around the
 * child node itself, while text-valued children are built from and written as strings.
 * AdjustPrefix walks every child kind in a fixed order and recurses into the element-valued ones.
 * The static min and max counts are reported to callers only; none of the add or insert methods
 * compares against them.
 */
using System.Collections;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Inherits from Node, whose domNode field is the element this instance reads and writes. Every
    /// accessor below passes the surescripts namespace and a local name to a Node helper, so
    /// renaming a child kind means changing every string literal in its group, including the loop
    /// for that kind in AdjustPrefix.
    /// </summary>
    internal class DispensedMedicationType: Node
    {
        /// <summary>
        /// Each collection object exists so that a child kind can be used in foreach. It stores
        /// only a parent reference, so enumerating it reads straight from this element's DOM and
        /// never from a snapshot.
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
        /// <summary>
        /// MyDiagnosiss walks as many Diagnosis children as the DOM holds at each step, even more
        /// than the DiagnosisMaxCount of 2, because its enumerator compares against the live count.
        /// </summary>
        internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();
        internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();
        internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();
        internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();
        internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();
        /// <summary>
        /// StructuredSIG is the one kind here whose maximum count is int.MaxValue, so this
        /// collection has no practical upper bound.
        /// </summary>
        internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();

        /// <summary>
        /// Wraps an XmlDocument through Node. The four constructors differ only in what they hand
        /// to the base class, and each one finishes by linking the collections.
        /// </summary>
        internal DispensedMedicationType (XmlDocument doc): base(doc)
        {
            // The field initializers have already created all twenty-one collections before the
            // base constructor runs, so only their parent links remain to be set. Without this
            // call each enumerator would get a null parent, and its first MoveNext would throw a
            // NullReferenceException.
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing DOM node without copying it here. This is the form that the element
        /// getters use to build child wrappers, for example when GetDrugCodedAt builds a
        /// DrugCodedType.
        /// </summary>
        internal DispensedMedicationType (XmlNode node): base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds from another Node instance. What is taken from that instance is decided in Node's
        /// constructor; this body only wires up the collections.
        /// </summary>
        internal DispensedMedicationType (Node node): base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Takes a Document wrapper plus namespace URI, prefix and local name, and forwards all
        /// four unchanged to Node.
        /// </summary>
        internal DispensedMedicationType (
            Document doc,
            string namespaceURI,
            string prefix,
            string name
            ): base(
                doc,
                namespaceURI,
                prefix,
                name
            )
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Visits the children one kind at a time, in the same order as the collection fields, and
        /// calls InternalAdjustPrefix on every match. For element-valued kinds it then builds a
        /// short-lived wrapper around the same node and calls that wrapper's AdjustPrefix, so the
        /// descendants are handled as well. Text-valued kinds such as DrugDescription or Note get
        /// only the single call, because no child elements of theirs are walked here.
        /// </summary>
        internal override void AdjustPrefix()
        {
            {
                // Each loop is a cursor walk: start at the first matching child, step to the next
                // match after the current node, and stop when the step yields null. With two
                // DrugDescription children the body runs twice.
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", nodeloop) )
                {
                    // The DrugCoded element's own prefix is handled first. Then a new
                    // DrugCodedType wrapper over the same node runs its own pass over the
                    // descendants, and the wrapper is dropped after the call.
                    InternalAdjustPrefix(nodeloop, true);
                    (new DrugCodedType(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new QuantityType(nodeloop)).AdjustPrefix();
                }
            }
            {
                // DaysSupply holds a text value, so only the element itself is adjusted and there
                // is no wrapper to recurse into.
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Directions", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Note", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Refills", nodeloop) )
                {
                    // RefillsType is element-valued like DrugCodedType and QuantityType, so the
                    // same two-step treatment applies: the node itself first, then its descendants
                    // through the wrapper.
                    InternalAdjustPrefix(nodeloop, true);
                    (new RefillsType(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                }
            }
            {
                // The seven date kinds from WrittenDate through DateValidated all use DateType, so
                // these loops differ only in the local name they search for.
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DateType(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DateType(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DateType(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DateType(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DateType(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DateType(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DateType(nodeloop)).AdjustPrefix();
                }
            }
            {
                // Diagnosis may occur up to twice according to DiagnosisMaxCount, and this loop
                // visits every occurrence actually present, whatever their number.
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DiagnosisType2(nodeloop)).AdjustPrefix();
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new PriorAuthorizationType(nodeloop)).AdjustPrefix();
                }
            }
            {
                // DrugUseEvaluation allows up to five entries, and each one gets its own
                // DrugUseEvaluationType pass over its descendants.
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new DrugUseEvaluationType(nodeloop)).AdjustPrefix();
                }
            }
            {
                // DrugCoverageStatusCode, like PriorAuthorizationStatus below, is read and written
                // as text by its accessors, so it gets no recursive call.
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                }
            }
            {
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                }
            }
            {
                // StructuredSIG elements are recursed into through SIGType, the type that their
                // getters return.
                for (XmlNode nodeloop = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG"); nodeloop != null; nodeloop = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", nodeloop) )
                {
                    InternalAdjustPrefix(nodeloop, true);
                    (new SIGType(nodeloop)).AdjustPrefix();
                }
            }
        }

        /// <summary>
        /// Writes an xsi:type attribute whose value is DispensedMedicationType. In XML Schema
        /// instance documents this attribute tells a validating reader which type the element
        /// actually has.
        /// </summary>
        internal void SetXsiType()
        {
            // The cast throws InvalidCastException when the wrapped node is not an XmlElement, so
            // call this only on an instance that wraps an element.
            XmlElement el = (XmlElement)domNode;
            // The three-argument SetAttribute takes a local name, a namespace URI and a value. If
            // an attribute with the same local name and namespace already exists, its value is
            // overwritten rather than a second attribute being added.
            el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DispensedMedicationType");
        }

        /// <summary>
        /// Points every collection back at this instance. A field initializer cannot refer to this,
        /// so the link has to be made from the constructor bodies.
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
            MyDiagnosiss.Parent = this;
            MyPriorAuthorizations.Parent = this;
            MyDrugUseEvaluations.Parent = this;
            MyDrugCoverageStatusCodes.Parent = this;
            MyPriorAuthorizationStatuss.Parent = this;
            MyStructuredSIGs.Parent = this;
        }

        /// <summary>
        /// Lets callers write foreach over MyDrugDescriptions. Because it holds only the parent
        /// reference, it reflects whatever DrugDescription children exist while the loop runs.
        /// </summary>
        internal class DrugDescriptionCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            /// <summary>
            /// The property is write-only. SetCollectionParents sets it, and the stored value is
            /// used only when a new enumerator is created.
            /// </summary>
            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// A foreach over the collection binds to the typed GetEnumerator by pattern, so the
            /// loop variable comes out as an__105M without a cast. This explicit interface method
            /// serves code that sees only IEnumerable.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            /// <summary>
            /// Each call returns a fresh enumerator positioned before the first child, so two loops
            /// over the same collection never share a position.
            /// </summary>
            internal DrugDescriptionEnumerator GetEnumerator()
            {
                return new DrugDescriptionEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks DrugDescription children by index instead of holding DOM nodes. nIndex starts at
        /// -1, MoveNext increments it and compares it with the live count, and Current fetches the
        /// child at that index. With one DrugDescription present, the first MoveNext gives index 0
        /// and true, and the second gives index 1 and false.
        /// </summary>
        internal class DrugDescriptionEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            /// <summary>
            /// nIndex is compared with DrugDescriptionCount, which counts only DrugDescription
            /// children, so it is a position among those children and not among all children.
            /// </summary>
            private int nIndex;

            internal DrugDescriptionEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// A new an__105M is built from the child's text on every read. Reading Current before
            /// the first MoveNext passes -1 to GetDrugDescriptionAt.
            /// </summary>
            internal an__105M Current
            {
                get
                {
                    return parent.GetDrugDescriptionAt(nIndex);
                }
            }

            /// <summary>
            /// Reset puts the enumerator back to its state right after construction, so the next
            /// MoveNext lands on index 0 again.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The count is read again on every step, so removing a DrugDescription during a loop
            /// shortens the walk and appending one lengthens it.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DrugDescriptionCount;
            }

            /// <summary>
            /// The untyped Current returns the same value as the typed one, for callers that
            /// enumerate through IEnumerator.
            /// </summary>
            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// DrugDescriptionMinCount and DrugDescriptionMaxCount are both 1, so a conforming element
        /// has exactly one DrugDescription. AddDrugDescription does not consult either value.
        /// </summary>
        internal static int DrugDescriptionMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int DrugDescriptionMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts the DrugDescription children in the surescripts namespace at the moment of the
        /// call. Nothing is cached, and the enumerator depends on that to stay current.
        /// </summary>
        internal int DrugDescriptionCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
            }
        }

        /// <summary>
        /// Property form of GetDrugDescriptionAt(0). Index 0 is the only position the counts above
        /// allow.
        /// </summary>
        internal an__105M DrugDescription
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDrugDescriptionAt(0);
            }
        }

        /// <summary>
        /// Method forms of the static min and max properties. They return the same constants.
        /// </summary>
        internal static int GetDrugDescriptionMinCount()
        {
            return DrugDescriptionMinCount;
        }

        internal static int GetDrugDescriptionMaxCount()
        {
            return DrugDescriptionMaxCount;
        }

        /// <summary>
        /// Runs the same DomChildCount query as DrugDescriptionCount, in method form.
        /// </summary>
        internal int GetDrugDescriptionCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        /// <summary>
        /// Answers the presence question with HasDomChild instead of comparing the count with zero.
        /// </summary>
        internal bool HasDrugDescription()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        /// <summary>
        /// Returns an empty an__105M that is not tied to any DOM node. It reaches the document only
        /// when passed to AddDrugDescription, InsertDrugDescriptionAt or ReplaceDrugDescriptionAt.
        /// </summary>
        internal an__105M NewDrugDescription()
        {
            return new an__105M();
        }

        /// <summary>
        /// Reads the text of the index-th DrugDescription through GetDomNodeValue and passes that
        /// text to a new an__105M. The result is built from text alone and is given no node.
        /// </summary>
        internal an__105M GetDrugDescriptionAt(
            int index
        )
        {
            return new an__105M(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
        }

        /// <summary>
        /// Cursor access: this returns the first DrugDescription node, and
        /// GetAdvancedDrugDescriptionCursor steps from a given node to the next one. AdjustPrefix
        /// loops over the same pair of base calls until the result is null.
        /// </summary>
        internal XmlNode GetStartingDrugDescriptionCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription");
        }

        internal XmlNode GetAdvancedDrugDescriptionCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
        }

        /// <summary>
        /// Handles the end of a cursor walk: a null cursor raises XmlException with the message Out
        /// of range. This path reads InnerText directly, while GetDrugDescriptionAt goes through
        /// GetDomNodeValue.
        /// </summary>
        internal an__105M GetDrugDescriptionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new an__105M(curNode.InnerText);
        }

        internal an__105M GetDrugDescription()
        {
            return this.GetDrugDescriptionAt(0);
        }

        /// <summary>
        /// Removes the index-th DrugDescription from the DOM. Because positions are recomputed from
        /// the DOM, the later children move down, so removing index 0 twice removes the first two.
        /// </summary>
        internal void RemoveDrugDescriptionAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index);
        }

        /// <summary>
        /// Removes only index 0, which clears a conforming element whose maximum is 1. An extra
        /// DrugDescription would remain; compare RemoveDiagnosis, which loops.
        /// </summary>
        internal void RemoveDrugDescription()
        {
            this.RemoveDrugDescriptionAt(0);
        }


        /// <summary>
        /// Text-valued add. When newValue reports IsNull, the DOM is left untouched and null is
        /// returned, so a null result means nothing was written. Otherwise a new DrugDescription
        /// element holding newValue.ToString() is appended and its node is returned.
        /// </summary>
        internal XmlNode AddDrugDescription(
            an__105M newValue
        )
        {
            if (!newValue.IsNull()) 
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());
            }
            else 
            {
                return null;
            }
        }

        /// <summary>
        /// Inserts at the given position among the DrugDescription children. A null value is
        /// skipped, and because the method returns void, the caller gets no sign that nothing was
        /// inserted.
        /// </summary>
        internal void InsertDrugDescriptionAt(
            an__105M newValue, 
            int index
        )
        {
            if (!newValue.IsNull()) 
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Unlike the add and insert forms, replace does not test IsNull, so whatever
        /// newValue.ToString() returns is written into the index-th DrugDescription.
        /// </summary>
        internal void ReplaceDrugDescriptionAt(
            an__105M newValue, 
            int index
        )
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
        }

        /// <summary>
        /// Enumerable view over the DrugCoded children. On a conforming element it yields at most
        /// one item, but it yields as many as the DOM actually holds.
        /// </summary>
        internal class DrugCodedCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DrugCodedEnumerator GetEnumerator()
            {
                return new DrugCodedEnumerator(parent);
            }
        }

        /// <summary>
        /// Each step returns a DrugCodedType that wraps the child node itself, not a copy of its
        /// text.
        /// </summary>
        internal class DrugCodedEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal DrugCodedEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Current calls GetDrugCodedAt on every read, so two reads produce two separate
            /// wrapper objects over the same node.
            /// </summary>
            internal DrugCodedType Current
            {
                get
                {
                    return parent.GetDrugCodedAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// With no DrugCoded present, DrugCodedCount is 0 and the first MoveNext moves nIndex
            /// from -1 to 0, then returns false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DrugCodedCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// DrugCoded is optional: min 0, max 1. Call HasDrugCoded before reading the DrugCoded
        /// property when the element may be missing.
        /// </summary>
        internal static int DrugCodedMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int DrugCodedMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of DrugCoded children, used by both the enumerator and callers that check
        /// against the max count.
        /// </summary>
        internal int DrugCodedCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
            }
        }

        /// <summary>
        /// Property access to the first DrugCoded child as a DrugCodedType wrapper.
        /// </summary>
        internal DrugCodedType DrugCoded
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDrugCodedAt(0);
            }
        }

        internal static int GetDrugCodedMinCount()
        {
            return DrugCodedMinCount;
        }

        internal static int GetDrugCodedMaxCount()
        {
            return DrugCodedMaxCount;
        }

        internal int GetDrugCodedCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        /// <summary>
        /// Presence test for the optional DrugCoded child.
        /// </summary>
        internal bool HasDrugCoded()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        /// <summary>
        /// Creates a DrugCoded element in the surescripts namespace with this element's owner
        /// document, not yet attached to any parent. Fill it in through the returned wrapper, then
        /// pass it to AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt.
        /// </summary>
        internal DrugCodedType NewDrugCoded()
        {
            // OwnerDocument is null when the node is itself an XmlDocument, so this call needs
            // domNode to be a node inside a document.
            return new DrugCodedType((XmlNode) this.domNode.OwnerDocument.CreateElement("DrugCoded", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Unlike the text-valued getters, this hands the child node itself to DrugCodedType, so
        /// the result reads and writes the live element.
        /// </summary>
        internal DrugCodedType GetDrugCodedAt(
            int index
        )
        {
            return new DrugCodedType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
        }

        internal XmlNode GetStartingDrugCodedCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded");
        }

        internal XmlNode GetAdvancedDrugCodedCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
        }

        /// <summary>
        /// Cursor counterpart of GetDrugCodedAt. It wraps the given node directly and throws
        /// XmlException when the cursor is null.
        /// </summary>
        internal DrugCodedType GetDrugCodedValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DrugCodedType(curNode);
        }

        internal DrugCodedType GetDrugCoded()
        {
            return this.GetDrugCodedAt(0);
        }

        internal void RemoveDrugCodedAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index);
        }

        /// <summary>
        /// Removes the first DrugCoded only, which matches its maximum of 1.
        /// </summary>
        internal void RemoveDrugCoded()
        {
            this.RemoveDrugCodedAt(0);
        }


        /// <summary>
        /// Element-valued add: the wrapper goes to AppendDomElement together with the namespace and
        /// local name. There is no IsNull check, and the returned node is whatever AppendDomElement
        /// reports.
        /// </summary>
        internal XmlNode AddDrugCoded(
            DrugCodedType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugCoded", newValue);
        }

        /// <summary>
        /// Places the wrapped element at the given position among the DrugCoded children through
        /// InsertDomElementAt.
        /// </summary>
        internal void InsertDrugCodedAt(
            DrugCodedType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }

        /// <summary>
        /// Swaps the index-th DrugCoded for the wrapped element through ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceDrugCodedAt(
            DrugCodedType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
        }

        /// <summary>
        /// Foreach support for Quantity, built like the other collections: a parent reference and
        /// nothing else.
        /// </summary>
        internal class QuantityCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal QuantityEnumerator GetEnumerator()
            {
                return new QuantityEnumerator(parent);
            }
        }

        /// <summary>
        /// Stops as soon as nIndex reaches QuantityCount. On an element missing its required
        /// Quantity, the first MoveNext already returns false and the loop body never runs.
        /// </summary>
        internal class QuantityEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal QuantityEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each Current read produces a fresh QuantityType around the Quantity node at nIndex.
            /// </summary>
            internal QuantityType Current
            {
                get
                {
                    return parent.GetQuantityAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.QuantityCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Quantity must occur exactly once: min 1, max 1. A caller that validates output can
        /// compare GetQuantityCount() with these bounds to detect a missing or an extra Quantity.
        /// </summary>
        internal static int QuantityMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int QuantityMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts Quantity children directly in the DOM on each call.
        /// </summary>
        internal int QuantityCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
            }
        }

        /// <summary>
        /// Reads the first Quantity as a QuantityType wrapper.
        /// </summary>
        internal QuantityType Quantity
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetQuantityAt(0);
            }
        }

        internal static int GetQuantityMinCount()
        {
            return QuantityMinCount;
        }

        internal static int GetQuantityMaxCount()
        {
            return QuantityMaxCount;
        }

        internal int GetQuantityCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        /// <summary>
        /// Presence test for Quantity, based on HasDomChild.
        /// </summary>
        internal bool HasQuantity()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        /// <summary>
        /// Creates a fresh, unattached Quantity element wrapped as QuantityType. It becomes part of
        /// this element only when passed to AddQuantity or to the insert or replace call.
        /// </summary>
        internal QuantityType NewQuantity()
        {
            return new QuantityType((XmlNode) this.domNode.OwnerDocument.CreateElement("Quantity", "http://www.surescripts.com/messaging"));
        }

        internal QuantityType GetQuantityAt(
            int index
        )
        {
            // Builds a QuantityType around the index-th Quantity node.
            return new QuantityType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
        }

        internal XmlNode GetStartingQuantityCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity");
        }

        internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
        }

        /// <summary>
        /// Throws for a null cursor. At the end of a walk GetAdvancedQuantityCursor returns null,
        /// the value the AdjustPrefix loops test for, so check the cursor before asking for its
        /// value.
        /// </summary>
        internal QuantityType GetQuantityValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new QuantityType(curNode);
        }

        internal QuantityType GetQuantity()
        {
            return this.GetQuantityAt(0);
        }

        internal void RemoveQuantityAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index);
        }

        /// <summary>
        /// With Quantity capped at one, removing index 0 clears a conforming element.
        /// </summary>
        internal void RemoveQuantity()
        {
            this.RemoveQuantityAt(0);
        }


        /// <summary>
        /// Appends without checking the count. Calling it on an element that already has its one
        /// Quantity leaves two Quantity children, which QuantityMaxCount does not allow.
        /// </summary>
        internal XmlNode AddQuantity(
            QuantityType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Quantity", newValue);
        }

        /// <summary>
        /// Inserts the wrapped Quantity element at the given position among the Quantity children.
        /// </summary>
        internal void InsertQuantityAt(
            QuantityType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th Quantity with the wrapped element.
        /// </summary>
        internal void ReplaceQuantityAt(
            QuantityType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Quantity", index, newValue);
        }

        /// <summary>
        /// Foreach view over the DaysSupply text values, each one returned as an n__3M.
        /// </summary>
        internal class DaysSupplyCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DaysSupplyEnumerator GetEnumerator()
            {
                return new DaysSupplyEnumerator(parent);
            }
        }

        /// <summary>
        /// Same index walk as the other enumerators. It steps through the DaysSupply children, up
        /// to DaysSupplyCount.
        /// </summary>
        internal class DaysSupplyEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal DaysSupplyEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Builds a new n__3M from the child's text on every read, so the value matches the DOM
            /// text at the moment of the read.
            /// </summary>
            internal n__3M Current
            {
                get
                {
                    return parent.GetDaysSupplyAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DaysSupplyCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// DaysSupply is optional, with at most one occurrence.
        /// </summary>
        internal static int DaysSupplyMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int DaysSupplyMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of DaysSupply children.
        /// </summary>
        internal int DaysSupplyCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
            }
        }

        /// <summary>
        /// Property form of GetDaysSupplyAt(0).
        /// </summary>
        internal n__3M DaysSupply
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDaysSupplyAt(0);
            }
        }

        internal static int GetDaysSupplyMinCount()
        {
            return DaysSupplyMinCount;
        }

        internal static int GetDaysSupplyMaxCount()
        {
            return DaysSupplyMaxCount;
        }

        internal int GetDaysSupplyCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        /// <summary>
        /// Presence test for DaysSupply.
        /// </summary>
        internal bool HasDaysSupply()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        /// <summary>
        /// Returns an n__3M made with its parameterless constructor. Whether that value reports
        /// IsNull decides if AddDaysSupply writes anything at all.
        /// </summary>
        internal n__3M NewDaysSupply()
        {
            return new n__3M();
        }

        /// <summary>
        /// Reads the index-th DaysSupply text through GetDomNodeValue and passes it to the n__3M
        /// constructor. Any interpretation of that text happens in n__3M.
        /// </summary>
        internal n__3M GetDaysSupplyAt(
            int index
        )
        {
            return new n__3M(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
        }

        internal XmlNode GetStartingDaysSupplyCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply");
        }

        internal XmlNode GetAdvancedDaysSupplyCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
        }

        /// <summary>
        /// Builds the n__3M from InnerText, which joins the text of the node and all of its
        /// descendants.
        /// </summary>
        internal n__3M GetDaysSupplyValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new n__3M(curNode.InnerText);
        }

        internal n__3M GetDaysSupply()
        {
            return this.GetDaysSupplyAt(0);
        }

        internal void RemoveDaysSupplyAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index);
        }

        /// <summary>
        /// Removes the single allowed DaysSupply at index 0.
        /// </summary>
        internal void RemoveDaysSupply()
        {
            this.RemoveDaysSupplyAt(0);
        }


        /// <summary>
        /// Writes the n__3M as element text using ToString(). A value that reports IsNull is
        /// dropped and null is returned.
        /// </summary>
        internal XmlNode AddDaysSupply(
            n__3M newValue
        )
        {
            if (!newValue.IsNull()) 
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());
            }
            else 
            {
                return null;
            }
        }

        /// <summary>
        /// A null value makes this insert a silent no-op.
        /// </summary>
        internal void InsertDaysSupplyAt(
            n__3M newValue, 
            int index
        )
        {
            if (!newValue.IsNull()) 
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
            }
        }

        /// <summary>
        /// No IsNull test guards this call, so the replacement text is written in every case.
        /// </summary>
        internal void ReplaceDaysSupplyAt(
            n__3M newValue, 
            int index
        )
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
        }

        /// <summary>
        /// Enumerable over Directions. Directions is one of five child kinds here with a minimum
        /// count of 1.
        /// </summary>
        internal class DirectionsCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DirectionsEnumerator GetEnumerator()
            {
                return new DirectionsEnumerator(parent);
            }
        }

        /// <summary>
        /// Example: an element with one Directions child yields exactly one an__140M. MoveNext
        /// moves nIndex from -1 to 0 and 0 &lt; 1 holds; the next call moves it to 1, and 1 &lt; 1
        /// fails.
        /// </summary>
        internal class DirectionsEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal DirectionsEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read converts the text of the Directions child at nIndex into a new an__140M.
            /// </summary>
            internal an__140M Current
            {
                get
                {
                    return parent.GetDirectionsAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DirectionsCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Exactly one Directions is expected: min 1 and max 1.
        /// </summary>
        internal static int DirectionsMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int DirectionsMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Recounted from the DOM on every access.
        /// </summary>
        internal int DirectionsCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
            }
        }

        /// <summary>
        /// Reads the first Directions value.
        /// </summary>
        internal an__140M Directions
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDirectionsAt(0);
            }
        }

        internal static int GetDirectionsMinCount()
        {
            return DirectionsMinCount;
        }

        internal static int GetDirectionsMaxCount()
        {
            return DirectionsMaxCount;
        }

        internal int GetDirectionsCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        /// <summary>
        /// Presence test for the required Directions child.
        /// </summary>
        internal bool HasDirections()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        /// <summary>
        /// Returns an empty an__140M to fill before calling AddDirections.
        /// </summary>
        internal an__140M NewDirections()
        {
            return new an__140M();
        }

        /// <summary>
        /// The text of the index-th Directions, read through GetDomNodeValue, becomes the
        /// constructor argument of an__140M.
        /// </summary>
        internal an__140M GetDirectionsAt(
            int index
        )
        {
            return new an__140M(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
        }

        internal XmlNode GetStartingDirectionsCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions");
        }

        internal XmlNode GetAdvancedDirectionsCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
        }

        /// <summary>
        /// Cursor read: it uses the node's InnerText and throws XmlException for a null cursor.
        /// </summary>
        internal an__140M GetDirectionsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new an__140M(curNode.InnerText);
        }

        internal an__140M GetDirections()
        {
            return this.GetDirectionsAt(0);
        }

        internal void RemoveDirectionsAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index);
        }

        /// <summary>
        /// Removes index 0 only, which is enough for a single required child.
        /// </summary>
        internal void RemoveDirections()
        {
            this.RemoveDirectionsAt(0);
        }


        /// <summary>
        /// Skips a null value like the other text-valued adds and returns null in place of a node.
        /// </summary>
        internal XmlNode AddDirections(
            an__140M newValue
        )
        {
            if (!newValue.IsNull()) 
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());
            }
            else 
            {
                return null;
            }
        }

        /// <summary>
        /// Inserts the Directions text at the given position unless the value reports IsNull.
        /// </summary>
        internal void InsertDirectionsAt(
            an__140M newValue, 
            int index
        )
        {
            if (!newValue.IsNull()) 
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Overwrites the index-th Directions with newValue.ToString() without testing IsNull.
        /// </summary>
        internal void ReplaceDirectionsAt(
            an__140M newValue, 
            int index
        )
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
        }

        /// <summary>
        /// Foreach view over Note children, each returned as an an__210.
        /// </summary>
        internal class NoteCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal NoteEnumerator GetEnumerator()
            {
                return new NoteEnumerator(parent);
            }
        }

        /// <summary>
        /// The walk is bounded by NoteCount, which is read again at each step.
        /// </summary>
        internal class NoteEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal NoteEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Converts the Note text at nIndex into a new an__210 on each read.
            /// </summary>
            internal an__210 Current
            {
                get
                {
                    return parent.GetNoteAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.NoteCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Note is optional: min 0, max 1.
        /// </summary>
        internal static int NoteMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int NoteMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Number of Note children currently in the DOM.
        /// </summary>
        internal int NoteCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
            }
        }

        /// <summary>
        /// Property form of GetNoteAt(0).
        /// </summary>
        internal an__210 Note
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetNoteAt(0);
            }
        }

        internal static int GetNoteMinCount()
        {
            return NoteMinCount;
        }

        internal static int GetNoteMaxCount()
        {
            return NoteMaxCount;
        }

        internal int GetNoteCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        /// <summary>
        /// Test this before reading Note when it may be absent.
        /// </summary>
        internal bool HasNote()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        /// <summary>
        /// Returns a blank an__210 not tied to any node.
        /// </summary>
        internal an__210 NewNote()
        {
            return new an__210();
        }

        /// <summary>
        /// Wraps the text of the index-th Note, read through GetDomNodeValue.
        /// </summary>
        internal an__210 GetNoteAt(
            int index
        )
        {
            return new an__210(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
        }

        internal XmlNode GetStartingNoteCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note");
        }

        internal XmlNode GetAdvancedNoteCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
        }

        /// <summary>
        /// Reads InnerText of the cursor node. A null cursor raises XmlException.
        /// </summary>
        internal an__210 GetNoteValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new an__210(curNode.InnerText);
        }

        internal an__210 GetNote()
        {
            return this.GetNoteAt(0);
        }

        internal void RemoveNoteAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index);
        }

        /// <summary>
        /// Removes the first Note only, matching its maximum of 1.
        /// </summary>
        internal void RemoveNote()
        {
            this.RemoveNoteAt(0);
        }


        /// <summary>
        /// Appends a Note holding newValue.ToString(), or returns null and changes nothing when the
        /// value reports IsNull.
        /// </summary>
        internal XmlNode AddNote(
            an__210 newValue
        )
        {
            if (!newValue.IsNull()) 
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());
            }
            else 
            {
                return null;
            }
        }

        /// <summary>
        /// Inserts only non-null values and gives no result either way.
        /// </summary>
        internal void InsertNoteAt(
            an__210 newValue, 
            int index
        )
        {
            if (!newValue.IsNull()) 
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Replace writes the text without an IsNull test.
        /// </summary>
        internal void ReplaceNoteAt(
            an__210 newValue, 
            int index
        )
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
        }

        /// <summary>
        /// Foreach support for the Refills child, which is element-valued and required.
        /// </summary>
        internal class RefillsCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal RefillsEnumerator GetEnumerator()
            {
                return new RefillsEnumerator(parent);
            }
        }

        /// <summary>
        /// Steps through the Refills children by index, up to RefillsCount.
        /// </summary>
        internal class RefillsEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal RefillsEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Returns a new RefillsType wrapper around the live Refills node at nIndex.
            /// </summary>
            internal RefillsType Current
            {
                get
                {
                    return parent.GetRefillsAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.RefillsCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Refills must appear exactly once: min 1, max 1.
        /// </summary>
        internal static int RefillsMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int RefillsMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of Refills children.
        /// </summary>
        internal int RefillsCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
            }
        }

        /// <summary>
        /// The first Refills as a RefillsType wrapper.
        /// </summary>
        internal RefillsType Refills
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetRefillsAt(0);
            }
        }

        internal static int GetRefillsMinCount()
        {
            return RefillsMinCount;
        }

        internal static int GetRefillsMaxCount()
        {
            return RefillsMaxCount;
        }

        internal int GetRefillsCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        /// <summary>
        /// Presence test for Refills.
        /// </summary>
        internal bool HasRefills()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        /// <summary>
        /// Creates an unattached Refills element from the owner document and wraps it, ready to be
        /// filled in and then added.
        /// </summary>
        internal RefillsType NewRefills()
        {
            return new RefillsType((XmlNode) this.domNode.OwnerDocument.CreateElement("Refills", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Hands the index-th Refills node to RefillsType, so edits through the result reach the
        /// document.
        /// </summary>
        internal RefillsType GetRefillsAt(
            int index
        )
        {
            return new RefillsType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
        }

        internal XmlNode GetStartingRefillsCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills");
        }

        internal XmlNode GetAdvancedRefillsCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
        }

        /// <summary>
        /// Cursor form: it wraps the node as-is and rejects a null cursor with XmlException.
        /// </summary>
        internal RefillsType GetRefillsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new RefillsType(curNode);
        }

        internal RefillsType GetRefills()
        {
            return this.GetRefillsAt(0);
        }

        internal void RemoveRefillsAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index);
        }

        /// <summary>
        /// Removes index 0, which clears a conforming element's single Refills.
        /// </summary>
        internal void RemoveRefills()
        {
            this.RemoveRefillsAt(0);
        }


        /// <summary>
        /// Appends the wrapped Refills through AppendDomElement, with no count check.
        /// </summary>
        internal XmlNode AddRefills(
            RefillsType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Refills", newValue);
        }

        /// <summary>
        /// Puts the wrapped Refills at the given position.
        /// </summary>
        internal void InsertRefillsAt(
            RefillsType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th Refills with the wrapped one.
        /// </summary>
        internal void ReplaceRefillsAt(
            RefillsType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Refills", index, newValue);
        }

        /// <summary>
        /// Foreach view over Substitutions. Despite its type name, SubstitutionsType3 is handled
        /// here as a text value, built from strings and written with ToString().
        /// </summary>
        internal class SubstitutionsCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal SubstitutionsEnumerator GetEnumerator()
            {
                return new SubstitutionsEnumerator(parent);
            }
        }

        /// <summary>
        /// The walk is bounded by SubstitutionsCount, which is re-read at every step.
        /// </summary>
        internal class SubstitutionsEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal SubstitutionsEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read converts the Substitutions text at nIndex into a new SubstitutionsType3.
            /// </summary>
            internal SubstitutionsType3 Current
            {
                get
                {
                    return parent.GetSubstitutionsAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.SubstitutionsCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Substitutions is optional with at most one occurrence.
        /// </summary>
        internal static int SubstitutionsMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int SubstitutionsMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts the Substitutions children in the DOM.
        /// </summary>
        internal int SubstitutionsCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
            }
        }

        /// <summary>
        /// Property form of GetSubstitutionsAt(0).
        /// </summary>
        internal SubstitutionsType3 Substitutions
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetSubstitutionsAt(0);
            }
        }

        internal static int GetSubstitutionsMinCount()
        {
            return SubstitutionsMinCount;
        }

        internal static int GetSubstitutionsMaxCount()
        {
            return SubstitutionsMaxCount;
        }

        internal int GetSubstitutionsCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        internal bool HasSubstitutions()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        /// <summary>
        /// Returns a SubstitutionsType3 from its parameterless constructor. It is written only if
        /// it does not report IsNull.
        /// </summary>
        internal SubstitutionsType3 NewSubstitutions()
        {
            return new SubstitutionsType3();
        }

        /// <summary>
        /// Reads the index-th Substitutions text through GetDomNodeValue and wraps it.
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsAt(
            int index
        )
        {
            return new SubstitutionsType3(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
        }

        internal XmlNode GetStartingSubstitutionsCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions");
        }

        internal XmlNode GetAdvancedSubstitutionsCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
        }

        /// <summary>
        /// Uses InnerText of the given node and throws for a null cursor.
        /// </summary>
        internal SubstitutionsType3 GetSubstitutionsValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new SubstitutionsType3(curNode.InnerText);
        }

        internal SubstitutionsType3 GetSubstitutions()
        {
            return this.GetSubstitutionsAt(0);
        }

        internal void RemoveSubstitutionsAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index);
        }

        /// <summary>
        /// Removes only the first Substitutions.
        /// </summary>
        internal void RemoveSubstitutions()
        {
            this.RemoveSubstitutionsAt(0);
        }


        /// <summary>
        /// A value that reports IsNull produces no element and a null return. Any other value is
        /// appended as its ToString() text.
        /// </summary>
        internal XmlNode AddSubstitutions(
            SubstitutionsType3 newValue
        )
        {
            if (!newValue.IsNull()) 
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());
            }
            else 
            {
                return null;
            }
        }

        /// <summary>
        /// Inserts the text at the given position unless the value reports IsNull.
        /// </summary>
        internal void InsertSubstitutionsAt(
            SubstitutionsType3 newValue, 
            int index
        )
        {
            if (!newValue.IsNull()) 
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes the replacement text with no IsNull test.
        /// </summary>
        internal void ReplaceSubstitutionsAt(
            SubstitutionsType3 newValue, 
            int index
        )
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
        }

        /// <summary>
        /// Foreach view over the WrittenDate children, each wrapped as a DateType.
        /// </summary>
        internal class WrittenDateCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal WrittenDateEnumerator GetEnumerator()
            {
                return new WrittenDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over the WrittenDate children only. Other date kinds are not included even
        /// though they share DateType.
        /// </summary>
        internal class WrittenDateEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal WrittenDateEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Returns a new DateType around the WrittenDate node at nIndex.
            /// </summary>
            internal DateType Current
            {
                get
                {
                    return parent.GetWrittenDateAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.WrittenDateCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// WrittenDate is optional: min 0, max 1.
        /// </summary>
        internal static int WrittenDateMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int WrittenDateMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live WrittenDate count.
        /// </summary>
        internal int WrittenDateCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
            }
        }

        /// <summary>
        /// The first WrittenDate as a DateType.
        /// </summary>
        internal DateType WrittenDate
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetWrittenDateAt(0);
            }
        }

        internal static int GetWrittenDateMinCount()
        {
            return WrittenDateMinCount;
        }

        internal static int GetWrittenDateMaxCount()
        {
            return WrittenDateMaxCount;
        }

        internal int GetWrittenDateCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        internal bool HasWrittenDate()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        /// <summary>
        /// The DateType returned here wraps an element already named WrittenDate. Each of the other
        /// date kinds has its own New method that names its element accordingly.
        /// </summary>
        internal DateType NewWrittenDate()
        {
            return new DateType((XmlNode) this.domNode.OwnerDocument.CreateElement("WrittenDate", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th WrittenDate node itself, so the result edits the document.
        /// </summary>
        internal DateType GetWrittenDateAt(
            int index
        )
        {
            return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
        }

        internal XmlNode GetStartingWrittenDateCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate");
        }

        internal XmlNode GetAdvancedWrittenDateCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
        }

        /// <summary>
        /// Rejects a null cursor with XmlException, otherwise wraps the node.
        /// </summary>
        internal DateType GetWrittenDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetWrittenDate()
        {
            return this.GetWrittenDateAt(0);
        }

        internal void RemoveWrittenDateAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index);
        }

        /// <summary>
        /// Removes the single WrittenDate at index 0.
        /// </summary>
        internal void RemoveWrittenDate()
        {
            this.RemoveWrittenDateAt(0);
        }


        /// <summary>
        /// Appends the wrapped element under the WrittenDate name through AppendDomElement.
        /// </summary>
        internal XmlNode AddWrittenDate(
            DateType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "WrittenDate", newValue);
        }

        /// <summary>
        /// Inserts the wrapped date at the given WrittenDate position.
        /// </summary>
        internal void InsertWrittenDateAt(
            DateType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th WrittenDate with the wrapped date.
        /// </summary>
        internal void ReplaceWrittenDateAt(
            DateType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
        }

        /// <summary>
        /// Foreach view over LastFillDate, the one required date kind among the seven here.
        /// </summary>
        internal class LastFillDateCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal LastFillDateEnumerator GetEnumerator()
            {
                return new LastFillDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks LastFillDate children by index. On a conforming element it yields exactly one
        /// DateType.
        /// </summary>
        internal class LastFillDateEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal LastFillDateEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read makes a new DateType around the LastFillDate node at nIndex.
            /// </summary>
            internal DateType Current
            {
                get
                {
                    return parent.GetLastFillDateAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.LastFillDateCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// LastFillDate must appear exactly once: min 1, max 1. The other six date kinds have a
        /// minimum of 0.
        /// </summary>
        internal static int LastFillDateMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int LastFillDateMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Current number of LastFillDate children.
        /// </summary>
        internal int LastFillDateCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
            }
        }

        /// <summary>
        /// Reads the required LastFillDate.
        /// </summary>
        internal DateType LastFillDate
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetLastFillDateAt(0);
            }
        }

        internal static int GetLastFillDateMinCount()
        {
            return LastFillDateMinCount;
        }

        internal static int GetLastFillDateMaxCount()
        {
            return LastFillDateMaxCount;
        }

        internal int GetLastFillDateCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        internal bool HasLastFillDate()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        /// <summary>
        /// Creates an unattached element named LastFillDate in the surescripts namespace and wraps
        /// it as DateType.
        /// </summary>
        internal DateType NewLastFillDate()
        {
            return new DateType((XmlNode) this.domNode.OwnerDocument.CreateElement("LastFillDate", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th LastFillDate node directly.
        /// </summary>
        internal DateType GetLastFillDateAt(
            int index
        )
        {
            return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
        }

        internal XmlNode GetStartingLastFillDateCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate");
        }

        internal XmlNode GetAdvancedLastFillDateCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
        }

        /// <summary>
        /// Cursor read, with an XmlException for a null cursor.
        /// </summary>
        internal DateType GetLastFillDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetLastFillDate()
        {
            return this.GetLastFillDateAt(0);
        }

        internal void RemoveLastFillDateAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index);
        }

        /// <summary>
        /// Removes index 0. On a conforming element this leaves it without its required
        /// LastFillDate until a new one is added.
        /// </summary>
        internal void RemoveLastFillDate()
        {
            this.RemoveLastFillDateAt(0);
        }


        /// <summary>
        /// Appends a LastFillDate element from the wrapper, without comparing against
        /// LastFillDateMaxCount.
        /// </summary>
        internal XmlNode AddLastFillDate(
            DateType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "LastFillDate", newValue);
        }

        /// <summary>
        /// Places the wrapped date at the given position among the LastFillDate children.
        /// </summary>
        internal void InsertLastFillDateAt(
            DateType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }

        /// <summary>
        /// Swaps out the index-th LastFillDate.
        /// </summary>
        internal void ReplaceLastFillDateAt(
            DateType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
        }

        /// <summary>
        /// Foreach view over ExpirationDate children.
        /// </summary>
        internal class ExpirationDateCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal ExpirationDateEnumerator GetEnumerator()
            {
                return new ExpirationDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Bounded by ExpirationDateCount, which is read again at each step.
        /// </summary>
        internal class ExpirationDateEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal ExpirationDateEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Wraps the ExpirationDate node at nIndex in a new DateType on each read.
            /// </summary>
            internal DateType Current
            {
                get
                {
                    return parent.GetExpirationDateAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.ExpirationDateCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// ExpirationDate is optional: min 0, max 1.
        /// </summary>
        internal static int ExpirationDateMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int ExpirationDateMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live ExpirationDate count.
        /// </summary>
        internal int ExpirationDateCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
            }
        }

        /// <summary>
        /// First ExpirationDate as a DateType. Check HasExpirationDate first when it may be absent.
        /// </summary>
        internal DateType ExpirationDate
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetExpirationDateAt(0);
            }
        }

        internal static int GetExpirationDateMinCount()
        {
            return ExpirationDateMinCount;
        }

        internal static int GetExpirationDateMaxCount()
        {
            return ExpirationDateMaxCount;
        }

        internal int GetExpirationDateCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal bool HasExpirationDate()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        /// <summary>
        /// Creates an unattached element named ExpirationDate for later adding.
        /// </summary>
        internal DateType NewExpirationDate()
        {
            return new DateType((XmlNode) this.domNode.OwnerDocument.CreateElement("ExpirationDate", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Hands the index-th ExpirationDate node to DateType.
        /// </summary>
        internal DateType GetExpirationDateAt(
            int index
        )
        {
            return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
        }

        internal XmlNode GetStartingExpirationDateCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate");
        }

        internal XmlNode GetAdvancedExpirationDateCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
        }

        /// <summary>
        /// A null cursor raises XmlException; otherwise the node is wrapped as-is.
        /// </summary>
        internal DateType GetExpirationDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetExpirationDate()
        {
            return this.GetExpirationDateAt(0);
        }

        internal void RemoveExpirationDateAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index);
        }

        /// <summary>
        /// Removes only index 0.
        /// </summary>
        internal void RemoveExpirationDate()
        {
            this.RemoveExpirationDateAt(0);
        }


        /// <summary>
        /// Appends under the ExpirationDate name.
        /// </summary>
        internal XmlNode AddExpirationDate(
            DateType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "ExpirationDate", newValue);
        }

        /// <summary>
        /// Inserts at the given ExpirationDate position.
        /// </summary>
        internal void InsertExpirationDateAt(
            DateType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }

        /// <summary>
        /// Replaces the ExpirationDate at that index.
        /// </summary>
        internal void ReplaceExpirationDateAt(
            DateType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
        }

        /// <summary>
        /// Foreach view over EffectiveDate children.
        /// </summary>
        internal class EffectiveDateCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal EffectiveDateEnumerator GetEnumerator()
            {
                return new EffectiveDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Index-based walk ending when nIndex reaches EffectiveDateCount.
        /// </summary>
        internal class EffectiveDateEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal EffectiveDateEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Returns a new DateType over the EffectiveDate node at nIndex.
            /// </summary>
            internal DateType Current
            {
                get
                {
                    return parent.GetEffectiveDateAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.EffectiveDateCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// EffectiveDate is optional: min 0, max 1.
        /// </summary>
        internal static int EffectiveDateMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int EffectiveDateMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Recounted from the DOM on every read.
        /// </summary>
        internal int EffectiveDateCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
            }
        }

        internal DateType EffectiveDate
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetEffectiveDateAt(0);
            }
        }

        internal static int GetEffectiveDateMinCount()
        {
            return EffectiveDateMinCount;
        }

        internal static int GetEffectiveDateMaxCount()
        {
            return EffectiveDateMaxCount;
        }

        internal int GetEffectiveDateCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal bool HasEffectiveDate()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        /// <summary>
        /// Creates an unattached element named EffectiveDate and wraps it.
        /// </summary>
        internal DateType NewEffectiveDate()
        {
            return new DateType((XmlNode) this.domNode.OwnerDocument.CreateElement("EffectiveDate", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th EffectiveDate node without copying it here.
        /// </summary>
        internal DateType GetEffectiveDateAt(
            int index
        )
        {
            return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
        }

        internal XmlNode GetStartingEffectiveDateCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate");
        }

        internal XmlNode GetAdvancedEffectiveDateCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
        }

        /// <summary>
        /// Throws XmlException for a null cursor.
        /// </summary>
        internal DateType GetEffectiveDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetEffectiveDate()
        {
            return this.GetEffectiveDateAt(0);
        }

        internal void RemoveEffectiveDateAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index);
        }

        /// <summary>
        /// Removes the first EffectiveDate only.
        /// </summary>
        internal void RemoveEffectiveDate()
        {
            this.RemoveEffectiveDateAt(0);
        }


        /// <summary>
        /// Appends the wrapped date as an EffectiveDate child.
        /// </summary>
        internal XmlNode AddEffectiveDate(
            DateType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "EffectiveDate", newValue);
        }

        /// <summary>
        /// Inserts the wrapped date among the EffectiveDate children.
        /// </summary>
        internal void InsertEffectiveDateAt(
            DateType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th EffectiveDate.
        /// </summary>
        internal void ReplaceEffectiveDateAt(
            DateType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
        }

        /// <summary>
        /// Foreach view over PeriodEnd children.
        /// </summary>
        internal class PeriodEndCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PeriodEndEnumerator GetEnumerator()
            {
                return new PeriodEndEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks PeriodEnd by index, up to the live PeriodEndCount.
        /// </summary>
        internal class PeriodEndEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal PeriodEndEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// New DateType around the PeriodEnd node at nIndex on each read.
            /// </summary>
            internal DateType Current
            {
                get
                {
                    return parent.GetPeriodEndAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.PeriodEndCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// PeriodEnd is optional: min 0, max 1.
        /// </summary>
        internal static int PeriodEndMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int PeriodEndMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Number of PeriodEnd children right now.
        /// </summary>
        internal int PeriodEndCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
            }
        }

        internal DateType PeriodEnd
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetPeriodEndAt(0);
            }
        }

        internal static int GetPeriodEndMinCount()
        {
            return PeriodEndMinCount;
        }

        internal static int GetPeriodEndMaxCount()
        {
            return PeriodEndMaxCount;
        }

        internal int GetPeriodEndCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        internal bool HasPeriodEnd()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        /// <summary>
        /// Creates an unattached element named PeriodEnd, wrapped as DateType.
        /// </summary>
        internal DateType NewPeriodEnd()
        {
            return new DateType((XmlNode) this.domNode.OwnerDocument.CreateElement("PeriodEnd", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th PeriodEnd node directly.
        /// </summary>
        internal DateType GetPeriodEndAt(
            int index
        )
        {
            return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
        }

        internal XmlNode GetStartingPeriodEndCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd");
        }

        internal XmlNode GetAdvancedPeriodEndCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException, otherwise the node is wrapped.
        /// </summary>
        internal DateType GetPeriodEndValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetPeriodEnd()
        {
            return this.GetPeriodEndAt(0);
        }

        internal void RemovePeriodEndAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index);
        }

        /// <summary>
        /// Removes the single PeriodEnd at index 0.
        /// </summary>
        internal void RemovePeriodEnd()
        {
            this.RemovePeriodEndAt(0);
        }


        /// <summary>
        /// Appends the wrapped date as PeriodEnd.
        /// </summary>
        internal XmlNode AddPeriodEnd(
            DateType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "PeriodEnd", newValue);
        }

        /// <summary>
        /// Inserts the wrapped date at that PeriodEnd position.
        /// </summary>
        internal void InsertPeriodEndAt(
            DateType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }

        /// <summary>
        /// Replaces the PeriodEnd at that index.
        /// </summary>
        internal void ReplacePeriodEndAt(
            DateType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
        }

        /// <summary>
        /// Foreach view over DeliveredOnDate children.
        /// </summary>
        internal class DeliveredOnDateCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DeliveredOnDateEnumerator GetEnumerator()
            {
                return new DeliveredOnDateEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk bounded by DeliveredOnDateCount.
        /// </summary>
        internal class DeliveredOnDateEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal DeliveredOnDateEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Builds a DateType over the DeliveredOnDate node at nIndex.
            /// </summary>
            internal DateType Current
            {
                get
                {
                    return parent.GetDeliveredOnDateAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DeliveredOnDateCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// DeliveredOnDate is optional: min 0, max 1.
        /// </summary>
        internal static int DeliveredOnDateMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int DeliveredOnDateMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live DeliveredOnDate count.
        /// </summary>
        internal int DeliveredOnDateCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
            }
        }

        internal DateType DeliveredOnDate
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDeliveredOnDateAt(0);
            }
        }

        internal static int GetDeliveredOnDateMinCount()
        {
            return DeliveredOnDateMinCount;
        }

        internal static int GetDeliveredOnDateMaxCount()
        {
            return DeliveredOnDateMaxCount;
        }

        internal int GetDeliveredOnDateCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        internal bool HasDeliveredOnDate()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        /// <summary>
        /// Creates an unattached element named DeliveredOnDate and wraps it.
        /// </summary>
        internal DateType NewDeliveredOnDate()
        {
            return new DateType((XmlNode) this.domNode.OwnerDocument.CreateElement("DeliveredOnDate", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Returns a DateType around the index-th DeliveredOnDate node.
        /// </summary>
        internal DateType GetDeliveredOnDateAt(
            int index
        )
        {
            return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
        }

        internal XmlNode GetStartingDeliveredOnDateCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate");
        }

        internal XmlNode GetAdvancedDeliveredOnDateCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
        }

        /// <summary>
        /// Null cursor gives XmlException.
        /// </summary>
        internal DateType GetDeliveredOnDateValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetDeliveredOnDate()
        {
            return this.GetDeliveredOnDateAt(0);
        }

        internal void RemoveDeliveredOnDateAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index);
        }

        /// <summary>
        /// Removes index 0 only.
        /// </summary>
        internal void RemoveDeliveredOnDate()
        {
            this.RemoveDeliveredOnDateAt(0);
        }


        /// <summary>
        /// Appends the wrapped date as DeliveredOnDate.
        /// </summary>
        internal XmlNode AddDeliveredOnDate(
            DateType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
        }

        /// <summary>
        /// Inserts among the DeliveredOnDate children.
        /// </summary>
        internal void InsertDeliveredOnDateAt(
            DateType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th DeliveredOnDate.
        /// </summary>
        internal void ReplaceDeliveredOnDateAt(
            DateType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
        }

        /// <summary>
        /// Foreach view over DateValidated, the last of the seven date kinds in this type.
        /// </summary>
        internal class DateValidatedCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DateValidatedEnumerator GetEnumerator()
            {
                return new DateValidatedEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk bounded by DateValidatedCount.
        /// </summary>
        internal class DateValidatedEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal DateValidatedEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// New DateType around the DateValidated node at nIndex.
            /// </summary>
            internal DateType Current
            {
                get
                {
                    return parent.GetDateValidatedAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DateValidatedCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// DateValidated is optional: min 0, max 1.
        /// </summary>
        internal static int DateValidatedMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int DateValidatedMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts the DateValidated children in the DOM.
        /// </summary>
        internal int DateValidatedCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
            }
        }

        internal DateType DateValidated
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDateValidatedAt(0);
            }
        }

        internal static int GetDateValidatedMinCount()
        {
            return DateValidatedMinCount;
        }

        internal static int GetDateValidatedMaxCount()
        {
            return DateValidatedMaxCount;
        }

        internal int GetDateValidatedCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        internal bool HasDateValidated()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        /// <summary>
        /// Creates an unattached element named DateValidated, wrapped as DateType.
        /// </summary>
        internal DateType NewDateValidated()
        {
            return new DateType((XmlNode) this.domNode.OwnerDocument.CreateElement("DateValidated", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th DateValidated node directly.
        /// </summary>
        internal DateType GetDateValidatedAt(
            int index
        )
        {
            return new DateType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
        }

        internal XmlNode GetStartingDateValidatedCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated");
        }

        internal XmlNode GetAdvancedDateValidatedCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
        }

        /// <summary>
        /// Rejects a null cursor with XmlException.
        /// </summary>
        internal DateType GetDateValidatedValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DateType(curNode);
        }

        internal DateType GetDateValidated()
        {
            return this.GetDateValidatedAt(0);
        }

        internal void RemoveDateValidatedAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index);
        }

        /// <summary>
        /// Removes the first DateValidated only.
        /// </summary>
        internal void RemoveDateValidated()
        {
            this.RemoveDateValidatedAt(0);
        }


        /// <summary>
        /// Appends the wrapped date as DateValidated.
        /// </summary>
        internal XmlNode AddDateValidated(
            DateType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DateValidated", newValue);
        }

        /// <summary>
        /// Inserts at the given DateValidated position.
        /// </summary>
        internal void InsertDateValidatedAt(
            DateType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th DateValidated.
        /// </summary>
        internal void ReplaceDateValidatedAt(
            DateType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DateValidated", index, newValue);
        }

        /// <summary>
        /// Foreach view over the Diagnosis children. This is the first kind here whose maximum is
        /// above one, so a loop can really produce several items.
        /// </summary>
        internal class DiagnosisCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DiagnosisEnumerator GetEnumerator()
            {
                return new DiagnosisEnumerator(parent);
            }
        }

        /// <summary>
        /// Example with two Diagnosis children: MoveNext yields indexes 0 and 1 with true, then 2
        /// with false, because 2 &lt; 2 fails.
        /// </summary>
        internal class DiagnosisEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal DiagnosisEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read wraps the Diagnosis node at nIndex in a new DiagnosisType2.
            /// </summary>
            internal DiagnosisType2 Current
            {
                get
                {
                    return parent.GetDiagnosisAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DiagnosisCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// Diagnosis is optional and may repeat: min 0, max 2.
        /// </summary>
        internal static int DiagnosisMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// The upper bound of two is reported only; AddDiagnosis appends a third without consulting
        /// it.
        /// </summary>
        internal static int DiagnosisMaxCount
        {
            get
            {
                return 2;
            }
        }

        /// <summary>
        /// Live Diagnosis count, which is the bound the enumerator uses.
        /// </summary>
        internal int DiagnosisCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
            }
        }

        /// <summary>
        /// Only the first Diagnosis. Use GetDiagnosisAt or the enumerator to reach the second.
        /// </summary>
        internal DiagnosisType2 Diagnosis
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDiagnosisAt(0);
            }
        }

        internal static int GetDiagnosisMinCount()
        {
            return DiagnosisMinCount;
        }

        internal static int GetDiagnosisMaxCount()
        {
            return DiagnosisMaxCount;
        }

        internal int GetDiagnosisCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        internal bool HasDiagnosis()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        /// <summary>
        /// Creates an unattached element named Diagnosis and wraps it as DiagnosisType2.
        /// </summary>
        internal DiagnosisType2 NewDiagnosis()
        {
            return new DiagnosisType2((XmlNode) this.domNode.OwnerDocument.CreateElement("Diagnosis", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th Diagnosis node. Index 1 reaches the second occurrence.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisAt(
            int index
        )
        {
            return new DiagnosisType2(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
        }

        internal XmlNode GetStartingDiagnosisCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis");
        }

        internal XmlNode GetAdvancedDiagnosisCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
        }

        /// <summary>
        /// Wraps the cursor node, with an XmlException for a null cursor.
        /// </summary>
        internal DiagnosisType2 GetDiagnosisValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DiagnosisType2(curNode);
        }

        internal DiagnosisType2 GetDiagnosis()
        {
            return this.GetDiagnosisAt(0);
        }

        /// <summary>
        /// Removes one Diagnosis by position; any later Diagnosis moves down one index.
        /// </summary>
        internal void RemoveDiagnosisAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index);
        }

        /// <summary>
        /// Clears every Diagnosis rather than just the first, because more than one may be present.
        /// </summary>
        internal void RemoveDiagnosis()
        {
            // Repeats until none remain. Example with two children: remove index 0, one left;
            // remove index 0 again, none left; HasDiagnosis is then false.
            while ( this.HasDiagnosis() ) 
            {
                // Always removing index 0 avoids the shifting that would skip children if a rising
                // index were used.
                this.RemoveDiagnosisAt(0);
            }
        }


        /// <summary>
        /// Appends a Diagnosis after any existing ones.
        /// </summary>
        internal XmlNode AddDiagnosis(
            DiagnosisType2 newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "Diagnosis", newValue);
        }

        /// <summary>
        /// Inserts the wrapped Diagnosis at the given position, so index 0 puts it before the
        /// current first one.
        /// </summary>
        internal void InsertDiagnosisAt(
            DiagnosisType2 newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }

        /// <summary>
        /// Replaces the Diagnosis at that index and leaves the other one in place.
        /// </summary>
        internal void ReplaceDiagnosisAt(
            DiagnosisType2 newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
        }

        /// <summary>
        /// Foreach view over PriorAuthorization children.
        /// </summary>
        internal class PriorAuthorizationCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PriorAuthorizationEnumerator GetEnumerator()
            {
                return new PriorAuthorizationEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks PriorAuthorization by index up to the live count.
        /// </summary>
        internal class PriorAuthorizationEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal PriorAuthorizationEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read wraps the PriorAuthorization node at nIndex in a new
            /// PriorAuthorizationType.
            /// </summary>
            internal PriorAuthorizationType Current
            {
                get
                {
                    return parent.GetPriorAuthorizationAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.PriorAuthorizationCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// PriorAuthorization is optional: min 0, max 1.
        /// </summary>
        internal static int PriorAuthorizationMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int PriorAuthorizationMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Counts the PriorAuthorization children on each access.
        /// </summary>
        internal int PriorAuthorizationCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
            }
        }

        /// <summary>
        /// The first PriorAuthorization as a wrapper.
        /// </summary>
        internal PriorAuthorizationType PriorAuthorization
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetPriorAuthorizationAt(0);
            }
        }

        internal static int GetPriorAuthorizationMinCount()
        {
            return PriorAuthorizationMinCount;
        }

        internal static int GetPriorAuthorizationMaxCount()
        {
            return PriorAuthorizationMaxCount;
        }

        internal int GetPriorAuthorizationCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        internal bool HasPriorAuthorization()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        /// <summary>
        /// Creates an unattached element named PriorAuthorization and wraps it for filling and
        /// adding.
        /// </summary>
        internal PriorAuthorizationType NewPriorAuthorization()
        {
            return new PriorAuthorizationType((XmlNode) this.domNode.OwnerDocument.CreateElement("PriorAuthorization", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th PriorAuthorization node itself.
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationAt(
            int index
        )
        {
            return new PriorAuthorizationType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
        }

        internal XmlNode GetStartingPriorAuthorizationCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
        }

        internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
        }

        /// <summary>
        /// Null cursor raises XmlException.
        /// </summary>
        internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new PriorAuthorizationType(curNode);
        }

        internal PriorAuthorizationType GetPriorAuthorization()
        {
            return this.GetPriorAuthorizationAt(0);
        }

        internal void RemovePriorAuthorizationAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
        }

        /// <summary>
        /// Removes only the first PriorAuthorization.
        /// </summary>
        internal void RemovePriorAuthorization()
        {
            this.RemovePriorAuthorizationAt(0);
        }


        /// <summary>
        /// Appends the wrapped PriorAuthorization through AppendDomElement.
        /// </summary>
        internal XmlNode AddPriorAuthorization(
            PriorAuthorizationType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
        }

        /// <summary>
        /// Inserts the wrapped element at the given position.
        /// </summary>
        internal void InsertPriorAuthorizationAt(
            PriorAuthorizationType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }

        /// <summary>
        /// Replaces the PriorAuthorization at that index.
        /// </summary>
        internal void ReplacePriorAuthorizationAt(
            PriorAuthorizationType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
        }

        /// <summary>
        /// Foreach view over DrugUseEvaluation children, of which there may be up to five.
        /// </summary>
        internal class DrugUseEvaluationCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DrugUseEvaluationEnumerator GetEnumerator()
            {
                return new DrugUseEvaluationEnumerator(parent);
            }
        }

        /// <summary>
        /// The walk runs until nIndex equals DrugUseEvaluationCount. With five children it yields
        /// indexes 0 through 4.
        /// </summary>
        internal class DrugUseEvaluationEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal DrugUseEvaluationEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read builds a DrugUseEvaluationType over the node at nIndex.
            /// </summary>
            internal DrugUseEvaluationType Current
            {
                get
                {
                    return parent.GetDrugUseEvaluationAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DrugUseEvaluationCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// DrugUseEvaluation is optional and repeatable: min 0, max 5.
        /// </summary>
        internal static int DrugUseEvaluationMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Five is the reported limit, and the add and insert methods do not enforce it.
        /// </summary>
        internal static int DrugUseEvaluationMaxCount
        {
            get
            {
                return 5;
            }
        }

        /// <summary>
        /// Live DrugUseEvaluation count.
        /// </summary>
        internal int DrugUseEvaluationCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
            }
        }

        internal DrugUseEvaluationType DrugUseEvaluation
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDrugUseEvaluationAt(0);
            }
        }

        internal static int GetDrugUseEvaluationMinCount()
        {
            return DrugUseEvaluationMinCount;
        }

        internal static int GetDrugUseEvaluationMaxCount()
        {
            return DrugUseEvaluationMaxCount;
        }

        internal int GetDrugUseEvaluationCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        internal bool HasDrugUseEvaluation()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        /// <summary>
        /// Creates an unattached element named DrugUseEvaluation and wraps it.
        /// </summary>
        internal DrugUseEvaluationType NewDrugUseEvaluation()
        {
            return new DrugUseEvaluationType((XmlNode) this.domNode.OwnerDocument.CreateElement("DrugUseEvaluation", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th DrugUseEvaluation node directly.
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluationAt(
            int index
        )
        {
            return new DrugUseEvaluationType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
        }

        internal XmlNode GetStartingDrugUseEvaluationCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation");
        }

        internal XmlNode GetAdvancedDrugUseEvaluationCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
        }

        /// <summary>
        /// Wraps the cursor node and rejects null with XmlException.
        /// </summary>
        internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DrugUseEvaluationType(curNode);
        }

        internal DrugUseEvaluationType GetDrugUseEvaluation()
        {
            return this.GetDrugUseEvaluationAt(0);
        }

        internal void RemoveDrugUseEvaluationAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index);
        }

        /// <summary>
        /// Clears all DrugUseEvaluation children, since several may exist.
        /// </summary>
        internal void RemoveDrugUseEvaluation()
        {
            // Each pass removes the current first entry. With three present the body runs three
            // times before HasDrugUseEvaluation turns false.
            while ( this.HasDrugUseEvaluation() ) 
            {
                this.RemoveDrugUseEvaluationAt(0);
            }
        }


        /// <summary>
        /// Appends after the existing DrugUseEvaluation children.
        /// </summary>
        internal XmlNode AddDrugUseEvaluation(
            DrugUseEvaluationType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
        }

        /// <summary>
        /// Inserts at the given position and moves the later entries down one index.
        /// </summary>
        internal void InsertDrugUseEvaluationAt(
            DrugUseEvaluationType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }

        /// <summary>
        /// Replaces the entry at that index and leaves the others in place.
        /// </summary>
        internal void ReplaceDrugUseEvaluationAt(
            DrugUseEvaluationType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
        }

        /// <summary>
        /// Foreach view over DrugCoverageStatusCode text values, up to five of them.
        /// </summary>
        internal class DrugCoverageStatusCodeCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal DrugCoverageStatusCodeEnumerator GetEnumerator()
            {
                return new DrugCoverageStatusCodeEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk bounded by the live DrugCoverageStatusCodeCount.
        /// </summary>
        internal class DrugCoverageStatusCodeEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal DrugCoverageStatusCodeEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read converts the text at nIndex into a new DrugCoverageStatusCodeType2.
            /// </summary>
            internal DrugCoverageStatusCodeType2 Current
            {
                get
                {
                    return parent.GetDrugCoverageStatusCodeAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.DrugCoverageStatusCodeCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// DrugCoverageStatusCode is optional and repeatable: min 0, max 5.
        /// </summary>
        internal static int DrugCoverageStatusCodeMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// The maximum of five is not checked by AddDrugCoverageStatusCode.
        /// </summary>
        internal static int DrugCoverageStatusCodeMaxCount
        {
            get
            {
                return 5;
            }
        }

        /// <summary>
        /// Counts the DrugCoverageStatusCode children in the DOM.
        /// </summary>
        internal int DrugCoverageStatusCodeCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
            }
        }

        internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetDrugCoverageStatusCodeAt(0);
            }
        }

        internal static int GetDrugCoverageStatusCodeMinCount()
        {
            return DrugCoverageStatusCodeMinCount;
        }

        internal static int GetDrugCoverageStatusCodeMaxCount()
        {
            return DrugCoverageStatusCodeMaxCount;
        }

        internal int GetDrugCoverageStatusCodeCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        internal bool HasDrugCoverageStatusCode()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        /// <summary>
        /// Returns a DrugCoverageStatusCodeType2 from its parameterless constructor, not tied to
        /// any node.
        /// </summary>
        internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode()
        {
            return new DrugCoverageStatusCodeType2();
        }

        /// <summary>
        /// Reads the index-th DrugCoverageStatusCode text through GetDomNodeValue and wraps it.
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(
            int index
        )
        {
            return new DrugCoverageStatusCodeType2(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
        }

        internal XmlNode GetStartingDrugCoverageStatusCodeCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode");
        }

        internal XmlNode GetAdvancedDrugCoverageStatusCodeCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
        }

        /// <summary>
        /// Reads InnerText of the cursor node, and throws XmlException for null.
        /// </summary>
        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new DrugCoverageStatusCodeType2(curNode.InnerText);
        }

        internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode()
        {
            return this.GetDrugCoverageStatusCodeAt(0);
        }

        internal void RemoveDrugCoverageStatusCodeAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index);
        }

        /// <summary>
        /// Removes every DrugCoverageStatusCode, because there may be several.
        /// </summary>
        internal void RemoveDrugCoverageStatusCode()
        {
            // Loops on the presence test and removes index 0 each time, so the later entries move
            // up until none remain.
            while ( this.HasDrugCoverageStatusCode() ) 
            {
                this.RemoveDrugCoverageStatusCodeAt(0);
            }
        }


        /// <summary>
        /// Appends the code as text, or returns null without writing when the value reports IsNull.
        /// </summary>
        internal XmlNode AddDrugCoverageStatusCode(
            DrugCoverageStatusCodeType2 newValue
        )
        {
            if (!newValue.IsNull()) 
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());
            }
            else 
            {
                return null;
            }
        }

        /// <summary>
        /// Inserts the text at the given position unless the value reports IsNull.
        /// </summary>
        internal void InsertDrugCoverageStatusCodeAt(
            DrugCoverageStatusCodeType2 newValue, 
            int index
        )
        {
            if (!newValue.IsNull()) 
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Overwrites the index-th code's text without an IsNull test.
        /// </summary>
        internal void ReplaceDrugCoverageStatusCodeAt(
            DrugCoverageStatusCodeType2 newValue, 
            int index
        )
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
        }

        /// <summary>
        /// Foreach view over PriorAuthorizationStatus text values.
        /// </summary>
        internal class PriorAuthorizationStatusCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PriorAuthorizationStatusEnumerator GetEnumerator()
            {
                return new PriorAuthorizationStatusEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks by index up to PriorAuthorizationStatusCount.
        /// </summary>
        internal class PriorAuthorizationStatusEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal PriorAuthorizationStatusEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read makes a new PriorAuthorizationStatusType from the text at nIndex.
            /// </summary>
            internal PriorAuthorizationStatusType Current
            {
                get
                {
                    return parent.GetPriorAuthorizationStatusAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.PriorAuthorizationStatusCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// PriorAuthorizationStatus is optional: min 0, max 1.
        /// </summary>
        internal static int PriorAuthorizationStatusMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int PriorAuthorizationStatusMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of PriorAuthorizationStatus children.
        /// </summary>
        internal int PriorAuthorizationStatusCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
            }
        }

        internal PriorAuthorizationStatusType PriorAuthorizationStatus
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetPriorAuthorizationStatusAt(0);
            }
        }

        internal static int GetPriorAuthorizationStatusMinCount()
        {
            return PriorAuthorizationStatusMinCount;
        }

        internal static int GetPriorAuthorizationStatusMaxCount()
        {
            return PriorAuthorizationStatusMaxCount;
        }

        internal int GetPriorAuthorizationStatusCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        internal bool HasPriorAuthorizationStatus()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        /// <summary>
        /// Returns a PriorAuthorizationStatusType from its parameterless constructor.
        /// AddPriorAuthorizationStatus writes it only if it does not report IsNull.
        /// </summary>
        internal PriorAuthorizationStatusType NewPriorAuthorizationStatus()
        {
            return new PriorAuthorizationStatusType();
        }

        /// <summary>
        /// Reads the index-th PriorAuthorizationStatus text through GetDomNodeValue and wraps it.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(
            int index
        )
        {
            return new PriorAuthorizationStatusType(GetDomNodeValue(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
        }

        internal XmlNode GetStartingPriorAuthorizationStatusCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus");
        }

        internal XmlNode GetAdvancedPriorAuthorizationStatusCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
        }

        /// <summary>
        /// Uses InnerText of the cursor node and throws for a null cursor.
        /// </summary>
        internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new PriorAuthorizationStatusType(curNode.InnerText);
        }

        internal PriorAuthorizationStatusType GetPriorAuthorizationStatus()
        {
            return this.GetPriorAuthorizationStatusAt(0);
        }

        internal void RemovePriorAuthorizationStatusAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index);
        }

        /// <summary>
        /// Removes the first PriorAuthorizationStatus only, matching its maximum of 1.
        /// </summary>
        internal void RemovePriorAuthorizationStatus()
        {
            this.RemovePriorAuthorizationStatusAt(0);
        }


        /// <summary>
        /// Appends the status as ToString() text, or returns null when the value reports IsNull.
        /// </summary>
        internal XmlNode AddPriorAuthorizationStatus(
            PriorAuthorizationStatusType newValue
        )
        {
            if (!newValue.IsNull()) 
            {
                return this.AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());
            }
            else 
            {
                return null;
            }
        }

        /// <summary>
        /// Silently skips a value that reports IsNull.
        /// </summary>
        internal void InsertPriorAuthorizationStatusAt(
            PriorAuthorizationStatusType newValue, 
            int index
        )
        {
            if (!newValue.IsNull()) 
            {
                this.InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Replaces the text at that index with no IsNull test.
        /// </summary>
        internal void ReplacePriorAuthorizationStatusAt(
            PriorAuthorizationStatusType newValue, 
            int index
        )
        {
            this.ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
        }

        /// <summary>
        /// Foreach view over StructuredSIG children, the one kind here with no practical upper
        /// bound.
        /// </summary>
        internal class StructuredSIGCollection: IEnumerable
        {
            private DispensedMedicationType parent;

            internal DispensedMedicationType Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal StructuredSIGEnumerator GetEnumerator()
            {
                return new StructuredSIGEnumerator(parent);
            }
        }

        /// <summary>
        /// Index walk over StructuredSIG. Because the count is re-read at each step, adding entries
        /// during a loop makes it run longer.
        /// </summary>
        internal class StructuredSIGEnumerator: IEnumerator
        {
            readonly private DispensedMedicationType parent;
            private int nIndex;

            internal StructuredSIGEnumerator(DispensedMedicationType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Each read wraps the StructuredSIG node at nIndex in a new SIGType.
            /// </summary>
            internal SIGType Current
            {
                get
                {
                    return parent.GetStructuredSIGAt(nIndex);
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The only stopping rule is nIndex reaching the live StructuredSIGCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.StructuredSIGCount;
            }

            object IEnumerator.Current
            {
                get
                {
                    return this.Current;
                }
            }
        }
        /// <summary>
        /// StructuredSIG is optional and may repeat without a fixed limit.
        /// </summary>
        internal static int StructuredSIGMinCount
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// The maximum is int.MaxValue, so treat this kind as unbounded.
        /// </summary>
        internal static int StructuredSIGMaxCount
        {
            get
            {
                return (int) int.MaxValue;
            }
        }

        /// <summary>
        /// Live StructuredSIG count.
        /// </summary>
        internal int StructuredSIGCount
        {
            get
            {
                return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
            }
        }

        /// <summary>
        /// Only the first StructuredSIG. Use the enumerator or GetStructuredSIGAt to reach the
        /// rest.
        /// </summary>
        internal SIGType StructuredSIG
        {
            // simple get accessor if existing value is required.
            get
            {
                return this.GetStructuredSIGAt(0);
            }
        }

        internal static int GetStructuredSIGMinCount()
        {
            return StructuredSIGMinCount;
        }

        internal static int GetStructuredSIGMaxCount()
        {
            return StructuredSIGMaxCount;
        }

        internal int GetStructuredSIGCount()
        {
            return this.DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        internal bool HasStructuredSIG()
        {
            return this.HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        /// <summary>
        /// Creates an unattached element named StructuredSIG and wraps it as SIGType.
        /// </summary>
        internal SIGType NewStructuredSIG()
        {
            return new SIGType((XmlNode) this.domNode.OwnerDocument.CreateElement("StructuredSIG", "http://www.surescripts.com/messaging"));
        }

        /// <summary>
        /// Wraps the index-th StructuredSIG node itself, so edits through the result change the
        /// document.
        /// </summary>
        internal SIGType GetStructuredSIGAt(
            int index
        )
        {
            return new SIGType(this.GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
        }

        internal XmlNode GetStartingStructuredSIGCursor()
        {
            return this.GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG");
        }

        internal XmlNode GetAdvancedStructuredSIGCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
        }

        /// <summary>
        /// Wraps the cursor node and raises XmlException when it is null.
        /// </summary>
        internal SIGType GetStructuredSIGValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new SIGType(curNode);
        }

        internal SIGType GetStructuredSIG()
        {
            return this.GetStructuredSIGAt(0);
        }

        internal void RemoveStructuredSIGAt(
            int index
        )
        {
            this.RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index);
        }

        /// <summary>
        /// Clears every StructuredSIG child, however many there are.
        /// </summary>
        internal void RemoveStructuredSIG()
        {
            // Example with three StructuredSIG children: index 0 is removed three times, leaving
            // two, then one, then none, and the loop ends when HasStructuredSIG reports false.
            while ( this.HasStructuredSIG() ) 
            {
                this.RemoveStructuredSIGAt(0);
            }
        }


        /// <summary>
        /// Appends the wrapped SIGType as a new StructuredSIG after any existing ones.
        /// </summary>
        internal XmlNode AddStructuredSIG(
            SIGType newValue
        )
        {
            return this.AppendDomElement("http://www.surescripts.com/messaging", "StructuredSIG", newValue);
        }

        /// <summary>
        /// Inserts the wrapped SIGType at the given position, and the later StructuredSIG entries
        /// move down one index.
        /// </summary>
        internal void InsertStructuredSIGAt(
            SIGType newValue, 
            int index
        )
        {
            this.InsertDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }

        /// <summary>
        /// Replaces the StructuredSIG at that index with the wrapped SIGType.
        /// </summary>
        internal void ReplaceStructuredSIGAt(
            SIGType newValue, 
            int index
        )
        {
            this.ReplaceDomElementAt("http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
        }

    }
}
