using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
///<summary>
///<para>Defines the structure type AdverseEventType found in the Surescripts106 namespace.</para>
///</summary>
	internal class AdverseEventType : Node {
		/// <summary>
		/// Enumerable view of the ItemDescriptionLong children. It holds no items itself and only
		/// delegates to this instance once SetCollectionParents has linked it.
		/// </summary>
		internal AdverseEventType.ItemDescriptionLongCollection MyItemDescriptionLongs = new AdverseEventType.ItemDescriptionLongCollection();
		/// <summary>
		/// Enumerable view over the ItemNumber children, linked back to this instance by
		/// SetCollectionParents.
		/// </summary>
		internal AdverseEventType.ItemNumberCollection MyItemNumbers = new AdverseEventType.ItemNumberCollection();
		/// <summary>
		/// Enumerable view over the CodeListQualifier children, linked back to this instance by
		/// SetCollectionParents.
		/// </summary>
		internal AdverseEventType.CodeListQualifierCollection MyCodeListQualifiers = new AdverseEventType.CodeListQualifierCollection();
		#region Constructors and field

		/// <summary>
		/// Each constructor ends with SetCollectionParents. A constructor that skipped it would
		/// leave the three collections with a null parent, and enumerating them would then throw a
		/// NullReferenceException on the first MoveNext.
		/// </summary>
		internal AdverseEventType (XmlDocument doc) : base(doc) {
			SetCollectionParents();
		}

		internal AdverseEventType (XmlNode node) : base(node) {
			SetCollectionParents();
		}

		internal AdverseEventType (Node node) : base(node) {
			SetCollectionParents();
		}

		/// <summary>
		/// Passes the owning document, namespace URI, prefix and element name on to the base
		/// constructor, then links the collections like the other constructors.
		/// </summary>
		internal AdverseEventType (Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}

		/// <summary>
		/// Visits every child element of each of the three names in turn and passes it to
		/// Node.InternalAdjustPrefix with true. Each loop ends when GetDomNextChild returns null.
		/// </summary>
		internal override void AdjustPrefix() {
			for (var  DOMNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong"); 
				DOMNode != null; 
				DOMNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", DOMNode)) {
					Node.InternalAdjustPrefix(DOMNode, true);
			}			
			for (var  DOMNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber"); 
				DOMNode != null; 
				DOMNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", DOMNode)) {
					Node.InternalAdjustPrefix(DOMNode, true);
			}			
			for (var  DOMNode = this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); 
				DOMNode != null; 
				DOMNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", DOMNode)) {
					Node.InternalAdjustPrefix(DOMNode, true);
			}			
		}

		/// <summary>
		/// Writes the type attribute in the XML Schema instance namespace with the value
		/// AdverseEvent. The cast requires the wrapped domNode to be an XmlElement; any other node
		/// kind throws InvalidCastException.
		/// </summary>
		internal void SetXsiType() {
			var element = (XmlElement)this.domNode;
			element.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "AdverseEvent");
		}
		/// <summary>
		/// Hands this instance to each collection so that its enumerators can read counts and
		/// values from this element.
		/// </summary>
		private void SetCollectionParents() {
			this.MyItemDescriptionLongs.Parent = this;
			this.MyItemNumbers.Parent = this;
			this.MyCodeListQualifiers.Parent = this;
		}
			#endregion
		#region ItemDescriptionLong Element

		/// <summary>
		/// The min and max counts are fixed constants reported to callers. Nothing in this class
		/// checks them, so AddItemDescriptionLong can append a second element even though the
		/// maximum is 1.
		/// </summary>
		internal static int ItemDescriptionLongMinCount {
			get {
				return 1;
			}
		}

		internal static int ItemDescriptionLongMaxCount {
			get {
				return 1;
			}
		}

		/// <summary>
		/// Counted from the DOM on every call, so it reflects adds and removes made since the last
		/// read.
		/// </summary>
		internal int ItemDescriptionLongCount {
			get {
				return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
			}
		}

		/// <summary>
		/// Reads the first ItemDescriptionLong child, the same as GetItemDescriptionLong and
		/// GetItemDescriptionLongAt(0).
		/// </summary>
		internal an__255M ItemDescriptionLong {
			get {
				return this.GetItemDescriptionLongAt(0);
			}
		}

		/// <summary>
		/// Method forms of the static bounds; they return the same 1 and 1 as the properties above.
		/// </summary>
		internal static int GetItemDescriptionLongMinCount() {
			return 1;
		}

		internal static int GetItemDescriptionLongMaxCount() {
			return 1;
		}

		internal int GetItemDescriptionLongCount() {
			return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}

		internal Boolean HasItemDescriptionLong() {
			return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}

		internal an__255M NewItemDescriptionLong() {
			return new an__255M();
		}

		/// <summary>
		/// Finds the index-th ItemDescriptionLong child (0 is the first), takes its value through
		/// Node.GetDomNodeValue and wraps it in a new an__255M. Each call therefore builds a fresh
		/// object rather than returning a shared one.
		/// </summary>
		internal an__255M GetItemDescriptionLongAt(int index) {
			return new an__255M(Node.GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index)));
		}

		/// <summary>
		/// Returns the first ItemDescriptionLong child node, or null when there is none. Pass it to
		/// GetAdvancedItemDescriptionLongCursor to step on until that returns null.
		/// </summary>
		internal XmlNode GetStartingItemDescriptionLongCursor() {
			return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}

		internal XmlNode GetAdvancedItemDescriptionLongCursor(XmlNode curNode) {
			return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", curNode);
		}

		/// <summary>
		/// A null cursor, as returned past the last child, is rejected with an XmlException. Unlike
		/// GetItemDescriptionLongAt, this reads the value straight from the node's InnerText.
		/// </summary>
		internal an__255M GetItemDescriptionLongValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new an__255M(curNode.InnerText);
		}

		internal an__255M GetItemDescriptionLong() {
			return this.GetItemDescriptionLongAt(0);
		}

		/// <summary>
		/// index counts only ItemDescriptionLong children, not other sibling elements.
		/// </summary>
		internal void RemoveItemDescriptionLongAt(int index) {
			this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index);
		}

		/// <summary>
		/// Removes the first ItemDescriptionLong child.
		/// </summary>
		internal void RemoveItemDescriptionLong() {
			this.RemoveItemDescriptionLongAt(0);
			
		}

		/// <summary>
		/// A value whose IsNull() is true is skipped: nothing is appended and null is returned.
		/// Otherwise a new child holding newValue.ToString() is appended and its node is returned.
		/// </summary>
		internal XmlNode AddItemDescriptionLong(an__255M newValue) {
			if (!newValue.IsNull()) {
				return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Follows the same IsNull rule as AddItemDescriptionLong, but returns no node in either
		/// case.
		/// </summary>
		internal void InsertItemDescriptionLongAt(an__255M newValue, int index) {
			if (!newValue.IsNull()) {
				this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Puts newValue.ToString() in place of the index-th ItemDescriptionLong child.
		/// </summary>
		internal void ReplaceItemDescriptionLongAt(an__255M newValue, int index) {
			this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}

		/// <summary>
		/// Lets foreach run over the ItemDescriptionLong values. Each GetEnumerator call starts a
		/// new enumerator at the beginning.
		/// </summary>
		internal class ItemDescriptionLongCollection : IEnumerable {
			private AdverseEventType parent;
			internal AdverseEventType Parent { 
				set {
				 parent = value;
				}
			 }
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

			internal AdverseEventType.ItemDescriptionLongEnumerator GetEnumerator() {
				return new AdverseEventType.ItemDescriptionLongEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Walks the ItemDescriptionLong children by position. It keeps only an index and rereads
		/// the count and value from the parent at each step, so removing children mid-walk shifts
		/// later items down.
		/// </summary>
		internal class ItemDescriptionLongEnumerator : IEnumerator {
			private readonly AdverseEventType parent;
			private int nIndex;
			#region Constructors and Destructors

			internal ItemDescriptionLongEnumerator(AdverseEventType par) {
				this.parent = par;
				// Starts before the first item, so the first MoveNext moves to index 0.
				this.nIndex = -1;
			}


			#endregion

			#region IEnumerator Members


			internal an__255M Current {
				get {
					return this.parent.GetItemDescriptionLongAt(this.nIndex);
				}
			}

			public void Reset() {
				this.nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with the live count. With one child, the first call
			/// tests 0 &lt; 1 and returns true; the second tests 1 &lt; 1 and returns false.
			/// </summary>
			public bool MoveNext() {
				this.nIndex++;
				return (this.nIndex < this.parent.ItemDescriptionLongCount);
			}

			Object IEnumerator.Current {
				get {return this.Current;}
			}

			#endregion
		}
		#endregion

		#region ItemNumber Element

		/// <summary>
		/// ItemNumber is optional: 0 to 1 occurrences, given as fixed constants that only inform
		/// callers.
		/// </summary>
		internal static int ItemNumberMinCount {
			get {
				return 0;
			}
		}

		internal static int ItemNumberMaxCount {
			get {
				return 1;
			}
		}

		internal int ItemNumberCount {
			get {
				return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
			}
		}

		/// <summary>
		/// Reads the first ItemNumber, the same as GetItemNumberAt(0). The element is optional, so
		/// HasItemNumber tells whether one is present.
		/// </summary>
		internal an__35 ItemNumber {
			get {
				return this.GetItemNumberAt(0);
			}
		}

		internal static int GetItemNumberMinCount() {
			return 0;
		}

		internal static int GetItemNumberMaxCount() {
			return 1;
		}

		internal int GetItemNumberCount() {
			return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}

		internal Boolean HasItemNumber() {
			return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}

		internal an__35 NewItemNumber() {
			return new an__35();
		}

		/// <summary>
		/// Builds a fresh an__35 from the value of the index-th ItemNumber child, taken through
		/// Node.GetDomNodeValue.
		/// </summary>
		internal an__35 GetItemNumberAt(int index) {
			return new an__35(Node.GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index)));
		}

		/// <summary>
		/// Returns the first ItemNumber node, or null when the optional element is absent.
		/// </summary>
		internal XmlNode GetStartingItemNumberCursor() {
			return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}

		internal XmlNode GetAdvancedItemNumberCursor(XmlNode curNode) {
			return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", curNode);
		}

		/// <summary>
		/// Throws XmlException on a null cursor; otherwise wraps the node's InnerText.
		/// </summary>
		internal an__35 GetItemNumberValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new an__35(curNode.InnerText);
		}

		internal an__35 GetItemNumber() {
			return this.GetItemNumberAt(0);
		}

		internal void RemoveItemNumberAt(int index) {
			this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index);
		}

		internal void RemoveItemNumber() {
			this.RemoveItemNumberAt(0);
			
		}

		/// <summary>
		/// Values whose IsNull() is true are not appended and yield null; otherwise the new node is
		/// returned.
		/// </summary>
		internal XmlNode AddItemNumber(an__35 newValue) {
			if (!newValue.IsNull()) {
				return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", newValue.ToString());
			}
			return null;
		}

		internal void InsertItemNumberAt(an__35 newValue, int index) {
			if (!newValue.IsNull()) {
				this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
			}
		}

		internal void ReplaceItemNumberAt(an__35 newValue, int index) {
			this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}

		internal class ItemNumberCollection : IEnumerable {
			private AdverseEventType parent;
			internal AdverseEventType Parent { 
				set {
				 parent = value;
				}
			 }
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

			internal AdverseEventType.ItemNumberEnumerator GetEnumerator() {
				return new AdverseEventType.ItemNumberEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Uses the same index-based walk as ItemDescriptionLongEnumerator, over ItemNumber
		/// children. With none present, the first MoveNext tests 0 &lt; 0 and returns false.
		/// </summary>
		internal class ItemNumberEnumerator : IEnumerator {
			private readonly AdverseEventType parent;
			private int nIndex;
			#region Constructors and Destructors

			internal ItemNumberEnumerator(AdverseEventType par) {
				this.parent = par;
				this.nIndex = -1;
			}


			#endregion

			#region IEnumerator Members


			internal an__35 Current {
				get {
					return this.parent.GetItemNumberAt(this.nIndex);
				}
			}

			public void Reset() {
				this.nIndex = -1;
			}

			public bool MoveNext() {
				this.nIndex++;
				return (this.nIndex < this.parent.ItemNumberCount);
			}

			Object IEnumerator.Current {
				get {return this.Current;}
			}

			#endregion
		}
		#endregion

		#region CodeListQualifier Element

		/// <summary>
		/// CodeListQualifier is optional as well, with 0 and 1 as its reported bounds.
		/// </summary>
		internal static int CodeListQualifierMinCount {
			get {
				return 0;
			}
		}

		internal static int CodeListQualifierMaxCount {
			get {
				return 1;
			}
		}

		internal int CodeListQualifierCount {
			get {
				return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
			}
		}

		internal CodeListQualifierType CodeListQualifier {
			get {
				return this.GetCodeListQualifierAt(0);
			}
		}

		internal static int GetCodeListQualifierMinCount() {
			return 0;
		}

		internal static int GetCodeListQualifierMaxCount() {
			return 1;
		}

		internal int GetCodeListQualifierCount() {
			return this.DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}

		internal Boolean HasCodeListQualifier() {
			return this.HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}

		internal CodeListQualifierType NewCodeListQualifier() {
			return new CodeListQualifierType();
		}

		/// <summary>
		/// Wraps the index-th CodeListQualifier child's value, taken through Node.GetDomNodeValue,
		/// in a new CodeListQualifierType.
		/// </summary>
		internal CodeListQualifierType GetCodeListQualifierAt(int index) {
			return new CodeListQualifierType(Node.GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index)));
		}

		internal XmlNode GetStartingCodeListQualifierCursor() {
			return this.GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}

		internal XmlNode GetAdvancedCodeListQualifierCursor(XmlNode curNode) {
			return this.GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode);
		}

		/// <summary>
		/// Throws XmlException on a null cursor; otherwise builds a CodeListQualifierType from the
		/// node's InnerText.
		/// </summary>
		internal CodeListQualifierType GetCodeListQualifierValueAtCursor(XmlNode curNode) {
			if (curNode == null) {
				throw new XmlException("Out of range");
			}
			return new CodeListQualifierType(curNode.InnerText);
		}

		internal CodeListQualifierType GetCodeListQualifier() {
			return this.GetCodeListQualifierAt(0);
		}

		internal void RemoveCodeListQualifierAt(int index) {
			this.RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index);
		}

		internal void RemoveCodeListQualifier() {
			this.RemoveCodeListQualifierAt(0);
			
		}

		/// <summary>
		/// A CodeListQualifierType whose IsNull() is true is not appended, and null is returned in
		/// place of a node.
		/// </summary>
		internal XmlNode AddCodeListQualifier(CodeListQualifierType newValue) {
			if (!newValue.IsNull()) {
				return this.AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", newValue.ToString());
			}
			return null;
		}

		internal void InsertCodeListQualifierAt(CodeListQualifierType newValue, int index) {
			if (!newValue.IsNull()) {
				this.InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
			}
		}

		internal void ReplaceCodeListQualifierAt(CodeListQualifierType newValue, int index) {
			this.ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}

		internal class CodeListQualifierCollection : IEnumerable {
			private AdverseEventType parent;
			internal AdverseEventType Parent { 
				set {
				 parent = value;
				}
			 }
			IEnumerator IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}

			internal AdverseEventType.CodeListQualifierEnumerator GetEnumerator() {
				return new AdverseEventType.CodeListQualifierEnumerator(this.parent);
			}
		}

		/// <summary>
		/// Index-based walk over the CodeListQualifier children, rereading the count on each
		/// MoveNext and the value on each Current.
		/// </summary>
		internal class CodeListQualifierEnumerator : IEnumerator {
			private readonly AdverseEventType parent;
			private int nIndex;
			#region Constructors and Destructors

			internal CodeListQualifierEnumerator(AdverseEventType par) {
				this.parent = par;
				this.nIndex = -1;
			}


			#endregion

			#region IEnumerator Members


			internal CodeListQualifierType Current {
				get {
					return this.parent.GetCodeListQualifierAt(this.nIndex);
				}
			}

			public void Reset() {
				this.nIndex = -1;
			}

			/// <summary>
			/// Moves to the next index and reports whether it is still below the current
			/// CodeListQualifierCount.
			/// </summary>
			public bool MoveNext() {
				this.nIndex++;
				return (this.nIndex < this.parent.CodeListQualifierCount);
			}

			Object IEnumerator.Current {
				get {return this.Current;}
			}

			#endregion
		}
		#endregion
	}
}
