/*
 * Gives typed access to one element's IDValue and IDQualifier children in the Surescripts
 * messaging namespace by reading and editing the live DOM through helpers inherited from Node, so
 * it holds no copies of their contents. Each accessor passes the node kind, namespace and local
 * name to those helpers, so counts, lookups and edits reflect the children present at the moment
 * of the call. Reads wrap a child's text in an__35 or IDQualifierType. Writes store
 * newValue.ToString() as element text. The nested collection and enumerator pairs support foreach
 * over each child kind, but only after a constructor has linked them back to this instance.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class IDMandatoryType : Node
	{
		/// <summary>
		/// Every constructor ends with SetCollectionParents. Without it, the two collection fields
		/// keep a null parent, and enumerating them fails as soon as MoveNext reads the count.
		/// </summary>
		internal IDMandatoryType(XmlDocument doc) : base(doc) {SetCollectionParents();}
		internal IDMandatoryType(XmlNode node) : base(node) {SetCollectionParents();}
		internal IDMandatoryType(Node node) : base(node) {SetCollectionParents();}
		internal IDMandatoryType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}

		internal override void AdjustPrefix()
		{
			// Visits every IDValue child and then every IDQualifier child, handing each to
			// InternalAdjustPrefix with true. Elements of other names or namespaces are left
			// alone.
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
			for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", curNode))
			{
				InternalAdjustPrefix(curNode, true);
			}
		}

		internal void SetXsiType()
		{
			// The cast throws InvalidCastException when the wrapped node is not an element, such
			// as a whole document. The attribute is set in the XML Schema instance namespace with
			// the bare value IDMandatoryType.
			XmlElement elem = (XmlElement)domNode;
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "IDMandatoryType");
		}

		/// <summary>
		/// Field initializers run before any constructor body, so both collection objects already
		/// exist when this assigns their parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MyIDValues.Parent = this;
			MyIDQualifiers.Parent = this;
		}

		internal IDValueCollection MyIDValues = new IDValueCollection();

		/// <summary>
		/// Holds only a back-reference, not the values. Each GetEnumerator call starts a fresh
		/// enumerator over the parent's current IDValue children.
		/// </summary>
		internal class IDValueCollection : IEnumerable
		{
			internal IDMandatoryType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal new IDValueEnumerator GetEnumerator() { return new IDValueEnumerator(parent); }

			private IDMandatoryType parent;
		}

		internal class IDValueEnumerator : IEnumerator
		{
			/// <summary>
			/// The index starts at -1, so MoveNext must be called before Current. Current reads the
			/// DOM on every access rather than caching.
			/// </summary>
			internal IDValueEnumerator(IDMandatoryType par) {parent = par; nIndex = -1;}
			internal an__35 Current { get { return parent.GetIDValueAt(nIndex); } }
			public void Reset() {nIndex = -1;}
			/// <summary>
			/// The count is re-read on each step. With one IDValue child, the first call moves to 0
			/// and returns true (0 &lt; 1), and the second moves to 1 and returns false. Children
			/// added or removed during the loop change where it stops.
			/// </summary>
			public bool MoveNext() {nIndex++; return (nIndex < parent.IDValueCount);}
			Object IEnumerator.Current { get { return Current; } }

			private readonly IDMandatoryType parent;
			private int nIndex;
		}

		internal IDQualifierCollection MyIDQualifiers = new IDQualifierCollection();

		internal class IDQualifierCollection : IEnumerable
		{
			internal IDMandatoryType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal new IDQualifierEnumerator GetEnumerator() { return new IDQualifierEnumerator(parent); }

			private IDMandatoryType parent;
		}

		internal class IDQualifierEnumerator : IEnumerator
		{
			internal IDQualifierEnumerator(IDMandatoryType par) {parent = par; nIndex = -1;}
			internal IDQualifierType Current { get { return parent.GetIDQualifierAt(nIndex); } }
			public void Reset() {nIndex = -1;}
			public bool MoveNext() {nIndex++; return (nIndex < parent.IDQualifierCount);}
			Object IEnumerator.Current { get { return Current; } }

			private readonly IDMandatoryType parent;
			private int nIndex;
		}

		/// <summary>
		/// These bounds are fixed constants. No add, insert or remove method in this class consults
		/// them, so callers compare them with IDValueCount themselves.
		/// </summary>
		internal static int IDValueMinCount { get { return 1; } }
		internal static int IDValueMaxCount { get { return 1; } }
		internal int IDValueCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); } }
		internal an__35 IDValue { get { return GetIDValueAt(0); } }
		internal static int GetIDValueMinCount() { return 1; }
		internal static int GetIDValueMaxCount() { return 1; }
		internal int GetIDValueCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); }
		internal bool HasIDValue() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); }
		internal an__35 NewIDValue() { return new an__35(); }
		/// <summary>
		/// Finds the index-th IDValue element counting only matching children, takes its value via
		/// GetDomNodeValue, and wraps it in a new an__35. Changing the returned object does not
		/// write back to the DOM.
		/// </summary>
		internal an__35 GetIDValueAt(int index) { return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", index))); }
		/// <summary>
		/// The cursor pair walks children without indexes. Start here, read with
		/// GetIDValueValueAtCursor, and advance with GetAdvancedIDValueCursor until it yields null.
		/// </summary>
		internal XmlNode GetStartingIDValueCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); }
		internal XmlNode GetAdvancedIDValueCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", curNode); }
		/// <summary>
		/// A null cursor, which is what advancing past the last IDValue returns, raises
		/// XmlException instead of producing an empty value. The text comes from InnerText, not
		/// GetDomNodeValue.
		/// </summary>
		internal an__35 GetIDValueValueAtCursor(XmlNode curNode) { if (curNode == null) {throw new XmlException("Out of range");} return new an__35(curNode.InnerText); }
		internal an__35 GetIDValue() { return GetIDValueAt(0); }
		internal void RemoveIDValueAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", index); }
		internal void RemoveIDValue() { RemoveIDValueAt(0); }
		/// <summary>
		/// A value whose IsNull is true adds nothing and returns null. Otherwise the new element is
		/// appended after existing children and returned.
		/// </summary>
		internal XmlNode AddIDValue(an__35 newValue) { if (!newValue.IsNull()) { return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", newValue.ToString()); } return null; }
		/// <summary>
		/// Like AddIDValue, this silently does nothing for a value whose IsNull is true, so the
		/// count is unchanged after the call.
		/// </summary>
		internal void InsertIDValueAt(an__35 newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", index, newValue.ToString()); } }
		/// <summary>
		/// Unlike add and insert, there is no IsNull check here. The value's ToString() result is
		/// written whatever its state.
		/// </summary>
		internal void ReplaceIDValueAt(an__35 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", index, newValue.ToString()); }

		internal static int IDQualifierMinCount { get { return 1; } }
		internal static int IDQualifierMaxCount { get { return 1; } }
		internal int IDQualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); } }
		internal IDQualifierType IDQualifier { get { return GetIDQualifierAt(0); } }
		internal static int GetIDQualifierMinCount() { return 1; }
		internal static int GetIDQualifierMaxCount() { return 1; }
		internal int GetIDQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); }
		internal bool HasIDQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); }
		internal IDQualifierType NewIDQualifier() { return new IDQualifierType(); }
		/// <summary>
		/// Mirrors GetIDValueAt for IDQualifier children. The element's value is passed to the
		/// IDQualifierType string constructor, which runs Validate.
		/// </summary>
		internal IDQualifierType GetIDQualifierAt(int index) { return new IDQualifierType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", index))); }
		internal XmlNode GetStartingIDQualifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); }
		internal XmlNode GetAdvancedIDQualifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", curNode); }
		/// <summary>
		/// A null cursor throws XmlException, so check the advanced cursor for null before calling
		/// this.
		/// </summary>
		internal IDQualifierType GetIDQualifierValueAtCursor(XmlNode curNode) { if (curNode == null) {throw new XmlException("Out of range");} return new IDQualifierType(curNode.InnerText); }
		internal IDQualifierType GetIDQualifier() { return GetIDQualifierAt(0); }
		internal void RemoveIDQualifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", index); }
		internal void RemoveIDQualifier() { RemoveIDQualifierAt(0); }
		/// <summary>
		/// A null-valued qualifier is skipped and null is returned. Otherwise its ToString() text
		/// becomes a new IDQualifier element appended at the end.
		/// </summary>
		internal XmlNode AddIDQualifier(IDQualifierType newValue) { if (!newValue.IsNull()) { return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", newValue.ToString()); } return null; }
		internal void InsertIDQualifierAt(IDQualifierType newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", index, newValue.ToString()); } }
		/// <summary>
		/// Writes newValue.ToString() into the index-th IDQualifier with no IsNull check, unlike
		/// AddIDQualifier and InsertIDQualifierAt.
		/// </summary>
		internal void ReplaceIDQualifierAt(IDQualifierType newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", index, newValue.ToString()); }
	}
}
