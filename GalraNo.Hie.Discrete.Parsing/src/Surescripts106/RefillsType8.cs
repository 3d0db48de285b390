/*
 * Wraps one Refills element in the Surescripts messaging namespace as a typed view over its XML
 * DOM node, with a required Qualifier child and an optional Value child. Every count, read and
 * edit goes straight to the DOM through the inherited Node helpers, and this class keeps no copy
 * of the child values. The nested collection and enumerator classes let callers use foreach over
 * each child kind. They reach the DOM only through the owning RefillsType8, which each constructor
 * links in by calling SetCollectionParents.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{

#pragma warning disable 1591
	internal class RefillsType8 : Node
	{
		#region Constructors

		// default constructor that creates an safely scoped node bound to a new empty Xml document
		internal RefillsType8(XmlDocument doc): base(doc) { SetCollectionParents(); }

		// use this constructor with auto-generated code *only* where it can be ensured that node contains a valid
		// "RefillsType8" element adhering to the datatype's content model
		internal RefillsType8(XmlNode node): base(node) { SetCollectionParents(); }

		// use this constructor to deep-copy from another type
		internal RefillsType8(Node node): base(node) { SetCollectionParents(); }

		// constructor that builds up the DOM behind the node
		// use this constructor with manual code when starting from some generic node e.g. from a higher level node
		// the constructed node will add itself to the DOM
		// provides valid root nodes with namespaceURI & qualifiedName
		// or typed content elements with namespaceURI, name & text (prefix is optional)
		internal RefillsType8(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		#endregion

		#region AdjustPrefix
		/// <summary>
		/// Walks every Qualifier child, then every Value child, and hands each one to
		/// InternalAdjustPrefix with true. The next node is found from the current one, so each
		/// loop ends when GetDomNextChild returns null.
		/// </summary>
		internal override void AdjustPrefix()
		{
            for (XmlNode tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier") ;
				tmpNode != null;
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", tmpNode)) {
				InternalAdjustPrefix(tmpNode, true);
			}
            for (XmlNode tmpNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value") ;
				tmpNode != null;
				tmpNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", tmpNode)) {
				InternalAdjustPrefix(tmpNode, true);
			}
		}
		#endregion

		#region SetXsiType
		/// <summary>
		/// The cast throws InvalidCastException if the node behind this view is not an element. The
		/// attribute is written in the XML Schema instance namespace with the value Refills.
		/// </summary>
		internal void SetXsiType() { // sets xsi:type attribute of current node
		    var tmpNode = (XmlElement) domNode;
			tmpNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance","Refills"); // prefix to be set in AdjustPrefix
		}
		#endregion

		#region SetCollectionParents
		/// <summary>
		/// Every constructor must call this. The collections come from field initializers, which C#
		/// runs before the base constructor, so they exist here, but their parent stays null until
		/// set. Enumerating with a null parent would throw NullReferenceException in MoveNext.
		/// </summary>
		private void SetCollectionParents() {
            MyQualifiers.Parent = this;
            MyValue2s.Parent = this;
		}
		#endregion

		#region Qualifier collection

        /// <summary>
        /// Hands out enumerators over the live Qualifier children; it stores no elements itself.
        /// </summary>
        internal QualifierCollection MyQualifiers = new QualifierCollection();

		internal class QualifierCollection : IEnumerable {
            private RefillsType8 parent;
			internal RefillsType8 Parent {
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal QualifierEnumerator GetEnumerator() { return new QualifierEnumerator(parent); }
		}

		/// <summary>
		/// Index-based walk: nIndex starts at -1, and MoveNext increments it and then re-counts the
		/// DOM children on each call. With one Qualifier, the first call tests 0 &lt; 1 (true) and
		/// the second tests 1 &lt; 1 (false). Current rebuilds the value from the DOM on each read.
		/// </summary>
		internal class QualifierEnumerator : IEnumerator {
            private RefillsType8 parent;
			private int nIndex;
            internal QualifierEnumerator(RefillsType8 par) { parent = par; nIndex = -1; }
            internal QualifierType14 Current { get { return parent.GetQualifierAt (nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.QualifierCount); }
			Object IEnumerator.Current { get { return Current; } }
		}

        /// <summary>
        /// These limits (exactly one Qualifier) are only reported; the add and insert methods below
        /// do not consult them.
        /// </summary>
        internal static int QualifierMinCount { get { return 1; } }
        internal static int QualifierMaxCount { get { return 1; } }
        internal int QualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); } }
        internal QualifierType14 Qualifier { get { return GetQualifierAt(0); } }
        internal static int GetQualifierMinCount() { return 1; }
        internal static int GetQualifierMaxCount() { return 1; }
        internal  int GetQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); }
        internal  bool HasQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); }
        /// <summary>
        /// Returns a detached value that reaches the DOM only when passed to AddQualifier,
        /// InsertQualifierAt or ReplaceQualifierAt.
        /// </summary>
        internal  QualifierType14 NewQualifier() { return new QualifierType14(); }
        /// <summary>
        /// Finds the element at the zero-based index among the Qualifier children, reads it with
        /// GetDomNodeValue and wraps the text in a new QualifierType14. To change the element
        /// itself, use ReplaceQualifierAt.
        /// </summary>
        internal  QualifierType14 GetQualifierAt(int index) { return new QualifierType14(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index))); }
        /// <summary>
        /// Cursor walk without indexes: start here, read with GetQualifierValueAtCursor, advance
        /// with GetAdvancedQualifierCursor, and stop when the cursor is null.
        /// </summary>
        internal  XmlNode GetStartingQualifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier" ); }
        internal  XmlNode GetAdvancedQualifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode); }
        /// <summary>
        /// Unlike GetQualifierAt, this reads the node's InnerText directly. A null cursor raises
        /// XmlException instead of yielding a value.
        /// </summary>
        internal  QualifierType14 GetQualifierValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new QualifierType14(curNode.InnerText); }
        internal  QualifierType14 GetQualifier() { return GetQualifierAt(0); }
        internal  void RemoveQualifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index); }
        internal  void RemoveQualifier() { RemoveQualifierAt(0); }
        /// <summary>
        /// If IsNull is true, nothing is added and null is returned. Otherwise a new Qualifier
        /// element holding newValue.ToString() is appended and its node is returned.
        /// </summary>
        internal XmlNode AddQualifier(QualifierType14 newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString()); return null; }
        /// <summary>
        /// A null value is skipped silently, and no node is returned either way.
        /// </summary>
        internal void InsertQualifierAt(QualifierType14 newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString()); }
        /// <summary>
        /// There is no IsNull check here, so the element's text is always replaced with whatever
        /// ToString gives.
        /// </summary>
        internal void ReplaceQualifierAt(QualifierType14 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString()); }
		
		#endregion	


		#region Value collection

        internal Value2Collection MyValue2s = new Value2Collection();

		internal class Value2Collection : IEnumerable {
            private RefillsType8 parent;
			internal RefillsType8 Parent {
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal Value2Enumerator GetEnumerator() { return new Value2Enumerator(parent); }
		}

		/// <summary>
		/// Same index-based walk as QualifierEnumerator. With no Value child, the first MoveNext
		/// tests 0 &lt; 0 and returns false, so a foreach body never runs.
		/// </summary>
		internal class Value2Enumerator : IEnumerator {
            private RefillsType8 parent;
			private int nIndex;
            internal Value2Enumerator(RefillsType8 par) { parent = par; nIndex = -1; }
            internal n__2M Current { get { return parent.GetValue2At (nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.Value2Count); }
			Object IEnumerator.Current { get { return Current; } }
		}

        /// <summary>
        /// Value is optional (zero or one), and like the Qualifier limits this is only reported.
        /// </summary>
        internal static int Value2MinCount { get { return 0; } }
        internal static int Value2MaxCount { get { return 1; } }
        internal int Value2Count { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); } }
        internal n__2M Value2 { get { return GetValue2At(0); } }
        internal static int GetValue2MinCount() { return 0; }
        internal static int GetValue2MaxCount() { return 1; }
        internal  int GetValue2Count() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); }
        internal  bool HasValue2() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); }
        internal  n__2M NewValue2() { return new n__2M(); }
        /// <summary>
        /// Same lookup as GetQualifierAt, but over the Value children, with the text wrapped in
        /// n__2M.
        /// </summary>
        internal  n__2M GetValue2At(int index) { return new n__2M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index))); }
        internal  XmlNode GetStartingValue2Cursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value" ); }
        internal  XmlNode GetAdvancedValue2Cursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode); }
        internal  n__2M GetValue2ValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new n__2M(curNode.InnerText); }
        internal  n__2M GetValue2() { return GetValue2At(0); }
        internal  void RemoveValue2At(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index); }
        internal  void RemoveValue2() { RemoveValue2At(0); }
        /// <summary>
        /// Follows the same null rule as AddQualifier: a null value adds nothing and returns null.
        /// </summary>
        internal XmlNode AddValue2(n__2M newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString()); return null; }
        internal void InsertValue2At(n__2M newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString()); }
        internal void ReplaceValue2At(n__2M newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString()); }
		
		#endregion	


	}
#pragma warning restore 1591
}
