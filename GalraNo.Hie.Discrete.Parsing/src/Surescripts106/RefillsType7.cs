/*
 * Wraps one XML element and gives typed read, write and iteration access to its Qualifier and
 * Value child elements in the Surescripts messaging namespace. Each child's text becomes a
 * QualifierType13 or n__2M value object. All four constructors pass their argument to the Node
 * base and then link the nested MyQualifiers and MyValue2s collections back to this instance, so
 * enumerating them reads the live DOM through the index accessors. Callers can read by position or
 * by cursor, starting with GetStarting...Cursor and advancing with GetAdvanced...Cursor until it
 * returns null. Writes use the base class DOM helpers, with each value's ToString() as the element
 * text.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System.Xml;
	using System.Collections;
	
	internal class RefillsType7 : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		internal RefillsType7(XmlDocument doc) : base(doc) {
			// Has to follow the base constructor. Without it, the collections keep a null parent
			// and their enumerators throw a NullReferenceException on the first MoveNext.
			SetCollectionParents();
		}
		internal RefillsType7(XmlNode node) : base(node) {
			SetCollectionParents();
		}
		internal RefillsType7(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) {
			SetCollectionParents();
		}
		internal RefillsType7(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc,string namespaceURI,string prefix,string name) : base(doc,namespaceURI,prefix,name) {
			SetCollectionParents();
		}
		
		//  This node is being copied to new parent using DOM InsertChildAt
		internal override void AdjustPrefix() {
			// Goes through all Qualifier element children first and then all Value children,
			// stepping from one match to the next and calling InternalAdjustPrefix with true on
			// each.
			for (XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Qualifier"); node != null;
				node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Qualifier", node))
				InternalAdjustPrefix(node, true);
			for (XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Value"); node != null;
				node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Value", node))
				InternalAdjustPrefix(node, true);
		}
		
		internal void SetXsiType() {
			// Throws InvalidCastException if the wrapped node is not an element. Otherwise it sets
			// an attribute named type in the XML Schema instance namespace to Refills.
			var domElement = ((XmlElement)domNode);
			domElement.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance","Refills");
		}
		private void SetCollectionParents() {
			// Both collection fields are created by their initialisers before this runs, so
			// neither is null here.
			MyQualifiers.Parent = this;
			MyValue2s.Parent = this;
		}
		
		//  Qualifier : QualifierType13
		internal static int QualifierMinCount {
			get {
				// Min and max are both 1, marking Qualifier as required and single. The actual
				// number in the DOM comes from QualifierCount.
				return 1;
			}
		}
		internal static int QualifierMaxCount {
			get {
				return 1;
			}
		}
		internal int QualifierCount {
			get {
				// Recounted from the DOM on every read, so it reflects adds and removes at once.
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
			}
		}
		internal QualifierType13 Qualifier {
			get {
				// Fixed at index 0, the one permitted Qualifier. GetQualifier and RemoveQualifier
				// use the same index.
				return GetQualifierAt(0);
			}
		}
		internal static int GetQualifierMinCount() {
			return 1;
		}
		internal static int GetQualifierMaxCount() {
			return 1;
		}
		internal int GetQualifierCount() {
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}
		internal bool HasQualifier() {
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}
		internal QualifierType13 NewQualifier() {
			return new QualifierType13();
		}
		internal QualifierType13 GetQualifierAt(int index) {
			// Locates the index-th Qualifier element, takes its value through GetDomNodeValue and
			// returns it wrapped in a newly built QualifierType13.
			return new QualifierType13(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Qualifier", index)));
		}
		
		//  Qualifier accessors using cursors
		internal XmlNode GetStartingQualifierCursor() {
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}
		internal XmlNode GetAdvancedQualifierCursor(XmlNode curNode) {
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode);
		}
		internal QualifierType13 GetQualifierValueAtCursor(XmlNode curNode) {
			// Once the cursor walk has passed the last Qualifier, the cursor is null, and reading
			// it throws an XmlException.
			if (curNode == null) throw new XmlException("Out of range");
			// Uses the cursor node's InnerText directly, not GetDomNodeValue.
			return new QualifierType13(curNode.InnerText);
		}
		internal QualifierType13 GetQualifier() {
			return GetQualifierAt(0);
		}
		internal void RemoveQualifierAt(int index) {
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Qualifier", index);
		}
		internal void RemoveQualifier() {
			RemoveQualifierAt(0);
		}
		internal XmlNode AddQualifier(QualifierType13 newValue) {
			// A value that reports IsNull is not appended, and the caller gets null. Otherwise the
			// result of AppendDomChild is returned.
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());
			return null;
		}
		internal void InsertQualifierAt(QualifierType13 newValue, int index) {
			// Applies the same IsNull test, but skips a null value silently.
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
		}
		internal void ReplaceQualifierAt(QualifierType13 newValue,int index) {
			// No IsNull test, so ToString() is written whatever the value holds.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
		}
		
		//  Qualifier collection
		internal QualifierCollection MyQualifiers=new QualifierCollection();
		
		internal class QualifierCollection : IEnumerable
		{
			/// <summary>
			/// Set only through the write-only Parent property from SetCollectionParents. No items
			/// are stored in the collection itself.
			/// </summary>
			private RefillsType7 parent;
			internal RefillsType7 Parent {
				set { parent = value; }
			}
			#region IEnumerable Members
			
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			#endregion
			internal QualifierEnumerator GetEnumerator()
			{
				// Returns a fresh enumerator on each call, so separate loops keep separate
				// positions.
				return new QualifierEnumerator(parent);
			}
		}
		
		//  Qualifier Enumerator
		internal class QualifierEnumerator : System.Collections.IEnumerator
		{
			private readonly RefillsType7 parent;
			private int nIndex;
			internal QualifierEnumerator(RefillsType7 par)
			{
				parent = par;
				// Starts at -1, before the first item, so MoveNext has to be called before
				// Current.
				nIndex = -1;
			}
			internal QualifierType13 Current {
				get {
					// Every read goes back to the DOM and yields a new QualifierType13.
					return(parent.GetQualifierAt(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Uses the live count. With one Qualifier, the first call goes to index 0 and
				// returns true, and the second goes to 1 and returns false. Removing child 0 of
				// two while at index 0 makes the next call test 1 < 1, so the other child is
				// skipped.
				return(nIndex < parent.QualifierCount);
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}
		
		//  Value2 : n__2M
		internal static int Value2MinCount {
			// Value is optional and single, with min 0 and max 1. HasValue2 shows whether one
			// exists before it is read.
			get {
				return 0;
			}
		}
		internal static int Value2MaxCount {
			get {
				return 1;
			}
		}
		internal int Value2Count {
			get {
				// Each Value2 member works on child elements named Value.
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
			}
		}
		internal n__2M Value2 {
			get {
				return GetValue2At(0);
			}
		}
		internal static int GetValue2MinCount() {
			return 0;
		}
		internal static int GetValue2MaxCount() {
			return 1;
		}
		internal int GetValue2Count() {
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}
		internal bool HasValue2() {
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}
		internal n__2M NewValue2() {
			return new n__2M();
		}
		internal n__2M GetValue2At(int index) {
			// Follows GetQualifierAt, wrapping the index-th Value element in a new n__2M.
			return new n__2M(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Value", index)));
		}
		
		//  Value2 accessors using cursors
		internal XmlNode GetStartingValue2Cursor() {
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value");
		}
		internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode) {
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode);
		}
		internal n__2M GetValue2ValueAtCursor(XmlNode curNode) {
			// Reading a null cursor throws, as it does for Qualifier.
			if (curNode == null) throw new XmlException("Out of range");
			return new n__2M(curNode.InnerText);
		}
		internal n__2M GetValue2() {
			return GetValue2At(0);
		}
		internal void RemoveValue2At(int index) {
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Value", index);
		}
		internal void RemoveValue2() {
			RemoveValue2At(0);
		}
		internal XmlNode AddValue2(n__2M newValue) {
			// Skips values that report IsNull and returns null in that case, as AddQualifier does.
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());
			return null;
		}
		internal void InsertValue2At(n__2M newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
		}
		internal void ReplaceValue2At(n__2M newValue,int index) {
			// Writes ToString() without checking IsNull, like ReplaceQualifierAt.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
		}
		
		//  Value2 collection
		internal Value2Collection MyValue2s=new Value2Collection();
		
		internal class Value2Collection : IEnumerable
		{
			private RefillsType7 parent;
			internal RefillsType7 Parent {
				set { parent = value; }
			}
			#region IEnumerable Members
			
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			#endregion
			internal Value2Enumerator GetEnumerator()
			{
				// Each call gives a new enumerator positioned before the first Value.
				return new Value2Enumerator(parent);
			}
		}
		
		//  Value2 Enumerator
		internal class Value2Enumerator : System.Collections.IEnumerator
		{
			private readonly RefillsType7 parent;
			private int nIndex;
			internal Value2Enumerator(RefillsType7 par)
			{
				parent = par;
				nIndex = -1;
			}
			internal n__2M Current {
				get {
					return(parent.GetValue2At(nIndex));
				}
			}
			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex++;
				// Compared with the live count, so when no Value child exists the first MoveNext
				// returns false.
				return(nIndex < parent.Value2Count);
			}
			object IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}
	}
}
