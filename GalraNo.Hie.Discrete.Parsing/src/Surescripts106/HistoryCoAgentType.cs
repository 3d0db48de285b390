/*
 * Wraps one XML element and gives typed read and write access to its CoAgentID and
 * CoAgentQualifier child elements, each matched by local name in one fixed messaging namespace
 * URI. Reads turn a child's text into a value object (an__19M or CoAgentQualifierType2), and
 * writes store that object's ToString() result as the child's text. Each child group has a nested
 * collection and enumerator pair, so callers can use foreach; the enumerators query the live DOM
 * on every step. Every constructor calls SetCollectionParents, so the collection fields are wired
 * to this instance before anyone enumerates them.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;
	using System.Collections;
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

	#region Code Block

	#pragma warning disable 108, 109
	
	// package: Types.Surescripts106.HistoryCoAgentType
	// file: Types.Surescripts106/HistoryCoAgentType.cs

	internal class HistoryCoAgentType : Utils.Xml.Node {
		
		/** element CoAgentID array wrapper class */
		internal class CoAgentIDCollection : System.Collections.IEnumerable {
			/// <summary>
			/// Stays null until SetCollectionParents assigns it, and GetEnumerator hands it on
			/// unchecked, so enumeration depends on the owning constructor having run.
			/// </summary>
			private HistoryCoAgentType parent;
			
			internal HistoryCoAgentType Parent { set { this.parent = value; } }
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			/// <summary>
			/// Returns a new enumerator on each call, starting before the first child, so nested or
			/// repeated foreach loops never share a position.
			/// </summary>
			internal CoAgentIDEnumerator GetEnumerator() {
				return new CoAgentIDEnumerator(parent);
			}
		}
		
		/** element CoAgentID array enumerator class */
		internal class CoAgentIDEnumerator : System.Collections.IEnumerator {
			private readonly HistoryCoAgentType parent;
			/// <summary>
			/// -1 means "before the first child"; Current is meaningful only after MoveNext has
			/// returned true.
			/// </summary>
			private int nIndex;
			
			internal CoAgentIDEnumerator(HistoryCoAgentType par) {
				this.parent = par;
				this.nIndex = -1;
			}
		
			/// <summary>
			/// Builds a fresh value object on each access by reading the child at nIndex, so it
			/// reflects the DOM as it is now rather than a cached copy.
			/// </summary>
			internal an__19M Current { get { return parent.GetCoAgentIDAt(nIndex); } }
			
			public void Reset() {
				nIndex = -1;
			}
			
			/// <summary>
			/// The count is re-read on every call, so adding or removing children during a loop
			/// moves where it stops; with two children the calls return true, true, false, leaving
			/// nIndex at 2.
			/// </summary>
			public Boolean MoveNext() {
				nIndex++;
				return (nIndex < parent.CoAgentIDCount);
			}

		object System.Collections.IEnumerator.Current {
			get {
			     return Current;
			}
		  }
		}
		
		/// <summary>
		/// Field initializers run before constructor bodies, so this object already exists when
		/// SetCollectionParents assigns its Parent.
		/// </summary>
		internal CoAgentIDCollection MyCoAgentIDs = new CoAgentIDCollection();

		// CoAgentID block
		internal static int CoAgentIDMinCount { get { return 1; } }
		/// <summary>
		/// Minimum and maximum are both 1, but nothing here enforces them: Add and Insert will
		/// still append further CoAgentID elements.
		/// </summary>
		internal static int CoAgentIDMaxCount { get { return 1; } }
		/// <summary>
		/// Counts only element children that match both the namespace and the local name; other
		/// children and text nodes are not counted.
		/// </summary>
		internal int CoAgentIDCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID"); } }
		internal an__19M CoAgentID { get { return this.GetCoAgentIDAt(0); } }
		internal static int GetCoAgentIDMinCount() { return 1; }
		internal static int GetCoAgentIDMaxCount() { return 1; }
		internal int GetCoAgentIDCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID"); }
		internal Boolean HasCoAgentID() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID"); }
		internal an__19M NewCoAgentID() { return new an__19M(); } 
		/// <summary>
		/// Looks up the index-th matching child, takes its value through GetDomNodeValue and wraps
		/// it; the single-value accessors call this with index 0.
		/// </summary>
		internal an__19M GetCoAgentIDAt(int index) { return new an__19M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", index))); }
		/// <summary>
		/// Cursor walk: start here, advance with GetAdvancedCoAgentIDCursor until it returns null,
		/// and read each node with GetCoAgentIDValueAtCursor, which avoids an indexed lookup for
		/// every element.
		/// </summary>
		internal XmlNode GetStartingCoAgentIDCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID"); }
		internal XmlNode GetAdvancedCoAgentIDCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", curNode); }
		/// <summary>
		/// A null cursor raises XmlException "Out of range", so check for the end of the walk
		/// before reading; the value comes straight from InnerText.
		/// </summary>
		internal an__19M GetCoAgentIDValueAtCursor(XmlNode curNode) { if (curNode == null) throw new System.Xml.XmlException("Out of range"); return new an__19M(curNode.InnerText); }
		internal an__19M GetCoAgentID() { return this.GetCoAgentIDAt(0); }
		internal void RemoveCoAgentIDAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", index); }
		internal void RemoveCoAgentID() { this.RemoveCoAgentIDAt(0); }
		/// <summary>
		/// A value whose IsNull() is true is skipped and null is returned instead of a node, so
		/// callers must handle a null result.
		/// </summary>
		internal XmlNode AddCoAgentID(an__19M newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", newValue.ToString()); return null; }
		internal void InsertCoAgentIDAt(an__19M newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", index, newValue.ToString()); }
		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check and always writes newValue.ToString()
		/// into the child at index.
		/// </summary>
		internal void ReplaceCoAgentIDAt(an__19M newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", index, newValue.ToString()); }
		
		/** element CoAgentQualifier array wrapper class */
		internal class CoAgentQualifierCollection : System.Collections.IEnumerable {
			private HistoryCoAgentType parent;
			
			internal HistoryCoAgentType Parent { set { this.parent = value; } }
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return GetEnumerator();
			}
			
			internal CoAgentQualifierEnumerator GetEnumerator() {
				return new CoAgentQualifierEnumerator(parent);
			}
		}
		
		/** element CoAgentQualifier array enumerator class */
		internal class CoAgentQualifierEnumerator : System.Collections.IEnumerator {
			private readonly HistoryCoAgentType parent;
			private int nIndex;
			
			internal CoAgentQualifierEnumerator(HistoryCoAgentType par) {
				this.parent = par;
				this.nIndex = -1;
			}
		
			internal CoAgentQualifierType2 Current { get { return parent.GetCoAgentQualifierAt(nIndex); } }
			
			public void Reset() {
				nIndex = -1;
			}
			
			public Boolean MoveNext() {
				nIndex++;
				return (nIndex < parent.CoAgentQualifierCount);
			}

		object System.Collections.IEnumerator.Current {
			get {
			     return Current;
			}
		  }
		}
		
		/// <summary>
		/// Set up the same way as MyCoAgentIDs; it yields CoAgentQualifierType2 values.
		/// </summary>
		internal CoAgentQualifierCollection MyCoAgentQualifiers = new CoAgentQualifierCollection();

		// CoAgentQualifier block
		internal static int CoAgentQualifierMinCount { get { return 1; } }
		internal static int CoAgentQualifierMaxCount { get { return 1; } }
		internal int CoAgentQualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier"); } }
		internal CoAgentQualifierType2 CoAgentQualifier { get { return this.GetCoAgentQualifierAt(0); } }
		internal static int GetCoAgentQualifierMinCount() { return 1; }
		internal static int GetCoAgentQualifierMaxCount() { return 1; }
		internal int GetCoAgentQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier"); }
		internal Boolean HasCoAgentQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier"); }
		internal CoAgentQualifierType2 NewCoAgentQualifier() { return new CoAgentQualifierType2(); } 
		/// <summary>
		/// Same lookup as GetCoAgentIDAt, but it wraps the child's value in CoAgentQualifierType2.
		/// </summary>
		internal CoAgentQualifierType2 GetCoAgentQualifierAt(int index) { return new CoAgentQualifierType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", index))); }
		internal XmlNode GetStartingCoAgentQualifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier"); }
		internal XmlNode GetAdvancedCoAgentQualifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", curNode); }
		/// <summary>
		/// As with CoAgentID, a null cursor throws XmlException, so stop the walk when
		/// GetAdvancedCoAgentQualifierCursor returns null.
		/// </summary>
		internal CoAgentQualifierType2 GetCoAgentQualifierValueAtCursor(XmlNode curNode) { if (curNode == null) throw new System.Xml.XmlException("Out of range"); return new CoAgentQualifierType2(curNode.InnerText); }
		internal CoAgentQualifierType2 GetCoAgentQualifier() { return this.GetCoAgentQualifierAt(0); }
		internal void RemoveCoAgentQualifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", index); }
		internal void RemoveCoAgentQualifier() { this.RemoveCoAgentQualifierAt(0); }
		/// <summary>
		/// Skips a value whose IsNull() is true and returns null; otherwise it appends a new
		/// CoAgentQualifier child holding the value's string form.
		/// </summary>
		internal XmlNode AddCoAgentQualifier(CoAgentQualifierType2 newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", newValue.ToString()); return null; }
		internal void InsertCoAgentQualifierAt(CoAgentQualifierType2 newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", index, newValue.ToString()); }
		/// <summary>
		/// No IsNull check here, so a null-valued CoAgentQualifierType2 is still written as its
		/// ToString() text.
		/// </summary>
		internal void ReplaceCoAgentQualifierAt(CoAgentQualifierType2 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", index, newValue.ToString()); }

		// Constructors
		internal HistoryCoAgentType(XmlDocument doc) : base(doc) { SetCollectionParents(); }
		/// <summary>
		/// Each overload passes its source to the base Node and then wires the collections; a new
		/// overload must also call SetCollectionParents.
		/// </summary>
		internal HistoryCoAgentType(XmlNode node) : base(node) { SetCollectionParents(); }
		internal HistoryCoAgentType(Utils.Xml.Node node) : base(node) { SetCollectionParents(); }
		internal HistoryCoAgentType(Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

		/// <summary>
		/// Walks every CoAgentID child and then every CoAgentQualifier child with the cursor
		/// pattern, passing each to InternalAdjustPrefix with true.
		/// </summary>
		internal override void AdjustPrefix() {
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentID", childNode)) { InternalAdjustPrefix(childNode, true); }
			for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CoAgentQualifier", childNode)) { InternalAdjustPrefix(childNode, true); }
		}
		
		/// <summary>
		/// Casts domNode to XmlElement, so this throws InvalidCastException if the wrapped node is
		/// not an element; it sets the XML Schema instance "type" attribute to HistoryCoAgentType.
		/// </summary>
		internal void SetXsiType() {
			XmlElement elem = (XmlElement)domNode;
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "HistoryCoAgentType");
		}

		/// <summary>
		/// Without this step, the parent fields stay null and the first MoveNext on either
		/// collection throws NullReferenceException when it reads the count.
		/// </summary>
		private void SetCollectionParents() {
			MyCoAgentIDs.Parent = this;
			MyCoAgentQualifiers.Parent = this;
		}

	}// end of class: HistoryCoAgentType

	#pragma warning restore 108, 109
	#endregion
}
