/*
 * Wraps one XML element in the urn:astm-org:CCR namespace and gives typed access to twelve
 * optional child elements, from Payers through HealthCareProviders. Every accessor reads or edits
 * the live DOM through helpers inherited from Node. Those helpers filter children by element node
 * type, namespace and local name, so this object caches no child data. All four constructors end
 * by pointing the twelve collection fields back at this instance, which lets a foreach over a
 * collection walk the matching children through the index-based getters. AdjustPrefix walks the
 * same twelve kinds in a fixed order, adjusting each child's prefix and then recursing into that
 * child's own typed wrapper.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    /// <summary>
    /// domNode, inherited from Node, is the wrapped element. The New methods below use its
    /// OwnerDocument to create detached children.
    /// </summary>
    internal class BodyType : Node
    {
        /// <summary>
        /// The twelve collection fields hold no elements themselves. Each keeps only a back
        /// reference to this BodyType, set by SetCollectionParents, and builds a fresh enumerator
        /// on every GetEnumerator call. Instance field initializers run before any constructor
        /// body, so these objects already exist when the constructors link them.
        /// </summary>
        internal PayersCollection MyPayerss = new PayersCollection();
        internal ProblemsCollection MyProblemss = new ProblemsCollection();
        internal FamilyHistoryCollection MyFamilyHistorys = new FamilyHistoryCollection();
        internal AlertsCollection MyAlertss = new AlertsCollection();
        internal MedicationsCollection MyMedicationss = new MedicationsCollection();
        internal MedicalEquipmentCollection MyMedicalEquipments = new MedicalEquipmentCollection();
        internal ImmunizationsCollection MyImmunizationss = new ImmunizationsCollection();
        internal VitalSignsCollection MyVitalSignss = new VitalSignsCollection();
        internal ResultsCollection MyResultss = new ResultsCollection();
        internal ProceduresCollection MyProceduress = new ProceduresCollection();
        internal EncountersCollection MyEncounterss = new EncountersCollection();
        internal HealthCareProvidersCollection MyHealthCareProviderss = new HealthCareProvidersCollection();
        /// <summary>
        /// Each constructor passes its argument to the matching Node constructor and then links the
        /// collections. A constructor added later needs the same SetCollectionParents call. Without
        /// it, the first MoveNext of any enumerator built from these collections dereferences a
        /// null parent when it reads the count.
        /// </summary>
        internal BodyType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing XML node, the same way the getters below wrap their child nodes in
        /// child types.
        /// </summary>
        internal BodyType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Builds from another Node wrapper. What this object shares with that wrapper is decided
        /// by the Node constructor.
        /// </summary>
        internal BodyType(Node node) : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Takes the Document together with a namespace URI, prefix and name, so a body element can
        /// be created by name. The element handling itself lives in Node.
        /// </summary>
        internal BodyType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Visits the child kinds in declaration order: all Payers children, then all Problems
        /// children, and so on to HealthCareProviders. For each matching element it calls
        /// InternalAdjustPrefix on that element with true, then wraps the element in its typed
        /// class and calls that class's AdjustPrefix, so the change reaches deeper levels. A kind
        /// with no element leaves its loop at once because the first lookup yields null.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // One cursor is reused by all twelve loops, and each loop resets it with
            // GetDomFirstChild before reading it, so no value leaks from one kind to the next.
            XmlNode curNode;
            // The loop runs until GetDomNextChild returns null. It therefore handles more than one
            // Payers element even though PayersMaxCount is 1.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Payers");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                // The wrapper is created only to run the child's AdjustPrefix and is then dropped.
                // Nothing in this object keeps a reference to it.
                new PayersType(curNode).AdjustPrefix();
                // The next lookup starts from curNode, so this step must come after the two calls
                // that use it.
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Payers", curNode);
            }

            // Problems children are processed only after every Payers child. For example, if the
            // document lists Problems before Payers, the Payers element is still adjusted first.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Problems");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                // Problems children are wrapped as ProblemsType2, the same type the Problems
                // accessors return, so reading and prefix handling go through one class.
                new ProblemsType2(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Problems", curNode);
            }

            // An element named FamilyHistory in another namespace does not match this filter and
            // is neither adjusted nor recursed into.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                // FamilyHistoryType2 is the wrapper here, matching GetFamilyHistoryAt.
                new FamilyHistoryType2(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory", curNode);
            }

            // The loop order is set by the code, not by the document. Reordering these blocks
            // changes only the order of adjustment, not which elements are reached.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Alerts");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new AlertsType(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Alerts", curNode);
            }

            // Medications children get InternalAdjustPrefix before their own recursion. Inside
            // each loop, the parent-level call always runs first.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Medications");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new MedicationsType2(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Medications", curNode);
            }

            // MedicalEquipment uses MedicalEquipmentType, with no numeric suffix, unlike
            // Medications above.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new MedicalEquipmentType(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment", curNode);
            }

            // Immunizations children are wrapped as ImmunizationsType3 here and in the getters.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Immunizations");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new ImmunizationsType3(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Immunizations", curNode);
            }

            // If a VitalSigns child is found, its subtree is processed before the cursor moves on
            // to the next VitalSigns sibling.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VitalSigns");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new VitalSignsType(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VitalSigns", curNode);
            }

            // Results children use ResultsType2, again the same class the getters return.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Results");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new ResultsType2(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Results", curNode);
            }

            // The loop reads no count, so a Procedures element added during this walk would be
            // picked up if it lands after curNode.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Procedures");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new ProceduresType(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Procedures", curNode);
            }

            // Encounters follow the same two-step pattern: the prefix is adjusted at this level,
            // then the EncountersType wrapper recurses.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Encounters");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new EncountersType(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Encounters", curNode);
            }

            // HealthCareProviders is the last kind visited. After this loop ends, every one of the
            // twelve kinds has been walked once.
            curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders");
            while (curNode != null)
            {
                InternalAdjustPrefix(curNode, true);
                new HealthCareProvidersType(curNode).AdjustPrefix();
                curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders", curNode);
            }

        }
        /// <summary>
        /// Gives each collection its back reference. Because a collection stores only this
        /// reference, enumerating it always reads the current children of this element, including
        /// children added after construction.
        /// </summary>
        void SetCollectionParents()
        {
            MyPayerss.Parent = this;
            MyProblemss.Parent = this;
            MyFamilyHistorys.Parent = this;
            MyAlertss.Parent = this;
            MyMedicationss.Parent = this;
            MyMedicalEquipments.Parent = this;
            MyImmunizationss.Parent = this;
            MyVitalSignss.Parent = this;
            MyResultss.Parent = this;
            MyProceduress.Parent = this;
            MyEncounterss.Parent = this;
            MyHealthCareProviderss.Parent = this;
        }
        //Payers
        internal static int PayersMinCount { get { return 0;}}
        /// <summary>
        /// The limits 0 and 1 are fixed values, exposed both as static properties and as Get
        /// methods. AddPayers and InsertPayersAt do not consult them, so a second Payers child can
        /// be appended, and PayersCount would then report 2.
        /// </summary>
        internal static int PayersMaxCount { get { return 1;}}
        /// <summary>
        /// Counted from the DOM on every call, not stored, so the result reflects any Payers
        /// children added or removed since the last call.
        /// </summary>
        internal int PayersCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Payers");}}
        /// <summary>
        /// Gives the same result as GetPayers and GetPayersAt(0): the first Payers child. Each read
        /// returns a new PayersType wrapper around that node.
        /// </summary>
        internal PayersType Payers { get { return GetPayersAt(0);}}
        internal static int GetPayersMinCount() { return 0;}
        internal static int GetPayersMaxCount() { return 1;}
        internal int GetPayersCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Payers");}
        /// <summary>
        /// Since the minimum count is 0, check HasPayers before reading Payers whenever the element
        /// may be absent.
        /// </summary>
        internal bool HasPayers() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Payers");}
        /// <summary>
        /// Creates an unprefixed Payers element in the CCR namespace, owned by this element's
        /// document but not attached to it. Pass the result to AddPayers, InsertPayersAt or
        /// ReplacePayersAt to put it into the tree.
        /// </summary>
        internal PayersType NewPayers() { return new PayersType(domNode.OwnerDocument.CreateElement("Payers", "urn:astm-org:CCR"));}
        /// <summary>
        /// The index counts only Payers elements in the CCR namespace, so other children do not
        /// shift the numbering. For example, with children Problems then Payers, index 0 is the
        /// Payers element.
        /// </summary>
        internal PayersType GetPayersAt(int index) { return new PayersType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Payers", index));}
        /// <summary>
        /// Cursor-style walk: start here, read with GetPayersValueAtCursor, and step with
        /// GetAdvancedPayersCursor until the cursor is null. Each step continues from the current
        /// node instead of searching by index.
        /// </summary>
        internal XmlNode GetStartingPayersCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Payers");}
        internal XmlNode GetAdvancedPayersCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Payers", curNode);}
        /// <summary>
        /// A null cursor means the walk has gone past the last Payers child. Reading it throws
        /// XmlException with "Out of range" instead of wrapping null.
        /// </summary>
        internal PayersType GetPayersValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                      return new PayersType(curNode);}
        internal PayersType GetPayers() { return GetPayersAt(0);}
        /// <summary>
        /// The index is among Payers children only, as in GetPayersAt.
        /// </summary>
        internal void RemovePayersAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Payers", index);}
        /// <summary>
        /// Removes only the first Payers child. With two present, the second one becomes index 0.
        /// </summary>
        internal void RemovePayers() { RemovePayersAt(0);}
        /// <summary>
        /// A value from NewPayers already belongs to this element's document, because NewPayers
        /// creates it through domNode.OwnerDocument.
        /// </summary>
        internal void AddPayers(PayersType newValue) { AppendDomElement("urn:astm-org:CCR", "Payers", newValue);}
        /// <summary>
        /// The index refers to the position among Payers children, not among all children of this
        /// element.
        /// </summary>
        internal void InsertPayersAt(PayersType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Payers", index, newValue);}
        /// <summary>
        /// Replacing at an index leaves PayersCount unchanged, while AddPayers and InsertPayersAt
        /// raise it by one.
        /// </summary>
        internal void ReplacePayersAt(PayersType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Payers", index, newValue);}

        /// <summary>
        /// Enumerable view over the Payers children. The parent can only be set, never read back,
        /// and is assigned once by SetCollectionParents.
        /// </summary>
        internal class PayersCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            /// <summary>
            /// The interface method forwards to the typed GetEnumerator. A foreach in this assembly
            /// therefore binds to the typed method and gets PayersType items, while code holding
            /// only an IEnumerable gets objects.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal PayersEnumerator GetEnumerator()
            {
                return new PayersEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks by index. Each MoveNext increments nIndex and compares it with a freshly read
        /// PayersCount, and Current calls GetPayersAt(nIndex). Trace with one Payers child: the
        /// first MoveNext gives index 0, and 0 &lt; 1 is true; the second gives 1 &lt; 1, which is
        /// false.
        /// </summary>
        internal class PayersEnumerator : IEnumerator
        {
            BodyType parent;
            /// <summary>
            /// A value of -1 means before the first element. Current is only meaningful after
            /// MoveNext has returned true.
            /// </summary>
            int nIndex;

            internal PayersEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Builds a new wrapper on every read, so two reads of Current give two objects over
            /// the same node.
            /// </summary>
            internal PayersType Current { get { return (parent.GetPayersAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            /// <summary>
            /// Returns to before the first element, so the next MoveNext starts again at index 0.
            /// </summary>
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // The count is read fresh on every call. With two children, removing index 0 after
                // the first step leaves a count of 1, so the next test is 1 < 1 and the loop ends
                // without visiting the former second child.
                return nIndex < parent.PayersCount;
            }
        }
        //Problems
        internal static int ProblemsMinCount { get { return 0;}}
        internal static int ProblemsMaxCount { get { return 1;}}
        /// <summary>
        /// ProblemsCount and GetProblemsCount run the same DomChildCount query, and either may be
        /// used.
        /// </summary>
        internal int ProblemsCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Problems");}}
        /// <summary>
        /// Read-only. To set Problems, replace at index 0 when HasProblems is true, or otherwise
        /// add.
        /// </summary>
        internal ProblemsType2 Problems { get { return GetProblemsAt(0);}}
        internal static int GetProblemsMinCount() { return 0;}
        internal static int GetProblemsMaxCount() { return 1;}
        internal int GetProblemsCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Problems");}
        internal bool HasProblems() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Problems");}
        /// <summary>
        /// The new Problems element comes from the same document that owns this element, but it
        /// stays outside the tree until it is added, inserted or replaced in.
        /// </summary>
        internal ProblemsType2 NewProblems() { return new ProblemsType2(domNode.OwnerDocument.CreateElement("Problems", "urn:astm-org:CCR"));}
        internal ProblemsType2 GetProblemsAt(int index) { return new ProblemsType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Problems", index));}
        internal XmlNode GetStartingProblemsCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Problems");}
        internal XmlNode GetAdvancedProblemsCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Problems", curNode);}
        /// <summary>
        /// A null from GetStartingProblemsCursor means there is no Problems child, and passing that
        /// null here throws XmlException.
        /// </summary>
        internal ProblemsType2 GetProblemsValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                           return new ProblemsType2(curNode);}
        internal ProblemsType2 GetProblems() { return GetProblemsAt(0);}
        internal void RemoveProblemsAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Problems", index);}
        /// <summary>
        /// Targets the first Problems child only. With the maximum count of 1, that is the only
        /// one.
        /// </summary>
        internal void RemoveProblems() { RemoveProblemsAt(0);}
        internal void AddProblems(ProblemsType2 newValue) { AppendDomElement("urn:astm-org:CCR", "Problems", newValue);}
        internal void InsertProblemsAt(ProblemsType2 newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Problems", index, newValue);}
        internal void ReplaceProblemsAt(ProblemsType2 newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Problems", index, newValue);}

        /// <summary>
        /// Each GetEnumerator call returns an independent ProblemsEnumerator, so two nested loops
        /// over this collection keep separate positions.
        /// </summary>
        internal class ProblemsCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal ProblemsEnumerator GetEnumerator()
            {
                return new ProblemsEnumerator(parent);
            }
        }

        internal class ProblemsEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal ProblemsEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Current re-reads the DOM through GetProblemsAt(nIndex) each time instead of holding
            /// the node found earlier.
            /// </summary>
            internal ProblemsType2 Current { get { return (parent.GetProblemsAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // Returns false at once when there are no Problems children, because 0 < 0 fails
                // on the first call.
                return nIndex < parent.ProblemsCount;
            }
        }
        //FamilyHistory
        internal static int FamilyHistoryMinCount { get { return 0;}}
        internal static int FamilyHistoryMaxCount { get { return 1;}}
        /// <summary>
        /// Counts only element nodes. Text or comment nodes between children never add to this
        /// number.
        /// </summary>
        internal int FamilyHistoryCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory");}}
        /// <summary>
        /// Read-only. To set it, use ReplaceFamilyHistoryAt(value, 0) when HasFamilyHistory is
        /// true, or AddFamilyHistory when it is false.
        /// </summary>
        internal FamilyHistoryType2 FamilyHistory { get { return GetFamilyHistoryAt(0);}}
        internal static int GetFamilyHistoryMinCount() { return 0;}
        internal static int GetFamilyHistoryMaxCount() { return 1;}
        internal int GetFamilyHistoryCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory");}
        internal bool HasFamilyHistory() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory");}
        /// <summary>
        /// The element is created unprefixed in the CCR namespace. AdjustPrefix is the step in this
        /// class that changes prefixes on attached children.
        /// </summary>
        internal FamilyHistoryType2 NewFamilyHistory() { return new FamilyHistoryType2(domNode.OwnerDocument.CreateElement("FamilyHistory", "urn:astm-org:CCR"));}
        internal FamilyHistoryType2 GetFamilyHistoryAt(int index) { return new FamilyHistoryType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory", index));}
        internal XmlNode GetStartingFamilyHistoryCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory");}
        /// <summary>
        /// Example with two FamilyHistory children: the start cursor yields the first, advancing
        /// from it yields the second, and advancing again yields null, which ends the walk.
        /// </summary>
        internal XmlNode GetAdvancedFamilyHistoryCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory", curNode);}
        internal FamilyHistoryType2 GetFamilyHistoryValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                                     return new FamilyHistoryType2(curNode);}
        internal FamilyHistoryType2 GetFamilyHistory() { return GetFamilyHistoryAt(0);}
        internal void RemoveFamilyHistoryAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "FamilyHistory", index);}
        /// <summary>
        /// Shorthand for RemoveFamilyHistoryAt(0).
        /// </summary>
        internal void RemoveFamilyHistory() { RemoveFamilyHistoryAt(0);}
        internal void AddFamilyHistory(FamilyHistoryType2 newValue) { AppendDomElement("urn:astm-org:CCR", "FamilyHistory", newValue);}
        internal void InsertFamilyHistoryAt(FamilyHistoryType2 newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "FamilyHistory", index, newValue);}
        internal void ReplaceFamilyHistoryAt(FamilyHistoryType2 newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "FamilyHistory", index, newValue);}

        internal class FamilyHistoryCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal FamilyHistoryEnumerator GetEnumerator()
            {
                return new FamilyHistoryEnumerator(parent);
            }
        }

        /// <summary>
        /// Same index-driven pattern as the Payers enumerator, yielding FamilyHistoryType2 values.
        /// </summary>
        internal class FamilyHistoryEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal FamilyHistoryEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal FamilyHistoryType2 Current { get { return (parent.GetFamilyHistoryAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // The upper bound is re-read on every step, so a FamilyHistory child appended
                // during enumeration is also visited.
                return nIndex < parent.FamilyHistoryCount;
            }
        }
        //Alerts
        internal static int AlertsMinCount { get { return 0;}}
        internal static int AlertsMaxCount { get { return 1;}}
        /// <summary>
        /// A query on the live DOM, so inside a loop it repeats the child scan on every call.
        /// </summary>
        internal int AlertsCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Alerts");}}
        internal AlertsType Alerts { get { return GetAlertsAt(0);}}
        internal static int GetAlertsMinCount() { return 0;}
        internal static int GetAlertsMaxCount() { return 1;}
        internal int GetAlertsCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Alerts");}
        /// <summary>
        /// HasAlerts answers whether at least one matching element exists, without building a
        /// wrapper.
        /// </summary>
        internal bool HasAlerts() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Alerts");}
        /// <summary>
        /// Only one Alerts element is allowed by the stated maximum, but creating a second one here
        /// is not prevented.
        /// </summary>
        internal AlertsType NewAlerts() { return new AlertsType(domNode.OwnerDocument.CreateElement("Alerts", "urn:astm-org:CCR"));}
        internal AlertsType GetAlertsAt(int index) { return new AlertsType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Alerts", index));}
        internal XmlNode GetStartingAlertsCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Alerts");}
        /// <summary>
        /// Pass back the node last returned by the starting or advanced cursor. The search resumes
        /// after that node.
        /// </summary>
        internal XmlNode GetAdvancedAlertsCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Alerts", curNode);}
        internal AlertsType GetAlertsValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                      return new AlertsType(curNode);}
        internal AlertsType GetAlerts() { return GetAlertsAt(0);}
        internal void RemoveAlertsAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Alerts", index);}
        /// <summary>
        /// Removes the first Alerts child among those matching the CCR namespace.
        /// </summary>
        internal void RemoveAlerts() { RemoveAlertsAt(0);}
        internal void AddAlerts(AlertsType newValue) { AppendDomElement("urn:astm-org:CCR", "Alerts", newValue);}
        internal void InsertAlertsAt(AlertsType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Alerts", index, newValue);}
        internal void ReplaceAlertsAt(AlertsType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Alerts", index, newValue);}

        /// <summary>
        /// Holds no state besides the parent, so enumerating it has no side effects on this
        /// collection object.
        /// </summary>
        internal class AlertsCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal AlertsEnumerator GetEnumerator()
            {
                return new AlertsEnumerator(parent);
            }
        }

        internal class AlertsEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal AlertsEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Typed as AlertsType, so callers iterating with foreach in this assembly need no
            /// cast.
            /// </summary>
            internal AlertsType Current { get { return (parent.GetAlertsAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // The count check keeps Current from ever being read at an index at or past the
                // number of Alerts children during a normal foreach.
                return nIndex < parent.AlertsCount;
            }
        }
        //Medications
        internal static int MedicationsMinCount { get { return 0;}}
        internal static int MedicationsMaxCount { get { return 1;}}
        /// <summary>
        /// Returns 0 when no Medications child is present. The minimum count of 0 makes that a
        /// valid state.
        /// </summary>
        internal int MedicationsCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Medications");}}
        /// <summary>
        /// Wraps the first Medications child as MedicationsType2, the same class AdjustPrefix
        /// recurses through.
        /// </summary>
        internal MedicationsType2 Medications { get { return GetMedicationsAt(0);}}
        internal static int GetMedicationsMinCount() { return 0;}
        internal static int GetMedicationsMaxCount() { return 1;}
        internal int GetMedicationsCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Medications");}
        internal bool HasMedications() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Medications");}
        /// <summary>
        /// Nothing links the returned wrapper back to this body until one of the add, insert or
        /// replace methods is called.
        /// </summary>
        internal MedicationsType2 NewMedications() { return new MedicationsType2(domNode.OwnerDocument.CreateElement("Medications", "urn:astm-org:CCR"));}
        internal MedicationsType2 GetMedicationsAt(int index) { return new MedicationsType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Medications", index));}
        internal XmlNode GetStartingMedicationsCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Medications");}
        internal XmlNode GetAdvancedMedicationsCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Medications", curNode);}
        /// <summary>
        /// Both the static limits and this throw concern Medications only. Other kinds have their
        /// own copies of the same code.
        /// </summary>
        internal MedicationsType2 GetMedicationsValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                                 return new MedicationsType2(curNode);}
        internal MedicationsType2 GetMedications() { return GetMedicationsAt(0);}
        internal void RemoveMedicationsAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Medications", index);}
        internal void RemoveMedications() { RemoveMedicationsAt(0);}
        /// <summary>
        /// The name and namespace passed to AppendDomElement match the ones the getters filter on,
        /// so an appended element is found by GetMedicationsAt at the last index.
        /// </summary>
        internal void AddMedications(MedicationsType2 newValue) { AppendDomElement("urn:astm-org:CCR", "Medications", newValue);}
        internal void InsertMedicationsAt(MedicationsType2 newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Medications", index, newValue);}
        internal void ReplaceMedicationsAt(MedicationsType2 newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Medications", index, newValue);}

        internal class MedicationsCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal MedicationsEnumerator GetEnumerator()
            {
                return new MedicationsEnumerator(parent);
            }
        }

        /// <summary>
        /// Fields are private. The enumerator is driven only through MoveNext, Current and Reset.
        /// </summary>
        internal class MedicationsEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal MedicationsEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal MedicationsType2 Current { get { return (parent.GetMedicationsAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // Example: with no Medications child, MedicationsCount is 0 and the very first
                // MoveNext returns false, so a foreach body never runs.
                return nIndex < parent.MedicationsCount;
            }
        }
        //MedicalEquipment
        internal static int MedicalEquipmentMinCount { get { return 0;}}
        internal static int MedicalEquipmentMaxCount { get { return 1;}}
        /// <summary>
        /// MedicalEquipment is counted separately from Medications, because the filter compares the
        /// whole local name.
        /// </summary>
        internal int MedicalEquipmentCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment");}}
        internal MedicalEquipmentType MedicalEquipment { get { return GetMedicalEquipmentAt(0);}}
        internal static int GetMedicalEquipmentMinCount() { return 0;}
        internal static int GetMedicalEquipmentMaxCount() { return 1;}
        internal int GetMedicalEquipmentCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment");}
        internal bool HasMedicalEquipment() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment");}
        /// <summary>
        /// The created element has no children, and it is filled through the MedicalEquipmentType
        /// wrapper that is returned.
        /// </summary>
        internal MedicalEquipmentType NewMedicalEquipment() { return new MedicalEquipmentType(domNode.OwnerDocument.CreateElement("MedicalEquipment", "urn:astm-org:CCR"));}
        internal MedicalEquipmentType GetMedicalEquipmentAt(int index) { return new MedicalEquipmentType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment", index));}
        internal XmlNode GetStartingMedicalEquipmentCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment");}
        /// <summary>
        /// Stepping from a node finds only later MedicalEquipment siblings, never earlier ones.
        /// </summary>
        internal XmlNode GetAdvancedMedicalEquipmentCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment", curNode);}
        internal MedicalEquipmentType GetMedicalEquipmentValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                                          return new MedicalEquipmentType(curNode);}
        internal MedicalEquipmentType GetMedicalEquipment() { return GetMedicalEquipmentAt(0);}
        internal void RemoveMedicalEquipmentAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MedicalEquipment", index);}
        /// <summary>
        /// Removes the first MedicalEquipment child. Calling it when HasMedicalEquipment is false
        /// depends on how RemoveDomChildAt treats a missing index.
        /// </summary>
        internal void RemoveMedicalEquipment() { RemoveMedicalEquipmentAt(0);}
        internal void AddMedicalEquipment(MedicalEquipmentType newValue) { AppendDomElement("urn:astm-org:CCR", "MedicalEquipment", newValue);}
        internal void InsertMedicalEquipmentAt(MedicalEquipmentType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "MedicalEquipment", index, newValue);}
        internal void ReplaceMedicalEquipmentAt(MedicalEquipmentType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "MedicalEquipment", index, newValue);}

        internal class MedicalEquipmentCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal MedicalEquipmentEnumerator GetEnumerator()
            {
                return new MedicalEquipmentEnumerator(parent);
            }
        }

        /// <summary>
        /// nIndex and the parent are this enumerator's only state. Nothing here is shared with
        /// other enumerators on the same collection.
        /// </summary>
        internal class MedicalEquipmentEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal MedicalEquipmentEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal MedicalEquipmentType Current { get { return (parent.GetMedicalEquipmentAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // Each MoveNext performs a full count of MedicalEquipment children.
                return nIndex < parent.MedicalEquipmentCount;
            }
        }
        //Immunizations
        internal static int ImmunizationsMinCount { get { return 0;}}
        internal static int ImmunizationsMaxCount { get { return 1;}}
        /// <summary>
        /// Counts ImmunizationsType3-eligible children by element name and namespace only, not by
        /// content.
        /// </summary>
        internal int ImmunizationsCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Immunizations");}}
        /// <summary>
        /// Immunizations, GetImmunizations and GetImmunizationsAt(0) all reach the same first
        /// child.
        /// </summary>
        internal ImmunizationsType3 Immunizations { get { return GetImmunizationsAt(0);}}
        internal static int GetImmunizationsMinCount() { return 0;}
        internal static int GetImmunizationsMaxCount() { return 1;}
        internal int GetImmunizationsCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Immunizations");}
        internal bool HasImmunizations() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Immunizations");}
        /// <summary>
        /// Creates the element through the owner document of domNode, so domNode must belong to a
        /// document for this call.
        /// </summary>
        internal ImmunizationsType3 NewImmunizations() { return new ImmunizationsType3(domNode.OwnerDocument.CreateElement("Immunizations", "urn:astm-org:CCR"));}
        internal ImmunizationsType3 GetImmunizationsAt(int index) { return new ImmunizationsType3(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Immunizations", index));}
        internal XmlNode GetStartingImmunizationsCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Immunizations");}
        internal XmlNode GetAdvancedImmunizationsCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Immunizations", curNode);}
        /// <summary>
        /// The cursor must be an Immunizations node obtained from the cursor methods. Any non-null
        /// node is wrapped as given, because only null is checked.
        /// </summary>
        internal ImmunizationsType3 GetImmunizationsValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                                     return new ImmunizationsType3(curNode);}
        internal ImmunizationsType3 GetImmunizations() { return GetImmunizationsAt(0);}
        internal void RemoveImmunizationsAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Immunizations", index);}
        internal void RemoveImmunizations() { RemoveImmunizationsAt(0);}
        /// <summary>
        /// Appending raises ImmunizationsCount by one, whatever the stated maximum.
        /// </summary>
        internal void AddImmunizations(ImmunizationsType3 newValue) { AppendDomElement("urn:astm-org:CCR", "Immunizations", newValue);}
        internal void InsertImmunizationsAt(ImmunizationsType3 newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Immunizations", index, newValue);}
        internal void ReplaceImmunizationsAt(ImmunizationsType3 newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Immunizations", index, newValue);}

        /// <summary>
        /// Foreach over MyImmunizationss visits zero or more ImmunizationsType3 values in the order
        /// the index getter assigns.
        /// </summary>
        internal class ImmunizationsCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal ImmunizationsEnumerator GetEnumerator()
            {
                return new ImmunizationsEnumerator(parent);
            }
        }

        internal class ImmunizationsEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal ImmunizationsEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal ImmunizationsType3 Current { get { return (parent.GetImmunizationsAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // Returning false leaves nIndex one past the last index. Call Reset before
                // enumerating the same enumerator again.
                return nIndex < parent.ImmunizationsCount;
            }
        }
        //VitalSigns
        internal static int VitalSignsMinCount { get { return 0;}}
        internal static int VitalSignsMaxCount { get { return 1;}}
        /// <summary>
        /// Filters on element node type together with the CCR namespace and the name VitalSigns.
        /// </summary>
        internal int VitalSignsCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VitalSigns");}}
        /// <summary>
        /// A fresh VitalSignsType wrapper is built for the first child on every property read.
        /// </summary>
        internal VitalSignsType VitalSigns { get { return GetVitalSignsAt(0);}}
        internal static int GetVitalSignsMinCount() { return 0;}
        internal static int GetVitalSignsMaxCount() { return 1;}
        internal int GetVitalSignsCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VitalSigns");}
        internal bool HasVitalSigns() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "VitalSigns");}
        /// <summary>
        /// The returned wrapper holds a node that is not yet in the tree, so counts and getters
        /// here do not see it.
        /// </summary>
        internal VitalSignsType NewVitalSigns() { return new VitalSignsType(domNode.OwnerDocument.CreateElement("VitalSigns", "urn:astm-org:CCR"));}
        internal VitalSignsType GetVitalSignsAt(int index) { return new VitalSignsType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VitalSigns", index));}
        internal XmlNode GetStartingVitalSignsCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VitalSigns");}
        internal XmlNode GetAdvancedVitalSignsCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VitalSigns", curNode);}
        /// <summary>
        /// VitalSigns cursor reads throw XmlException for null, so loops should test the cursor
        /// first.
        /// </summary>
        internal VitalSignsType GetVitalSignsValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                              return new VitalSignsType(curNode);}
        internal VitalSignsType GetVitalSigns() { return GetVitalSignsAt(0);}
        internal void RemoveVitalSignsAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VitalSigns", index);}
        internal void RemoveVitalSigns() { RemoveVitalSignsAt(0);}
        /// <summary>
        /// Uses the same namespace and name strings as the count and getters, which keeps the
        /// appended child visible to them.
        /// </summary>
        internal void AddVitalSigns(VitalSignsType newValue) { AppendDomElement("urn:astm-org:CCR", "VitalSigns", newValue);}
        internal void InsertVitalSignsAt(VitalSignsType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "VitalSigns", index, newValue);}
        internal void ReplaceVitalSignsAt(VitalSignsType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "VitalSigns", index, newValue);}

        internal class VitalSignsCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal VitalSignsEnumerator GetEnumerator()
            {
                return new VitalSignsEnumerator(parent);
            }
        }

        /// <summary>
        /// Index-based walk over VitalSigns children, typed as VitalSignsType.
        /// </summary>
        internal class VitalSignsEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal VitalSignsEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal VitalSignsType Current { get { return (parent.GetVitalSignsAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // Example with one VitalSigns child removed mid-loop at index 0: the count drops
                // to 0 and the next step stops.
                return nIndex < parent.VitalSignsCount;
            }
        }
        //Results
        internal static int ResultsMinCount { get { return 0;}}
        internal static int ResultsMaxCount { get { return 1;}}
        /// <summary>
        /// Reads the Results child count from the DOM, never from a cached field.
        /// </summary>
        internal int ResultsCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Results");}}
        internal ResultsType2 Results { get { return GetResultsAt(0);}}
        internal static int GetResultsMinCount() { return 0;}
        internal static int GetResultsMaxCount() { return 1;}
        internal int GetResultsCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Results");}
        internal bool HasResults() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Results");}
        /// <summary>
        /// The element is built in the CCR namespace so that HasResults, the getters and
        /// AdjustPrefix all match it once it is attached.
        /// </summary>
        internal ResultsType2 NewResults() { return new ResultsType2(domNode.OwnerDocument.CreateElement("Results", "urn:astm-org:CCR"));}
        internal ResultsType2 GetResultsAt(int index) { return new ResultsType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Results", index));}
        internal XmlNode GetStartingResultsCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Results");}
        /// <summary>
        /// Returns null once no later Results sibling exists, which is the signal to end a cursor
        /// loop.
        /// </summary>
        internal XmlNode GetAdvancedResultsCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Results", curNode);}
        internal ResultsType2 GetResultsValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                         return new ResultsType2(curNode);}
        internal ResultsType2 GetResults() { return GetResultsAt(0);}
        internal void RemoveResultsAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Results", index);}
        /// <summary>
        /// Removes index 0 among Results children.
        /// </summary>
        internal void RemoveResults() { RemoveResultsAt(0);}
        internal void AddResults(ResultsType2 newValue) { AppendDomElement("urn:astm-org:CCR", "Results", newValue);}
        internal void InsertResultsAt(ResultsType2 newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Results", index, newValue);}
        internal void ReplaceResultsAt(ResultsType2 newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Results", index, newValue);}

        /// <summary>
        /// The collection itself keeps no list. A foreach always reflects the Results elements
        /// present at each step.
        /// </summary>
        internal class ResultsCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal ResultsEnumerator GetEnumerator()
            {
                return new ResultsEnumerator(parent);
            }
        }

        internal class ResultsEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal ResultsEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal ResultsType2 Current { get { return (parent.GetResultsAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // One fresh count per step, compared with the incremented index.
                return nIndex < parent.ResultsCount;
            }
        }
        //Procedures
        internal static int ProceduresMinCount { get { return 0;}}
        internal static int ProceduresMaxCount { get { return 1;}}
        /// <summary>
        /// Counts Procedures children in the CCR namespace only.
        /// </summary>
        internal int ProceduresCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Procedures");}}
        internal ProceduresType Procedures { get { return GetProceduresAt(0);}}
        internal static int GetProceduresMinCount() { return 0;}
        internal static int GetProceduresMaxCount() { return 1;}
        internal int GetProceduresCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Procedures");}
        internal bool HasProcedures() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Procedures");}
        /// <summary>
        /// Pair with AddProcedures or InsertProceduresAt. The wrapper alone changes nothing in the
        /// tree.
        /// </summary>
        internal ProceduresType NewProcedures() { return new ProceduresType(domNode.OwnerDocument.CreateElement("Procedures", "urn:astm-org:CCR"));}
        internal ProceduresType GetProceduresAt(int index) { return new ProceduresType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Procedures", index));}
        internal XmlNode GetStartingProceduresCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Procedures");}
        /// <summary>
        /// Advancing from the last Procedures child yields null.
        /// </summary>
        internal XmlNode GetAdvancedProceduresCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Procedures", curNode);}
        internal ProceduresType GetProceduresValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                              return new ProceduresType(curNode);}
        internal ProceduresType GetProcedures() { return GetProceduresAt(0);}
        internal void RemoveProceduresAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Procedures", index);}
        /// <summary>
        /// Acts on the first Procedures child, matching the Procedures property and GetProcedures.
        /// </summary>
        internal void RemoveProcedures() { RemoveProceduresAt(0);}
        internal void AddProcedures(ProceduresType newValue) { AppendDomElement("urn:astm-org:CCR", "Procedures", newValue);}
        internal void InsertProceduresAt(ProceduresType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Procedures", index, newValue);}
        internal void ReplaceProceduresAt(ProceduresType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Procedures", index, newValue);}

        internal class ProceduresCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal ProceduresEnumerator GetEnumerator()
            {
                return new ProceduresEnumerator(parent);
            }
        }

        /// <summary>
        /// Walks Procedures children by position. Current is meaningful only after MoveNext returns
        /// true.
        /// </summary>
        internal class ProceduresEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal ProceduresEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal ProceduresType Current { get { return (parent.GetProceduresAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // A count of 0 ends the loop on the first call.
                return nIndex < parent.ProceduresCount;
            }
        }
        //Encounters
        internal static int EncountersMinCount { get { return 0;}}
        internal static int EncountersMaxCount { get { return 1;}}
        /// <summary>
        /// Counts only Encounters elements that are direct children matched by the DomChildCount
        /// filter.
        /// </summary>
        internal int EncountersCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Encounters");}}
        internal EncountersType Encounters { get { return GetEncountersAt(0);}}
        internal static int GetEncountersMinCount() { return 0;}
        internal static int GetEncountersMaxCount() { return 1;}
        internal int GetEncountersCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Encounters");}
        internal bool HasEncounters() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Encounters");}
        /// <summary>
        /// An unprefixed Encounters element in the CCR namespace, detached until it is added.
        /// </summary>
        internal EncountersType NewEncounters() { return new EncountersType(domNode.OwnerDocument.CreateElement("Encounters", "urn:astm-org:CCR"));}
        internal EncountersType GetEncountersAt(int index) { return new EncountersType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Encounters", index));}
        internal XmlNode GetStartingEncountersCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Encounters");}
        internal XmlNode GetAdvancedEncountersCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Encounters", curNode);}
        /// <summary>
        /// Throws for a null cursor, which is what the starting cursor gives when no Encounters
        /// child exists.
        /// </summary>
        internal EncountersType GetEncountersValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                              return new EncountersType(curNode);}
        internal EncountersType GetEncounters() { return GetEncountersAt(0);}
        internal void RemoveEncountersAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Encounters", index);}
        internal void RemoveEncounters() { RemoveEncountersAt(0);}
        internal void AddEncounters(EncountersType newValue) { AppendDomElement("urn:astm-org:CCR", "Encounters", newValue);}
        /// <summary>
        /// Inserting at index 0 places the new element before the current first Encounters child,
        /// which then becomes index 1.
        /// </summary>
        internal void InsertEncountersAt(EncountersType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "Encounters", index, newValue);}
        internal void ReplaceEncountersAt(EncountersType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "Encounters", index, newValue);}

        internal class EncountersCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal EncountersEnumerator GetEnumerator()
            {
                return new EncountersEnumerator(parent);
            }
        }

        /// <summary>
        /// Gives foreach over MyEncounterss EncountersType items, re-reading the DOM each step.
        /// </summary>
        internal class EncountersEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal EncountersEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal EncountersType Current { get { return (parent.GetEncountersAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // Worked case: with two Encounters children, MoveNext returns true for indexes 0
                // and 1 and false at 2.
                return nIndex < parent.EncountersCount;
            }
        }
        //HealthCareProviders
        internal static int HealthCareProvidersMinCount { get { return 0;}}
        internal static int HealthCareProvidersMaxCount { get { return 1;}}
        /// <summary>
        /// HealthCareProviders children are counted fresh on every call, like every other count in
        /// this class.
        /// </summary>
        internal int HealthCareProvidersCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders");}}
        internal HealthCareProvidersType HealthCareProviders { get { return GetHealthCareProvidersAt(0);}}
        internal static int GetHealthCareProvidersMinCount() { return 0;}
        internal static int GetHealthCareProvidersMaxCount() { return 1;}
        internal int GetHealthCareProvidersCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders");}
        internal bool HasHealthCareProviders() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders");}
        /// <summary>
        /// The element is created, but not inserted, in this element's document.
        /// </summary>
        internal HealthCareProvidersType NewHealthCareProviders() { return new HealthCareProvidersType(domNode.OwnerDocument.CreateElement("HealthCareProviders", "urn:astm-org:CCR"));}
        internal HealthCareProvidersType GetHealthCareProvidersAt(int index) { return new HealthCareProvidersType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders", index));}
        internal XmlNode GetStartingHealthCareProvidersCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders");}
        /// <summary>
        /// Starts the search after curNode, so a cursor loop visits each HealthCareProviders child
        /// once, in sibling order.
        /// </summary>
        internal XmlNode GetAdvancedHealthCareProvidersCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders", curNode);}
        internal HealthCareProvidersType GetHealthCareProvidersValueAtCursor(XmlNode curNode) { if(curNode == null) throw new XmlException("Out of range");
                                                                                               return new HealthCareProvidersType(curNode);}
        internal HealthCareProvidersType GetHealthCareProviders() { return GetHealthCareProvidersAt(0);}
        internal void RemoveHealthCareProvidersAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "HealthCareProviders", index);}
        /// <summary>
        /// Removes only the first HealthCareProviders child.
        /// </summary>
        internal void RemoveHealthCareProviders() { RemoveHealthCareProvidersAt(0);}
        internal void AddHealthCareProviders(HealthCareProvidersType newValue) { AppendDomElement("urn:astm-org:CCR", "HealthCareProviders", newValue);}
        internal void InsertHealthCareProvidersAt(HealthCareProvidersType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "HealthCareProviders", index, newValue);}
        /// <summary>
        /// Replacing keeps the HealthCareProviders count unchanged, and index is among those
        /// children only.
        /// </summary>
        internal void ReplaceHealthCareProvidersAt(HealthCareProvidersType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "HealthCareProviders", index, newValue);}

        internal class HealthCareProvidersCollection : IEnumerable
        {
            BodyType parent;
            internal BodyType Parent { set { parent = value;}}
            IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator();} //Explicit implementation
            internal HealthCareProvidersEnumerator GetEnumerator()
            {
                return new HealthCareProvidersEnumerator(parent);
            }
        }

        /// <summary>
        /// Last of the twelve enumerators, with the same index-from-minus-one pattern.
        /// </summary>
        internal class HealthCareProvidersEnumerator : IEnumerator
        {
            BodyType parent;
            int nIndex;

            internal HealthCareProvidersEnumerator(BodyType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal HealthCareProvidersType Current { get { return (parent.GetHealthCareProvidersAt(nIndex));}}
            object IEnumerator.Current { get { return (Current);}} //Explicit implementation
            public void Reset() { nIndex = -1;}
            public bool MoveNext()
            {
                nIndex++;
                // Because the bound is re-read here, the loop follows any change made to
                // HealthCareProviders children while it runs.
                return nIndex < parent.HealthCareProvidersCount;
            }
        }
    }
}
