/*
 * Gives typed access to one element's IDValue and IDQualifier children in the Surescripts
 * messaging namespace, where each child may be absent (minimum zero) or occur once (maximum one).
 * All reads and writes go straight to the wrapped DOM through inherited Node helpers, so results
 * track the current children. Values come back as an__35 or IDQualifierType built from element
 * text, and writes store the value's ToString() text. The nested collection and enumerator types
 * allow foreach over each child kind once a constructor has set their parent.
 */
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	internal class IDOptionalType : Node
	{
		/// <summary>
		/// Each constructor links both collections to this instance. An enumerator taken from an
		/// unlinked collection would hold a null parent and fail in MoveNext.
		/// </summary>
		internal IDOptionalType(XmlDocument doc) : base(doc) {SetCollectionParents();}
		internal IDOptionalType(XmlNode node) : base(node) {SetCollectionParents();}
		internal IDOptionalType(Node node) : base(node) {SetCollectionParents();}
		internal IDOptionalType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}

		internal override void AdjustPrefix()
		{
			// Passes every IDValue element, then every IDQualifier element, to
			// InternalAdjustPrefix with true. Other children are not visited.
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
			// Throws InvalidCastException if the wrapped node is not an XmlElement. Otherwise it
			// sets a namespaced type attribute whose value is IDOptionalType.
			XmlElement elem = (XmlElement)domNode;
			elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "IDOptionalType");
		}

		private void SetCollectionParents()
		{
			// Safe to run in the constructor body because the collection fields were created by
			// their initializers beforehand.
			MyIDValues.Parent = this;
			MyIDQualifiers.Parent = this;
		}

		internal IDValueCollection MyIDValues = new IDValueCollection();

		internal class IDValueCollection : IEnumerable
		{
			internal IDOptionalType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal new IDValueEnumerator GetEnumerator() { return new IDValueEnumerator(parent); }

			private IDOptionalType parent;
		}

		internal class IDValueEnumerator : IEnumerator
		{
			/// <summary>
			/// The starting index of -1 means Current is only meaningful after MoveNext has
			/// returned true.
			/// </summary>
			internal IDValueEnumerator(IDOptionalType par) {parent = par; nIndex = -1;}
			internal an__35 Current { get { return parent.GetIDValueAt(nIndex); } }
			public void Reset() {nIndex = -1;}
			/// <summary>
			/// Counting is redone each step. With no IDValue child, the first call moves to 0 and
			/// returns false (0 &lt; 0 fails), so a foreach over an absent optional value runs zero
			/// times.
			/// </summary>
			public bool MoveNext() {nIndex++; return (nIndex < parent.IDValueCount);}
			Object IEnumerator.Current { get { return Current; } }

			private readonly IDOptionalType parent;
			private int nIndex;
		}

		internal IDQualifierCollection MyIDQualifiers = new IDQualifierCollection();

		internal class IDQualifierCollection : IEnumerable
		{
			internal IDOptionalType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal new IDQualifierEnumerator GetEnumerator() { return new IDQualifierEnumerator(parent); }

			private IDOptionalType parent;
		}

		internal class IDQualifierEnumerator : IEnumerator
		{
			internal IDQualifierEnumerator(IDOptionalType par) {parent = par; nIndex = -1;}
			internal IDQualifierType Current { get { return parent.GetIDQualifierAt(nIndex); } }
			public void Reset() {nIndex = -1;}
			public bool MoveNext() {nIndex++; return (nIndex < parent.IDQualifierCount);}
			Object IEnumerator.Current { get { return Current; } }

			private readonly IDOptionalType parent;
			private int nIndex;
		}

		/// <summary>
		/// A minimum of zero means IDValue may be missing. HasIDValue or IDValueCount tells whether
		/// the index-0 getters have anything to read.
		/// </summary>
		internal static int IDValueMinCount { get { return 0; } }
		internal static int IDValueMaxCount { get { return 1; } }
		internal int IDValueCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); } }
		internal an__35 IDValue { get { return GetIDValueAt(0); } }
		internal static int GetIDValueMinCount() { return 0; }
		internal static int GetIDValueMaxCount() { return 1; }
		internal int GetIDValueCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); }
		internal bool HasIDValue() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); }
		internal an__35 NewIDValue() { return new an__35(); }
		/// <summary>
		/// Selects the index-th IDValue child, reads it with GetDomNodeValue and wraps the result.
		/// The returned object is detached from the DOM.
		/// </summary>
		internal an__35 GetIDValueAt(int index) { return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", index))); }
		internal XmlNode GetStartingIDValueCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue"); }
		internal XmlNode GetAdvancedIDValueCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", curNode); }
		/// <summary>
		/// Throws XmlException when the cursor has run past the last IDValue (null), and otherwise
		/// wraps the element's InnerText.
		/// </summary>
		internal an__35 GetIDValueValueAtCursor(XmlNode curNode) { if (curNode == null) {throw new XmlException("Out of range");} return new an__35(curNode.InnerText); }
		internal an__35 GetIDValue() { return GetIDValueAt(0); }
		internal void RemoveIDValueAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", index); }
		internal void RemoveIDValue() { RemoveIDValueAt(0); }
		/// <summary>
		/// Returns the appended element, or null without touching the DOM when newValue reports
		/// IsNull.
		/// </summary>
		internal XmlNode AddIDValue(an__35 newValue) { if (!newValue.IsNull()) { return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", newValue.ToString()); } return null; }
		/// <summary>
		/// Does nothing for a null-valued argument, so callers cannot rely on the count growing by
		/// one.
		/// </summary>
		internal void InsertIDValueAt(an__35 newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", index, newValue.ToString()); } }
		/// <summary>
		/// No IsNull guard here: whatever newValue.ToString() returns replaces the existing child's
		/// text.
		/// </summary>
		internal void ReplaceIDValueAt(an__35 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDValue", index, newValue.ToString()); }

		internal static int IDQualifierMinCount { get { return 0; } }
		internal static int IDQualifierMaxCount { get { return 1; } }
		internal int IDQualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); } }
		internal IDQualifierType IDQualifier { get { return GetIDQualifierAt(0); } }
		internal static int GetIDQualifierMinCount() { return 0; }
		internal static int GetIDQualifierMaxCount() { return 1; }
		internal int GetIDQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); }
		internal bool HasIDQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); }
		internal IDQualifierType NewIDQualifier() { return new IDQualifierType(); }
		/// <summary>
		/// Builds an IDQualifierType from the index-th IDQualifier child's value, going through the
		/// validating string constructor.
		/// </summary>
		internal IDQualifierType GetIDQualifierAt(int index) { return new IDQualifierType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", index))); }
		internal XmlNode GetStartingIDQualifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier"); }
		internal XmlNode GetAdvancedIDQualifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", curNode); }
		/// <summary>
		/// A null cursor throws rather than returning an empty qualifier.
		/// </summary>
		internal IDQualifierType GetIDQualifierValueAtCursor(XmlNode curNode) { if (curNode == null) {throw new XmlException("Out of range");} return new IDQualifierType(curNode.InnerText); }
		internal IDQualifierType GetIDQualifier() { return GetIDQualifierAt(0); }
		internal void RemoveIDQualifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", index); }
		internal void RemoveIDQualifier() { RemoveIDQualifierAt(0); }
		/// <summary>
		/// Skips null-valued qualifiers and returns null, or otherwise appends one IDQualifier
		/// element carrying the value's ToString() text and returns it.
		/// </summary>
		internal XmlNode AddIDQualifier(IDQualifierType newValue) { if (!newValue.IsNull()) { return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", newValue.ToString()); } return null; }
		internal void InsertIDQualifierAt(IDQualifierType newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", index, newValue.ToString()); } }
		internal void ReplaceIDQualifierAt(IDQualifierType newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IDQualifier", index, newValue.ToString()); }
	}
}
