/*
 * Gives a typed view over one Refills element in the Surescripts messaging namespace, backed
 * directly by its XML DOM node. It pairs a required Qualifier child, read as QualifierType15, with
 * an optional Value child. All counts, reads and edits call the inherited Node DOM helpers, with
 * no values kept in fields. foreach support comes from nested collection and enumerator classes,
 * which query the DOM through the owning RefillsType9 that SetCollectionParents assigns in each
 * constructor.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{

#pragma warning disable 1591
	internal class RefillsType9 : Node
	{
		#region Constructors

		// default constructor that creates an safely scoped node bound to a new empty Xml document
		internal RefillsType9(XmlDocument doc): base(doc) { SetCollectionParents(); }

		// use this constructor with auto-generated code *only* where it can be ensured that node contains a valid
		// "RefillsType9" element adhering to the datatype's content model
		internal RefillsType9(XmlNode node): base(node) { SetCollectionParents(); }

		// use this constructor to deep-copy from another type
		internal RefillsType9(Node node): base(node) { SetCollectionParents(); }

		// constructor that builds up the DOM behind the node
		// use this constructor with manual code when starting from some generic node e.g. from a higher level node
		// the constructed node will add itself to the DOM
		// provides valid root nodes with namespaceURI & qualifiedName
		// or typed content elements with namespaceURI, name & text (prefix is optional)
		internal RefillsType9(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		#endregion

		#region AdjustPrefix
		/// <summary>
		/// Visits all Qualifier children and then all Value children, passing each to
		/// InternalAdjustPrefix with true. Each step finds the next sibling from the current node,
		/// and a loop stops once GetDomNextChild yields null.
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
		/// Casting domNode fails with InvalidCastException when the underlying node is not an
		/// element. The type attribute goes into the XML Schema instance namespace with the value
		/// Refills.
		/// </summary>
		internal void SetXsiType() { // sets xsi:type attribute of current node
		    var tmpNode = (XmlElement) domNode;
			tmpNode.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance","Refills"); // prefix to be set in AdjustPrefix
		}
		#endregion

		#region SetCollectionParents
		/// <summary>
		/// Required in every constructor. The field initializers, which C# runs before the base
		/// constructor, create the collections, but their parent is null until this runs. MoveNext
		/// would then throw NullReferenceException on the parent count.
		/// </summary>
		private void SetCollectionParents() {
            MyQualifiers.Parent = this;
            MyValue2s.Parent = this;
		}
		#endregion

		#region Qualifier collection

        /// <summary>
        /// Produces enumerators over the current Qualifier children and holds no elements of its
        /// own.
        /// </summary>
        internal QualifierCollection MyQualifiers = new QualifierCollection();

		internal class QualifierCollection : IEnumerable {
            private RefillsType9 parent;
			internal RefillsType9 Parent {
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal QualifierEnumerator GetEnumerator() { return new QualifierEnumerator(parent); }
		}

		/// <summary>
		/// nIndex begins at -1, and each MoveNext increments it before comparing with a fresh DOM
		/// count. For a single Qualifier, the first call gives 0 &lt; 1 (true) and the next gives 1
		/// &lt; 1 (false). Current re-reads the element each time it is accessed.
		/// </summary>
		internal class QualifierEnumerator : IEnumerator {
            private RefillsType9 parent;
			private int nIndex;
            internal QualifierEnumerator(RefillsType9 par) { parent = par; nIndex = -1; }
            internal QualifierType15 Current { get { return parent.GetQualifierAt (nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.QualifierCount); }
			Object IEnumerator.Current { get { return Current; } }
		}

        /// <summary>
        /// Exactly one Qualifier is expected, but the add and insert methods never check these
        /// figures.
        /// </summary>
        internal static int QualifierMinCount { get { return 1; } }
        internal static int QualifierMaxCount { get { return 1; } }
        internal int QualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); } }
        internal QualifierType15 Qualifier { get { return GetQualifierAt(0); } }
        internal static int GetQualifierMinCount() { return 1; }
        internal static int GetQualifierMaxCount() { return 1; }
        internal  int GetQualifierCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); }
        internal  bool HasQualifier() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier"); }
        /// <summary>
        /// The new value is not attached to the DOM until given to AddQualifier, InsertQualifierAt
        /// or ReplaceQualifierAt.
        /// </summary>
        internal  QualifierType15 NewQualifier() { return new QualifierType15(); }
        /// <summary>
        /// Locates the Qualifier child at the zero-based index, takes its value via GetDomNodeValue
        /// and builds a new QualifierType15 from it. Edits to the element go through
        /// ReplaceQualifierAt.
        /// </summary>
        internal  QualifierType15 GetQualifierAt(int index) { return new QualifierType15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index))); }
        /// <summary>
        /// For index-free traversal, begin here, read with GetQualifierValueAtCursor, and move on
        /// with GetAdvancedQualifierCursor until it returns null.
        /// </summary>
        internal  XmlNode GetStartingQualifierCursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier" ); }
        internal  XmlNode GetAdvancedQualifierCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode); }
        /// <summary>
        /// Reads InnerText straight from the given node instead of going through GetDomNodeValue,
        /// and throws XmlException for a null cursor.
        /// </summary>
        internal  QualifierType15 GetQualifierValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new QualifierType15(curNode.InnerText); }
        internal  QualifierType15 GetQualifier() { return GetQualifierAt(0); }
        internal  void RemoveQualifierAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index); }
        internal  void RemoveQualifier() { RemoveQualifierAt(0); }
        /// <summary>
        /// A value reporting IsNull adds nothing and yields null. Otherwise newValue.ToString()
        /// becomes the text of a new appended Qualifier element, whose node is returned.
        /// </summary>
        internal XmlNode AddQualifier(QualifierType15 newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString()); return null; }
        /// <summary>
        /// Does nothing for a null value and returns no node in any case.
        /// </summary>
        internal void InsertQualifierAt(QualifierType15 newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString()); }
        /// <summary>
        /// Skips the IsNull test, so the text at that index is always overwritten with ToString's
        /// result.
        /// </summary>
        internal void ReplaceQualifierAt(QualifierType15 newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString()); }
		
		#endregion	


		#region Value collection

        internal Value2Collection MyValue2s = new Value2Collection();

		internal class Value2Collection : IEnumerable {
            private RefillsType9 parent;
			internal RefillsType9 Parent {
				set { parent = value; }
			}
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal Value2Enumerator GetEnumerator() { return new Value2Enumerator(parent); }
		}

		/// <summary>
		/// Works like QualifierEnumerator. When no Value child exists, the first MoveNext tests 0
		/// &lt; 0 and fails, so foreach runs zero times.
		/// </summary>
		internal class Value2Enumerator : IEnumerator {
            private RefillsType9 parent;
			private int nIndex;
            internal Value2Enumerator(RefillsType9 par) { parent = par; nIndex = -1; }
            internal n__2M Current { get { return parent.GetValue2At (nIndex); } }
			public void Reset() { nIndex = -1; }
			public bool MoveNext() { nIndex++; return (nIndex < parent.Value2Count); }
			Object IEnumerator.Current { get { return Current; } }
		}

        /// <summary>
        /// Zero or one Value is allowed, and as with Qualifier these limits are only reported.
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
        /// Mirrors GetQualifierAt over the Value children, with the text wrapped in n__2M.
        /// </summary>
        internal  n__2M GetValue2At(int index) { return new n__2M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index))); }
        internal  XmlNode GetStartingValue2Cursor() { return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value" ); }
        internal  XmlNode GetAdvancedValue2Cursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode); }
        internal  n__2M GetValue2ValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new n__2M(curNode.InnerText); }
        internal  n__2M GetValue2() { return GetValue2At(0); }
        internal  void RemoveValue2At(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index); }
        internal  void RemoveValue2() { RemoveValue2At(0); }
        /// <summary>
        /// Applies the same null rule as AddQualifier: nothing is appended and null is returned for
        /// a null value.
        /// </summary>
        internal XmlNode AddValue2(n__2M newValue) { if (!newValue.IsNull()) return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString()); return null; }
        internal void InsertValue2At(n__2M newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString()); }
        internal void ReplaceValue2At(n__2M newValue, int index) { ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString()); }
		
		#endregion	


	}
#pragma warning restore 1591
}
