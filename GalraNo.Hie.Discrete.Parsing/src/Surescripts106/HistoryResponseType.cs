/*
 * Wraps one XML element in the Surescripts messaging namespace and exposes its Approved and Denied
 * children as ApprovedType and DeniedType wrappers. Every accessor finds children by element node
 * type, namespace URI and local name, and nothing is cached here, so counts and values are looked
 * up in the live DOM on each call. Each child kind has count, presence, indexed get, cursor walk,
 * remove, append, insert and replace members, plus a nested collection and enumerator pair for
 * foreach. Each constructor calls SetCollectionParents so that the collection fields can hand this
 * wrapper to their enumerators.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	internal class HistoryResponseType: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
		/// <summary>
		/// Holds only a back-reference to the owning wrapper; each GetEnumerator call builds a
		/// fresh ApprovedEnumerator, so separate foreach loops keep independent positions.
		/// </summary>
		internal class ApprovedCollection: IEnumerable {
			private HistoryResponseType parent;
			internal HistoryResponseType Parent{set{parent=value;}}
			/// <summary>
			/// Non-generic IEnumerable entry point; it forwards to the typed GetEnumerator, so both
			/// paths produce the same enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal ApprovedEnumerator GetEnumerator() {
				return new ApprovedEnumerator(parent);
			}
		}
		/// <summary>
		/// Walks Approved children by position, asking the parent for the count on every MoveNext
		/// and for the element on every Current read.
		/// </summary>
		internal class ApprovedEnumerator: IEnumerator {
			private readonly HistoryResponseType parent;
			private int nIndex;
			internal ApprovedEnumerator(HistoryResponseType par) {
				parent=par;
				// -1 places the enumerator before the first child, so the first MoveNext lands on
				// index 0.
				nIndex=-1;
			}
			internal ApprovedType Current {
				get {
					// Builds a new ApprovedType around the child at the current index on every
					// read, so two reads give two distinct wrapper objects.
					return parent.GetApprovedAt(nIndex);
				}
			}
			public void Reset() { 
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				// The count is re-read each step, so children added or removed mid-loop move the
				// stop point; with two Approved children this returns true at 0 and 1 and false at
				// 2.
				return(nIndex < parent.ApprovedCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return Current;
				}
			}
		}
		/// <summary>
		/// Collection used for foreach; its Parent is set by SetCollectionParents in every
		/// constructor.
		/// </summary>
		internal ApprovedCollection MyApproveds=new ApprovedCollection();
		/// <summary>
		/// Bounds of 1 and 1 for Approved, repeated by GetApprovedMinCount and GetApprovedMaxCount;
		/// no member of this class checks them when adding or removing.
		/// </summary>
		internal static int ApprovedMinCount {
			get { return 1; }
		}
		internal static int ApprovedMaxCount {
			get { return 1; }
		}
		internal int ApprovedCount {
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Approved");}
		}
		/// <summary>
		/// Shortcut for the child at index 0, the same as GetApproved.
		/// </summary>
		internal ApprovedType Approved {
			get {
				return GetApprovedAt(0);
			}
		}
		internal static int GetApprovedMinCount() {
			return 1;
		}
		internal static int GetApprovedMaxCount() {
			return 1;
		}
		internal int GetApprovedCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Approved");
		}
		internal bool HasApproved() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved");
		}
		/// <summary>
		/// Creates an Approved element in this node's owner document and messaging namespace
		/// without attaching it; it enters the tree only when passed to AddApproved,
		/// InsertApprovedAt or ReplaceApprovedAt.
		/// </summary>
		internal ApprovedType NewApproved() {
			return new ApprovedType(domNode.OwnerDocument.CreateElement("Approved", "http://www.surescripts.com/messaging"));
		}
		internal ApprovedType GetApprovedAt(int index) {
			return new ApprovedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Approved", index));
		}
		/// <summary>
		/// Cursor walk without indexes: start here, pass each node to GetAdvancedApprovedCursor,
		/// and stop on null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingApprovedCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved");
		}
		internal XmlNode GetAdvancedApprovedCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved", curNode);
		}
		internal ApprovedType GetApprovedValueAtCursor(XmlNode curNode) {
			// A null cursor marks the end of a walk, so reading a value from it raises an
			// XmlException.
			if (curNode == null) throw new XmlException("Out of range");
			return new ApprovedType(curNode);
		}
		internal ApprovedType GetApproved() {
			return GetApprovedAt(0);
		}
		internal void RemoveApprovedAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Approved", index);
		}
		internal void RemoveApproved() {
			RemoveApprovedAt(0);
		}
		internal XmlNode AddApproved(ApprovedType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Approved", newValue);
		}
		internal void InsertApprovedAt(ApprovedType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Approved", index, newValue);
		}
		internal void ReplaceApprovedAt(ApprovedType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Approved", index, newValue);
		}
		/// <summary>
		/// Same pattern as ApprovedCollection, applied to Denied children.
		/// </summary>
		internal class DeniedCollection: IEnumerable {
			private HistoryResponseType parent;
			internal HistoryResponseType Parent{set{parent=value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal DeniedEnumerator GetEnumerator() {
				return new DeniedEnumerator(parent);
			}
		}
		internal class DeniedEnumerator: IEnumerator {
			private readonly HistoryResponseType parent;
			private int nIndex;
			internal DeniedEnumerator(HistoryResponseType par) {
				parent=par;
				nIndex=-1;
			}
			internal DeniedType Current {
				get {
					return parent.GetDeniedAt(nIndex);
				}
			}
			public void Reset() { 
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DeniedCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return Current;
				}
			}
		}
		internal DeniedCollection MyDenieds=new DeniedCollection();
		internal static int DeniedMinCount {
			get { return 1; }
		}
		internal static int DeniedMaxCount {
			get { return 1; }
		}
		internal int DeniedCount {
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Denied");}
		}
		internal DeniedType Denied {
			get {
				return GetDeniedAt(0);
			}
		}
		internal static int GetDeniedMinCount() {
			return 1;
		}
		internal static int GetDeniedMaxCount() {
			return 1;
		}
		internal int GetDeniedCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Denied");
		}
		internal bool HasDenied() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied");
		}
		/// <summary>
		/// Creates an unattached Denied element in the owner document, as NewApproved does for
		/// Approved.
		/// </summary>
		internal DeniedType NewDenied() {
			return new DeniedType(domNode.OwnerDocument.CreateElement("Denied", "http://www.surescripts.com/messaging"));
		}
		internal DeniedType GetDeniedAt(int index) {
			return new DeniedType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Denied", index));
		}
		internal XmlNode GetStartingDeniedCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied");
		}
		internal XmlNode GetAdvancedDeniedCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied", curNode);
		}
		internal DeniedType GetDeniedValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			return new DeniedType(curNode);
		}
		internal DeniedType GetDenied() {
			return GetDeniedAt(0);
		}
		internal void RemoveDeniedAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Denied", index);
		}
		internal void RemoveDenied() {
			RemoveDeniedAt(0);
		}
		internal XmlNode AddDenied(DeniedType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Denied", newValue);
		}
		internal void InsertDeniedAt(DeniedType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Denied", index, newValue);
		}
		internal void ReplaceDeniedAt(DeniedType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Denied", index, newValue);
		}
		/// <summary>
		/// All four constructors end by wiring the collection fields to this instance; without that
		/// call their enumerators would receive a null parent.
		/// </summary>
		internal HistoryResponseType(XmlDocument doc): base(doc) {
			SetCollectionParents();
		}
		internal HistoryResponseType(XmlNode node): base(node) {
			SetCollectionParents();
		}
		internal HistoryResponseType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base(node) {
			SetCollectionParents();
		}
		internal HistoryResponseType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
				: base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		/// <summary>
		/// Sets xsi:type to HistoryResponseType in the XML Schema instance namespace; the cast
		/// requires the wrapped node to be an element.
		/// </summary>
		internal void SetXsiType() {
			XmlElement el=(XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistoryResponseType");
		}
		/// <summary>
		/// Visits every Approved child, then every Denied child; each child's own prefix is
		/// adjusted first, then that child's AdjustPrefix runs through a temporary wrapper.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved"); curNode != null; curNode=GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Approved", curNode)) {
				InternalAdjustPrefix(curNode, true);
				ApprovedType tmpApproved=new ApprovedType(curNode);
				tmpApproved.AdjustPrefix();
			}
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied"); curNode != null; curNode=GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Denied", curNode)) {
				InternalAdjustPrefix(curNode, true);
				DeniedType tmpDenied=new DeniedType(curNode);
				tmpDenied.AdjustPrefix();
			}
		}
		/// <summary>
		/// Field initialisers have already created both collections before any constructor body
		/// runs, so only their Parent needs setting here.
		/// </summary>
		private void SetCollectionParents() {
			MyApproveds.Parent=this;
			MyDenieds.Parent=this;
		}
	}
}
