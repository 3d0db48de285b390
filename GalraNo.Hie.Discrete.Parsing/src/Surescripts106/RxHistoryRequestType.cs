/*
 * Wraps one XML DOM element of a prescription history request and gives typed access to its four
 * child kinds, Pharmacy, Prescriber, Patient and BenefitsCoordination, each matched by local name
 * in the messaging namespace. Every accessor reads or edits the live DOM through helpers inherited
 * from Node, so no child data is cached here. Each returned child is a new wrapper built over the
 * matched XmlNode on each call. Each constructor links the four collections back to this instance
 * so that foreach over them queries this node. AdjustPrefix walks each child kind in turn and
 * recurses into the child's own wrapper.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    /// <summary>
    /// Defines class:RxHistoryRequestType
    /// </summary>
    internal class RxHistoryRequestType : Node
    {
        
        #region Element Declarations
        #region Pharmacy element
        /// <summary>
        /// Enumerable view over the Pharmacy children that holds no items itself. Enumerating it
        /// needs the parent link, which every constructor sets through SetCollectionParents.
        /// </summary>
        internal PharmacyCollection MyPharmacys = new PharmacyCollection();
        #endregion // OptionalPharmacyType Pharmacy

        #region Prescriber element
        internal PrescriberCollection MyPrescribers = new PrescriberCollection();
        #endregion // OptionalPrescriberType Prescriber

        #region Patient element
        internal PatientCollection MyPatients = new PatientCollection();
        #endregion // HistoryRequestPatientType Patient

        #region BenefitsCoordination element
        /// <summary>
        /// Like the other three collections, this one is created by a field initializer, and those
        /// run before the base constructor. So all four exist by the time SetCollectionParents
        /// assigns their parent.
        /// </summary>
        internal BenefitsCoordinationCollection MyBenefitsCoordinations = new BenefitsCoordinationCollection();
        #endregion // BenefitsCoordinationRequestType BenefitsCoordination

        #endregion // Element Declarations

        /// <summary>
        /// Used internally to produce a copy from the current node. Don't create a Document as the dom does not exist yet.
        /// </summary>
        internal RxHistoryRequestType(XmlDocument doc) : base(doc)
        {
            // Runs after the base constructor has set up the node. It is repeated in each
            // constructor so that no construction path leaves a collection without a parent.
            SetCollectionParents();
        }

        /// <summary>
        /// Used internally to produce a copy from the node passed in.
        /// </summary>
        internal RxHistoryRequestType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds this wrapper from another Node wrapper. Like the other constructors, it hands the
        /// argument to the base class and then links the collections.
        /// </summary>
        internal RxHistoryRequestType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Used internally to produce a new XmlNode from the name passed in.
        /// </summary>
        internal RxHistoryRequestType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Adjusts namespace prefixes across this element's subtree. For each child kind, in the
        /// order Pharmacy, Prescriber, Patient, BenefitsCoordination, it visits every matching
        /// child, adjusts that child and then recurses through a fresh typed wrapper, so the
        /// child's own AdjustPrefix handles deeper levels. Children with other names or namespaces
        /// are not visited.
        /// </summary>
        internal override void AdjustPrefix()
        {
            XmlNode  curNode;

            // The cursor loop starts at the first matching child and advances from the current
            // node until the helper yields null. With zero matching children the body never runs.
            for(curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode))
            {
                // The child's own prefix is adjusted before its wrapper recurses into the child's
                // descendants.
                InternalAdjustPrefix(curNode, true);
                OptionalPharmacyType myOptionalPharmacyType = new OptionalPharmacyType(curNode);
                myOptionalPharmacyType.AdjustPrefix();
            }
            for(curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                OptionalPrescriberType myOptionalPrescriberType = new OptionalPrescriberType(curNode);
                myOptionalPrescriberType.AdjustPrefix();
            }
            for(curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                HistoryRequestPatientType myHistoryRequestPatientType = new HistoryRequestPatientType(curNode);
                myHistoryRequestPatientType.AdjustPrefix();
            }
            for(curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                BenefitsCoordinationRequestType myBenefitsCoordinationRequestType = new BenefitsCoordinationRequestType(curNode);
                myBenefitsCoordinationRequestType.AdjustPrefix();
            }
        }
        /// <summary>
        /// Marks this element with an xsi:type of RxHistoryRequest. The cast requires domNode to be
        /// an XmlElement; any other node type throws InvalidCastException.
        /// </summary>
        internal void SetXsiType()
        {
            // this is the root element
            XmlElement el  = (XmlElement)domNode;
            // The three-argument SetAttribute takes local name, namespace URI and value, so this
            // writes the type attribute in the XML Schema instance namespace.
            el.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance", "RxHistoryRequest");
        }

        /// <summary>
        /// Gives each collection a reference to this instance. The enumerators read counts and
        /// items through that reference, so a collection left without it would throw
        /// NullReferenceException on the first MoveNext.
        /// </summary>
        void SetCollectionParents()
        {
            MyPharmacys.Parent = this;
            MyPrescribers.Parent = this;
            MyPatients.Parent = this;
            MyBenefitsCoordinations.Parent = this;
        }


        #region Pharmacy Element
        #region MinCount, MaxCount, Count
        /// <summary>
        /// Schema bounds for Pharmacy: optional, at most one. These are fixed values for callers to
        /// check. None of the add, insert or remove methods in this class reads them, so the DOM
        /// can hold counts outside these bounds.
        /// </summary>
        internal static int PharmacyMinCount { get { return 0; } }
        internal static int PharmacyMaxCount { get { return 1; } }
        /// <summary>
        /// Counted from the DOM on every read, so it reflects additions and removals made since the
        /// last call.
        /// </summary>
        internal int PharmacyCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); } }
        #endregion // MinCount, MaxCount, Count

        #region GetXXX() Methods
        /// <summary>
        /// Gives the same result as GetPharmacy and GetPharmacyAt(0): a new wrapper over the first
        /// Pharmacy child, created on every access.
        /// </summary>
        internal OptionalPharmacyType Pharmacy { get { return GetPharmacyAt(0);} }
                internal static int GetPharmacyMinCount() { return 0; }
        internal static int GetPharmacyMaxCount() { return 1; }
        internal int GetPharmacyCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); }
        #endregion // GetXXX() Methods

        #region HasXXX() Methods
        /// <summary>
        /// Pharmacy may be absent (minimum 0), so test presence with this before reading the
        /// Pharmacy property.
        /// </summary>
        internal bool HasPharmacy() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); }
        #endregion // HasXXX() Methods

        #region SetXXX(), NewXXX() Methods
        #endregion // SetXXX(), NewXXX() Methods

        #region GetXXXAt(), AddXXX(), etc Methods
        /// <summary>
        /// Creates a Pharmacy element in this node's owner document and messaging namespace but
        /// does not attach it. The caller fills the returned wrapper and then places it with
        /// AddPharmacy, InsertPharmacyAt or ReplacePharmacyAt.
        /// </summary>
        internal OptionalPharmacyType NewPharmacy() { return new OptionalPharmacyType(domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging"));}
        /// <summary>
        /// The index counts only Pharmacy elements in the messaging namespace, not all children.
        /// Index 0 is the first such element even if elements of other kinds come before it.
        /// </summary>
        internal OptionalPharmacyType GetPharmacyAt(int index) { return new OptionalPharmacyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));}

        /// <summary>
        /// Cursor walk: take this starting node, read it with GetPharmacyValueAtCursor, then move
        /// with GetAdvancedPharmacyCursor until the cursor is null, as AdjustPrefix does.
        /// </summary>
        internal XmlNode GetStartingPharmacyCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); }
        internal XmlNode GetAdvancedPharmacyCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode); }
        /// <summary>
        /// A null cursor, which is what the walk reaches once no matching child remains, is
        /// rejected with an XmlException instead of being wrapped.
        /// </summary>
        internal OptionalPharmacyType GetPharmacyValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new OptionalPharmacyType(curNode);
        }

        internal OptionalPharmacyType GetPharmacy() { return GetPharmacyAt(0); }
        internal void RemovePharmacyAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index);}
        /// <summary>
        /// Removes only the first Pharmacy. With the schema maximum of one, that clears the
        /// element, unlike RemoveBenefitsCoordination, which loops.
        /// </summary>
        internal void RemovePharmacy() { RemovePharmacyAt(0); }
        internal XmlNode AddPharmacy(OptionalPharmacyType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue); }
        internal void InsertPharmacyAt(OptionalPharmacyType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue); }
        internal void ReplacePharmacyAt(OptionalPharmacyType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue); }

        /// <summary>
        /// Lets foreach run over the Pharmacy children. Each GetEnumerator call returns a fresh
        /// enumerator bound to the current parent, so separate loops never share a position.
        /// </summary>
        internal class PharmacyCollection : IEnumerable
        {
            RxHistoryRequestType parent;
            /// <summary>
            /// Set-only; SetCollectionParents assigns it once per constructed instance.
            /// </summary>
            internal RxHistoryRequestType Parent{set{parent = value;}}

            IEnumerator        IEnumerable        .GetEnumerator() { return GetEnumerator(); }
            internal PharmacyEnumerator GetEnumerator() { return new PharmacyEnumerator(parent);}
        }
        /// <summary>
        /// Index-based enumerator. The position starts at -1, MoveNext increments it and compares
        /// it with the live PharmacyCount, and Current fetches the child at that index again.
        /// Example: with one Pharmacy child, the first MoveNext moves to 0 and returns true (0 &lt;
        /// 1), and the second moves to 1 and returns false.
        /// </summary>
        internal class PharmacyEnumerator : IEnumerator
        {
            readonly RxHistoryRequestType parent;
            int nIndex;

            internal PharmacyEnumerator(RxHistoryRequestType par){ parent = par; nIndex = -1; }
            /// <summary>
            /// Builds a new wrapper on each read, so two reads at the same position give distinct
            /// wrapper objects.
            /// </summary>
            internal OptionalPharmacyType Current { get { return parent.GetPharmacyAt(nIndex); } }
            /// <summary>
            /// Returns to the position before the first item, so the next MoveNext lands on index
            /// 0.
            /// </summary>
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// The count is read again at each step. Removing children during a loop therefore
            /// shortens it and can skip the element that slides into the current index.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < (parent.PharmacyCount); }
            object IEnumerator.Current { get { return Current; } }
        }
        #endregion // GetXXXAt(), AddXXX(), etc Methods
        #endregion // Pharmacy Element

        #region Prescriber Element
        #region MinCount, MaxCount, Count
        /// <summary>
        /// Prescriber is required and single, with minimum and maximum both 1. As with Pharmacy,
        /// these numbers are only reported.
        /// </summary>
        internal static int PrescriberMinCount { get { return 1; } }
        internal static int PrescriberMaxCount { get { return 1; } }
        internal int PrescriberCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); } }
        #endregion // MinCount, MaxCount, Count

        #region GetXXX() Methods
        /// <summary>
        /// The getter wraps whatever sits at index 0. For a document that may be incomplete,
        /// HasPrescriber tells whether a Prescriber exists.
        /// </summary>
        internal OptionalPrescriberType Prescriber { get { return GetPrescriberAt(0);} }
                internal static int GetPrescriberMinCount() { return 1; }
        internal static int GetPrescriberMaxCount() { return 1; }
        internal int GetPrescriberCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); }
        #endregion // GetXXX() Methods

        #region HasXXX() Methods
        internal bool HasPrescriber() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); }
        #endregion // HasXXX() Methods

        #region SetXXX(), NewXXX() Methods
        #endregion // SetXXX(), NewXXX() Methods

        #region GetXXXAt(), AddXXX(), etc Methods
        /// <summary>
        /// As with NewPharmacy, the element stays detached until it is added, inserted or used as a
        /// replacement.
        /// </summary>
        internal OptionalPrescriberType NewPrescriber() { return new OptionalPrescriberType(domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging"));}
        internal OptionalPrescriberType GetPrescriberAt(int index) { return new OptionalPrescriberType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));}

        internal XmlNode GetStartingPrescriberCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); }
        internal XmlNode GetAdvancedPrescriberCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode); }
        internal OptionalPrescriberType GetPrescriberValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new OptionalPrescriberType(curNode);
        }

        internal OptionalPrescriberType GetPrescriber() { return GetPrescriberAt(0); }
        internal void RemovePrescriberAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index);}
        /// <summary>
        /// Removes the first Prescriber. Since at most one is allowed, this clears the element, and
        /// the document stays below PrescriberMinCount until a new one is added.
        /// </summary>
        internal void RemovePrescriber() { RemovePrescriberAt(0); }
        internal XmlNode AddPrescriber(OptionalPrescriberType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue); }
        internal void InsertPrescriberAt(OptionalPrescriberType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue); }
        internal void ReplacePrescriberAt(OptionalPrescriberType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue); }

        internal class PrescriberCollection : IEnumerable
        {
            RxHistoryRequestType parent;
            internal RxHistoryRequestType Parent{set{parent = value;}}

            IEnumerator        IEnumerable        .GetEnumerator() { return GetEnumerator(); }
            internal PrescriberEnumerator GetEnumerator() { return new PrescriberEnumerator(parent);}
        }
        internal class PrescriberEnumerator : IEnumerator
        {
            readonly RxHistoryRequestType parent;
            int nIndex;

            internal PrescriberEnumerator(RxHistoryRequestType par){ parent = par; nIndex = -1; }
            internal OptionalPrescriberType Current { get { return parent.GetPrescriberAt(nIndex); } }
            public void Reset() { nIndex = -1; }
            public bool MoveNext() { nIndex++; return nIndex < (parent.PrescriberCount); }
            object IEnumerator.Current { get { return Current; } }
        }
        #endregion // GetXXXAt(), AddXXX(), etc Methods
        #endregion // Prescriber Element

        #region Patient Element
        #region MinCount, MaxCount, Count
        /// <summary>
        /// Patient is required and single, with the same bounds as Prescriber.
        /// </summary>
        internal static int PatientMinCount { get { return 1; } }
        internal static int PatientMaxCount { get { return 1; } }
        internal int PatientCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); } }
        #endregion // MinCount, MaxCount, Count

        #region GetXXX() Methods
        internal HistoryRequestPatientType Patient { get { return GetPatientAt(0);} }
                internal static int GetPatientMinCount() { return 1; }
        internal static int GetPatientMaxCount() { return 1; }
        internal int GetPatientCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); }
        #endregion // GetXXX() Methods

        #region HasXXX() Methods
        internal bool HasPatient() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); }
        #endregion // HasXXX() Methods

        #region SetXXX(), NewXXX() Methods
        #endregion // SetXXX(), NewXXX() Methods

        #region GetXXXAt(), AddXXX(), etc Methods
        internal HistoryRequestPatientType NewPatient() { return new HistoryRequestPatientType(domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging"));}
        /// <summary>
        /// Children are wrapped as HistoryRequestPatientType, the same type AdjustPrefix uses when
        /// it recurses into Patient elements.
        /// </summary>
        internal HistoryRequestPatientType GetPatientAt(int index) { return new HistoryRequestPatientType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));}

        internal XmlNode GetStartingPatientCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); }
        internal XmlNode GetAdvancedPatientCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode); }
        internal HistoryRequestPatientType GetPatientValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new HistoryRequestPatientType(curNode);
        }

        internal HistoryRequestPatientType GetPatient() { return GetPatientAt(0); }
        internal void RemovePatientAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index);}
        /// <summary>
        /// Clears the single Patient. The request then falls below PatientMinCount until AddPatient
        /// or InsertPatientAt restores one.
        /// </summary>
        internal void RemovePatient() { RemovePatientAt(0); }
        internal XmlNode AddPatient(HistoryRequestPatientType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue); }
        internal void InsertPatientAt(HistoryRequestPatientType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue); }
        internal void ReplacePatientAt(HistoryRequestPatientType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue); }

        internal class PatientCollection : IEnumerable
        {
            RxHistoryRequestType parent;
            internal RxHistoryRequestType Parent{set{parent = value;}}

            IEnumerator        IEnumerable        .GetEnumerator() { return GetEnumerator(); }
            internal PatientEnumerator GetEnumerator() { return new PatientEnumerator(parent);}
        }
        internal class PatientEnumerator : IEnumerator
        {
            readonly RxHistoryRequestType parent;
            int nIndex;

            internal PatientEnumerator(RxHistoryRequestType par){ parent = par; nIndex = -1; }
            internal HistoryRequestPatientType Current { get { return parent.GetPatientAt(nIndex); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// As with the other enumerators, the bound is the live Patient count, usually 0 or 1
            /// given the schema bounds.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < (parent.PatientCount); }
            object IEnumerator.Current { get { return Current; } }
        }
        #endregion // GetXXXAt(), AddXXX(), etc Methods
        #endregion // Patient Element

        #region BenefitsCoordination Element
        #region MinCount, MaxCount, Count
        /// <summary>
        /// BenefitsCoordination must appear at least once and at most three times. It is the only
        /// child kind here whose maximum is above one.
        /// </summary>
        internal static int BenefitsCoordinationMinCount { get { return 1; } }
        internal static int BenefitsCoordinationMaxCount { get { return 3; } }
        internal int BenefitsCoordinationCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); } }
        #endregion // MinCount, MaxCount, Count

        #region GetXXX() Methods
        /// <summary>
        /// Returns only the first of up to three occurrences. Use GetBenefitsCoordinationAt, the
        /// cursor methods or the collection to reach the others.
        /// </summary>
        internal BenefitsCoordinationRequestType BenefitsCoordination { get { return GetBenefitsCoordinationAt(0);} }
                internal static int GetBenefitsCoordinationMinCount() { return 1; }
        internal static int GetBenefitsCoordinationMaxCount() { return 3; }
        internal int GetBenefitsCoordinationCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); }
        #endregion // GetXXX() Methods

        #region HasXXX() Methods
        internal bool HasBenefitsCoordination() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); }
        #endregion // HasXXX() Methods

        #region SetXXX(), NewXXX() Methods
        #endregion // SetXXX(), NewXXX() Methods

        #region GetXXXAt(), AddXXX(), etc Methods
        internal BenefitsCoordinationRequestType NewBenefitsCoordination() { return new BenefitsCoordinationRequestType(domNode.OwnerDocument.CreateElement("BenefitsCoordination", "http://www.surescripts.com/messaging"));}
        /// <summary>
        /// Example: with three BenefitsCoordination children, indexes 0, 1 and 2 address them in
        /// the order the helper finds them among the matching siblings.
        /// </summary>
        internal BenefitsCoordinationRequestType GetBenefitsCoordinationAt(int index) { return new BenefitsCoordinationRequestType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index));}

        /// <summary>
        /// The cursor walk visits each occurrence once per step, without an indexed lookup per
        /// item.
        /// </summary>
        internal XmlNode GetStartingBenefitsCoordinationCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); }
        internal XmlNode GetAdvancedBenefitsCoordinationCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode); }
        internal BenefitsCoordinationRequestType GetBenefitsCoordinationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new BenefitsCoordinationRequestType(curNode);
        }

        internal BenefitsCoordinationRequestType GetBenefitsCoordination() { return GetBenefitsCoordinationAt(0); }
        internal void RemoveBenefitsCoordinationAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index);}
        /// <summary>
        /// Removes every occurrence by deleting index 0 until HasBenefitsCoordination reports none.
        /// Each removal shifts the rest down, so with three children the loop runs three times and
        /// leaves zero, below the minimum of one.
        /// </summary>
        internal void RemoveBenefitsCoordination() { while(HasBenefitsCoordination()) RemoveBenefitsCoordinationAt(0); }
        internal XmlNode AddBenefitsCoordination(BenefitsCoordinationRequestType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "BenefitsCoordination", newValue); }
        internal void InsertBenefitsCoordinationAt(BenefitsCoordinationRequestType newValue, int index) { InsertDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue); }
        internal void ReplaceBenefitsCoordinationAt(BenefitsCoordinationRequestType newValue, int index) { ReplaceDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue); }

        internal class BenefitsCoordinationCollection : IEnumerable
        {
            RxHistoryRequestType parent;
            internal RxHistoryRequestType Parent{set{parent = value;}}

            IEnumerator        IEnumerable        .GetEnumerator() { return GetEnumerator(); }
            /// <summary>
            /// Each enumerator gets its own index, so nested or repeated loops over this collection
            /// stay independent.
            /// </summary>
            internal BenefitsCoordinationEnumerator GetEnumerator() { return new BenefitsCoordinationEnumerator(parent);}
        }
        internal class BenefitsCoordinationEnumerator : IEnumerator
        {
            readonly RxHistoryRequestType parent;
            int nIndex;

            internal BenefitsCoordinationEnumerator(RxHistoryRequestType par){ parent = par; nIndex = -1; }
            internal BenefitsCoordinationRequestType Current { get { return parent.GetBenefitsCoordinationAt(nIndex); } }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops at the live BenefitsCoordination count, not at BenefitsCoordinationMaxCount. A
            /// DOM holding more than three occurrences yields all of them.
            /// </summary>
            public bool MoveNext() { nIndex++; return nIndex < (parent.BenefitsCoordinationCount); }
            object IEnumerator.Current { get { return Current; } }
        }
        #endregion // GetXXXAt(), AddXXX(), etc Methods
        #endregion // BenefitsCoordination Element
    } // end class RxHistoryRequestType
} // end namespace
