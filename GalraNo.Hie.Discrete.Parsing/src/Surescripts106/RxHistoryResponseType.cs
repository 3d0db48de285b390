/*
 * Wraps one XML element and gives typed access to its child elements of seven kinds, all in one
 * messaging namespace: Response, Pharmacy, Prescriber, Patient, BenefitsCoordination,
 * MedicationDispensed and MedicationPrescribed. Each kind gets the same set of members: fixed
 * minimum and maximum counts, a live count, get, insert, replace and remove by index, an append, a
 * factory for an element that is not yet attached, a first/next cursor pair, and an enumerable
 * collection. No child wrapper is cached, so every read asks the base Node helpers for the current
 * DOM children and edits show up at once. Every constructor must end by pointing the seven
 * collections back at this instance, and AdjustPrefix walks each kind in turn and recurses into
 * the child wrappers.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Inherits domNode and the DOM child helpers (GetDomFirstChild, DomChildCount,
	/// AppendDomElement and the rest) from Utils.Xml.Node; every accessor below is a thin call into
	/// them with a fixed namespace and element name.
	/// </summary>
	internal class RxHistoryResponseType : Utils.Xml.Node
	{
		/// <summary>
		/// The seven collection fields exist so callers can foreach over a child kind, for example
		/// foreach over MyMedicationDispenseds. Each one is useless until SetCollectionParents has
		/// given it this instance as its parent.
		/// </summary>
		internal ResponseCollection MyResponses = new ResponseCollection();
		internal PharmacyCollection MyPharmacys = new PharmacyCollection();
		internal PrescriberCollection MyPrescribers = new PrescriberCollection();
		internal PatientCollection MyPatients = new PatientCollection();
		internal BenefitsCoordinationCollection MyBenefitsCoordinations = new BenefitsCoordinationCollection();
		internal MedicationDispensedCollection MyMedicationDispenseds = new MedicationDispensedCollection();
		internal MedicationPrescribedCollection MyMedicationPrescribeds = new MedicationPrescribedCollection();

		/// <summary>
		/// Each of the four constructors passes its argument straight to the matching base
		/// constructor and then calls SetCollectionParents. A constructor that skipped that call
		/// would leave every collection without a parent, and the first MoveNext on any of its
		/// enumerators would throw a NullReferenceException when it reads the parent's count.
		/// </summary>
		internal RxHistoryResponseType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}

		internal RxHistoryResponseType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}

		internal RxHistoryResponseType(Utils.Xml.Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal RxHistoryResponseType(Utils.Xml.Document doc, string namespaceURI, string prefix, string name) :
			base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Visits the child kinds in a fixed order: all Response children first, then Pharmacy,
		/// Prescriber, Patient, BenefitsCoordination, MedicationDispensed and MedicationPrescribed.
		/// Children are grouped by kind rather than taken in document order. For each child it
		/// calls InternalAdjustPrefix with true and then wraps the node in its typed class so that
		/// the child's own AdjustPrefix handles the next level down. The whole subtree is processed
		/// depth first in this way.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (var domN = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
				 domN != null;
				 domN = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response", domN))
			{
				// The current node is adjusted before its wrapper is built, so the child's own
				// AdjustPrefix runs on a node whose prefix has already been handled here.
				InternalAdjustPrefix(domN, true);
				// The wrapper is a temporary object used only to reach the child type's
				// AdjustPrefix override; it is dropped once the call returns.
				var tmpNode = new HistoryResponseType(domN);
				tmpNode.AdjustPrefix();
			}
			for (var domN = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
				 domN != null;
				 domN = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", domN))
			{
				InternalAdjustPrefix(domN, true);
				var tmpNode = new OptionalPharmacyType(domN);
				tmpNode.AdjustPrefix();
			}
			for (var domN = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
				 domN != null;
				 domN = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", domN))
			{
				InternalAdjustPrefix(domN, true);
				var tmpNode = new HistoryPrescriberType(domN);
				tmpNode.AdjustPrefix();
			}
			for (var domN = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
				 domN != null;
				 domN = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", domN))
			{
				InternalAdjustPrefix(domN, true);
				var tmpNode = new HistoryResponsePatientType(domN);
				tmpNode.AdjustPrefix();
			}
			for (var domN = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
				 domN != null;
				 domN = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", domN))
			{
				InternalAdjustPrefix(domN, true);
				var tmpNode = new BenefitsCoordinationResponseType(domN);
				tmpNode.AdjustPrefix();
			}
			for (var domN = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
				 domN != null;
				 domN = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", domN))
			{
				InternalAdjustPrefix(domN, true);
				var tmpNode = new HistoryDispensedMedicationType(domN);
				tmpNode.AdjustPrefix();
			}
			for (var domN = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
				 domN != null;
				 domN = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", domN))
			{
				InternalAdjustPrefix(domN, true);
				var tmpNode = new HistoryPrescribedMedicationType(domN);
				tmpNode.AdjustPrefix();
			}
		}

		/// <summary>
		/// Marks this element with an xsi:type attribute whose value is RxHistoryResponse, placed
		/// in the XML Schema instance namespace. The call changes only this element and not its
		/// children.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if domNode is not an element, for example if
			// this wrapper was built around a whole document or a text node.
			var domElement = (XmlElement)domNode;
			// This XmlElement.SetAttribute overload takes a local name, a namespace URI and a
			// value, so the attribute is namespaced even though no prefix is given here.
			domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RxHistoryResponse");
		}

		/// <summary>
		/// Must run after the field initializers have created the collections. C# runs those
		/// initializers before the base constructor and the constructor body, so calling this from
		/// each constructor body is always late enough.
		/// </summary>
		private void SetCollectionParents()
		{
			MyResponses.Parent = this;
			MyPharmacys.Parent = this;
			MyPrescribers.Parent = this;
			MyPatients.Parent = this;
			MyBenefitsCoordinations.Parent = this;
			MyMedicationDispenseds.Parent = this;
			MyMedicationPrescribeds.Parent = this;
		}


		/// <summary>
		/// These minimum and maximum values are static constants that describe the allowed number
		/// of Response children, one here. The add, insert and remove methods in this class never
		/// consult them, so a caller that must keep the limit has to compare against ResponseCount
		/// itself.
		/// </summary>
		internal static int ResponseMinCount
		{
			get { return 1; }
		}
		internal static int ResponseMaxCount
		{
			get { return 1; }
		}
		/// <summary>
		/// Recounted from the DOM on every read, not stored. It therefore reflects any child added
		/// or removed since the last read.
		/// </summary>
		internal int ResponseCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Response"); }
		}

		/// <summary>
		/// Holds only a back reference to the owning element. Each GetEnumerator call returns a
		/// fresh enumerator that starts before the first child, so two loops over the same
		/// collection do not share a position.
		/// </summary>
		internal class ResponseCollection : IEnumerable
		{
			private RxHistoryResponseType parent;
			internal RxHistoryResponseType Parent { set { parent = value; } }

			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			/// <summary>
			/// The public-facing GetEnumerator returns the concrete enumerator type, so foreach can
			/// bind to it and get HistoryResponseType items without casting. The explicit
			/// IEnumerable version is what non-generic callers receive, and it hands back the same
			/// enumerator.
			/// </summary>
			internal ResponseEnumerator GetEnumerator() { return new ResponseEnumerator(parent); }
		}

		internal class ResponseEnumerator : IEnumerator
		{
			private RxHistoryResponseType parent;
			private int nIndex;
			/// <summary>
			/// Starts at -1 so that the first MoveNext lands on index 0, following the usual
			/// IEnumerator rule that Current is read only after MoveNext has returned true.
			/// </summary>
			internal ResponseEnumerator(RxHistoryResponseType par) { parent = par; nIndex = -1; }
			/// <summary>
			/// Builds a new wrapper for the child at the current index on every read. Reading
			/// Current twice therefore gives two distinct objects around the same position.
			/// </summary>
			internal HistoryResponseType Current { get { return parent.GetResponseAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// Advances first and then compares against the live count. With two Response children,
			/// the calls move to index 0 and return true, move to index 1 and return true, then
			/// move to index 2 and return false. If a child is removed during the loop, the count
			/// drops at once and the loop ends earlier.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.ResponseCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// Same result as GetResponse(): the child at index 0. This is the single Response the min
		/// and max counts of one describe.
		/// </summary>
		internal HistoryResponseType Response { get { return this.GetResponseAt(0); } }
		internal static int GetResponseMinCount() { return 1; }

		internal static int GetResponseMaxCount() { return 1; }

		/// <summary>
		/// Returns the same value as the ResponseCount property. Both forms are kept for callers
		/// that use either style.
		/// </summary>
		internal int GetResponseCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Response"); }

		/// <summary>
		/// Use this before Response or GetResponseAt(0) when the element may be missing.
		/// </summary>
		internal bool HasResponse() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response"); }

		/// <summary>
		/// Creates a new Response element in the owner document under the messaging namespace with
		/// no prefix, but does not attach it anywhere. Fill it in, then pass it to AddResponse,
		/// InsertResponseAt or ReplaceResponseAt to place it in the tree.
		/// </summary>
		internal HistoryResponseType NewResponse() { return new HistoryResponseType(domNode.OwnerDocument.CreateElement("Response", "http://www.surescripts.com/messaging")); }

		/// <summary>
		/// Index counts only element children named Response in the messaging namespace. Other
		/// children are not counted, so index 0 here means the first Response, not the first child.
		/// </summary>
		internal HistoryResponseType GetResponseAt(int index) {
			return new HistoryResponseType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Response", index));
		}

		/// <summary>
		/// Together with GetAdvancedResponseCursor this walks the children without indexes. Start
		/// here, read each node through GetResponseValueAtCursor, and stop once a cursor comes back
		/// null.
		/// </summary>
		internal XmlNode GetStartingResponseCursor()
		{
			var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response");
			return tmpNode;
		}

		/// <summary>
		/// Passes curNode back as the point to continue from, so the node handed in should be one
		/// that an earlier cursor call returned.
		/// </summary>
		internal XmlNode GetAdvancedResponseCursor(XmlNode curNode)
		{
			var tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Response", curNode);
			return tmpNode;
		}

		/// <summary>
		/// Turns a cursor node into a typed wrapper. A null cursor, which is what the start and
		/// advance calls give past the last match, is rejected with an XmlException rather than
		/// wrapped.
		/// </summary>
		internal HistoryResponseType GetResponseValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw( new XmlException("Out of range"));
			var retObj = new HistoryResponseType(curNode);
			return retObj;
		}

		/// <summary>
		/// Same as the Response property. Both read index 0.
		/// </summary>
		internal HistoryResponseType GetResponse() { return this.GetResponseAt(0); }

		/// <summary>
		/// Index counts only Response elements, as in GetResponseAt.
		/// </summary>
		internal void RemoveResponseAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Response", index); }

		/// <summary>
		/// Removes only the first Response, which is enough because at most one is allowed. The
		/// BenefitsCoordination and medication removers further down instead loop until none are
		/// left.
		/// </summary>
		internal void RemoveResponse() { RemoveResponseAt(0); }

		/// <summary>
		/// Appends after any existing children and returns the XmlNode the base helper gives back
		/// for the appended element.
		/// </summary>
		internal XmlNode AddResponse(HistoryResponseType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Response", newValue); }

		/// <summary>
		/// The index counts Response elements only, in the same way as GetResponseAt.
		/// </summary>
		internal void InsertResponseAt(HistoryResponseType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Response", index, newValue);
		}
		/// <summary>
		/// Replaces the Response found at index with newValue, using the same index counting as
		/// GetResponseAt.
		/// </summary>
		internal void ReplaceResponseAt(HistoryResponseType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Response", index, newValue);
		}

		/// <summary>
		/// Pharmacy is the only optional kind here, with a minimum of zero. Check HasPharmacy
		/// before reading Pharmacy or GetPharmacy, because both go straight to index 0.
		/// </summary>
		internal static int PharmacyMinCount
		{
			get { return 0; }
		}
		internal static int PharmacyMaxCount
		{
			get { return 1; }
		}
		/// <summary>
		/// Recounted from the DOM on each read, as with ResponseCount.
		/// </summary>
		internal int PharmacyCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); }
		}

		/// <summary>
		/// Pharmacy collection and enumerator follow the same pattern as the Response pair above: a
		/// fresh enumerator per loop, Current rebuilt from the index, and MoveNext checked against
		/// the live PharmacyCount.
		/// </summary>
		internal class PharmacyCollection : IEnumerable
		{
			private RxHistoryResponseType parent;
			internal RxHistoryResponseType Parent { set { parent = value; } }

			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal PharmacyEnumerator GetEnumerator() { return new PharmacyEnumerator(parent); }
		}

		internal class PharmacyEnumerator : IEnumerator
		{
			private RxHistoryResponseType parent;
			private int nIndex;
			internal PharmacyEnumerator(RxHistoryResponseType par) { parent = par; nIndex = -1; }
			internal OptionalPharmacyType Current { get { return parent.GetPharmacyAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PharmacyCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// Reads index 0 without checking that a Pharmacy exists, and the minimum of zero allows
		/// none.
		/// </summary>
		internal OptionalPharmacyType Pharmacy { get { return this.GetPharmacyAt(0); } }
		internal static int GetPharmacyMinCount() { return 0; }

		internal static int GetPharmacyMaxCount() { return 1; }

		internal int GetPharmacyCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); }

		internal bool HasPharmacy() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy"); }

		/// <summary>
		/// Detached, like NewResponse. Attach it with AddPharmacy or InsertPharmacyAt.
		/// </summary>
		internal OptionalPharmacyType NewPharmacy() { return new OptionalPharmacyType(domNode.OwnerDocument.CreateElement("Pharmacy", "http://www.surescripts.com/messaging")); }

		internal OptionalPharmacyType GetPharmacyAt(int index)
		{
			return new OptionalPharmacyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index));
		}

		internal XmlNode GetStartingPharmacyCursor()
		{
			var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy");
			return tmpNode;
		}

		internal XmlNode GetAdvancedPharmacyCursor(XmlNode curNode)
		{
			var tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", curNode);
			return tmpNode;
		}

		/// <summary>
		/// A null cursor means the walk has passed the last Pharmacy; it is rejected here instead
		/// of being wrapped.
		/// </summary>
		internal OptionalPharmacyType GetPharmacyValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw( new XmlException("Out of range"));
			var retObj = new OptionalPharmacyType(curNode);
			return retObj;
		}

		internal OptionalPharmacyType GetPharmacy() { return this.GetPharmacyAt(0); }

		internal void RemovePharmacyAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Pharmacy", index); }

		/// <summary>
		/// Removes only the first Pharmacy, which matches the maximum of one.
		/// </summary>
		internal void RemovePharmacy() { RemovePharmacyAt(0); }

		internal XmlNode AddPharmacy(OptionalPharmacyType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Pharmacy", newValue); }

		internal void InsertPharmacyAt(OptionalPharmacyType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}
		internal void ReplacePharmacyAt(OptionalPharmacyType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Pharmacy", index, newValue);
		}

		/// <summary>
		/// Prescriber is required exactly once, with both minimum and maximum set to one. As with
		/// the other kinds, nothing in this class enforces those limits on add or remove.
		/// </summary>
		internal static int PrescriberMinCount
		{
			get { return 1; }
		}
		internal static int PrescriberMaxCount
		{
			get { return 1; }
		}
		internal int PrescriberCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); }
		}

		/// <summary>
		/// Same pattern as ResponseCollection, with items typed as HistoryPrescriberType.
		/// </summary>
		internal class PrescriberCollection : IEnumerable
		{
			private RxHistoryResponseType parent;
			internal RxHistoryResponseType Parent { set { parent = value; } }

			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal PrescriberEnumerator GetEnumerator() { return new PrescriberEnumerator(parent); }
		}

		internal class PrescriberEnumerator : IEnumerator
		{
			private RxHistoryResponseType parent;
			private int nIndex;
			internal PrescriberEnumerator(RxHistoryResponseType par) { parent = par; nIndex = -1; }
			internal HistoryPrescriberType Current { get { return parent.GetPrescriberAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			/// <summary>
			/// The count is read again on each step, so adding a Prescriber mid-loop lets the loop
			/// reach it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PrescriberCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal HistoryPrescriberType Prescriber { get { return this.GetPrescriberAt(0); } }
		internal static int GetPrescriberMinCount() { return 1; }

		internal static int GetPrescriberMaxCount() { return 1; }

		internal int GetPrescriberCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); }

		internal bool HasPrescriber() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber"); }

		/// <summary>
		/// Builds an element named Prescriber in the messaging namespace but leaves it unattached
		/// until AddPrescriber or an insert or replace call places it.
		/// </summary>
		internal HistoryPrescriberType NewPrescriber() { return new HistoryPrescriberType(domNode.OwnerDocument.CreateElement("Prescriber", "http://www.surescripts.com/messaging")); }

		internal HistoryPrescriberType GetPrescriberAt(int index)
		{
			return new HistoryPrescriberType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index));
		}

		internal XmlNode GetStartingPrescriberCursor()
		{
			var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber");
			return tmpNode;
		}

		internal XmlNode GetAdvancedPrescriberCursor(XmlNode curNode)
		{
			var tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", curNode);
			return tmpNode;
		}

		/// <summary>
		/// Wraps the cursor node as HistoryPrescriberType, or throws XmlException on null past the
		/// end.
		/// </summary>
		internal HistoryPrescriberType GetPrescriberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw( new XmlException("Out of range"));
			var retObj = new HistoryPrescriberType(curNode);
			return retObj;
		}

		internal HistoryPrescriberType GetPrescriber() { return this.GetPrescriberAt(0); }

		internal void RemovePrescriberAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prescriber", index); }

		/// <summary>
		/// Removes only index 0, which is enough for a kind limited to one element.
		/// </summary>
		internal void RemovePrescriber() { RemovePrescriberAt(0); }

		internal XmlNode AddPrescriber(HistoryPrescriberType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Prescriber", newValue); }

		internal void InsertPrescriberAt(HistoryPrescriberType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}
		internal void ReplacePrescriberAt(HistoryPrescriberType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Prescriber", index, newValue);
		}

		/// <summary>
		/// Patient is required exactly once, with both minimum and maximum set to one.
		/// </summary>
		internal static int PatientMinCount
		{
			get { return 1; }
		}
		internal static int PatientMaxCount
		{
			get { return 1; }
		}
		internal int PatientCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); }
		}

		/// <summary>
		/// Same pattern as ResponseCollection, with items typed as HistoryResponsePatientType.
		/// </summary>
		internal class PatientCollection : IEnumerable
		{
			private RxHistoryResponseType parent;
			internal RxHistoryResponseType Parent { set { parent = value; } }

			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal PatientEnumerator GetEnumerator() { return new PatientEnumerator(parent); }
		}

		internal class PatientEnumerator : IEnumerator
		{
			private RxHistoryResponseType parent;
			private int nIndex;
			internal PatientEnumerator(RxHistoryResponseType par) { parent = par; nIndex = -1; }
			internal HistoryResponsePatientType Current { get { return parent.GetPatientAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.PatientCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal HistoryResponsePatientType Patient { get { return this.GetPatientAt(0); } }
		internal static int GetPatientMinCount() { return 1; }

		internal static int GetPatientMaxCount() { return 1; }

		internal int GetPatientCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); }

		internal bool HasPatient() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient"); }

		/// <summary>
		/// Unattached until passed to AddPatient, InsertPatientAt or ReplacePatientAt.
		/// </summary>
		internal HistoryResponsePatientType NewPatient() { return new HistoryResponsePatientType(domNode.OwnerDocument.CreateElement("Patient", "http://www.surescripts.com/messaging")); }

		internal HistoryResponsePatientType GetPatientAt(int index)
		{
			return new HistoryResponsePatientType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index));
		}

		internal XmlNode GetStartingPatientCursor()
		{
			var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient");
			return tmpNode;
		}

		internal XmlNode GetAdvancedPatientCursor(XmlNode curNode)
		{
			var tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", curNode);
			return tmpNode;
		}

		/// <summary>
		/// Rejects a null cursor with XmlException, as the other cursor readers do.
		/// </summary>
		internal HistoryResponsePatientType GetPatientValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw( new XmlException("Out of range"));
			var retObj = new HistoryResponsePatientType(curNode);
			return retObj;
		}

		internal HistoryResponsePatientType GetPatient() { return this.GetPatientAt(0); }

		internal void RemovePatientAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Patient", index); }

		/// <summary>
		/// Removes only the first Patient.
		/// </summary>
		internal void RemovePatient() { RemovePatientAt(0); }

		internal XmlNode AddPatient(HistoryResponsePatientType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "Patient", newValue); }

		internal void InsertPatientAt(HistoryResponsePatientType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
		}
		internal void ReplacePatientAt(HistoryResponsePatientType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Patient", index, newValue);
		}

		/// <summary>
		/// BenefitsCoordination allows between one and three elements, so an index of 0, 1 or 2 can
		/// be valid here.
		/// </summary>
		internal static int BenefitsCoordinationMinCount
		{
			get { return 1; }
		}
		internal static int BenefitsCoordinationMaxCount
		{
			get { return 3; }
		}
		internal int BenefitsCoordinationCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); }
		}

		/// <summary>
		/// Same pattern as ResponseCollection. With three BenefitsCoordination children, foreach
		/// yields indexes 0, 1 and 2 before MoveNext returns false.
		/// </summary>
		internal class BenefitsCoordinationCollection : IEnumerable
		{
			private RxHistoryResponseType parent;
			internal RxHistoryResponseType Parent { set { parent = value; } }

			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal BenefitsCoordinationEnumerator GetEnumerator() { return new BenefitsCoordinationEnumerator(parent); }
		}

		internal class BenefitsCoordinationEnumerator : IEnumerator
		{
			private RxHistoryResponseType parent;
			private int nIndex;
			internal BenefitsCoordinationEnumerator(RxHistoryResponseType par) { parent = par; nIndex = -1; }
			internal BenefitsCoordinationResponseType Current { get { return parent.GetBenefitsCoordinationAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.BenefitsCoordinationCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// Returns only the first of up to three entries. Use the collection, the cursors or
		/// GetBenefitsCoordinationAt to reach the others.
		/// </summary>
		internal BenefitsCoordinationResponseType BenefitsCoordination { get { return this.GetBenefitsCoordinationAt(0); } }
		internal static int GetBenefitsCoordinationMinCount() { return 1; }

		internal static int GetBenefitsCoordinationMaxCount() { return 3; }

		internal int GetBenefitsCoordinationCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); }

		internal bool HasBenefitsCoordination() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination"); }

		internal BenefitsCoordinationResponseType NewBenefitsCoordination() { return new BenefitsCoordinationResponseType(domNode.OwnerDocument.CreateElement("BenefitsCoordination", "http://www.surescripts.com/messaging")); }

		internal BenefitsCoordinationResponseType GetBenefitsCoordinationAt(int index)
		{
			return new BenefitsCoordinationResponseType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index));
		}

		internal XmlNode GetStartingBenefitsCoordinationCursor()
		{
			var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination");
			return tmpNode;
		}

		internal XmlNode GetAdvancedBenefitsCoordinationCursor(XmlNode curNode)
		{
			var tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", curNode);
			return tmpNode;
		}

		/// <summary>
		/// Wraps the cursor node as BenefitsCoordinationResponseType, or throws XmlException on
		/// null.
		/// </summary>
		internal BenefitsCoordinationResponseType GetBenefitsCoordinationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw( new XmlException("Out of range"));
			var retObj = new BenefitsCoordinationResponseType(curNode);
			return retObj;
		}

		internal BenefitsCoordinationResponseType GetBenefitsCoordination() { return this.GetBenefitsCoordinationAt(0); }

		internal void RemoveBenefitsCoordinationAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BenefitsCoordination", index); }

		/// <summary>
		/// Unlike the single-element removers above, this clears every BenefitsCoordination child.
		/// It always removes index 0 and then checks again; with three children it removes three
		/// times and stops once HasBenefitsCoordination returns false.
		/// </summary>
		internal void RemoveBenefitsCoordination()
		{
			while (HasBenefitsCoordination())
				RemoveBenefitsCoordinationAt(0);
		}

		/// <summary>
		/// Appending a fourth entry goes ahead just the same, since the maximum of three is not
		/// checked here.
		/// </summary>
		internal XmlNode AddBenefitsCoordination(BenefitsCoordinationResponseType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "BenefitsCoordination", newValue); }

		internal void InsertBenefitsCoordinationAt(BenefitsCoordinationResponseType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
		}
		internal void ReplaceBenefitsCoordinationAt(BenefitsCoordinationResponseType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "BenefitsCoordination", index, newValue);
		}

		/// <summary>
		/// MedicationDispensed allows between one and 300 elements. Index-based access costs one
		/// base lookup per call, so the cursor methods are the direct way to walk long lists.
		/// </summary>
		internal static int MedicationDispensedMinCount
		{
			get { return 1; }
		}
		internal static int MedicationDispensedMaxCount
		{
			get { return 300; }
		}
		internal int MedicationDispensedCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed"); }
		}

		/// <summary>
		/// Same pattern as ResponseCollection, with items typed as HistoryDispensedMedicationType.
		/// Each step calls GetMedicationDispensedAt with the new index and rereads
		/// MedicationDispensedCount.
		/// </summary>
		internal class MedicationDispensedCollection : IEnumerable
		{
			private RxHistoryResponseType parent;
			internal RxHistoryResponseType Parent { set { parent = value; } }

			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal MedicationDispensedEnumerator GetEnumerator() { return new MedicationDispensedEnumerator(parent); }
		}

		internal class MedicationDispensedEnumerator : IEnumerator
		{
			private RxHistoryResponseType parent;
			private int nIndex;
			internal MedicationDispensedEnumerator(RxHistoryResponseType par) { parent = par; nIndex = -1; }
			internal HistoryDispensedMedicationType Current { get { return parent.GetMedicationDispensedAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.MedicationDispensedCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal HistoryDispensedMedicationType MedicationDispensed { get { return this.GetMedicationDispensedAt(0); } }
		internal static int GetMedicationDispensedMinCount() { return 1; }

		internal static int GetMedicationDispensedMaxCount() { return 300; }

		internal int GetMedicationDispensedCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed"); }

		internal bool HasMedicationDispensed() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed"); }

		/// <summary>
		/// Unattached until AddMedicationDispensed or an insert or replace call places it in the
		/// tree.
		/// </summary>
		internal HistoryDispensedMedicationType NewMedicationDispensed() { return new HistoryDispensedMedicationType(domNode.OwnerDocument.CreateElement("MedicationDispensed", "http://www.surescripts.com/messaging")); }

		internal HistoryDispensedMedicationType GetMedicationDispensedAt(int index)
		{
			return new HistoryDispensedMedicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index));
		}

		internal XmlNode GetStartingMedicationDispensedCursor()
		{
			var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed");
			return tmpNode;
		}

		internal XmlNode GetAdvancedMedicationDispensedCursor(XmlNode curNode)
		{
			var tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", curNode);
			return tmpNode;
		}

		/// <summary>
		/// Null past the last MedicationDispensed raises XmlException instead of returning a
		/// wrapper.
		/// </summary>
		internal HistoryDispensedMedicationType GetMedicationDispensedValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw( new XmlException("Out of range"));
			var retObj = new HistoryDispensedMedicationType(curNode);
			return retObj;
		}

		internal HistoryDispensedMedicationType GetMedicationDispensed() { return this.GetMedicationDispensedAt(0); }

		internal void RemoveMedicationDispensedAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationDispensed", index); }

		/// <summary>
		/// Clears all MedicationDispensed children by removing index 0 repeatedly until
		/// HasMedicationDispensed returns false. With 300 entries that means 300 removals.
		/// </summary>
		internal void RemoveMedicationDispensed()
		{
			while (HasMedicationDispensed())
				RemoveMedicationDispensedAt(0);
		}

		internal XmlNode AddMedicationDispensed(HistoryDispensedMedicationType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "MedicationDispensed", newValue); }

		internal void InsertMedicationDispensedAt(HistoryDispensedMedicationType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
		}
		internal void ReplaceMedicationDispensedAt(HistoryDispensedMedicationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationDispensed", index, newValue);
		}

		/// <summary>
		/// MedicationPrescribed has the same bounds as MedicationDispensed: at least one and at
		/// most 300.
		/// </summary>
		internal static int MedicationPrescribedMinCount
		{
			get { return 1; }
		}
		internal static int MedicationPrescribedMaxCount
		{
			get { return 300; }
		}
		internal int MedicationPrescribedCount
		{
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); }
		}

		/// <summary>
		/// Same pattern as ResponseCollection, with items typed as HistoryPrescribedMedicationType.
		/// </summary>
		internal class MedicationPrescribedCollection : IEnumerable
		{
			private RxHistoryResponseType parent;
			internal RxHistoryResponseType Parent { set { parent = value; } }

			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal MedicationPrescribedEnumerator GetEnumerator() { return new MedicationPrescribedEnumerator(parent); }
		}

		internal class MedicationPrescribedEnumerator : IEnumerator
		{
			private RxHistoryResponseType parent;
			private int nIndex;
			internal MedicationPrescribedEnumerator(RxHistoryResponseType par) { parent = par; nIndex = -1; }
			internal HistoryPrescribedMedicationType Current { get { return parent.GetMedicationPrescribedAt(nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext()
			{
				nIndex++;
				return (nIndex < parent.MedicationPrescribedCount);
			}
			object IEnumerator.Current { get { return Current; } }
		}

		internal HistoryPrescribedMedicationType MedicationPrescribed { get { return this.GetMedicationPrescribedAt(0); } }
		internal static int GetMedicationPrescribedMinCount() { return 1; }

		internal static int GetMedicationPrescribedMaxCount() { return 300; }

		internal int GetMedicationPrescribedCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); }

		internal bool HasMedicationPrescribed() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed"); }

		/// <summary>
		/// Detached until passed to AddMedicationPrescribed, InsertMedicationPrescribedAt or
		/// ReplaceMedicationPrescribedAt.
		/// </summary>
		internal HistoryPrescribedMedicationType NewMedicationPrescribed() { return new HistoryPrescribedMedicationType(domNode.OwnerDocument.CreateElement("MedicationPrescribed", "http://www.surescripts.com/messaging")); }

		internal HistoryPrescribedMedicationType GetMedicationPrescribedAt(int index)
		{
			return new HistoryPrescribedMedicationType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index));
		}

		internal XmlNode GetStartingMedicationPrescribedCursor()
		{
			var tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed");
			return tmpNode;
		}

		internal XmlNode GetAdvancedMedicationPrescribedCursor(XmlNode curNode)
		{
			var tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", curNode);
			return tmpNode;
		}

		/// <summary>
		/// Throws XmlException when the cursor is null, which is what the advance call returns
		/// after the last MedicationPrescribed.
		/// </summary>
		internal HistoryPrescribedMedicationType GetMedicationPrescribedValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
				throw( new XmlException("Out of range"));
			var retObj = new HistoryPrescribedMedicationType(curNode);
			return retObj;
		}

		internal HistoryPrescribedMedicationType GetMedicationPrescribed() { return this.GetMedicationPrescribedAt(0); }

		internal void RemoveMedicationPrescribedAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicationPrescribed", index); }

		/// <summary>
		/// Removes every MedicationPrescribed child, always taking index 0 until none is left, in
		/// the same way as RemoveMedicationDispensed.
		/// </summary>
		internal void RemoveMedicationPrescribed()
		{
			while (HasMedicationPrescribed())
				RemoveMedicationPrescribedAt(0);
		}

		/// <summary>
		/// Appends without checking the maximum of 300 and returns the node the base helper
		/// reports.
		/// </summary>
		internal XmlNode AddMedicationPrescribed(HistoryPrescribedMedicationType newValue) { return AppendDomElement("http://www.surescripts.com/messaging", "MedicationPrescribed", newValue); }

		internal void InsertMedicationPrescribedAt(HistoryPrescribedMedicationType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
		}
		/// <summary>
		/// Replaces the MedicationPrescribed at index, counting only elements of that name in the
		/// messaging namespace.
		/// </summary>
		internal void ReplaceMedicationPrescribedAt(HistoryPrescribedMedicationType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "MedicationPrescribed", index, newValue);
		}

	}
}
