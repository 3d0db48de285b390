/*
 * Wraps one XML element and gives typed read, write and iteration access to its two child
 * elements, Qualifier and Value, in the Surescripts messaging namespace. Each child's text is
 * turned into a QualifierType11 or n__2M value object. Every constructor passes its argument to
 * the Node base and then points the two nested collections back at this instance, so a foreach
 * over MyQualifiers or MyValue2s reads the live DOM through the index accessors. Reads go either
 * by position (the ...At methods) or by cursor: start with GetStarting...Cursor, pass each
 * returned XmlNode to GetAdvanced...Cursor, and read it with Get...ValueAtCursor until null comes
 * back. Writes go through the base class DOM helpers, using each value's ToString() as the element
 * text.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	using System.Xml;
	using System.Collections;
	
	internal class RefillsType6 : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
		internal RefillsType6(XmlDocument doc) : base(doc) {
			// Must run after the base constructor. Otherwise both collections keep a null parent,
			// and the first MoveNext on their enumerators throws a NullReferenceException.
			SetCollectionParents();
		}
		internal RefillsType6(XmlNode node) : base(node) {
			SetCollectionParents();
		}
		internal RefillsType6(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) {
			SetCollectionParents();
		}
		internal RefillsType6(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc,string namespaceURI,string prefix,string name) : base(doc,namespaceURI,prefix,name) {
			SetCollectionParents();
		}
		
		//  This node is being copied to new parent using DOM InsertChildAt
		internal override void AdjustPrefix() {
			// Qualifier children are handled first, then Value children. Each loop starts at the
			// first matching element child and steps to the next match until none is left, passing
			// each one to InternalAdjustPrefix with true.
			for (XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Qualifier"); node != null;
				node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Qualifier", node))
				InternalAdjustPrefix(node, true);
			for (XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Value"); node != null;
				node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Value", node))
				InternalAdjustPrefix(node, true);
		}
		
		internal void SetXsiType() {
			// The cast assumes the wrapped node is an element. With a namespace URI, SetAttribute
			// writes an attribute named type in the XML Schema instance namespace, with the value
			// Refills.
			var domElement = ((XmlElement)domNode);
			domElement.SetAttribute("type","http://www.w3.org/2001/XMLSchema-instance","Refills");
		}
		private void SetCollectionParents() {
			// The collection fields are set by their initialisers before any constructor body
			// runs, so both instances already exist here.
			MyQualifiers.Parent = this;
			MyValue2s.Parent = this;
		}
		
		//  Qualifier : QualifierType11
		internal static int QualifierMinCount {
			get {
				// Qualifier is declared required and single, so min and max are both 1.
				// QualifierCount below reports how many Qualifier children the DOM actually holds,
				// which can differ.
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
				// Counted fresh from the DOM on every call, so it reflects any add or remove made
				// through this class.
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
			}
		}
		internal QualifierType11 Qualifier {
			get {
				// Always index 0, the one permitted Qualifier. GetQualifier and RemoveQualifier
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
		internal QualifierType11 NewQualifier() {
			return new QualifierType11();
		}
		internal QualifierType11 GetQualifierAt(int index) {
			// Finds the index-th Qualifier element, reads its value through GetDomNodeValue and
			// wraps it in a new QualifierType11, so each call returns a fresh object.
			return new QualifierType11(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Qualifier", index)));
		}
		
		//  Qualifier accessors using cursors
		internal XmlNode GetStartingQualifierCursor() {
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier");
		}
		internal XmlNode GetAdvancedQualifierCursor(XmlNode curNode) {
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", curNode);
		}
		internal QualifierType11 GetQualifierValueAtCursor(XmlNode curNode) {
			// A null cursor means the walk has passed the last Qualifier. Reading it raises an
			// XmlException rather than returning an empty value.
			if (curNode == null) throw new XmlException("Out of range");
			// Reads InnerText straight from the cursor node instead of going through
			// GetDomNodeValue as GetQualifierAt does.
			return new QualifierType11(curNode.InnerText);
		}
		internal QualifierType11 GetQualifier() {
			return GetQualifierAt(0);
		}
		internal void RemoveQualifierAt(int index) {
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,"http://www.surescripts.com/messaging", "Qualifier", index);
		}
		internal void RemoveQualifier() {
			RemoveQualifierAt(0);
		}
		internal XmlNode AddQualifier(QualifierType11 newValue) {
			// If the value reports IsNull, nothing is appended and the method returns null.
			// Otherwise it returns the node that AppendDomChild gives back.
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", newValue.ToString());
			return null;
		}
		internal void InsertQualifierAt(QualifierType11 newValue, int index) {
			// Same IsNull test, but a null value is dropped without any signal to the caller.
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
		}
		internal void ReplaceQualifierAt(QualifierType11 newValue,int index) {
			// There is no IsNull test here, so the value's ToString() is written as it is.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Qualifier", index, newValue.ToString());
		}
		
		//  Qualifier collection
		internal QualifierCollection MyQualifiers=new QualifierCollection();
		
		internal class QualifierCollection : IEnumerable
		{
			/// <summary>
			/// Write-only link filled in by SetCollectionParents. The collection stores no items of
			/// its own.
			/// </summary>
			private RefillsType6 parent;
			internal RefillsType6 Parent {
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
				// Each call returns a new enumerator placed before the first item, so repeated or
				// nested loops never share a position.
				return new QualifierEnumerator(parent);
			}
		}
		
		//  Qualifier Enumerator
		internal class QualifierEnumerator : System.Collections.IEnumerator
		{
			private readonly RefillsType6 parent;
			private int nIndex;
			internal QualifierEnumerator(RefillsType6 par)
			{
				parent = par;
				// -1 marks the position before the first item, which is why MoveNext must be
				// called before Current.
				nIndex = -1;
			}
			internal QualifierType11 Current {
				get {
					// Re-reads the DOM on every access and builds a new QualifierType11 each time.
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
				// Compared against the live count. With one Qualifier, the first call moves to 0
				// and returns true, and the second moves to 1 and returns false. If child 0 of two
				// is removed while positioned at index 0, the next call sees 1 < 1 and the
				// remaining child is never visited.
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
			// Value is optional and single, with min 0 and max 1. HasValue2 tells whether one is
			// present before Value2 or GetValue2 is read.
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
				// Every Value2 member works on child elements named Value.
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
			// Same pattern as GetQualifierAt, wrapping the index-th Value element in a new n__2M.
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
			// A null cursor throws here, just as it does for Qualifier.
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
			// A value that reports IsNull adds nothing and returns null, as in AddQualifier.
			if (!newValue.IsNull())
				return AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());
			return null;
		}
		internal void InsertValue2At(n__2M newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
		}
		internal void ReplaceValue2At(n__2M newValue,int index) {
			// Like ReplaceQualifierAt, this writes ToString() with no IsNull test.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
		}
		
		//  Value2 collection
		internal Value2Collection MyValue2s=new Value2Collection();
		
		internal class Value2Collection : IEnumerable
		{
			private RefillsType6 parent;
			internal RefillsType6 Parent {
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
				// A new enumerator on each call, starting before the first Value.
				return new Value2Enumerator(parent);
			}
		}
		
		//  Value2 Enumerator
		internal class Value2Enumerator : System.Collections.IEnumerator
		{
			private readonly RefillsType6 parent;
			private int nIndex;
			internal Value2Enumerator(RefillsType6 par)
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
				// Checked against the live count, so with no Value child the first MoveNext
				// returns false at once.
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
