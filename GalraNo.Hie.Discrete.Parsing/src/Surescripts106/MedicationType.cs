/*
 * Wraps one XML DOM node and gives typed access to its twenty-one child elements, each looked up
 * by node kind, one fixed message namespace and a local name. Every child kind gets the same set
 * of members: a cursor walk, index-based get, add, insert, replace and remove, a live count,
 * static bounds, and a nested collection whose enumerator reads back through this object.
 * Text-valued children are read into small value types and written back as ToString text.
 * Structured children come back as wrappers around their own DOM node. All four constructors call
 * SetCollectionParents so the collections can enumerate, and AdjustPrefix walks every child kind,
 * recursing into the structured ones.
 */
using System;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {

	// Medication Data
	// XSD Type: MedicationType

	internal class MedicationType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{









		/// <summary>
		/// Begins a cursor walk over the DrugDescription children. Continue with
		/// GetAdvancedDrugDescriptionCursor and stop once the cursor is null, the same loop shape
		/// AdjustPrefix uses, because reading a null cursor throws.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDrugDescriptionCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription" );
		}

		/// <summary>
		/// Steps from curNode to the next DrugDescription match. Pass it a node from the start call
		/// or from an earlier advance for the same name, as AdjustPrefix does.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedDrugDescriptionCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode);
		}

		/// <summary>
		/// Builds the value from XmlNode.InnerText, which joins the text of the node and all its
		/// descendants. The index path in GetDrugDescriptionAt reads through GetDomNodeValue
		/// instead, and both paths feed the an__105M constructor.
		/// </summary>
		internal an__105M GetDrugDescriptionValueAtCursor(System.Xml.XmlNode curNode)
		{
			// A null cursor means the walk has already passed the last match. It becomes an
			// XmlException with the message Out of range instead of a NullReferenceException
			// further in.
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new an__105M(curNode.InnerText);
		}




		/// <summary>
		/// Holds no items of its own: each step of an enumeration reads from parent, so it reflects
		/// the DOM as it is at that moment. SetCollectionParents sets parent from every
		/// constructor; if parent were left null, the first MoveNext would throw
		/// NullReferenceException while reading the count.
		/// </summary>
		internal class DrugDescriptionCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			/// <summary>
			/// Setter only, with no getter. Each enumerator copies parent when it is created, so a
			/// later assignment affects only enumerators made after it.
			/// </summary>
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			/// <summary>
			/// Explicit IEnumerable implementation. The cast is an upcast, since
			/// DrugDescriptionEnumerator implements IEnumerator, so it cannot fail.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			/// <summary>
			/// Returns a new enumerator on every call, positioned before the first item, so nested
			/// or repeated loops never share a position.
			/// </summary>
			internal DrugDescriptionEnumerator GetEnumerator() {
				return new DrugDescriptionEnumerator(parent);
			}
		}

		/// <summary>
		/// Keeps only a position and asks parent for the count and the item on every call. Nothing
		/// detects edits made to the children while a loop is running.
		/// </summary>
		internal class DrugDescriptionEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			/// <summary>
			/// Zero-based position among the DrugDescription children. The constructor and Reset
			/// set it to -1, which means before the first item.
			/// </summary>
			private int	nIndex;
			internal DrugDescriptionEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// No range check. Before the first MoveNext this asks GetDrugDescriptionAt for index
			/// -1, and after MoveNext has returned false it asks for the index equal to the count,
			/// so the result in those states depends on GetDomChildAt.
			/// </summary>
			internal an__105M Current {
				get {
					return(parent.GetDrugDescriptionAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// Advances first, then compares with a count read fresh from the DOM. With one
			/// DrugDescription, the first call makes 0 and 0 &lt; 1 is true; the second makes 1 and
			/// 1 &lt; 1 is false. Removing a child mid-loop lowers the count and ends the loop
			/// sooner.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DrugDescriptionCount);
			}

			/// <summary>
			/// The non-generic Current returns the typed Current as object, so each read builds a
			/// new an__105M from the DOM.
			/// </summary>
			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// DrugDescription is the only child here with a minimum of one, and its maximum is also
		/// one. The Add and Insert members never read these bounds, so a caller that must keep to
		/// them checks DrugDescriptionCount first.
		/// </summary>
		internal static int DrugDescriptionMinCount {
			get { return 1; }
		}
	
		internal static int DrugDescriptionMaxCount {
			get { return 1; }
		}

		/// <summary>
		/// Counted from the DOM on every access, never cached. It runs the same query as
		/// GetDrugDescriptionCount.
		/// </summary>
		internal int DrugDescriptionCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription" ); }
		}

		/// <summary>
		/// Shorthand for index 0, the single expected value when the document meets the minimum of
		/// one. When no DrugDescription is present, the result depends on GetDomChildAt.
		/// </summary>
		internal an__105M DrugDescription {
			get { return GetDrugDescriptionAt(0); }
		}

		/// <summary>
		/// Method forms of the static bound properties, returning the same constants.
		/// </summary>
		internal static int GetDrugDescriptionMinCount() {
			return DrugDescriptionMinCount;
		}
	
		internal static int GetDrugDescriptionMaxCount() {
			return DrugDescriptionMaxCount;
		}

		internal int GetDrugDescriptionCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription" );
		}

		/// <summary>
		/// Presence test on the same kind, namespace and name that the count uses.
		/// </summary>
		internal bool HasDrugDescription() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription" );
		}

		/// <summary>
		/// Returns a default an__105M with no DOM node behind it. Nothing enters the tree until the
		/// value is passed to AddDrugDescription, InsertDrugDescriptionAt or
		/// ReplaceDrugDescriptionAt, which store its ToString text.
		/// </summary>
		internal an__105M NewDrugDescription() {
			return new an__105M();
		}

		/// <summary>
		/// Index path: finds the index-th DrugDescription child, takes its value through
		/// GetDomNodeValue and builds a new an__105M from it. The enumerator pairs this getter with
		/// DrugDescriptionCount, so both must count the same children.
		/// </summary>
		internal an__105M GetDrugDescriptionAt(int index) {
			return new an__105M(GetDomNodeValue(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index)));
		}

		/// <summary>
		/// Same as the DrugDescription property: both read index 0.
		/// </summary>
		internal an__105M GetDrugDescription() {
			return GetDrugDescriptionAt(0);
		}

		/// <summary>
		/// Removes the index-th DrugDescription, counted the same way as in GetDrugDescriptionAt.
		/// </summary>
		internal void RemoveDrugDescriptionAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index );
		}

		/// <summary>
		/// Removes index 0 once. With a maximum of one, that is the whole element in a document
		/// that keeps the bound. If two DrugDescription children were present, the second would
		/// remain.
		/// </summary>
		internal void RemoveDrugDescription() {
			RemoveDrugDescriptionAt(0);
		}

		/// <summary>
		/// Writes only a value whose IsNull is false: its ToString text becomes a new
		/// DrugDescription child, and the node from AppendDomChild is returned. A null-valued
		/// an__105M leaves the tree untouched and returns null. A null reference throws
		/// NullReferenceException at the IsNull call.
		/// </summary>
		internal System.Xml.XmlNode AddDrugDescription(an__105M newValue) {
			if (!newValue.IsNull())
				return AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", newValue.ToString());

			return null;
		}

		/// <summary>
		/// Applies the same IsNull rule as AddDrugDescription, but with no return value a skipped
		/// insert gives no sign.
		/// </summary>
		internal void InsertDrugDescriptionAt(an__105M newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString());
		}

		/// <summary>
		/// Unlike Add and Insert, there is no IsNull test here, so the ToString text of whatever
		/// value is passed is written at index.
		/// </summary>
		internal void ReplaceDrugDescriptionAt(an__105M newValue, int index) {
			ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", index, newValue.ToString()
);
		}




		/// <summary>
		/// Cursor start for DrugCoded. Unlike the text-valued children, reading this cursor wraps
		/// the node itself.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDrugCodedCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded" );
		}

		/// <summary>
		/// Advances from curNode to the next DrugCoded match. A null result ends the walk.
		/// </summary>
		internal System.Xml.XmlNode GetAdvancedDrugCodedCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode);
		}

		/// <summary>
		/// Returns a DrugCodedType built around the node at the cursor, not a copy of its text.
		/// </summary>
		internal DrugCodedType GetDrugCodedValueAtCursor(System.Xml.XmlNode curNode)
		{
			// Throws the same Out of range XmlException as the other cursor readers once the walk
			// has ended.
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DrugCodedType(curNode);
		}




		/// <summary>
		/// Enumerable view over the DrugCoded children. Like every collection here, it depends on
		/// SetCollectionParents having set parent.
		/// </summary>
		internal class DrugCodedCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal DrugCodedEnumerator GetEnumerator() {
				return new DrugCodedEnumerator(parent);
			}
		}

		/// <summary>
		/// Index enumerator over DrugCoded. Each read of Current wraps the node at nIndex in a new
		/// DrugCodedType, so two reads give two distinct wrapper objects.
		/// </summary>
		internal class DrugCodedEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal DrugCodedEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal DrugCodedType Current {
				get {
					return(parent.GetDrugCodedAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// With no DrugCoded child, the first call compares 0 &lt; 0 and returns false, so a
			/// loop body never runs when the optional element is absent.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DrugCodedCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// DrugCoded is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int DrugCodedMinCount {
			get { return 0; }
		}
	
		internal static int DrugCodedMaxCount {
			get { return 1; }
		}

		internal int DrugCodedCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded" ); }
		}

		/// <summary>
		/// Shorthand for index 0. The element is optional, so test HasDrugCoded first; when none is
		/// present, the result depends on GetDomChildAt.
		/// </summary>
		internal DrugCodedType DrugCoded {
			get { return GetDrugCodedAt(0); }
		}

		internal static int GetDrugCodedMinCount() {
			return DrugCodedMinCount;
		}
	
		internal static int GetDrugCodedMaxCount() {
			return DrugCodedMaxCount;
		}

		internal int GetDrugCodedCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded" );
		}

		internal bool HasDrugCoded() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded" );
		}

		/// <summary>
		/// Creates a detached DrugCoded element in the message namespace, owned by the same
		/// XmlDocument as this node, and wraps it. It joins the tree only when passed to
		/// AddDrugCoded, InsertDrugCodedAt or ReplaceDrugCodedAt. Reading domNode.OwnerDocument
		/// requires domNode to belong to a document, because an XmlDocument reports a null owner.
		/// </summary>
		internal DrugCodedType NewDrugCoded() {
			return new DrugCodedType(
				domNode.OwnerDocument.CreateElement(
					"DrugCoded", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th DrugCoded node directly; no text is copied.
		/// </summary>
		internal DrugCodedType GetDrugCodedAt(int index) {
			return new DrugCodedType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index));
		}

		internal DrugCodedType GetDrugCoded() {
			return GetDrugCodedAt(0);
		}

		internal void RemoveDrugCodedAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", index );
		}

		/// <summary>
		/// Removes the first DrugCoded only, which covers the single allowed occurrence.
		/// </summary>
		internal void RemoveDrugCoded() {
			RemoveDrugCodedAt(0);
		}

		/// <summary>
		/// Passes the wrapper to AppendDomElement with the namespace and name. Structured children
		/// have no IsNull test, so every call reaches the base helper.
		/// </summary>
		internal System.Xml.XmlNode AddDrugCoded(DrugCodedType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "DrugCoded", newValue);
		}

		internal void InsertDrugCodedAt(DrugCodedType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}

		/// <summary>
		/// Replaces through ReplaceDomElementAt with the wrapper, not through text as the
		/// text-valued children do.
		/// </summary>
		internal void ReplaceDrugCodedAt(DrugCodedType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "DrugCoded", index, newValue);
		}




		/// <summary>
		/// Cursor start for Quantity, a structured child read through QuantityType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingQuantityCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity" );
		}

		internal System.Xml.XmlNode GetAdvancedQuantityCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a QuantityType. A null cursor throws XmlException, so check the
		/// cursor for null before reading.
		/// </summary>
		internal QuantityType GetQuantityValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new QuantityType(curNode);
		}




		/// <summary>
		/// Enumerable view over the Quantity children, bound to parent by SetCollectionParents.
		/// </summary>
		internal class QuantityCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal QuantityEnumerator GetEnumerator() {
				return new QuantityEnumerator(parent);
			}
		}

		internal class QuantityEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal QuantityEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal QuantityType Current {
				get {
					return(parent.GetQuantityAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads QuantityCount on each step, so a Quantity added during a loop is picked up
			/// because the count grows.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.QuantityCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// Quantity is optional and appears at most once. AddQuantity does not read these values.
		/// </summary>
		internal static int QuantityMinCount {
			get { return 0; }
		}
	
		internal static int QuantityMaxCount {
			get { return 1; }
		}

		internal int QuantityCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity" ); }
		}

		internal QuantityType Quantity {
			get { return GetQuantityAt(0); }
		}

		internal static int GetQuantityMinCount() {
			return QuantityMinCount;
		}
	
		internal static int GetQuantityMaxCount() {
			return QuantityMaxCount;
		}

		internal int GetQuantityCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity" );
		}

		internal bool HasQuantity() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity" );
		}

		/// <summary>
		/// Creates a detached Quantity element in this node's document and wraps it, so it can be
		/// filled in before AddQuantity or InsertQuantityAt places it.
		/// </summary>
		internal QuantityType NewQuantity() {
			return new QuantityType(
				domNode.OwnerDocument.CreateElement(
					"Quantity", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th Quantity node, so the wrapper works on that element in place.
		/// </summary>
		internal QuantityType GetQuantityAt(int index) {
			return new QuantityType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index));
		}

		internal QuantityType GetQuantity() {
			return GetQuantityAt(0);
		}

		internal void RemoveQuantityAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", index );
		}

		/// <summary>
		/// Removes once at index 0. If a second Quantity were present, it would stay.
		/// </summary>
		internal void RemoveQuantity() {
			RemoveQuantityAt(0);
		}

		/// <summary>
		/// There is no null-value guard for structured values; the wrapper goes straight to
		/// AppendDomElement.
		/// </summary>
		internal System.Xml.XmlNode AddQuantity(QuantityType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "Quantity", newValue);
		}

		internal void InsertQuantityAt(QuantityType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}

		internal void ReplaceQuantityAt(QuantityType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "Quantity", index, newValue);
		}




		/// <summary>
		/// Cursor start for DaysSupply, a text-valued child read into n__3M.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDaysSupplyCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply" );
		}

		internal System.Xml.XmlNode GetAdvancedDaysSupplyCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode);
		}

		/// <summary>
		/// Builds an n__3M from the cursor node's InnerText. A null cursor throws XmlException.
		/// </summary>
		internal n__3M GetDaysSupplyValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new n__3M(curNode.InnerText);
		}




		/// <summary>
		/// Enumerable over the DaysSupply values. Each item is an n__3M built from text, not a node
		/// wrapper.
		/// </summary>
		internal class DaysSupplyCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal DaysSupplyEnumerator GetEnumerator() {
				return new DaysSupplyEnumerator(parent);
			}
		}

		internal class DaysSupplyEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal DaysSupplyEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new n__3M from the DOM on every read, so reading the same position twice
			/// repeats the lookup.
			/// </summary>
			internal n__3M Current {
				get {
					return(parent.GetDaysSupplyAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DaysSupplyCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// DaysSupply is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int DaysSupplyMinCount {
			get { return 0; }
		}
	
		internal static int DaysSupplyMaxCount {
			get { return 1; }
		}

		internal int DaysSupplyCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply" ); }
		}

		internal n__3M DaysSupply {
			get { return GetDaysSupplyAt(0); }
		}

		internal static int GetDaysSupplyMinCount() {
			return DaysSupplyMinCount;
		}
	
		internal static int GetDaysSupplyMaxCount() {
			return DaysSupplyMaxCount;
		}

		internal int GetDaysSupplyCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply" );
		}

		internal bool HasDaysSupply() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply" );
		}

		/// <summary>
		/// Returns a default n__3M with no node. It becomes a DaysSupply child only through
		/// AddDaysSupply, InsertDaysSupplyAt or ReplaceDaysSupplyAt.
		/// </summary>
		internal n__3M NewDaysSupply() {
			return new n__3M();
		}

		/// <summary>
		/// Index path: takes GetDomNodeValue of the index-th DaysSupply child and builds an n__3M
		/// from it; the cursor path reads InnerText instead.
		/// </summary>
		internal n__3M GetDaysSupplyAt(int index) {
			return new n__3M(GetDomNodeValue(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index)));
		}

		internal n__3M GetDaysSupply() {
			return GetDaysSupplyAt(0);
		}

		internal void RemoveDaysSupplyAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index );
		}

		/// <summary>
		/// Removes index 0 only. A duplicate DaysSupply, if present, remains.
		/// </summary>
		internal void RemoveDaysSupply() {
			RemoveDaysSupplyAt(0);
		}

		/// <summary>
		/// Appends the ToString text only when IsNull is false. Otherwise it returns null and adds
		/// no child.
		/// </summary>
		internal System.Xml.XmlNode AddDaysSupply(n__3M newValue) {
			if (!newValue.IsNull())
				return AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", newValue.ToString());

			return null;
		}

		/// <summary>
		/// Skips a null-valued n__3M without any sign to the caller.
		/// </summary>
		internal void InsertDaysSupplyAt(n__3M newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull test here, so the ToString text is written even for a null-valued
		/// n__3M.
		/// </summary>
		internal void ReplaceDaysSupplyAt(n__3M newValue, int index) {
			ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", index, newValue.ToString()
);
		}




		/// <summary>
		/// Cursor start for Directions, a text-valued child read into an__140.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDirectionsCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions" );
		}

		internal System.Xml.XmlNode GetAdvancedDirectionsCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode);
		}

		/// <summary>
		/// Builds an an__140 from the cursor node's InnerText. A null cursor throws XmlException.
		/// </summary>
		internal an__140 GetDirectionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new an__140(curNode.InnerText);
		}




		/// <summary>
		/// Enumerable over the Directions values, bound to parent in SetCollectionParents.
		/// </summary>
		internal class DirectionsCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal DirectionsEnumerator GetEnumerator() {
				return new DirectionsEnumerator(parent);
			}
		}

		internal class DirectionsEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal DirectionsEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal an__140 Current {
				get {
					return(parent.GetDirectionsAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// With one Directions child, this returns true once for index 0 and then false at
			/// index 1.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DirectionsCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// Directions is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int DirectionsMinCount {
			get { return 0; }
		}
	
		internal static int DirectionsMaxCount {
			get { return 1; }
		}

		internal int DirectionsCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions" ); }
		}

		internal an__140 Directions {
			get { return GetDirectionsAt(0); }
		}

		internal static int GetDirectionsMinCount() {
			return DirectionsMinCount;
		}
	
		internal static int GetDirectionsMaxCount() {
			return DirectionsMaxCount;
		}

		internal int GetDirectionsCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions" );
		}

		internal bool HasDirections() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions" );
		}

		/// <summary>
		/// Returns a default an__140 with no node. Nothing reaches the tree until it is added,
		/// inserted or used in a replace.
		/// </summary>
		internal an__140 NewDirections() {
			return new an__140();
		}

		/// <summary>
		/// Index path for Directions: GetDomNodeValue of the index-th child goes into a new
		/// an__140.
		/// </summary>
		internal an__140 GetDirectionsAt(int index) {
			return new an__140(GetDomNodeValue(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index)));
		}

		internal an__140 GetDirections() {
			return GetDirectionsAt(0);
		}

		internal void RemoveDirectionsAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index );
		}

		/// <summary>
		/// Removes the first Directions only.
		/// </summary>
		internal void RemoveDirections() {
			RemoveDirectionsAt(0);
		}

		/// <summary>
		/// IsNull decides between appending the ToString text and returning null with no change to
		/// the tree.
		/// </summary>
		internal System.Xml.XmlNode AddDirections(an__140 newValue) {
			if (!newValue.IsNull())
				return AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", newValue.ToString());

			return null;
		}

		/// <summary>
		/// Skips a null-valued an__140 without any sign.
		/// </summary>
		internal void InsertDirectionsAt(an__140 newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString());
		}

		/// <summary>
		/// Writes the ToString text without the IsNull test that Add and Insert apply.
		/// </summary>
		internal void ReplaceDirectionsAt(an__140 newValue, int index) {
			ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", index, newValue.ToString()
);
		}




		/// <summary>
		/// Cursor start for Note, a text-valued child read into an__210.
		/// </summary>
		internal System.Xml.XmlNode GetStartingNoteCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note" );
		}

		internal System.Xml.XmlNode GetAdvancedNoteCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode);
		}

		/// <summary>
		/// Reads the Note value from InnerText. A null cursor throws XmlException.
		/// </summary>
		internal an__210 GetNoteValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new an__210(curNode.InnerText);
		}




		/// <summary>
		/// Enumerable view over the Note children. parent must be set before GetEnumerator is used.
		/// </summary>
		internal class NoteCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal NoteEnumerator GetEnumerator() {
				return new NoteEnumerator(parent);
			}
		}

		internal class NoteEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal NoteEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal an__210 Current {
				get {
					return(parent.GetNoteAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// With no Note children, 0 &lt; 0 fails on the first call. With one Note, the first
			/// call returns true and the second returns false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.NoteCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// Note is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int NoteMinCount {
			get { return 0; }
		}
	
		internal static int NoteMaxCount {
			get { return 1; }
		}

		internal int NoteCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note" ); }
		}

		internal an__210 Note {
			get { return GetNoteAt(0); }
		}

		internal static int GetNoteMinCount() {
			return NoteMinCount;
		}
	
		internal static int GetNoteMaxCount() {
			return NoteMaxCount;
		}

		internal int GetNoteCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note" );
		}

		internal bool HasNote() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note" );
		}

		/// <summary>
		/// Returns a default an__210 with no node behind it.
		/// </summary>
		internal an__210 NewNote() {
			return new an__210();
		}

		/// <summary>
		/// Reads the index-th Note through GetDomNodeValue into a new an__210.
		/// </summary>
		internal an__210 GetNoteAt(int index) {
			return new an__210(GetDomNodeValue(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index)));
		}

		internal an__210 GetNote() {
			return GetNoteAt(0);
		}

		internal void RemoveNoteAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index );
		}

		/// <summary>
		/// Removes index 0 only. A duplicate Note, if present, remains.
		/// </summary>
		internal void RemoveNote() {
			RemoveNoteAt(0);
		}

		/// <summary>
		/// Appends the ToString text when IsNull is false. Otherwise it returns null and leaves the
		/// tree as it was.
		/// </summary>
		internal System.Xml.XmlNode AddNote(an__210 newValue) {
			if (!newValue.IsNull())
				return AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", newValue.ToString());

			return null;
		}

		internal void InsertNoteAt(an__210 newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull test here, so the ToString text is written as is.
		/// </summary>
		internal void ReplaceNoteAt(an__210 newValue, int index) {
			ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", index, newValue.ToString()
);
		}




		/// <summary>
		/// Cursor start for Refills, a structured child wrapped in RefillsType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingRefillsCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills" );
		}

		internal System.Xml.XmlNode GetAdvancedRefillsCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a RefillsType. A null cursor throws XmlException.
		/// </summary>
		internal RefillsType GetRefillsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new RefillsType(curNode);
		}




		/// <summary>
		/// Enumerable over the Refills children, yielding RefillsType wrappers.
		/// </summary>
		internal class RefillsCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal RefillsEnumerator GetEnumerator() {
				return new RefillsEnumerator(parent);
			}
		}

		internal class RefillsEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal RefillsEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal RefillsType Current {
				get {
					return(parent.GetRefillsAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.RefillsCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// Refills is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int RefillsMinCount {
			get { return 0; }
		}
	
		internal static int RefillsMaxCount {
			get { return 1; }
		}

		internal int RefillsCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills" ); }
		}

		internal RefillsType Refills {
			get { return GetRefillsAt(0); }
		}

		internal static int GetRefillsMinCount() {
			return RefillsMinCount;
		}
	
		internal static int GetRefillsMaxCount() {
			return RefillsMaxCount;
		}

		internal int GetRefillsCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills" );
		}

		internal bool HasRefills() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills" );
		}

		/// <summary>
		/// Creates a detached Refills element in the message namespace and in this node's document.
		/// It is not in the tree until it is added, inserted or used to replace.
		/// </summary>
		internal RefillsType NewRefills() {
			return new RefillsType(
				domNode.OwnerDocument.CreateElement(
					"Refills", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th Refills node directly.
		/// </summary>
		internal RefillsType GetRefillsAt(int index) {
			return new RefillsType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index));
		}

		internal RefillsType GetRefills() {
			return GetRefillsAt(0);
		}

		internal void RemoveRefillsAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", index );
		}

		/// <summary>
		/// Removes index 0 once, covering the single allowed Refills.
		/// </summary>
		internal void RemoveRefills() {
			RemoveRefillsAt(0);
		}

		/// <summary>
		/// Appends through AppendDomElement with the wrapper. Structured children have no
		/// null-value guard.
		/// </summary>
		internal System.Xml.XmlNode AddRefills(RefillsType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "Refills", newValue);
		}

		internal void InsertRefillsAt(RefillsType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "Refills", index, newValue);
		}

		/// <summary>
		/// Replaces through ReplaceDomElementAt with the wrapper, not through ToString text.
		/// </summary>
		internal void ReplaceRefillsAt(RefillsType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "Refills", index, newValue);
		}




		/// <summary>
		/// Cursor start for Substitutions, a text-valued child read into SubstitutionsType3.
		/// </summary>
		internal System.Xml.XmlNode GetStartingSubstitutionsCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions" );
		}

		internal System.Xml.XmlNode GetAdvancedSubstitutionsCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode);
		}

		/// <summary>
		/// Builds a SubstitutionsType3 from the cursor node's InnerText. A null cursor throws
		/// XmlException.
		/// </summary>
		internal SubstitutionsType3 GetSubstitutionsValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new SubstitutionsType3(curNode.InnerText);
		}




		/// <summary>
		/// Enumerable over the Substitutions values, each built from text.
		/// </summary>
		internal class SubstitutionsCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal SubstitutionsEnumerator GetEnumerator() {
				return new SubstitutionsEnumerator(parent);
			}
		}

		internal class SubstitutionsEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal SubstitutionsEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal SubstitutionsType3 Current {
				get {
					return(parent.GetSubstitutionsAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.SubstitutionsCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// Substitutions is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int SubstitutionsMinCount {
			get { return 0; }
		}
	
		internal static int SubstitutionsMaxCount {
			get { return 1; }
		}

		internal int SubstitutionsCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions" ); }
		}

		internal SubstitutionsType3 Substitutions {
			get { return GetSubstitutionsAt(0); }
		}

		internal static int GetSubstitutionsMinCount() {
			return SubstitutionsMinCount;
		}
	
		internal static int GetSubstitutionsMaxCount() {
			return SubstitutionsMaxCount;
		}

		internal int GetSubstitutionsCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions" );
		}

		internal bool HasSubstitutions() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions" );
		}

		/// <summary>
		/// Returns a default SubstitutionsType3 with no DOM node.
		/// </summary>
		internal SubstitutionsType3 NewSubstitutions() {
			return new SubstitutionsType3();
		}

		/// <summary>
		/// Index path: GetDomNodeValue of the index-th Substitutions child goes into a new
		/// SubstitutionsType3.
		/// </summary>
		internal SubstitutionsType3 GetSubstitutionsAt(int index) {
			return new SubstitutionsType3(GetDomNodeValue(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index)));
		}

		internal SubstitutionsType3 GetSubstitutions() {
			return GetSubstitutionsAt(0);
		}

		internal void RemoveSubstitutionsAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index );
		}

		/// <summary>
		/// Removes the first Substitutions only.
		/// </summary>
		internal void RemoveSubstitutions() {
			RemoveSubstitutionsAt(0);
		}

		/// <summary>
		/// Appends the ToString text only when IsNull is false. Otherwise it returns null and adds
		/// nothing.
		/// </summary>
		internal System.Xml.XmlNode AddSubstitutions(SubstitutionsType3 newValue) {
			if (!newValue.IsNull())
				return AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", newValue.ToString());

			return null;
		}

		/// <summary>
		/// Skips a null-valued SubstitutionsType3 without any sign.
		/// </summary>
		internal void InsertSubstitutionsAt(SubstitutionsType3 newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull guard here, so the ToString text of the value is written at index.
		/// </summary>
		internal void ReplaceSubstitutionsAt(SubstitutionsType3 newValue, int index) {
			ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", index, newValue.ToString()
);
		}




		/// <summary>
		/// Cursor start for WrittenDate, the first of seven children that all use DateType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingWrittenDateCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate" );
		}

		internal System.Xml.XmlNode GetAdvancedWrittenDateCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DateType. Seven date children share this type, so only the
		/// element name tells them apart.
		/// </summary>
		internal DateType GetWrittenDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DateType(curNode);
		}




		/// <summary>
		/// Enumerable over the WrittenDate children, yielding DateType wrappers.
		/// </summary>
		internal class WrittenDateCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal WrittenDateEnumerator GetEnumerator() {
				return new WrittenDateEnumerator(parent);
			}
		}

		internal class WrittenDateEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal WrittenDateEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Calls GetWrittenDateAt, not one of the other date getters, so only WrittenDate
			/// elements come out even though the item type is the shared DateType.
			/// </summary>
			internal DateType Current {
				get {
					return(parent.GetWrittenDateAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.WrittenDateCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// WrittenDate is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int WrittenDateMinCount {
			get { return 0; }
		}
	
		internal static int WrittenDateMaxCount {
			get { return 1; }
		}

		internal int WrittenDateCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate" ); }
		}

		internal DateType WrittenDate {
			get { return GetWrittenDateAt(0); }
		}

		internal static int GetWrittenDateMinCount() {
			return WrittenDateMinCount;
		}
	
		internal static int GetWrittenDateMaxCount() {
			return WrittenDateMaxCount;
		}

		internal int GetWrittenDateCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate" );
		}

		internal bool HasWrittenDate() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate" );
		}

		/// <summary>
		/// Creates a detached WrittenDate element and wraps it in a DateType. The element name is
		/// fixed here at creation; the other six date children create their elements under their
		/// own names with the same wrapper type.
		/// </summary>
		internal DateType NewWrittenDate() {
			return new DateType(
				domNode.OwnerDocument.CreateElement(
					"WrittenDate", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th WrittenDate node directly.
		/// </summary>
		internal DateType GetWrittenDateAt(int index) {
			return new DateType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index));
		}

		internal DateType GetWrittenDate() {
			return GetWrittenDateAt(0);
		}

		internal void RemoveWrittenDateAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", index );
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemoveWrittenDate() {
			RemoveWrittenDateAt(0);
		}

		/// <summary>
		/// Passes the DateType wrapper to AppendDomElement under the WrittenDate name.
		/// </summary>
		internal System.Xml.XmlNode AddWrittenDate(DateType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "WrittenDate", newValue);
		}

		internal void InsertWrittenDateAt(DateType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}

		internal void ReplaceWrittenDateAt(DateType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "WrittenDate", index, newValue);
		}




		/// <summary>
		/// Cursor start for LastFillDate, a child read through DateType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingLastFillDateCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate" );
		}

		internal System.Xml.XmlNode GetAdvancedLastFillDateCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DateType. A null cursor throws XmlException.
		/// </summary>
		internal DateType GetLastFillDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DateType(curNode);
		}




		/// <summary>
		/// Enumerable over the LastFillDate children, bound to parent by SetCollectionParents.
		/// </summary>
		internal class LastFillDateCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal LastFillDateEnumerator GetEnumerator() {
				return new LastFillDateEnumerator(parent);
			}
		}

		internal class LastFillDateEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal LastFillDateEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal DateType Current {
				get {
					return(parent.GetLastFillDateAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads LastFillDateCount each step; with none present, the first call returns
			/// false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.LastFillDateCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// LastFillDate is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int LastFillDateMinCount {
			get { return 0; }
		}
	
		internal static int LastFillDateMaxCount {
			get { return 1; }
		}

		internal int LastFillDateCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate" ); }
		}

		internal DateType LastFillDate {
			get { return GetLastFillDateAt(0); }
		}

		internal static int GetLastFillDateMinCount() {
			return LastFillDateMinCount;
		}
	
		internal static int GetLastFillDateMaxCount() {
			return LastFillDateMaxCount;
		}

		internal int GetLastFillDateCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate" );
		}

		internal bool HasLastFillDate() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate" );
		}

		/// <summary>
		/// Creates a detached LastFillDate element in this node's document and wraps it in a
		/// DateType.
		/// </summary>
		internal DateType NewLastFillDate() {
			return new DateType(
				domNode.OwnerDocument.CreateElement(
					"LastFillDate", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th LastFillDate node directly.
		/// </summary>
		internal DateType GetLastFillDateAt(int index) {
			return new DateType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index));
		}

		internal DateType GetLastFillDate() {
			return GetLastFillDateAt(0);
		}

		internal void RemoveLastFillDateAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", index );
		}

		/// <summary>
		/// Removes the first LastFillDate only.
		/// </summary>
		internal void RemoveLastFillDate() {
			RemoveLastFillDateAt(0);
		}

		/// <summary>
		/// Appends the DateType wrapper under the LastFillDate name. The wrapper type alone does
		/// not fix which date element is written.
		/// </summary>
		internal System.Xml.XmlNode AddLastFillDate(DateType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "LastFillDate", newValue);
		}

		internal void InsertLastFillDateAt(DateType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}

		internal void ReplaceLastFillDateAt(DateType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "LastFillDate", index, newValue);
		}




		/// <summary>
		/// Cursor start for ExpirationDate, a child read through DateType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingExpirationDateCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate" );
		}

		internal System.Xml.XmlNode GetAdvancedExpirationDateCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DateType. A null cursor throws XmlException.
		/// </summary>
		internal DateType GetExpirationDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DateType(curNode);
		}




		/// <summary>
		/// Enumerable over the ExpirationDate children.
		/// </summary>
		internal class ExpirationDateCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal ExpirationDateEnumerator GetEnumerator() {
				return new ExpirationDateEnumerator(parent);
			}
		}

		internal class ExpirationDateEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal ExpirationDateEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal DateType Current {
				get {
					return(parent.GetExpirationDateAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// Advances, then compares with the live ExpirationDate count: 0 &lt; 1 is true for a
			/// single element, then 1 &lt; 1 is false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.ExpirationDateCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// ExpirationDate is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int ExpirationDateMinCount {
			get { return 0; }
		}
	
		internal static int ExpirationDateMaxCount {
			get { return 1; }
		}

		internal int ExpirationDateCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate" ); }
		}

		internal DateType ExpirationDate {
			get { return GetExpirationDateAt(0); }
		}

		internal static int GetExpirationDateMinCount() {
			return ExpirationDateMinCount;
		}
	
		internal static int GetExpirationDateMaxCount() {
			return ExpirationDateMaxCount;
		}

		internal int GetExpirationDateCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate" );
		}

		internal bool HasExpirationDate() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate" );
		}

		/// <summary>
		/// Creates a detached ExpirationDate element and wraps it in a DateType.
		/// </summary>
		internal DateType NewExpirationDate() {
			return new DateType(
				domNode.OwnerDocument.CreateElement(
					"ExpirationDate", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th ExpirationDate node.
		/// </summary>
		internal DateType GetExpirationDateAt(int index) {
			return new DateType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index));
		}

		internal DateType GetExpirationDate() {
			return GetExpirationDateAt(0);
		}

		internal void RemoveExpirationDateAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", index );
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemoveExpirationDate() {
			RemoveExpirationDateAt(0);
		}

		internal System.Xml.XmlNode AddExpirationDate(DateType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "ExpirationDate", newValue);
		}

		internal void InsertExpirationDateAt(DateType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}

		internal void ReplaceExpirationDateAt(DateType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "ExpirationDate", index, newValue);
		}




		/// <summary>
		/// Cursor start for EffectiveDate, a child read through DateType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingEffectiveDateCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate" );
		}

		internal System.Xml.XmlNode GetAdvancedEffectiveDateCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DateType. A null cursor throws XmlException.
		/// </summary>
		internal DateType GetEffectiveDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DateType(curNode);
		}




		/// <summary>
		/// Enumerable over the EffectiveDate children.
		/// </summary>
		internal class EffectiveDateCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal EffectiveDateEnumerator GetEnumerator() {
				return new EffectiveDateEnumerator(parent);
			}
		}

		internal class EffectiveDateEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal EffectiveDateEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new DateType wrapper around the node at nIndex on every read.
			/// </summary>
			internal DateType Current {
				get {
					return(parent.GetEffectiveDateAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.EffectiveDateCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// EffectiveDate is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int EffectiveDateMinCount {
			get { return 0; }
		}
	
		internal static int EffectiveDateMaxCount {
			get { return 1; }
		}

		internal int EffectiveDateCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate" ); }
		}

		internal DateType EffectiveDate {
			get { return GetEffectiveDateAt(0); }
		}

		internal static int GetEffectiveDateMinCount() {
			return EffectiveDateMinCount;
		}
	
		internal static int GetEffectiveDateMaxCount() {
			return EffectiveDateMaxCount;
		}

		internal int GetEffectiveDateCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate" );
		}

		internal bool HasEffectiveDate() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate" );
		}

		/// <summary>
		/// Creates a detached EffectiveDate element in this node's document and wraps it in a
		/// DateType.
		/// </summary>
		internal DateType NewEffectiveDate() {
			return new DateType(
				domNode.OwnerDocument.CreateElement(
					"EffectiveDate", 
					"http://www.surescripts.com/messaging"));
		}

		internal DateType GetEffectiveDateAt(int index) {
			return new DateType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index));
		}

		internal DateType GetEffectiveDate() {
			return GetEffectiveDateAt(0);
		}

		internal void RemoveEffectiveDateAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", index );
		}

		/// <summary>
		/// Removes the first EffectiveDate only.
		/// </summary>
		internal void RemoveEffectiveDate() {
			RemoveEffectiveDateAt(0);
		}

		/// <summary>
		/// Appends the wrapper under the EffectiveDate name through AppendDomElement.
		/// </summary>
		internal System.Xml.XmlNode AddEffectiveDate(DateType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "EffectiveDate", newValue);
		}

		internal void InsertEffectiveDateAt(DateType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}

		internal void ReplaceEffectiveDateAt(DateType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "EffectiveDate", index, newValue);
		}




		/// <summary>
		/// Cursor start for PeriodEnd, a child read through DateType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingPeriodEndCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd" );
		}

		internal System.Xml.XmlNode GetAdvancedPeriodEndCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DateType. A null cursor throws XmlException.
		/// </summary>
		internal DateType GetPeriodEndValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DateType(curNode);
		}




		/// <summary>
		/// Enumerable over the PeriodEnd children.
		/// </summary>
		internal class PeriodEndCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal PeriodEndEnumerator GetEnumerator() {
				return new PeriodEndEnumerator(parent);
			}
		}

		internal class PeriodEndEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal PeriodEndEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal DateType Current {
				get {
					return(parent.GetPeriodEndAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// With no PeriodEnd present, this returns false on the first call.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.PeriodEndCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// PeriodEnd is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int PeriodEndMinCount {
			get { return 0; }
		}
	
		internal static int PeriodEndMaxCount {
			get { return 1; }
		}

		internal int PeriodEndCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd" ); }
		}

		internal DateType PeriodEnd {
			get { return GetPeriodEndAt(0); }
		}

		internal static int GetPeriodEndMinCount() {
			return PeriodEndMinCount;
		}
	
		internal static int GetPeriodEndMaxCount() {
			return PeriodEndMaxCount;
		}

		internal int GetPeriodEndCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd" );
		}

		internal bool HasPeriodEnd() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd" );
		}

		/// <summary>
		/// Creates a detached PeriodEnd element and wraps it in a DateType.
		/// </summary>
		internal DateType NewPeriodEnd() {
			return new DateType(
				domNode.OwnerDocument.CreateElement(
					"PeriodEnd", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th PeriodEnd node directly.
		/// </summary>
		internal DateType GetPeriodEndAt(int index) {
			return new DateType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index));
		}

		internal DateType GetPeriodEnd() {
			return GetPeriodEndAt(0);
		}

		internal void RemovePeriodEndAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", index );
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemovePeriodEnd() {
			RemovePeriodEndAt(0);
		}

		internal System.Xml.XmlNode AddPeriodEnd(DateType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "PeriodEnd", newValue);
		}

		internal void InsertPeriodEndAt(DateType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}

		internal void ReplacePeriodEndAt(DateType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "PeriodEnd", index, newValue);
		}




		/// <summary>
		/// Cursor start for DeliveredOnDate, a child read through DateType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDeliveredOnDateCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate" );
		}

		internal System.Xml.XmlNode GetAdvancedDeliveredOnDateCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DateType. A null cursor throws XmlException.
		/// </summary>
		internal DateType GetDeliveredOnDateValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DateType(curNode);
		}




		/// <summary>
		/// Enumerable over the DeliveredOnDate children.
		/// </summary>
		internal class DeliveredOnDateCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal DeliveredOnDateEnumerator GetEnumerator() {
				return new DeliveredOnDateEnumerator(parent);
			}
		}

		internal class DeliveredOnDateEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal DeliveredOnDateEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Has no range check; the index is passed as is to GetDeliveredOnDateAt.
			/// </summary>
			internal DateType Current {
				get {
					return(parent.GetDeliveredOnDateAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DeliveredOnDateCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// DeliveredOnDate is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int DeliveredOnDateMinCount {
			get { return 0; }
		}
	
		internal static int DeliveredOnDateMaxCount {
			get { return 1; }
		}

		internal int DeliveredOnDateCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate" ); }
		}

		internal DateType DeliveredOnDate {
			get { return GetDeliveredOnDateAt(0); }
		}

		internal static int GetDeliveredOnDateMinCount() {
			return DeliveredOnDateMinCount;
		}
	
		internal static int GetDeliveredOnDateMaxCount() {
			return DeliveredOnDateMaxCount;
		}

		internal int GetDeliveredOnDateCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate" );
		}

		internal bool HasDeliveredOnDate() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate" );
		}

		/// <summary>
		/// Creates a detached DeliveredOnDate element in this node's document and wraps it in a
		/// DateType.
		/// </summary>
		internal DateType NewDeliveredOnDate() {
			return new DateType(
				domNode.OwnerDocument.CreateElement(
					"DeliveredOnDate", 
					"http://www.surescripts.com/messaging"));
		}

		internal DateType GetDeliveredOnDateAt(int index) {
			return new DateType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index));
		}

		internal DateType GetDeliveredOnDate() {
			return GetDeliveredOnDateAt(0);
		}

		internal void RemoveDeliveredOnDateAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", index );
		}

		/// <summary>
		/// Removes the first DeliveredOnDate only.
		/// </summary>
		internal void RemoveDeliveredOnDate() {
			RemoveDeliveredOnDateAt(0);
		}

		/// <summary>
		/// Appends the wrapper under the DeliveredOnDate name.
		/// </summary>
		internal System.Xml.XmlNode AddDeliveredOnDate(DateType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "DeliveredOnDate", newValue);
		}

		internal void InsertDeliveredOnDateAt(DateType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}

		internal void ReplaceDeliveredOnDateAt(DateType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "DeliveredOnDate", index, newValue);
		}




		/// <summary>
		/// Cursor start for DateValidated, the last of the seven DateType children.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDateValidatedCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated" );
		}

		internal System.Xml.XmlNode GetAdvancedDateValidatedCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DateType. A null cursor throws XmlException.
		/// </summary>
		internal DateType GetDateValidatedValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DateType(curNode);
		}




		/// <summary>
		/// Enumerable over the DateValidated children.
		/// </summary>
		internal class DateValidatedCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal DateValidatedEnumerator GetEnumerator() {
				return new DateValidatedEnumerator(parent);
			}
		}

		internal class DateValidatedEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal DateValidatedEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal DateType Current {
				get {
					return(parent.GetDateValidatedAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// Advances, then tests against the live DateValidated count.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DateValidatedCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// DateValidated is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int DateValidatedMinCount {
			get { return 0; }
		}
	
		internal static int DateValidatedMaxCount {
			get { return 1; }
		}

		internal int DateValidatedCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated" ); }
		}

		internal DateType DateValidated {
			get { return GetDateValidatedAt(0); }
		}

		internal static int GetDateValidatedMinCount() {
			return DateValidatedMinCount;
		}
	
		internal static int GetDateValidatedMaxCount() {
			return DateValidatedMaxCount;
		}

		internal int GetDateValidatedCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated" );
		}

		internal bool HasDateValidated() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated" );
		}

		/// <summary>
		/// Creates a detached DateValidated element and wraps it in a DateType.
		/// </summary>
		internal DateType NewDateValidated() {
			return new DateType(
				domNode.OwnerDocument.CreateElement(
					"DateValidated", 
					"http://www.surescripts.com/messaging"));
		}

		internal DateType GetDateValidatedAt(int index) {
			return new DateType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index));
		}

		internal DateType GetDateValidated() {
			return GetDateValidatedAt(0);
		}

		internal void RemoveDateValidatedAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", index );
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemoveDateValidated() {
			RemoveDateValidatedAt(0);
		}

		internal System.Xml.XmlNode AddDateValidated(DateType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "DateValidated", newValue);
		}

		/// <summary>
		/// Inserts the wrapper at index through InsertDomElementAt, with no null-value guard.
		/// </summary>
		internal void InsertDateValidatedAt(DateType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}

		internal void ReplaceDateValidatedAt(DateType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "DateValidated", index, newValue);
		}




		/// <summary>
		/// Cursor start for Diagnosis, a structured child that may appear up to twice.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDiagnosisCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis" );
		}

		internal System.Xml.XmlNode GetAdvancedDiagnosisCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DiagnosisType2. A null cursor throws XmlException.
		/// </summary>
		internal DiagnosisType2 GetDiagnosisValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DiagnosisType2(curNode);
		}




		/// <summary>
		/// Enumerable over the Diagnosis children. With two present, a loop yields two
		/// DiagnosisType2 wrappers.
		/// </summary>
		internal class DiagnosisCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal DiagnosisEnumerator GetEnumerator() {
				return new DiagnosisEnumerator(parent);
			}
		}

		internal class DiagnosisEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal DiagnosisEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal DiagnosisType2 Current {
				get {
					return(parent.GetDiagnosisAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// With two Diagnosis children, the calls compare 0 &lt; 2 (true), 1 &lt; 2 (true) and
			/// 2 &lt; 2 (false), giving two items.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DiagnosisCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		internal static int DiagnosisMinCount {
			get { return 0; }
		}
	
		/// <summary>
		/// Maximum of two, the only bound of two here. AddDiagnosis does not read it, so a caller
		/// that must respect it checks DiagnosisCount first.
		/// </summary>
		internal static int DiagnosisMaxCount {
			get { return 2; }
		}

		internal int DiagnosisCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis" ); }
		}

		/// <summary>
		/// Returns only the first Diagnosis; use GetDiagnosisAt(1) or the collection to reach the
		/// second.
		/// </summary>
		internal DiagnosisType2 Diagnosis {
			get { return GetDiagnosisAt(0); }
		}

		internal static int GetDiagnosisMinCount() {
			return DiagnosisMinCount;
		}
	
		internal static int GetDiagnosisMaxCount() {
			return DiagnosisMaxCount;
		}

		internal int GetDiagnosisCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis" );
		}

		internal bool HasDiagnosis() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis" );
		}

		/// <summary>
		/// Creates a detached Diagnosis element in this node's document and wraps it in a
		/// DiagnosisType2.
		/// </summary>
		internal DiagnosisType2 NewDiagnosis() {
			return new DiagnosisType2(
				domNode.OwnerDocument.CreateElement(
					"Diagnosis", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th Diagnosis node; valid indexes are 0 up to DiagnosisCount - 1.
		/// </summary>
		internal DiagnosisType2 GetDiagnosisAt(int index) {
			return new DiagnosisType2(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index));
		}

		internal DiagnosisType2 GetDiagnosis() {
			return GetDiagnosisAt(0);
		}

		internal void RemoveDiagnosisAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", index );
		}

		/// <summary>
		/// Unlike the single-occurrence removers, this repeats until HasDiagnosis is false,
		/// removing index 0 each time. With two Diagnosis children and one removed per call, it
		/// makes two passes; with none, it does nothing. Only the four kinds whose maximum is above
		/// one use this loop.
		/// </summary>
		internal void RemoveDiagnosis() {
			while (HasDiagnosis()) {
				RemoveDiagnosisAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapper through AppendDomElement without comparing DiagnosisCount with the
		/// maximum.
		/// </summary>
		internal System.Xml.XmlNode AddDiagnosis(DiagnosisType2 newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "Diagnosis", newValue);
		}

		internal void InsertDiagnosisAt(DiagnosisType2 newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}

		internal void ReplaceDiagnosisAt(DiagnosisType2 newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "Diagnosis", index, newValue);
		}




		/// <summary>
		/// Cursor start for PriorAuthorization, a structured child wrapped in
		/// PriorAuthorizationType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingPriorAuthorizationCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
		}

		internal System.Xml.XmlNode GetAdvancedPriorAuthorizationCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a PriorAuthorizationType. A null cursor throws XmlException.
		/// </summary>
		internal PriorAuthorizationType GetPriorAuthorizationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new PriorAuthorizationType(curNode);
		}




		/// <summary>
		/// Enumerable over the PriorAuthorization children.
		/// </summary>
		internal class PriorAuthorizationCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal PriorAuthorizationEnumerator GetEnumerator() {
				return new PriorAuthorizationEnumerator(parent);
			}
		}

		internal class PriorAuthorizationEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal PriorAuthorizationEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal PriorAuthorizationType Current {
				get {
					return(parent.GetPriorAuthorizationAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.PriorAuthorizationCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// PriorAuthorization is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int PriorAuthorizationMinCount {
			get { return 0; }
		}
	
		internal static int PriorAuthorizationMaxCount {
			get { return 1; }
		}

		internal int PriorAuthorizationCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" ); }
		}

		internal PriorAuthorizationType PriorAuthorization {
			get { return GetPriorAuthorizationAt(0); }
		}

		internal static int GetPriorAuthorizationMinCount() {
			return PriorAuthorizationMinCount;
		}
	
		internal static int GetPriorAuthorizationMaxCount() {
			return PriorAuthorizationMaxCount;
		}

		internal int GetPriorAuthorizationCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
		}

		internal bool HasPriorAuthorization() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
		}

		/// <summary>
		/// Creates a detached PriorAuthorization element in this node's document and wraps it.
		/// </summary>
		internal PriorAuthorizationType NewPriorAuthorization() {
			return new PriorAuthorizationType(
				domNode.OwnerDocument.CreateElement(
					"PriorAuthorization", 
					"http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th PriorAuthorization node directly.
		/// </summary>
		internal PriorAuthorizationType GetPriorAuthorizationAt(int index) {
			return new PriorAuthorizationType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index));
		}

		internal PriorAuthorizationType GetPriorAuthorization() {
			return GetPriorAuthorizationAt(0);
		}

		internal void RemovePriorAuthorizationAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index );
		}

		/// <summary>
		/// Removes index 0 once; with at most one allowed, there is no removal loop.
		/// </summary>
		internal void RemovePriorAuthorization() {
			RemovePriorAuthorizationAt(0);
		}

		/// <summary>
		/// Passes the wrapper to AppendDomElement with no null-value guard.
		/// </summary>
		internal System.Xml.XmlNode AddPriorAuthorization(PriorAuthorizationType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "PriorAuthorization", newValue);
		}

		internal void InsertPriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}

		internal void ReplacePriorAuthorizationAt(PriorAuthorizationType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue);
		}




		/// <summary>
		/// Cursor start for DrugUseEvaluation, a structured child that may repeat up to five times.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDrugUseEvaluationCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation" );
		}

		internal System.Xml.XmlNode GetAdvancedDrugUseEvaluationCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a DrugUseEvaluationType. A null cursor throws XmlException.
		/// </summary>
		internal DrugUseEvaluationType GetDrugUseEvaluationValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DrugUseEvaluationType(curNode);
		}




		/// <summary>
		/// Enumerable over the DrugUseEvaluation children, yielding up to as many wrappers as are
		/// present.
		/// </summary>
		internal class DrugUseEvaluationCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal DrugUseEvaluationEnumerator GetEnumerator() {
				return new DrugUseEvaluationEnumerator(parent);
			}
		}

		internal class DrugUseEvaluationEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal DrugUseEvaluationEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal DrugUseEvaluationType Current {
				get {
					return(parent.GetDrugUseEvaluationAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// With three DrugUseEvaluation children, this returns true for indexes 0, 1 and 2,
			/// then false at 3.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DrugUseEvaluationCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		internal static int DrugUseEvaluationMinCount {
			get { return 0; }
		}
	
		/// <summary>
		/// Maximum of five. It is reported only; AddDrugUseEvaluation and InsertDrugUseEvaluationAt
		/// do not read it.
		/// </summary>
		internal static int DrugUseEvaluationMaxCount {
			get { return 5; }
		}

		internal int DrugUseEvaluationCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation" ); }
		}

		/// <summary>
		/// Returns only the first DrugUseEvaluation. Use the indexed getter or the collection for
		/// the rest.
		/// </summary>
		internal DrugUseEvaluationType DrugUseEvaluation {
			get { return GetDrugUseEvaluationAt(0); }
		}

		internal static int GetDrugUseEvaluationMinCount() {
			return DrugUseEvaluationMinCount;
		}
	
		internal static int GetDrugUseEvaluationMaxCount() {
			return DrugUseEvaluationMaxCount;
		}

		internal int GetDrugUseEvaluationCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation" );
		}

		internal bool HasDrugUseEvaluation() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation" );
		}

		/// <summary>
		/// Creates a detached DrugUseEvaluation element in this node's document and wraps it.
		/// </summary>
		internal DrugUseEvaluationType NewDrugUseEvaluation() {
			return new DrugUseEvaluationType(
				domNode.OwnerDocument.CreateElement(
					"DrugUseEvaluation", 
					"http://www.surescripts.com/messaging"));
		}

		internal DrugUseEvaluationType GetDrugUseEvaluationAt(int index) {
			return new DrugUseEvaluationType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index));
		}

		internal DrugUseEvaluationType GetDrugUseEvaluation() {
			return GetDrugUseEvaluationAt(0);
		}

		internal void RemoveDrugUseEvaluationAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", index );
		}

		/// <summary>
		/// Removes index 0 until HasDrugUseEvaluation is false, so every DrugUseEvaluation goes,
		/// not just the first. With five present and one removed per call, that is five passes.
		/// </summary>
		internal void RemoveDrugUseEvaluation() {
			while (HasDrugUseEvaluation()) {
				RemoveDrugUseEvaluationAt(0);
			}
		}

		/// <summary>
		/// Appends through AppendDomElement without checking the count against the maximum of five.
		/// </summary>
		internal System.Xml.XmlNode AddDrugUseEvaluation(DrugUseEvaluationType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "DrugUseEvaluation", newValue);
		}

		internal void InsertDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}

		internal void ReplaceDrugUseEvaluationAt(DrugUseEvaluationType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "DrugUseEvaluation", index, newValue);
		}




		/// <summary>
		/// Cursor start for DrugCoverageStatusCode, the only text-valued child that may repeat.
		/// </summary>
		internal System.Xml.XmlNode GetStartingDrugCoverageStatusCodeCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode" );
		}

		internal System.Xml.XmlNode GetAdvancedDrugCoverageStatusCodeCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode);
		}

		/// <summary>
		/// Builds a DrugCoverageStatusCodeType2 from the cursor node's InnerText. A null cursor
		/// throws XmlException.
		/// </summary>
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new DrugCoverageStatusCodeType2(curNode.InnerText);
		}




		/// <summary>
		/// Enumerable over the DrugCoverageStatusCode values, each built from text.
		/// </summary>
		internal class DrugCoverageStatusCodeCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal DrugCoverageStatusCodeEnumerator GetEnumerator() {
				return new DrugCoverageStatusCodeEnumerator(parent);
			}
		}

		internal class DrugCoverageStatusCodeEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal DrugCoverageStatusCodeEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal DrugCoverageStatusCodeType2 Current {
				get {
					return(parent.GetDrugCoverageStatusCodeAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// With two codes present, this returns true for indexes 0 and 1, then false.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.DrugCoverageStatusCodeCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		internal static int DrugCoverageStatusCodeMinCount {
			get { return 0; }
		}
	
		/// <summary>
		/// Maximum of five, the same as DrugUseEvaluation. The Add and Insert members do not read
		/// it.
		/// </summary>
		internal static int DrugCoverageStatusCodeMaxCount {
			get { return 5; }
		}

		internal int DrugCoverageStatusCodeCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode" ); }
		}

		/// <summary>
		/// Returns the first code only. Reach the others with GetDrugCoverageStatusCodeAt or the
		/// collection.
		/// </summary>
		internal DrugCoverageStatusCodeType2 DrugCoverageStatusCode {
			get { return GetDrugCoverageStatusCodeAt(0); }
		}

		internal static int GetDrugCoverageStatusCodeMinCount() {
			return DrugCoverageStatusCodeMinCount;
		}
	
		internal static int GetDrugCoverageStatusCodeMaxCount() {
			return DrugCoverageStatusCodeMaxCount;
		}

		internal int GetDrugCoverageStatusCodeCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode" );
		}

		internal bool HasDrugCoverageStatusCode() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode" );
		}

		/// <summary>
		/// Returns a default DrugCoverageStatusCodeType2 with no node behind it.
		/// </summary>
		internal DrugCoverageStatusCodeType2 NewDrugCoverageStatusCode() {
			return new DrugCoverageStatusCodeType2();
		}

		/// <summary>
		/// Index path: GetDomNodeValue of the index-th code goes into a new
		/// DrugCoverageStatusCodeType2.
		/// </summary>
		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCodeAt(int index) {
			return new DrugCoverageStatusCodeType2(GetDomNodeValue(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index)));
		}

		internal DrugCoverageStatusCodeType2 GetDrugCoverageStatusCode() {
			return GetDrugCoverageStatusCodeAt(0);
		}

		internal void RemoveDrugCoverageStatusCodeAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index );
		}

		/// <summary>
		/// Removes index 0 until HasDrugCoverageStatusCode is false, clearing every code. This is
		/// the only text-valued child with this loop, because it is the only one whose maximum is
		/// above one.
		/// </summary>
		internal void RemoveDrugCoverageStatusCode() {
			while (HasDrugCoverageStatusCode()) {
				RemoveDrugCoverageStatusCodeAt(0);
			}
		}

		/// <summary>
		/// Appends the ToString text when IsNull is false. Otherwise it returns null, and the count
		/// does not change.
		/// </summary>
		internal System.Xml.XmlNode AddDrugCoverageStatusCode(DrugCoverageStatusCodeType2 newValue) {
			if (!newValue.IsNull())
				return AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", newValue.ToString());

			return null;
		}

		/// <summary>
		/// Skips a null-valued code without any sign.
		/// </summary>
		internal void InsertDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull test here, so the ToString text is written at index.
		/// </summary>
		internal void ReplaceDrugCoverageStatusCodeAt(DrugCoverageStatusCodeType2 newValue, int index) {
			ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", index, newValue.ToString()
);
		}




		/// <summary>
		/// Cursor start for PriorAuthorizationStatus, a text-valued child read into
		/// PriorAuthorizationStatusType.
		/// </summary>
		internal System.Xml.XmlNode GetStartingPriorAuthorizationStatusCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus" );
		}

		internal System.Xml.XmlNode GetAdvancedPriorAuthorizationStatusCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode);
		}

		/// <summary>
		/// Builds a PriorAuthorizationStatusType from the cursor node's InnerText. A null cursor
		/// throws XmlException.
		/// </summary>
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new PriorAuthorizationStatusType(curNode.InnerText);
		}




		/// <summary>
		/// Enumerable over the PriorAuthorizationStatus values.
		/// </summary>
		internal class PriorAuthorizationStatusCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal PriorAuthorizationStatusEnumerator GetEnumerator() {
				return new PriorAuthorizationStatusEnumerator(parent);
			}
		}

		internal class PriorAuthorizationStatusEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal PriorAuthorizationStatusEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal PriorAuthorizationStatusType Current {
				get {
					return(parent.GetPriorAuthorizationStatusAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.PriorAuthorizationStatusCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		/// <summary>
		/// PriorAuthorizationStatus is optional and appears at most once: minimum 0, maximum 1.
		/// </summary>
		internal static int PriorAuthorizationStatusMinCount {
			get { return 0; }
		}
	
		internal static int PriorAuthorizationStatusMaxCount {
			get { return 1; }
		}

		internal int PriorAuthorizationStatusCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus" ); }
		}

		internal PriorAuthorizationStatusType PriorAuthorizationStatus {
			get { return GetPriorAuthorizationStatusAt(0); }
		}

		internal static int GetPriorAuthorizationStatusMinCount() {
			return PriorAuthorizationStatusMinCount;
		}
	
		internal static int GetPriorAuthorizationStatusMaxCount() {
			return PriorAuthorizationStatusMaxCount;
		}

		internal int GetPriorAuthorizationStatusCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus" );
		}

		internal bool HasPriorAuthorizationStatus() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus" );
		}

		/// <summary>
		/// Returns a default PriorAuthorizationStatusType with no DOM node.
		/// </summary>
		internal PriorAuthorizationStatusType NewPriorAuthorizationStatus() {
			return new PriorAuthorizationStatusType();
		}

		/// <summary>
		/// Index path: GetDomNodeValue of the index-th child goes into a new
		/// PriorAuthorizationStatusType.
		/// </summary>
		internal PriorAuthorizationStatusType GetPriorAuthorizationStatusAt(int index) {
			return new PriorAuthorizationStatusType(GetDomNodeValue(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index)));
		}

		internal PriorAuthorizationStatusType GetPriorAuthorizationStatus() {
			return GetPriorAuthorizationStatusAt(0);
		}

		internal void RemovePriorAuthorizationStatusAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index );
		}

		/// <summary>
		/// Removes index 0 only.
		/// </summary>
		internal void RemovePriorAuthorizationStatus() {
			RemovePriorAuthorizationStatusAt(0);
		}

		/// <summary>
		/// Appends the ToString text only when IsNull is false. Otherwise it returns null and adds
		/// nothing.
		/// </summary>
		internal System.Xml.XmlNode AddPriorAuthorizationStatus(PriorAuthorizationStatusType newValue) {
			if (!newValue.IsNull())
				return AppendDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", newValue.ToString());

			return null;
		}

		internal void InsertPriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
			if (!newValue.IsNull())
				InsertDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull guard here, so the ToString text is written as is.
		/// </summary>
		internal void ReplacePriorAuthorizationStatusAt(PriorAuthorizationStatusType newValue, int index) {
			ReplaceDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", index, newValue.ToString()
);
		}




		/// <summary>
		/// Cursor start for StructuredSIG, the one child with no fixed upper count.
		/// </summary>
		internal System.Xml.XmlNode GetStartingStructuredSIGCursor()
		{
			return GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG" );
		}

		internal System.Xml.XmlNode GetAdvancedStructuredSIGCursor( System.Xml.XmlNode curNode)
		{
			return GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode);
		}

		/// <summary>
		/// Wraps the cursor node in a SIGType. A null cursor throws XmlException.
		/// </summary>
		internal SIGType GetStructuredSIGValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) 
				throw new System.Xml.XmlException( "Out of range");

			return new SIGType(curNode);
		}




		/// <summary>
		/// Enumerable over the StructuredSIG children. The loop length is whatever
		/// StructuredSIGCount reports at each step.
		/// </summary>
		internal class StructuredSIGCollection : System.Collections.IEnumerable {
			private MedicationType parent;
			internal MedicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator) GetEnumerator();
			}

			internal StructuredSIGEnumerator GetEnumerator() {
				return new StructuredSIGEnumerator(parent);
			}
		}

		internal class StructuredSIGEnumerator : System.Collections.IEnumerator {
			private readonly MedicationType parent;
			private int	nIndex;
			internal StructuredSIGEnumerator( MedicationType par) {
				parent = par;
				nIndex = -1;
			}

			internal SIGType Current {
				get {
					return(parent.GetStructuredSIGAt(nIndex));
				}
			}
        
			public void Reset() { 
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads StructuredSIGCount each step, so appending a StructuredSIG inside a loop
			/// makes the loop run longer.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.StructuredSIGCount);
			}

			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		}


		internal static int StructuredSIGMinCount {
			get { return 0; }
		}
	
		/// <summary>
		/// int.MaxValue is the largest int, so a test such as StructuredSIGCount &lt;
		/// StructuredSIGMaxCount holds for any count a document can reach.
		/// </summary>
		internal static int StructuredSIGMaxCount {
			get { return int.MaxValue; }
		}

		internal int StructuredSIGCount {
			get { return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG" ); }
		}

		/// <summary>
		/// Returns only the first StructuredSIG; use the collection or GetStructuredSIGAt for the
		/// rest.
		/// </summary>
		internal SIGType StructuredSIG {
			get { return GetStructuredSIGAt(0); }
		}

		internal static int GetStructuredSIGMinCount() {
			return StructuredSIGMinCount;
		}
	
		internal static int GetStructuredSIGMaxCount() {
			return StructuredSIGMaxCount;
		}

		internal int GetStructuredSIGCount() {
			return DomChildCount( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG" );
		}

		internal bool HasStructuredSIG() {
			return HasDomChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG" );
		}

		/// <summary>
		/// Creates a detached StructuredSIG element in this node's document and wraps it in a
		/// SIGType.
		/// </summary>
		internal SIGType NewStructuredSIG() {
			return new SIGType(
				domNode.OwnerDocument.CreateElement(
					"StructuredSIG", 
					"http://www.surescripts.com/messaging"));
		}

		internal SIGType GetStructuredSIGAt(int index) {
			return new SIGType(GetDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index));
		}

		internal SIGType GetStructuredSIG() {
			return GetStructuredSIGAt(0);
		}

		internal void RemoveStructuredSIGAt(int index) {
			RemoveDomChildAt( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", index );
		}

		/// <summary>
		/// Removes index 0 until HasStructuredSIG is false, clearing every StructuredSIG however
		/// many there are.
		/// </summary>
		internal void RemoveStructuredSIG() {
			while (HasStructuredSIG()) {
				RemoveStructuredSIGAt(0);
			}
		}

		/// <summary>
		/// Appends the wrapper through AppendDomElement. With no upper bound, no count check is
		/// relevant.
		/// </summary>
		internal System.Xml.XmlNode AddStructuredSIG(SIGType newValue) {
			return AppendDomElement( 
				"http://www.surescripts.com/messaging", "StructuredSIG", newValue);
		}

		internal void InsertStructuredSIGAt(SIGType newValue, int index) {
			InsertDomElementAt( 
				"http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}

		internal void ReplaceStructuredSIGAt(SIGType newValue, int index) {
			ReplaceDomElementAt( 
				"http://www.surescripts.com/messaging", "StructuredSIG", index, newValue);
		}

		/// <summary>
		/// Adjusts prefixes for every child kind in turn, in the order the members are declared.
		/// Each loop is a cursor walk: GetDomFirstChild, then GetDomNextChild from the current
		/// node, until the result is null.
		/// </summary>
		internal override void AdjustPrefix() {
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugDescription", curNode )) {
				// Text-valued children stop at InternalAdjustPrefix, because they have no wrapper
				// type to recurse into.
				InternalAdjustPrefix(  curNode, true );
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoded", curNode )) {
				// Structured children first get InternalAdjustPrefix on their own node.
				InternalAdjustPrefix(  curNode, true );
				// Then a new wrapper runs its own AdjustPrefix over that node, as this method does
				// for its own children.
				new DrugCodedType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Quantity", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				// Quantity follows the same two steps, through a QuantityType wrapper built just
				// for this call.
				new QuantityType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DaysSupply", curNode )) {
				InternalAdjustPrefix(  curNode, true );
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Directions", curNode )) {
				InternalAdjustPrefix(  curNode, true );
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Note", curNode )) {
				InternalAdjustPrefix(  curNode, true );
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Refills", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				// Refills follows the same two steps through a RefillsType wrapper.
				new RefillsType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Substitutions", curNode )) {
				InternalAdjustPrefix(  curNode, true );
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "WrittenDate", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				// The seven date children share DateType, so each date loop recurses through a new
				// DateType wrapper.
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastFillDate", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "ExpirationDate", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "EffectiveDate", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PeriodEnd", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DeliveredOnDate", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DateValidated", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				new DateType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "Diagnosis", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				// Visits every Diagnosis present; the bound of two plays no part here.
				new DiagnosisType2(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				new PriorAuthorizationType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugUseEvaluation", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				// Visits and recurses into each DrugUseEvaluation match.
				new DrugUseEvaluationType(curNode).AdjustPrefix();
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "DrugCoverageStatusCode", curNode )) {
				// DrugCoverageStatusCode may repeat but is text-valued, so it only gets
				// InternalAdjustPrefix.
				InternalAdjustPrefix(  curNode, true );
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorizationStatus", curNode )) {
				InternalAdjustPrefix(  curNode, true );
			}
			for (System.Xml.XmlNode curNode = GetDomFirstChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG" );
				curNode != null;
				curNode = GetDomNextChild( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "http://www.surescripts.com/messaging", "StructuredSIG", curNode )) {
				InternalAdjustPrefix(  curNode, true );
				// StructuredSIG is the last loop. Every match, however many, is adjusted and
				// recursed into.
				new SIGType(curNode).AdjustPrefix();
			}
		}

		/// <summary>
		/// Marks this element with an explicit type attribute in the XML Schema instance namespace,
		/// with the value MedicationType. XmlElement.SetAttribute with a namespace updates an
		/// existing attribute that has that local name and namespace, so repeated calls leave a
		/// single attribute.
		/// </summary>
		internal void SetXsiType() {
			// The cast throws InvalidCastException when domNode is not an element, for example an
			// XmlDocument.
			System.Xml.XmlElement el = (System.Xml.XmlElement) domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MedicationType");
		}





		/// <summary>
		/// Points all twenty-one collection fields at this object. Their enumerators read counts
		/// and items through parent, so a collection left out here would throw
		/// NullReferenceException on its first MoveNext. A new child kind needs its collection
		/// added here as well.
		/// </summary>
		private void SetCollectionParents() {
			MyDrugDescriptions.Parent = this;
			MyDrugCodeds.Parent = this;
			MyQuantitys.Parent = this;
			MyDaysSupplys.Parent = this;
			MyDirectionss.Parent = this;
			MyNotes.Parent = this;
			MyRefillss.Parent = this;
			MySubstitutionss.Parent = this;
			MyWrittenDates.Parent = this;
			MyLastFillDates.Parent = this;
			MyExpirationDates.Parent = this;
			MyEffectiveDates.Parent = this;
			MyPeriodEnds.Parent = this;
			MyDeliveredOnDates.Parent = this;
			MyDateValidateds.Parent = this;
			MyDiagnosiss.Parent = this;
			MyPriorAuthorizations.Parent = this;
			MyDrugUseEvaluations.Parent = this;
			MyDrugCoverageStatusCodes.Parent = this;
			MyPriorAuthorizationStatuss.Parent = this;
			MyStructuredSIGs.Parent = this;
		}

		/// <summary>
		/// Each constructor hands its argument to the matching base constructor and then binds the
		/// collections. The base call runs first, so parent is assigned only after the base
		/// constructor has finished.
		/// </summary>
		internal MedicationType(System.Xml.XmlDocument doc) : base(doc) { 
			SetCollectionParents();
		}

		internal MedicationType(System.Xml.XmlNode node) : base(node) { 
			SetCollectionParents();
		}

		internal MedicationType(Utils.Xml.Node node) : base(node) { 
			SetCollectionParents();
		}

		/// <summary>
		/// Takes a library Document plus namespace, prefix and name, all passed straight to the
		/// base constructor.
		/// </summary>
		internal MedicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base (doc, namespaceURI, prefix, name) { 
			SetCollectionParents();
		}







		/// <summary>
		/// Created by a field initializer. C# runs field initializers before the base constructor,
		/// so this and every collection below already exists when a constructor body calls
		/// SetCollectionParents.
		/// </summary>
		internal DrugDescriptionCollection MyDrugDescriptions = new DrugDescriptionCollection();






		/// <summary>
		/// Yields at most one DrugCoded wrapper, and nothing when the optional element is absent.
		/// </summary>
		internal DrugCodedCollection MyDrugCodeds = new DrugCodedCollection();






		/// <summary>
		/// Yields the Quantity children through QuantityEnumerator.
		/// </summary>
		internal QuantityCollection MyQuantitys = new QuantityCollection();






		/// <summary>
		/// Yields DaysSupply values built from text.
		/// </summary>
		internal DaysSupplyCollection MyDaysSupplys = new DaysSupplyCollection();






		/// <summary>
		/// Yields Directions values built from text.
		/// </summary>
		internal DirectionsCollection MyDirectionss = new DirectionsCollection();






		/// <summary>
		/// Yields Note values built from text.
		/// </summary>
		internal NoteCollection MyNotes = new NoteCollection();






		/// <summary>
		/// Yields Refills children as RefillsType wrappers.
		/// </summary>
		internal RefillsCollection MyRefillss = new RefillsCollection();






		/// <summary>
		/// Yields Substitutions values built from text.
		/// </summary>
		internal SubstitutionsCollection MySubstitutionss = new SubstitutionsCollection();






		/// <summary>
		/// Yields WrittenDate children as DateType wrappers.
		/// </summary>
		internal WrittenDateCollection MyWrittenDates = new WrittenDateCollection();






		/// <summary>
		/// Yields LastFillDate children as DateType wrappers.
		/// </summary>
		internal LastFillDateCollection MyLastFillDates = new LastFillDateCollection();






		/// <summary>
		/// Yields ExpirationDate children as DateType wrappers.
		/// </summary>
		internal ExpirationDateCollection MyExpirationDates = new ExpirationDateCollection();






		/// <summary>
		/// Yields EffectiveDate children as DateType wrappers.
		/// </summary>
		internal EffectiveDateCollection MyEffectiveDates = new EffectiveDateCollection();






		/// <summary>
		/// Yields PeriodEnd children as DateType wrappers.
		/// </summary>
		internal PeriodEndCollection MyPeriodEnds = new PeriodEndCollection();






		/// <summary>
		/// Yields DeliveredOnDate children as DateType wrappers.
		/// </summary>
		internal DeliveredOnDateCollection MyDeliveredOnDates = new DeliveredOnDateCollection();






		/// <summary>
		/// Yields DateValidated children as DateType wrappers.
		/// </summary>
		internal DateValidatedCollection MyDateValidateds = new DateValidatedCollection();






		/// <summary>
		/// Yields every Diagnosis present, normally up to two.
		/// </summary>
		internal DiagnosisCollection MyDiagnosiss = new DiagnosisCollection();






		/// <summary>
		/// Yields PriorAuthorization children as PriorAuthorizationType wrappers.
		/// </summary>
		internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();






		/// <summary>
		/// Yields every DrugUseEvaluation present, normally up to five.
		/// </summary>
		internal DrugUseEvaluationCollection MyDrugUseEvaluations = new DrugUseEvaluationCollection();






		/// <summary>
		/// Yields every DrugCoverageStatusCode value present, each built from text.
		/// </summary>
		internal DrugCoverageStatusCodeCollection MyDrugCoverageStatusCodes = new DrugCoverageStatusCodeCollection();






		/// <summary>
		/// Yields PriorAuthorizationStatus values built from text.
		/// </summary>
		internal PriorAuthorizationStatusCollection MyPriorAuthorizationStatuss = new PriorAuthorizationStatusCollection();






		/// <summary>
		/// Yields every StructuredSIG present, with no fixed upper count.
		/// </summary>
		internal StructuredSIGCollection MyStructuredSIGs = new StructuredSIGCollection();

	}
}
