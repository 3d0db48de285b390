/*
 * Gives typed read and write access to the child elements of one XML element in the messaging
 * namespace. Seven child kinds are handled: Request, Pharmacy, Prescriber, Supervisor, Facility,
 * Patient and MedicationPrescribed. Every accessor works on the live DOM through base-class
 * helpers and wraps the found node in a new typed object on each call, so the DOM is the only
 * shared state. Each child kind also has a nested collection and enumerator pair that reads back
 * through the parent's count and index accessors. The constructors must run SetCollectionParents
 * before any collection is enumerated. AdjustPrefix walks the children of each kind in a fixed
 * order and recurses into each child's own type.
 */
using System.Xml;
using System.Xml.Schema;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    // A type representing the SS-CancelRxType
    internal class CancelRxType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Enumerable view over the Request children that stores no elements of its own. Each
        /// GetEnumerator call builds a fresh RequestEnumerator bound to the parent, so a foreach
        /// sees the DOM as it is at that moment. If Parent was never set, the enumerator holds null
        /// and its first MoveNext throws NullReferenceException when it reads RequestCount.
        /// </summary>
        internal class RequestCollection : IEnumerable
        {
            /// <summary>
            /// Assigned only through the write-only Parent property, which SetCollectionParents
            /// sets from every constructor.
            /// </summary>
            private CancelRxType parent;

            internal CancelRxType Parent
            {
                set { parent = value; }
            }

            /// <summary>
            /// The explicit non-generic implementation forwards to the typed method. A foreach over
            /// the collection therefore binds to RequestEnumerator, and its loop variable is a
            /// CancelRequestType rather than an object.
            /// </summary>
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal RequestEnumerator GetEnumerator()
            {
                return new RequestEnumerator(parent);
            }

        }
        ///<summary>
        /// Enumerator class for CancelRxType.Request
        ///</summary>
        internal class RequestEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// The parent is fixed at construction. The enumerator only calls the parent's count
            /// and indexed getter and never copies the children.
            /// </summary>
            private readonly CancelRxType parent;
            private int nIndex;

            internal RequestEnumerator(CancelRxType par)
            {
                parent = par;
                // An index of -1 means "before the first element", so the first MoveNext lands on
                // index 0.
                nIndex = -1;
            }

            /// <summary>
            /// Gets current element as CancelRequestType
            /// </summary>

            internal CancelRequestType Current
            {
                // Re-reads the child on every access through GetRequestAt, so each read returns a
                // new wrapper object. Reading Current before MoveNext passes -1, and what that
                // returns is decided by GetRequestAt.
                get { return (parent.GetRequestAt(nIndex)); }
            }

            /// <summary>
            /// Reset current to beginning of enumberation
            /// </summary>

            public void Reset()
            {
                // Returns to the before-first position, so the next MoveNext starts again at index
                // 0.
                nIndex = -1;
            }

            /// <summary>
            /// Move to next element; if next element exists, return true
            /// </summary>

            public bool MoveNext()
            {
                // Increments first, then checks the bound against the live count. With one Request
                // child, the first call moves to index 0 and returns true (0 < 1); the second
                // moves to 1 and returns false. The count is read on every call, so adding or
                // removing children during a loop changes how many are visited.
                nIndex++;
                return (nIndex < parent.RequestCount);
            }

            /// <summary>
            /// The non-generic Current hands back the typed Current as an object.
            /// </summary>
            object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Same live, storage-free pattern as RequestCollection, but for Pharmacy children. It
        /// needs Parent set before enumeration.
        /// </summary>
        internal class PharmacyCollection : IEnumerable
        {
            private CancelRxType parent;

            internal CancelRxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PharmacyEnumerator GetEnumerator()
            {
                // A new enumerator per call, so nested or repeated loops over the pharmacies do
                // not share a position.
                return new PharmacyEnumerator(parent);
            }

        }
        ///<summary>
        /// Enumerator class for CancelRxType.Pharmacy
        ///</summary>
        internal class PharmacyEnumerator : System.Collections.IEnumerator
        {
            private readonly CancelRxType parent;
            private int nIndex;

            internal PharmacyEnumerator(CancelRxType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Gets current element as MandatoryPharmacyType
            /// </summary>

            internal MandatoryPharmacyType Current
            {
                // Builds a new MandatoryPharmacyType wrapper over the child at the current index
                // each time it is read.
                get { return (parent.GetPharmacyAt(nIndex)); }
            }

            /// <summary>
            /// Reset current to beginning of enumberation
            /// </summary>

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Move to next element; if next element exists, return true
            /// </summary>

            public bool MoveNext()
            {
                // Moves ahead one and compares with PharmacyCount, which is re-read from the DOM
                // on every step.
                nIndex++;
                return (nIndex < parent.PharmacyCount);
            }

            object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Same pattern for Prescriber children, read back through GetPrescriberAt and
        /// PrescriberCount.
        /// </summary>
        internal class PrescriberCollection : IEnumerable
        {
            private CancelRxType parent;

            internal CancelRxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PrescriberEnumerator GetEnumerator()
            {
                return new PrescriberEnumerator(parent);
            }

        }
        ///<summary>
        /// Enumerator class for CancelRxType.Prescriber
        ///</summary>
        internal class PrescriberEnumerator : System.Collections.IEnumerator
        {
            private readonly CancelRxType parent;
            private int nIndex;

            internal PrescriberEnumerator(CancelRxType par)
            {
                parent = par;
                // Starts before the first prescriber.
                nIndex = -1;
            }

            /// <summary>
            /// Gets current element as CancelPrescriberType
            /// </summary>

            internal CancelPrescriberType Current
            {
                // Wraps the prescriber at the current index in a new CancelPrescriberType on each
                // read.
                get { return (parent.GetPrescriberAt(nIndex)); }
            }

            /// <summary>
            /// Reset current to beginning of enumberation
            /// </summary>

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Move to next element; if next element exists, return true
            /// </summary>

            public bool MoveNext()
            {
                // Index 0 is tried first. A false result means the index has passed the current
                // prescriber count.
                nIndex++;
                return (nIndex < parent.PrescriberCount);
            }

            object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Same pattern for the optional Supervisor children. With none present, the first MoveNext
        /// returns false and the loop body never runs.
        /// </summary>
        internal class SupervisorCollection : IEnumerable
        {
            private CancelRxType parent;

            internal CancelRxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal SupervisorEnumerator GetEnumerator()
            {
                return new SupervisorEnumerator(parent);
            }

        }
        ///<summary>
        /// Enumerator class for CancelRxType.Supervisor
        ///</summary>
        internal class SupervisorEnumerator : System.Collections.IEnumerator
        {
            private readonly CancelRxType parent;
            private int nIndex;

            internal SupervisorEnumerator(CancelRxType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Gets current element as CancelSupervisorType
            /// </summary>

            internal CancelSupervisorType Current
            {
                // Each read creates a new CancelSupervisorType over the supervisor at the current
                // index.
                get { return (parent.GetSupervisorAt(nIndex)); }
            }

            /// <summary>
            /// Reset current to beginning of enumberation
            /// </summary>

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Move to next element; if next element exists, return true
            /// </summary>

            public bool MoveNext()
            {
                // With zero supervisors, 0 < 0 is false on the very first call.
                nIndex++;
                return (nIndex < parent.SupervisorCount);
            }

            object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Same pattern for Facility children, whose wrapper type is MandatoryFaciltyType as
        /// spelled in the code.
        /// </summary>
        internal class FacilityCollection : IEnumerable
        {
            private CancelRxType parent;

            internal CancelRxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal FacilityEnumerator GetEnumerator()
            {
                return new FacilityEnumerator(parent);
            }

        }
        ///<summary>
        /// Enumerator class for CancelRxType.Facility
        ///</summary>
        internal class FacilityEnumerator : System.Collections.IEnumerator
        {
            private readonly CancelRxType parent;
            private int nIndex;

            internal FacilityEnumerator(CancelRxType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Gets current element as MandatoryFaciltyType
            /// </summary>

            internal MandatoryFaciltyType Current
            {
                // Each read wraps the facility at the current index in a new MandatoryFaciltyType.
                get { return (parent.GetFacilityAt(nIndex)); }
            }

            /// <summary>
            /// Reset current to beginning of enumberation
            /// </summary>

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Move to next element; if next element exists, return true
            /// </summary>

            public bool MoveNext()
            {
                // Compares against the live FacilityCount, so the walk ends as soon as the index
                // passes the last facility present.
                nIndex++;
                return (nIndex < parent.FacilityCount);
            }

            object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Same pattern for Patient children, read back through GetPatientAt and PatientCount.
        /// </summary>
        internal class PatientCollection : IEnumerable
        {
            private CancelRxType parent;

            internal CancelRxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal PatientEnumerator GetEnumerator()
            {
                return new PatientEnumerator(parent);
            }

        }
        ///<summary>
        /// Enumerator class for CancelRxType.Patient
        ///</summary>
        internal class PatientEnumerator : System.Collections.IEnumerator
        {
            private readonly CancelRxType parent;
            private int nIndex;

            internal PatientEnumerator(CancelRxType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Gets current element as PatientType
            /// </summary>

            internal PatientType Current
            {
                // Each read builds a new PatientType over the patient at the current index.
                get { return (parent.GetPatientAt(nIndex)); }
            }

            /// <summary>
            /// Reset current to beginning of enumberation
            /// </summary>

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Move to next element; if next element exists, return true
            /// </summary>

            public bool MoveNext()
            {
                // Increment-then-test. One patient yields exactly one true result and then false.
                nIndex++;
                return (nIndex < parent.PatientCount);
            }

            object IEnumerator.Current => Current;
        }
        /// <summary>
        /// Same pattern for MedicationPrescribed children, read back through
        /// GetMedicationPrescribedAt and MedicationPrescribedCount.
        /// </summary>
        internal class MedicationPrescribedCollection : IEnumerable
        {
            private CancelRxType parent;

            internal CancelRxType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

            internal MedicationPrescribedEnumerator GetEnumerator()
            {
                return new MedicationPrescribedEnumerator(parent);
            }

        }
        ///<summary>
        /// Enumerator class for CancelRxType.MedicationPrescribed
        ///</summary>
        internal class MedicationPrescribedEnumerator : System.Collections.IEnumerator
        {
            private readonly CancelRxType parent;
            private int nIndex;

            internal MedicationPrescribedEnumerator(CancelRxType par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Gets current element as PrescribedMedicationType
            /// </summary>

            internal PrescribedMedicationType Current
            {
                // Each read wraps the current child in a new PrescribedMedicationType.
                get { return (parent.GetMedicationPrescribedAt(nIndex)); }
            }

            /// <summary>
            /// Reset current to beginning of enumberation
            /// </summary>

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Move to next element; if next element exists, return true
            /// </summary>

            public bool MoveNext()
            {
                nIndex++;
                // Ends when the index reaches MedicationPrescribedCount as read at that moment.
                return (nIndex < parent.MedicationPrescribedCount);
            }

            object IEnumerator.Current => Current;
        }
        /// <summary>
        /// The seven collection fields are created by field initializers before any constructor
        /// body runs. They have no parent until SetCollectionParents runs.
        /// </summary>
        internal RequestCollection MyRequests = new RequestCollection();
        internal PharmacyCollection MyPharmacys = new PharmacyCollection();
        internal PrescriberCollection MyPrescribers = new PrescriberCollection();
        internal SupervisorCollection MySupervisors = new SupervisorCollection();
        internal FacilityCollection MyFacilitys = new FacilityCollection();
        internal PatientCollection MyPatients = new PatientCollection();
        internal MedicationPrescribedCollection MyMedicationPrescribeds = new MedicationPrescribedCollection();
        /// <summary>
        /// Every constructor passes its argument to the base Node and then links the collections to
        /// this instance. Each of them therefore calls SetCollectionParents after the base
        /// constructor.
        /// </summary>
        internal CancelRxType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing XmlNode. The children are read from that node on demand, not copied.
        /// </summary>
        internal CancelRxType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds from another Utils.Xml.Node through the base constructor, then links the
        /// collections as the others do.
        /// </summary>
        internal CancelRxType(Utils.Xml.Node node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Hands the document, namespace URI, prefix and element name to the base constructor, then
        /// links the collections.
        /// </summary>
        internal CancelRxType(Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Adjusts prefixes for the whole subtree in a fixed child-kind order: Request, Pharmacy,
        /// Prescriber, Supervisor, Facility, Patient, MedicationPrescribed. For each matching
        /// child, the element itself is adjusted first. A typed wrapper over it then continues into
        /// that child's own children. Each loop ends when GetDomNextChild returns null.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request"); curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode))
            {
                // Adjusts the child element's own prefix before its descendants are handled by the
                // wrapper on the next line.
                InternalAdjustPrefix(curNode, true);
                // A throwaway wrapper whose only use is to reach the child type's own AdjustPrefix
                // override.
                CancelRequestType tempCancelRequestType = new CancelRequestType(curNode);
                tempCancelRequestType.AdjustPrefix();
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode))
            {
                // Same two-step handling for each Pharmacy child: its own prefix first, then its
                // subtree through MandatoryPharmacyType.
                InternalAdjustPrefix(curNode, true);
                MandatoryPharmacyType tempMandatoryPharmacyType = new MandatoryPharmacyType(curNode);
                tempMandatoryPharmacyType.AdjustPrefix();
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode))
            {
                // Prescriber children: own prefix, then recursion through CancelPrescriberType.
                InternalAdjustPrefix(curNode, true);
                CancelPrescriberType tempCancelPrescriberType = new CancelPrescriberType(curNode);
                tempCancelPrescriberType.AdjustPrefix();
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor"); curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode))
            {
                // Supervisor children, if any. With none present, GetDomFirstChild gives null and
                // the loop body is skipped.
                InternalAdjustPrefix(curNode, true);
                CancelSupervisorType tempCancelSupervisorType = new CancelSupervisorType(curNode);
                tempCancelSupervisorType.AdjustPrefix();
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility"); curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode))
            {
                // Facility children recurse through MandatoryFaciltyType.
                InternalAdjustPrefix(curNode, true);
                MandatoryFaciltyType tempMandatoryFaciltyType = new MandatoryFaciltyType(curNode);
                tempMandatoryFaciltyType.AdjustPrefix();
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode))
            {
                // Patient children recurse through PatientType.
                InternalAdjustPrefix(curNode, true);
                PatientType tempPatientType = new PatientType(curNode);
                tempPatientType.AdjustPrefix();
            }

            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); curNode != null;
                curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode))
            {
                // MedicationPrescribed children recurse through PrescribedMedicationType. This is
                // the last kind visited.
                InternalAdjustPrefix(curNode, true);
                PrescribedMedicationType tempPrescribedMedicationType = new PrescribedMedicationType(curNode);
                tempPrescribedMedicationType.AdjustPrefix();
            }

        }
        internal void SetXsiType()
        {
            // The cast throws InvalidCastException if the wrapped node is not an XmlElement.
            XmlElement el = (XmlElement)domNode;
            // Writes an attribute with local name "type" in the XML Schema instance namespace and
            // the value "CancelRx". This marks the element's schema type in the instance document.
            // The DOM picks the prefix for that namespace.
            el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "CancelRx");
        }
        /// <summary>
        /// Gives each of the seven collections a back-reference to this instance. Their enumerators
        /// read counts and elements through it, so it must run in every constructor.
        /// </summary>
        private void SetCollectionParents()
        {
            MyRequests.Parent = this;
            MyPharmacys.Parent = this;
            MyPrescribers.Parent = this;
            MySupervisors.Parent = this;
            MyFacilitys.Parent = this;
            MyPatients.Parent = this;
            MyMedicationPrescribeds.Parent = this;
        }
        /// <summary>
        /// Request is optional: at least zero and at most one, as reported by these static bounds.
        /// Nothing in this class compares RequestCount against them.
        /// </summary>
        internal static int RequestMinCount
        {
            get { return (0); }
        }
        internal static int RequestMaxCount
        {
            get { return (1); }
        }

        /// <summary>
        /// Counts element children with local name Request in the messaging namespace. It is
        /// recomputed from the DOM on every read, and a document holding two such children would
        /// return 2 despite the maximum of one.
        /// </summary>
        internal int RequestCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request"));
            }
        }
        /// <summary>
        /// Shortcut for the first Request child. What it returns when there is none is decided by
        /// GetDomChildAt through GetRequestAt.
        /// </summary>
        internal CancelRequestType Request
        {
            get
            {
                return (GetRequestAt(0));
            }
        }

        /// <summary>
        /// Method forms of the static bounds properties, returning the same 0 and 1.
        /// </summary>
        internal static int GetRequestMinCount()
        {
            return (0);
        }

        internal static int GetRequestMaxCount()
        {
            return (1);
        }

        /// <summary>
        /// Same live count as the RequestCount property, offered as a method.
        /// </summary>
        internal int GetRequestCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        /// <summary>
        /// Tests for at least one matching child without wrapping it.
        /// </summary>
        internal bool HasRequest()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        internal CancelRequestType NewRequest()
        {
            // Creates a detached Request element in the owning document, so it can later be
            // inserted into this tree. It is not attached until it is passed to AddRequest,
            // InsertRequestAt or ReplaceRequestAt.
            return new CancelRequestType(domNode.OwnerDocument.CreateElement("Request", "http://www.surescripts.com/messaging"));
        }

        internal CancelRequestType GetRequestAt(int index)
        {
            // The index is zero-based among Request children only; other siblings are not counted.
            // Each call returns a separate wrapper over the same node.
            return new CancelRequestType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index));
        }

        /// <summary>
        /// Cursor walk: start here, step with GetAdvancedRequestCursor until it yields null, and
        /// unwrap each step with GetRequestValueAtCursor. With a single Request child, the start
        /// returns it and the first advance returns null.
        /// </summary>
        internal XmlNode GetStartingRequestCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request");
        }

        /// <summary>
        /// Looks for the next Request sibling after curNode, the same step AdjustPrefix uses to end
        /// its loop at null.
        /// </summary>
        internal XmlNode GetAdvancedRequestCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Request", curNode);
        }

        internal CancelRequestType GetRequestValueAtCursor(XmlNode curNode)
        {
            // A null cursor means the walk has run past the end. That is reported as an
            // XmlException, so callers test the cursor before unwrapping it.
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new CancelRequestType(curNode);
        }

        /// <summary>
        /// Same result as the Request property.
        /// </summary>
        internal CancelRequestType GetRequest()
        {
            return GetRequestAt(0);
        }

        internal void RemoveRequestAt(int index)
        {
            // Removes the Request child at the given zero-based position among Request children.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Request", index);
        }

        internal void RemoveRequest()
        {
            // Removes the first Request, if any, through the indexed remover.
            RemoveRequestAt(0);
        }

        internal XmlNode AddRequest(CancelRequestType newValue)
        {
            // Appends the wrapped element as a Request child and returns the XmlNode that
            // AppendDomElement reports.
            return AppendDomElement("http://www.surescripts.com/messaging", "Request", newValue);
        }

        internal void InsertRequestAt(CancelRequestType newValue, int index)
        {
            // Places the new Request at a zero-based position among existing Request children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }

        internal void ReplaceRequestAt(CancelRequestType newValue, int index)
        {
            // Puts newValue in place of the Request child at that position.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Request", index, newValue);
        }
        /// <summary>
        /// Pharmacy is required and single: the static bounds give exactly one.
        /// </summary>
        internal static int PharmacyMinCount
        {
            get { return (1); }
        }
        internal static int PharmacyMaxCount
        {
            get { return (1); }
        }

        /// <summary>
        /// Live count of Pharmacy element children in the messaging namespace.
        /// </summary>
        internal int PharmacyCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"));
            }
        }
        /// <summary>
        /// First Pharmacy child, wrapped as MandatoryPharmacyType.
        /// </summary>
        internal MandatoryPharmacyType Pharmacy
        {
            get
            {
                return (GetPharmacyAt(0));
            }
        }

        /// <summary>
        /// Method forms of the Pharmacy bounds, both 1.
        /// </summary>
        internal static int GetPharmacyMinCount()
        {
            return (1);
        }

        internal static int GetPharmacyMaxCount()
        {
            return (1);
        }

        internal int GetPharmacyCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }

        /// <summary>
        /// True when at least one Pharmacy child is present.
        /// </summary>
        internal bool HasPharmacy()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }

        internal MandatoryPharmacyType NewPharmacy()
        {
            // Creates a detached Pharmacy element in the owning document. It has to be added to
            // this element separately.
            return new MandatoryPharmacyType(domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));
        }

        internal MandatoryPharmacyType GetPharmacyAt(int index)
        {
            // Zero-based among Pharmacy children only, with a new wrapper on each call.
            return new MandatoryPharmacyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
        }

        /// <summary>
        /// Start of a cursor walk over Pharmacy children. It gives null when there are none.
        /// </summary>
        internal XmlNode GetStartingPharmacyCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
        }

        internal XmlNode GetAdvancedPharmacyCursor(XmlNode curNode)
        {
            // Next Pharmacy sibling after curNode, or the end of the walk.
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
        }

        internal MandatoryPharmacyType GetPharmacyValueAtCursor(XmlNode curNode)
        {
            // A null cursor from a finished walk raises XmlException instead of producing a
            // wrapper.
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new MandatoryPharmacyType(curNode);
        }

        internal MandatoryPharmacyType GetPharmacy()
        {
            // Same as the Pharmacy property: the child at index 0.
            return GetPharmacyAt(0);
        }

        internal void RemovePharmacyAt(int index)
        {
            // Indexed removal among Pharmacy children.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);
        }

        internal void RemovePharmacy()
        {
            // Removes the first Pharmacy, if any.
            RemovePharmacyAt(0);
        }

        internal XmlNode AddPharmacy(MandatoryPharmacyType newValue)
        {
            // Appends a Pharmacy child and returns the node reported by AppendDomElement.
            return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue);
        }

        internal void InsertPharmacyAt(MandatoryPharmacyType newValue, int index)
        {
            // Inserts the Pharmacy at a zero-based position among existing Pharmacy children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }

        internal void ReplacePharmacyAt(MandatoryPharmacyType newValue, int index)
        {
            // Replaces the Pharmacy child at the given position.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
        }
        /// <summary>
        /// Prescriber is required and single, like Pharmacy.
        /// </summary>
        internal static int PrescriberMinCount
        {
            get { return (1); }
        }
        internal static int PrescriberMaxCount
        {
            get { return (1); }
        }

        /// <summary>
        /// Live count of Prescriber children.
        /// </summary>
        internal int PrescriberCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"));
            }
        }
        /// <summary>
        /// First Prescriber, wrapped as CancelPrescriberType.
        /// </summary>
        internal CancelPrescriberType Prescriber
        {
            get
            {
                return (GetPrescriberAt(0));
            }
        }

        /// <summary>
        /// Method forms of the Prescriber bounds, both 1.
        /// </summary>
        internal static int GetPrescriberMinCount()
        {
            return (1);
        }

        internal static int GetPrescriberMaxCount()
        {
            return (1);
        }

        internal int GetPrescriberCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }

        internal bool HasPrescriber()
        {
            // Presence test for Prescriber children that does not build a wrapper.
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }

        internal CancelPrescriberType NewPrescriber()
        {
            // Creates a detached Prescriber element in the owning document, ready to be added.
            return new CancelPrescriberType(domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));
        }

        internal CancelPrescriberType GetPrescriberAt(int index)
        {
            // Zero-based among Prescriber children, with a fresh wrapper on each call.
            return new CancelPrescriberType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
        }

        /// <summary>
        /// Cursor start for Prescriber children. It is stepped with the next method and unwrapped
        /// with GetPrescriberValueAtCursor.
        /// </summary>
        internal XmlNode GetStartingPrescriberCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
        }

        internal XmlNode GetAdvancedPrescriberCursor(XmlNode curNode)
        {
            // Next Prescriber sibling, or null at the end.
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
        }

        internal CancelPrescriberType GetPrescriberValueAtCursor(XmlNode curNode)
        {
            // Guards the unwrap against a cursor that has passed the last Prescriber.
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new CancelPrescriberType(curNode);
        }

        internal CancelPrescriberType GetPrescriber()
        {
            // Same as the Prescriber property.
            return GetPrescriberAt(0);
        }

        internal void RemovePrescriberAt(int index)
        {
            // Indexed removal among Prescriber children.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);
        }

        internal void RemovePrescriber()
        {
            // Removes the first Prescriber, if any.
            RemovePrescriberAt(0);
        }

        internal XmlNode AddPrescriber(CancelPrescriberType newValue)
        {
            // Appends a Prescriber child and returns the resulting node.
            return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue);
        }

        internal void InsertPrescriberAt(CancelPrescriberType newValue, int index)
        {
            // Inserts a Prescriber at a zero-based position among existing Prescriber children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }

        internal void ReplacePrescriberAt(CancelPrescriberType newValue, int index)
        {
            // Replaces the Prescriber at that position.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
        }
        /// <summary>
        /// Supervisor is optional: between zero and one.
        /// </summary>
        internal static int SupervisorMinCount
        {
            get { return (0); }
        }
        internal static int SupervisorMaxCount
        {
            get { return (1); }
        }

        /// <summary>
        /// Live count of Supervisor children. 0 is a valid result here.
        /// </summary>
        internal int SupervisorCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor"));
            }
        }
        /// <summary>
        /// First Supervisor. Because the element is optional, check HasSupervisor or
        /// SupervisorCount before relying on this.
        /// </summary>
        internal CancelSupervisorType Supervisor
        {
            get
            {
                return (GetSupervisorAt(0));
            }
        }

        /// <summary>
        /// Method forms of the Supervisor bounds, 0 and 1.
        /// </summary>
        internal static int GetSupervisorMinCount()
        {
            return (0);
        }

        internal static int GetSupervisorMaxCount()
        {
            return (1);
        }

        internal int GetSupervisorCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }

        internal bool HasSupervisor()
        {
            // Presence test, the usual check for this optional child.
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }

        internal CancelSupervisorType NewSupervisor()
        {
            // Creates a detached Supervisor element that still has to be added.
            return new CancelSupervisorType(domNode.OwnerDocument.CreateElement("Supervisor", "http://www.surescripts.com/messaging"));
        }

        internal CancelSupervisorType GetSupervisorAt(int index)
        {
            // Zero-based among Supervisor children, with a new CancelSupervisorType on each call.
            return new CancelSupervisorType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index));
        }

        /// <summary>
        /// Cursor start. With no supervisor present, this is null and a cursor loop ends at once.
        /// </summary>
        internal XmlNode GetStartingSupervisorCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor");
        }

        internal XmlNode GetAdvancedSupervisorCursor(XmlNode curNode)
        {
            // Next Supervisor sibling after curNode, or null.
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", curNode);
        }

        internal CancelSupervisorType GetSupervisorValueAtCursor(XmlNode curNode)
        {
            // A null cursor raises XmlException instead of yielding a wrapper.
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new CancelSupervisorType(curNode);
        }

        internal CancelSupervisorType GetSupervisor()
        {
            // Same as the Supervisor property.
            return GetSupervisorAt(0);
        }

        internal void RemoveSupervisorAt(int index)
        {
            // Indexed removal among Supervisor children.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Supervisor", index);
        }

        internal void RemoveSupervisor()
        {
            // Removes the first Supervisor, if any.
            RemoveSupervisorAt(0);
        }

        internal XmlNode AddSupervisor(CancelSupervisorType newValue)
        {
            // Appends a Supervisor child and returns the node reported by AppendDomElement.
            return AppendDomElement("http://www.surescripts.com/messaging", "Supervisor", newValue);
        }

        internal void InsertSupervisorAt(CancelSupervisorType newValue, int index)
        {
            // Inserts at a zero-based position among existing Supervisor children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
        }

        internal void ReplaceSupervisorAt(CancelSupervisorType newValue, int index)
        {
            // Replaces the Supervisor at that position.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Supervisor", index, newValue);
        }
        /// <summary>
        /// Facility is optional: between zero and one.
        /// </summary>
        internal static int FacilityMinCount
        {
            get { return (0); }
        }
        internal static int FacilityMaxCount
        {
            get { return (1); }
        }

        /// <summary>
        /// Live count of Facility children.
        /// </summary>
        internal int FacilityCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility"));
            }
        }
        /// <summary>
        /// First Facility, wrapped as MandatoryFaciltyType even though the element itself is
        /// optional here.
        /// </summary>
        internal MandatoryFaciltyType Facility
        {
            get
            {
                return (GetFacilityAt(0));
            }
        }

        /// <summary>
        /// Method forms of the Facility bounds, 0 and 1.
        /// </summary>
        internal static int GetFacilityMinCount()
        {
            return (0);
        }

        internal static int GetFacilityMaxCount()
        {
            return (1);
        }

        internal int GetFacilityCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }

        internal bool HasFacility()
        {
            // Presence test for the optional Facility.
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }

        internal MandatoryFaciltyType NewFacility()
        {
            // Creates a detached Facility element in the owning document.
            return new MandatoryFaciltyType(domNode.OwnerDocument.CreateElement("Facility", "http://www.surescripts.com/messaging"));
        }

        internal MandatoryFaciltyType GetFacilityAt(int index)
        {
            // Zero-based among Facility children, with a new wrapper on each call.
            return new MandatoryFaciltyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index));
        }

        internal XmlNode GetStartingFacilityCursor()
        {
            // Cursor start over Facility children. It gives null when none exist.
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility");
        }

        internal XmlNode GetAdvancedFacilityCursor(XmlNode curNode)
        {
            // Next Facility sibling, or null at the end.
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", curNode);
        }

        internal MandatoryFaciltyType GetFacilityValueAtCursor(XmlNode curNode)
        {
            // Rejects a finished cursor with XmlException.
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new MandatoryFaciltyType(curNode);
        }

        internal MandatoryFaciltyType GetFacility()
        {
            // Same as the Facility property.
            return GetFacilityAt(0);
        }

        internal void RemoveFacilityAt(int index)
        {
            // Indexed removal among Facility children.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Facility", index);
        }

        internal void RemoveFacility()
        {
            // Removes the first Facility, if any.
            RemoveFacilityAt(0);
        }

        internal XmlNode AddFacility(MandatoryFaciltyType newValue)
        {
            // Appends a Facility child and returns the resulting node.
            return AppendDomElement("http://www.surescripts.com/messaging", "Facility", newValue);
        }

        internal void InsertFacilityAt(MandatoryFaciltyType newValue, int index)
        {
            // Inserts at a zero-based position among existing Facility children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
        }

        internal void ReplaceFacilityAt(MandatoryFaciltyType newValue, int index)
        {
            // Replaces the Facility at that position.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Facility", index, newValue);
        }
        /// <summary>
        /// Patient is required and single.
        /// </summary>
        internal static int PatientMinCount
        {
            get { return (1); }
        }
        internal static int PatientMaxCount
        {
            get { return (1); }
        }

        /// <summary>
        /// Live count of Patient children.
        /// </summary>
        internal int PatientCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"));
            }
        }
        /// <summary>
        /// First Patient, wrapped as PatientType.
        /// </summary>
        internal PatientType Patient
        {
            get
            {
                return (GetPatientAt(0));
            }
        }

        /// <summary>
        /// Method forms of the Patient bounds, both 1.
        /// </summary>
        internal static int GetPatientMinCount()
        {
            return (1);
        }

        internal static int GetPatientMaxCount()
        {
            return (1);
        }

        internal int GetPatientCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }

        internal bool HasPatient()
        {
            // Presence test for Patient children.
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }

        internal PatientType NewPatient()
        {
            // Creates a detached Patient element that must still be added to this element.
            return new PatientType(domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"));
        }

        internal PatientType GetPatientAt(int index)
        {
            // Zero-based among Patient children, with a fresh PatientType on each call.
            return new PatientType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
        }

        internal XmlNode GetStartingPatientCursor()
        {
            // Cursor start over Patient children.
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
        }

        internal XmlNode GetAdvancedPatientCursor(XmlNode curNode)
        {
            // Next Patient sibling, or null at the end.
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
        }

        internal PatientType GetPatientValueAtCursor(XmlNode curNode)
        {
            // A null cursor raises XmlException.
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new PatientType(curNode);
        }

        internal PatientType GetPatient()
        {
            // Same as the Patient property.
            return GetPatientAt(0);
        }

        internal void RemovePatientAt(int index)
        {
            // Indexed removal among Patient children.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);
        }

        internal void RemovePatient()
        {
            // Removes the first Patient, if any.
            RemovePatientAt(0);
        }

        internal XmlNode AddPatient(PatientType newValue)
        {
            // Appends a Patient child and returns the node reported by AppendDomElement.
            return AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue);
        }

        internal void InsertPatientAt(PatientType newValue, int index)
        {
            // Inserts at a zero-based position among existing Patient children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
        }

        internal void ReplacePatientAt(PatientType newValue, int index)
        {
            // Replaces the Patient at that position.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
        }
        /// <summary>
        /// MedicationPrescribed is required and single.
        /// </summary>
        internal static int MedicationPrescribedMinCount
        {
            get { return (1); }
        }
        internal static int MedicationPrescribedMaxCount
        {
            get { return (1); }
        }

        /// <summary>
        /// Live count of MedicationPrescribed children.
        /// </summary>
        internal int MedicationPrescribedCount
        {
            get
            {
                return (DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"));
            }
        }
        /// <summary>
        /// First MedicationPrescribed, wrapped as PrescribedMedicationType.
        /// </summary>
        internal PrescribedMedicationType MedicationPrescribed
        {
            get
            {
                return (GetMedicationPrescribedAt(0));
            }
        }

        /// <summary>
        /// Method forms of the MedicationPrescribed bounds, both 1.
        /// </summary>
        internal static int GetMedicationPrescribedMinCount()
        {
            return (1);
        }

        internal static int GetMedicationPrescribedMaxCount()
        {
            return (1);
        }

        internal int GetMedicationPrescribedCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }

        internal bool HasMedicationPrescribed()
        {
            // Presence test for MedicationPrescribed children.
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }

        internal PrescribedMedicationType NewMedicationPrescribed()
        {
            // Creates a detached MedicationPrescribed element in the owning document.
            return new PrescribedMedicationType(domNode.OwnerDocument.CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging"));
        }

        internal PrescribedMedicationType GetMedicationPrescribedAt(int index)
        {
            // Zero-based among MedicationPrescribed children, with a new wrapper on each call.
            return new PrescribedMedicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
        }

        internal XmlNode GetStartingMedicationPrescribedCursor()
        {
            // Cursor start over MedicationPrescribed children.
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
        }

        internal XmlNode GetAdvancedMedicationPrescribedCursor(XmlNode curNode)
        {
            // Next MedicationPrescribed sibling, or null at the end.
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
        }

        internal PrescribedMedicationType GetMedicationPrescribedValueAtCursor(XmlNode curNode)
        {
            // Rejects a finished cursor with XmlException.
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new PrescribedMedicationType(curNode);
        }

        internal PrescribedMedicationType GetMedicationPrescribed()
        {
            // Same as the MedicationPrescribed property.
            return GetMedicationPrescribedAt(0);
        }

        internal void RemoveMedicationPrescribedAt(int index)
        {
            // Indexed removal among MedicationPrescribed children.
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index);
        }

        internal void RemoveMedicationPrescribed()
        {
            // Removes the first MedicationPrescribed, if any.
            RemoveMedicationPrescribedAt(0);
        }

        internal XmlNode AddMedicationPrescribed(PrescribedMedicationType newValue)
        {
            // Appends a MedicationPrescribed child and returns the resulting node.
            return AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue);
        }

        internal void InsertMedicationPrescribedAt(PrescribedMedicationType newValue, int index)
        {
            // Inserts at a zero-based position among existing MedicationPrescribed children.
            InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
        }

        internal void ReplaceMedicationPrescribedAt(PrescribedMedicationType newValue, int index)
        {
            // Replaces the MedicationPrescribed child at that position.
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
        }
    }
}
