/*
 * Wraps one XML element in the Surescripts messaging namespace that may hold Source,
 * SourceReference and FillNumber children. Source is treated as a nested element wrapped in
 * SourceType. SourceReference and FillNumber are treated as text: reads take the element's text
 * and pass it to an__35 or n__2, and writes store the value's ToString result. Each child kind has
 * count, presence, indexed get, cursor walk, remove, add, insert and replace members, plus a
 * collection and enumerator pair for foreach, and every lookup goes to the live DOM by node type,
 * namespace and local name. Each constructor calls SetCollectionParents so that the collections
 * can pass this wrapper to their enumerators.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
	internal class HistorySourceType: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
		/// <summary>
		/// Keeps only a back-reference to the owning wrapper and makes a new SourceEnumerator for
		/// each GetEnumerator call, so repeated or nested loops each start from the beginning.
		/// </summary>
		internal class SourceCollection: IEnumerable {
			private HistorySourceType parent;
			internal HistorySourceType Parent{set{parent=value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal SourceEnumerator GetEnumerator() {
				return new SourceEnumerator(parent);
			}
		}
		/// <summary>
		/// Enumerates Source children by index against the live count, building a SourceType for
		/// each position.
		/// </summary>
		internal class SourceEnumerator: IEnumerator {
			private readonly HistorySourceType parent;
			private int nIndex;
			internal SourceEnumerator(HistorySourceType par) {
				parent=par;
				// -1 means before the first child, so MoveNext has to run once before Current is
				// read.
				nIndex=-1;
			}
			internal SourceType Current {
				get {
					return parent.GetSourceAt(nIndex);
				}
			}
			public void Reset() { 
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				// With one Source child, the first call gives index 0 < 1 and returns true; the
				// second gives 1 < 1 and returns false.
				return(nIndex < parent.SourceCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return Current;
				}
			}
		}
		/// <summary>
		/// Collection used for foreach; its Parent is wired by SetCollectionParents.
		/// </summary>
		internal SourceCollection MySources=new SourceCollection();
		/// <summary>
		/// Source is optional here, with bounds of 0 and 1 repeated by GetSourceMinCount and
		/// GetSourceMaxCount; no member of this class checks them when adding.
		/// </summary>
		internal static int SourceMinCount {
			get { return 0; }
		}
		internal static int SourceMaxCount {
			get { return 1; }
		}
		internal int SourceCount {
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Source");}
		}
		internal SourceType Source {
			get {
				return GetSourceAt(0);
			}
		}
		internal static int GetSourceMinCount() {
			return 0;
		}
		internal static int GetSourceMaxCount() {
			return 1;
		}
		internal int GetSourceCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Source");
		}
		internal bool HasSource() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Source");
		}
		/// <summary>
		/// Creates a Source element in the owner document without attaching it; it enters the tree
		/// only through AddSource, InsertSourceAt or ReplaceSourceAt.
		/// </summary>
		internal SourceType NewSource() {
			return new SourceType(domNode.OwnerDocument.CreateElement("Source", "http://www.surescripts.com/messaging"));
		}
		internal SourceType GetSourceAt(int index) {
			return new SourceType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Source", index));
		}
		/// <summary>
		/// Start of a cursor walk; pass each node to GetAdvancedSourceCursor and stop when it
		/// returns null.
		/// </summary>
		internal XmlNode GetStartingSourceCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Source");
		}
		internal XmlNode GetAdvancedSourceCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Source", curNode);
		}
		internal SourceType GetSourceValueAtCursor(XmlNode curNode) {
			// A null cursor means the walk is over, so reading from it raises an XmlException.
			if (curNode == null) throw new XmlException("Out of range");
			return new SourceType(curNode);
		}
		internal SourceType GetSource() {
			return GetSourceAt(0);
		}
		internal void RemoveSourceAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Source", index);
		}
		internal void RemoveSource() {
			RemoveSourceAt(0);
		}
		internal XmlNode AddSource(SourceType newValue) {
			return AppendDomElement("http://www.surescripts.com/messaging", "Source", newValue);
		}
		internal void InsertSourceAt(SourceType newValue, int index) {
			InsertDomElementAt("http://www.surescripts.com/messaging", "Source", index, newValue);
		}
		internal void ReplaceSourceAt(SourceType newValue, int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "Source", index, newValue);
		}
		/// <summary>
		/// Same enumeration pattern as SourceCollection, but Current yields an__35 values built
		/// from element text instead of element wrappers.
		/// </summary>
		internal class SourceReferenceCollection: IEnumerable {
			private HistorySourceType parent;
			internal HistorySourceType Parent{set{parent=value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal SourceReferenceEnumerator GetEnumerator() {
				return new SourceReferenceEnumerator(parent);
			}
		}
		internal class SourceReferenceEnumerator: IEnumerator {
			private readonly HistorySourceType parent;
			private int nIndex;
			internal SourceReferenceEnumerator(HistorySourceType par) {
				parent=par;
				nIndex=-1;
			}
			/// <summary>
			/// Each read fetches the text of the child at the current index again through
			/// GetSourceReferenceAt.
			/// </summary>
			internal an__35 Current {
				get {
					return parent.GetSourceReferenceAt(nIndex);
				}
			}
			public void Reset() { 
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.SourceReferenceCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return Current;
				}
			}
		}
		internal SourceReferenceCollection MySourceReferences=new SourceReferenceCollection();
		internal static int SourceReferenceMinCount {
			get { return 0; }
		}
		internal static int SourceReferenceMaxCount {
			get { return 1; }
		}
		internal int SourceReferenceCount {
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference");}
		}
		/// <summary>
		/// Shortcut for the child at index 0, the same as GetSourceReference.
		/// </summary>
		internal an__35 SourceReference {
			get {
				return GetSourceReferenceAt(0);
			}
		}
		internal static int GetSourceReferenceMinCount() {
			return 0;
		}
		internal static int GetSourceReferenceMaxCount() {
			return 1;
		}
		internal int GetSourceReferenceCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference");
		}
		internal bool HasSourceReference() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference");
		}
		/// <summary>
		/// Unlike NewSource, this creates no DOM node; a value reaches the document only when
		/// passed to AddSourceReference, InsertSourceReferenceAt or ReplaceSourceReferenceAt.
		/// </summary>
		internal an__35 NewSourceReference() {
			return new an__35();
		}
		internal an__35 GetSourceReferenceAt(int index) {
			// Reads the text of the indexed SourceReference element through GetDomNodeValue and
			// builds the result from that string rather than from the node.
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference", index)));
		}
		internal XmlNode GetStartingSourceReferenceCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference");
		}
		internal XmlNode GetAdvancedSourceReferenceCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference", curNode);
		}
		internal an__35 GetSourceReferenceValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			// The cursor form reads InnerText directly instead of going through GetDomNodeValue.
			return new an__35(curNode.InnerText);
		}
		internal an__35 GetSourceReference() {
			return GetSourceReferenceAt(0);
		}
		internal void RemoveSourceReferenceAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference", index);
		}
		internal void RemoveSourceReference() {
			RemoveSourceReferenceAt(0);
		}
		internal XmlNode AddSourceReference(an__35 newValue) {
			// When IsNull reports true, nothing is written and null is returned instead of a node,
			// so callers that use the result need to check it.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference", newValue.ToString());
			else
				return null;
		}
		internal void InsertSourceReferenceAt(an__35 newValue, int index) {
			// A value whose IsNull is true is skipped without notice; there is no return value to
			// tell the caller that nothing was inserted.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference", index, newValue.ToString());
		}
		internal void ReplaceSourceReferenceAt(an__35 newValue, int index) {
			// Replace writes newValue.ToString() at the index without consulting IsNull, unlike
			// add and insert.
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference", index, newValue.ToString());
		}
		/// <summary>
		/// Same enumeration pattern as SourceCollection, yielding n__2 values built from FillNumber
		/// element text.
		/// </summary>
		internal class FillNumberCollection: IEnumerable {
			private HistorySourceType parent;
			internal HistorySourceType Parent{set{parent=value;}}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			internal FillNumberEnumerator GetEnumerator() {
				return new FillNumberEnumerator(parent);
			}
		}
		internal class FillNumberEnumerator: IEnumerator {
			private readonly HistorySourceType parent;
			private int nIndex;
			internal FillNumberEnumerator(HistorySourceType par) {
				parent=par;
				nIndex=-1;
			}
			internal n__2 Current {
				get {
					return parent.GetFillNumberAt(nIndex);
				}
			}
			public void Reset() { 
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex++;
				// The live count is re-read each step; with no FillNumber child the first call
				// gives 0 < 0 and the loop body never runs.
				return(nIndex < parent.FillNumberCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return Current;
				}
			}
		}
		internal FillNumberCollection MyFillNumbers=new FillNumberCollection();
		/// <summary>
		/// FillNumber is also optional, with bounds of 0 and 1 that nothing in this class checks.
		/// </summary>
		internal static int FillNumberMinCount {
			get { return 0; }
		}
		internal static int FillNumberMaxCount {
			get { return 1; }
		}
		internal int FillNumberCount {
			get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber");}
		}
		internal n__2 FillNumber {
			get {
				return GetFillNumberAt(0);
			}
		}
		internal static int GetFillNumberMinCount() {
			return 0;
		}
		internal static int GetFillNumberMaxCount() {
			return 1;
		}
		internal int GetFillNumberCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber");
		}
		internal bool HasFillNumber() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber");
		}
		/// <summary>
		/// Builds a value with no DOM node, as NewSourceReference does.
		/// </summary>
		internal n__2 NewFillNumber() {
			return new n__2();
		}
		internal n__2 GetFillNumberAt(int index) {
			// Text of the indexed FillNumber element, read through GetDomNodeValue and passed to
			// n__2.
			return new n__2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber", index)));
		}
		internal XmlNode GetStartingFillNumberCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber");
		}
		internal XmlNode GetAdvancedFillNumberCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber", curNode);
		}
		internal n__2 GetFillNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			// Reads InnerText of the cursor node directly.
			return new n__2(curNode.InnerText);
		}
		internal n__2 GetFillNumber() {
			return GetFillNumberAt(0);
		}
		internal void RemoveFillNumberAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber", index);
		}
		internal void RemoveFillNumber() {
			RemoveFillNumberAt(0);
		}
		internal XmlNode AddFillNumber(n__2 newValue) {
			// Returns null instead of a node when IsNull reports true, and then writes nothing.
			if (!newValue.IsNull())
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber", newValue.ToString());
			else
				return null;
		}
		internal void InsertFillNumberAt(n__2 newValue, int index) {
			// Skips values whose IsNull is true, with no return value to report the skip.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber", index, newValue.ToString());
		}
		internal void ReplaceFillNumberAt(n__2 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber", index, newValue.ToString());
		}
		/// <summary>
		/// Every constructor ends by wiring the three collections to this instance.
		/// </summary>
		internal HistorySourceType(XmlDocument doc): base(doc) {
			SetCollectionParents();
		}
		internal HistorySourceType(XmlNode node): base(node) {
			SetCollectionParents();
		}
		internal HistorySourceType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base(node) {
			SetCollectionParents();
		}
		internal HistorySourceType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
				: base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		/// <summary>
		/// Sets xsi:type to HistorySourceType; the cast requires the wrapped node to be an element.
		/// </summary>
		internal void SetXsiType() {
			XmlElement el=(XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistorySourceType");
		}
		/// <summary>
		/// Source children get their own prefix adjusted and then run SourceType.AdjustPrefix;
		/// SourceReference and FillNumber have no wrapper type in this class, so only the element
		/// itself is passed to InternalAdjustPrefix.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Source"); curNode != null; curNode=GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Source", curNode)) {
				InternalAdjustPrefix(curNode, true);
				SourceType tmpSource=new SourceType(curNode);
				tmpSource.AdjustPrefix();
			}
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference"); curNode != null; curNode=GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SourceReference", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode=GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber"); curNode != null; curNode=GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FillNumber", curNode)) {
				InternalAdjustPrefix(curNode, true);
			}
		}
		/// <summary>
		/// Field initialisers have already created all three collections, so only their Parent
		/// needs assigning here.
		/// </summary>
		private void SetCollectionParents() {
			MySources.Parent=this;
			MySourceReferences.Parent=this;
			MyFillNumbers.Parent=this;
		}
	}
}
