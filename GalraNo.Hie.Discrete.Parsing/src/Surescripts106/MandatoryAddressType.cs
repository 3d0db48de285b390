/*
 * Wraps one XML element and exposes its AddressLine1, AddressLine2, City, State, ZipCode and
 * PlaceLocationQualifier children as typed values, reading and writing the underlying DOM
 * directly. Nothing is cached: every count, lookup, add, insert, replace and remove is a fresh
 * call to a Node base helper, which matches children by local name in the messaging namespace used
 * throughout. Each child kind has a nested collection and enumerator pair that calls back into
 * this object's count and GetXAt members. Every constructor wires the six collections to this
 * instance, and cursor methods offer a node-by-node walk as an alternative to index access.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {

	// MandatoryAddressType
	internal class MandatoryAddressType : Node 
	{

		#region Public Constructors

		internal MandatoryAddressType(XmlDocument doc) :
			base(doc) 
		{

			// Each constructor ends with this call because the collection fields are created with
			// no parent; without it, enumerating any of them would reach a null parent and throw
			// NullReferenceException on the first MoveNext.
			SetCollectionParents();
		}

		internal MandatoryAddressType(XmlNode node) :
			base(node) 
		{
			SetCollectionParents();
		}

		internal MandatoryAddressType(Node node) :
			base(node) 
		{
			SetCollectionParents();
		}

		internal MandatoryAddressType (Document doc, string namespaceURI, string prefix, string name) :
			base(doc, namespaceURI, prefix, name)
		{

			SetCollectionParents();
		}
		#endregion

		#region Collections
		/// <summary>
		/// Holds no items of its own; it is a view whose enumerators read the AddressLine1 children
		/// of the parent element each time they run.
		/// </summary>
		internal AddressLine1Collection MyAddressLine1s = new AddressLine1Collection();
		internal class AddressLine1Collection : IEnumerable 
		{

			#region Members
			/// <summary>
			/// Stays null until SetCollectionParents assigns it through the Parent setter.
			/// </summary>
			private MandatoryAddressType parent;
			#endregion

			#region Properties
			/// <summary>
			/// Write-only, so the collection can be wired to its owner but never hands the owner
			/// back out.
			/// </summary>
			internal MandatoryAddressType Parent 
			{
				set { parent = value; }
			}
			#endregion

			#region Collection Methods
			/// <summary>
			/// Satisfies the non-generic interface by forwarding to the typed overload below, so
			/// both routes yield the same enumerator.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator() 
			{

				return GetEnumerator();
			}

			/// <summary>
			/// Each call builds a new enumerator positioned before the first element, so separate
			/// enumerations never share position.
			/// </summary>
			internal AddressLine1Enumerator GetEnumerator() 
			{

				return new AddressLine1Enumerator(parent);
			}

			#endregion
		}

		/// <summary>
		/// Tracks only an index into the parent's live AddressLine1 children; the values themselves
		/// are fetched on demand.
		/// </summary>
		internal class AddressLine1Enumerator : IEnumerator 
		{

			#region Members
			private readonly MandatoryAddressType parent;
			/// <summary>
			/// Starts at -1, meaning before the first element, so the first MoveNext lands on index
			/// 0.
			/// </summary>
			private int  nIndex;
			#endregion

			internal AddressLine1Enumerator(MandatoryAddressType par) 
			{

				parent = par;
				nIndex = -1;
			}

			#region Properties
			/// <summary>
			/// Builds a new value from the DOM at each access, so reading Current twice produces
			/// two separate objects; it is meaningful only after MoveNext has returned true.
			/// </summary>
			internal an__35M Current 
			{
				get { return (parent.GetAddressLine1At( nIndex )); }
			}
			#endregion

			#region IEnumerator implementation
			public void Reset() 
			{
				// Returns to the before-first position; the next MoveNext starts again at index 0.
				nIndex = -1;
			}

			public bool MoveNext() 
			{

				// The index is advanced before the bound check, and the count is re-read from the
				// DOM on every call. For example, with one AddressLine1 child the first call moves
				// to 0 and returns true because 0 < 1; the second moves to 1 and returns false.
				// Children added or removed mid-loop change where enumeration stops.
				nIndex++;
				if( nIndex >= parent.AddressLine1Count )
					return false;

				return true;
			}

			// Using the other Current prevents boxing if the
			// caller is using a typed object
			Object IEnumerator.Current 
			{
  				// Hands back the typed Current as an object for callers going through the
  				// non-generic interface.
  				get { return (Current); }
 			}
			#endregion

		}

		/// <summary>
		/// Same live-view design as the AddressLine1 collection, over AddressLine2 children.
		/// </summary>
		internal AddressLine2Collection MyAddressLine2s = new AddressLine2Collection();
		internal class AddressLine2Collection : IEnumerable 
		{

			#region Members
			private MandatoryAddressType parent;
			#endregion

			#region Properties
			internal MandatoryAddressType Parent 
			{
				set { parent = value; }
			}
			#endregion

			#region Collection Methods
			IEnumerator IEnumerable.GetEnumerator() 
			{

				return GetEnumerator();
			}

			internal AddressLine2Enumerator GetEnumerator() 
			{

				return new AddressLine2Enumerator(parent);
			}

			#endregion
		}

		/// <summary>
		/// Enumerates AddressLine2 children with the same -1 start and live count check as the
		/// AddressLine1 enumerator; Current yields an__35 values.
		/// </summary>
		internal class AddressLine2Enumerator : IEnumerator 
		{

			#region Members
			private readonly MandatoryAddressType parent;
			private int  nIndex;
			#endregion

			internal AddressLine2Enumerator(MandatoryAddressType par) 
			{

				parent = par;
				nIndex = -1;
			}

			#region Properties
			internal an__35 Current 
			{
				// Each read goes through GetAddressLine2At, so the value reflects the DOM at the
				// moment of the read.
				get { return (parent.GetAddressLine2At( nIndex )); }
			}
			#endregion

			#region IEnumerator implementation
			public void Reset() 
			{
				nIndex = -1;
			}

			public bool MoveNext() 
			{

				nIndex++;
				// Bound comes from AddressLine2Count; since that element may be absent, the first
				// MoveNext can already return false.
				if( nIndex >= parent.AddressLine2Count )
					return false;

				return true;
			}

			// Using the other Current prevents boxing if the
			// caller is using a typed object
			Object IEnumerator.Current 
			{
  				get { return (Current); }
 			}
			#endregion

		}

		/// <summary>
		/// Live view over City children, wired to its parent by SetCollectionParents.
		/// </summary>
		internal CityCollection MyCitys = new CityCollection();
		internal class CityCollection : IEnumerable 
		{

			#region Members
			private MandatoryAddressType parent;
			#endregion

			#region Properties
			internal MandatoryAddressType Parent 
			{
				set { parent = value; }
			}
			#endregion

			#region Collection Methods
			IEnumerator IEnumerable.GetEnumerator() 
			{

				return GetEnumerator();
			}

			internal CityEnumerator GetEnumerator() 
			{

				return new CityEnumerator(parent);
			}

			#endregion
		}

		/// <summary>
		/// Index-based enumerator over City children; Current returns an__35M values read through
		/// GetCityAt.
		/// </summary>
		internal class CityEnumerator : IEnumerator 
		{

			#region Members
			private readonly MandatoryAddressType parent;
			private int  nIndex;
			#endregion

			internal CityEnumerator(MandatoryAddressType par) 
			{

				parent = par;
				nIndex = -1;
			}

			#region Properties
			internal an__35M Current 
			{
				get { return (parent.GetCityAt( nIndex )); }
			}
			#endregion

			#region IEnumerator implementation
			public void Reset() 
			{
				nIndex = -1;
			}

			public bool MoveNext() 
			{

				nIndex++;
				// Re-counts City children on each step, so the loop ends as soon as the index
				// reaches the current count.
				if( nIndex >= parent.CityCount )
					return false;

				return true;
			}

			// Using the other Current prevents boxing if the
			// caller is using a typed object
			Object IEnumerator.Current 
			{
  				get { return (Current); }
 			}
			#endregion

		}

		/// <summary>
		/// Live view over State children.
		/// </summary>
		internal StateCollection MyStates = new StateCollection();
		internal class StateCollection : IEnumerable 
		{

			#region Members
			private MandatoryAddressType parent;
			#endregion

			#region Properties
			internal MandatoryAddressType Parent 
			{
				set { parent = value; }
			}
			#endregion

			#region Collection Methods
			IEnumerator IEnumerable.GetEnumerator() 
			{

				return GetEnumerator();
			}

			internal StateEnumerator GetEnumerator() 
			{

				return new StateEnumerator(parent);
			}

			#endregion
		}

		/// <summary>
		/// Same enumeration scheme as the others, with Current typed as StateCodes.
		/// </summary>
		internal class StateEnumerator : IEnumerator 
		{

			#region Members
			private readonly MandatoryAddressType parent;
			private int  nIndex;
			#endregion

			internal StateEnumerator(MandatoryAddressType par) 
			{

				parent = par;
				nIndex = -1;
			}

			#region Properties
			internal StateCodes Current 
			{
				// Converts the node value at the current index into a new StateCodes object on
				// each access.
				get { return (parent.GetStateAt( nIndex )); }
			}
			#endregion

			#region IEnumerator implementation
			public void Reset() 
			{
				nIndex = -1;
			}

			public bool MoveNext() 
			{

				nIndex++;
				if( nIndex >= parent.StateCount )
					return false;

				return true;
			}

			// Using the other Current prevents boxing if the
			// caller is using a typed object
			Object IEnumerator.Current 
			{
  				get { return (Current); }
 			}
			#endregion

		}

		/// <summary>
		/// Live view over ZipCode children.
		/// </summary>
		internal ZipCodeCollection MyZipCodes = new ZipCodeCollection();
		internal class ZipCodeCollection : IEnumerable 
		{

			#region Members
			private MandatoryAddressType parent;
			#endregion

			#region Properties
			internal MandatoryAddressType Parent 
			{
				set { parent = value; }
			}
			#endregion

			#region Collection Methods
			IEnumerator IEnumerable.GetEnumerator() 
			{

				return GetEnumerator();
			}

			internal ZipCodeEnumerator GetEnumerator() 
			{

				return new ZipCodeEnumerator(parent);
			}

			#endregion
		}

		/// <summary>
		/// Enumerates ZipCode children by index; Current yields ZipCodeType2 values built from the
		/// DOM.
		/// </summary>
		internal class ZipCodeEnumerator : IEnumerator 
		{

			#region Members
			private readonly MandatoryAddressType parent;
			private int  nIndex;
			#endregion

			internal ZipCodeEnumerator(MandatoryAddressType par) 
			{

				parent = par;
				nIndex = -1;
			}

			#region Properties
			internal ZipCodeType2 Current 
			{
				get { return (parent.GetZipCodeAt( nIndex )); }
			}
			#endregion

			#region IEnumerator implementation
			public void Reset() 
			{
				nIndex = -1;
			}

			public bool MoveNext() 
			{

				nIndex++;
				// With no ZipCode children the count is 0, so the first call moves to index 0 and
				// returns false at once.
				if( nIndex >= parent.ZipCodeCount )
					return false;

				return true;
			}

			// Using the other Current prevents boxing if the
			// caller is using a typed object
			Object IEnumerator.Current 
			{
  				get { return (Current); }
 			}
			#endregion

		}

		/// <summary>
		/// Live view over PlaceLocationQualifier children.
		/// </summary>
		internal PlaceLocationQualifierCollection MyPlaceLocationQualifiers = new PlaceLocationQualifierCollection();
		internal class PlaceLocationQualifierCollection : IEnumerable 
		{

			#region Members
			private MandatoryAddressType parent;
			#endregion

			#region Properties
			internal MandatoryAddressType Parent 
			{
				set { parent = value; }
			}
			#endregion

			#region Collection Methods
			IEnumerator IEnumerable.GetEnumerator() 
			{

				return GetEnumerator();
			}

			internal PlaceLocationQualifierEnumerator GetEnumerator() 
			{

				return new PlaceLocationQualifierEnumerator(parent);
			}

			#endregion
		}

		/// <summary>
		/// Enumerates PlaceLocationQualifier children; Current yields an__3 values.
		/// </summary>
		internal class PlaceLocationQualifierEnumerator : IEnumerator 
		{

			#region Members
			private readonly MandatoryAddressType parent;
			private int  nIndex;
			#endregion

			internal PlaceLocationQualifierEnumerator(MandatoryAddressType par) 
			{

				parent = par;
				nIndex = -1;
			}

			#region Properties
			internal an__3 Current 
			{
				get { return (parent.GetPlaceLocationQualifierAt( nIndex )); }
			}
			#endregion

			#region IEnumerator implementation
			public void Reset() 
			{
				nIndex = -1;
			}

			public bool MoveNext() 
			{

				nIndex++;
				// The bound is read from PlaceLocationQualifierCount at each step, like every
				// other enumerator here.
				if( nIndex >= parent.PlaceLocationQualifierCount )
					return false;

				return true;
			}

			// Using the other Current prevents boxing if the
			// caller is using a typed object
			Object IEnumerator.Current 
			{
  				get { return (Current); }
 			}
			#endregion

		}

		#endregion 

		#region Public Methods and Properties
		/// <summary>
		/// Visits the children one kind at a time, in a fixed order: all AddressLine1 elements
		/// first, then AddressLine2, City, State, ZipCode and PlaceLocationQualifier. The walk is
		/// grouped by element name rather than by document order.
		/// </summary>
		internal override void AdjustPrefix() {

			// Each loop starts at the first matching child and advances to the next sibling of the
			// same name until the helper returns null; the same pattern repeats for every child
			// kind below.
			for (XmlNode DomNode1 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1"); DomNode1 != null; DomNode1 = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", DomNode1))
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode1, true);

			for (XmlNode DomNode2 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2"); DomNode2 != null; DomNode2 = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", DomNode2))
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode2, true);

			for (XmlNode DomNode3 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "City"); DomNode3 != null; DomNode3 = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "City", DomNode3))
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode3, true);

			for (XmlNode DomNode4 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "State"); DomNode4 != null; DomNode4 = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "State", DomNode4))
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode4, true);

			for (XmlNode DomNode5 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode"); DomNode5 != null; DomNode5 = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", DomNode5))
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode5, true);

			for (XmlNode DomNode6 = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier"); DomNode6 != null; DomNode6 = GetDomNextChild (NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", DomNode6))
				GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(DomNode6, true);

		}
		/// <summary>
		/// Marks this element's type explicitly in the XML Schema instance namespace so that its
		/// type is declared in the output.
		/// </summary>
		internal void SetXsiType() {
			// The cast assumes the wrapped node is an element; any other node type throws
			// InvalidCastException here.
			XmlElement el = (XmlElement)domNode;
			// Uses the XmlElement overload that takes local name, namespace URI and value, leaving
			// the choice of prefix to the DOM.
			el.SetAttribute ("type", "http://www.w3.org/2001/XMLSchema-instance", "MandatoryAddressType");
		}

		/// <summary>
		/// Called from every constructor; after it runs, each collection's enumerators read from
		/// this instance.
		/// </summary>
		private void SetCollectionParents() 
		{
			MyAddressLine1s.Parent = this;
			MyAddressLine2s.Parent = this;
			MyCitys.Parent = this;
			MyStates.Parent = this;
			MyZipCodes.Parent = this;
			MyPlaceLocationQualifiers.Parent = this;
		}

		#region AddressLine1 accessors
		/// <summary>
		/// Both bounds are 1, so exactly one AddressLine1 is expected. These bounds are reported
		/// only: the add and insert methods here append or insert without comparing against them.
		/// </summary>
		internal static int AddressLine1MinCount{
			get {return 1;}
		}

		internal static int AddressLine1MaxCount{
			get {return 1;}
		}

		/// <summary>
		/// Counted live from the DOM on each access, not kept in a field.
		/// </summary>
		internal int AddressLine1Count{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1");}
		}

		/// <summary>
		/// Shorthand for index 0, which suits an element whose maximum count is 1.
		/// </summary>
		internal an__35M AddressLine1{
			get {return GetAddressLine1At(0);}
		}

		/// <summary>
		/// Method forms of the static bound properties above; they return the same constants.
		/// </summary>
		internal static int GetAddressLine1MinCount(){
			return 1;
		}

		internal static int GetAddressLine1MaxCount(){
			return 1;
		}

		internal int GetAddressLine1Count(){
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1");
		}

		/// <summary>
		/// Lets a caller test for presence before reading index 0.
		/// </summary>
		internal bool HasAddressLine1(){
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1");
		}

		/// <summary>
		/// Returns an empty value that is not attached to the DOM; it takes effect only when passed
		/// to AddAddressLine1, InsertAddressLine1At or ReplaceAddressLine1At.
		/// </summary>
		internal an__35M NewAddressLine1(){
			return new an__35M();
		}


		/// <summary>
		/// Finds the index-th AddressLine1 child and wraps its value obtained through
		/// GetDomNodeValue in a new object.
		/// </summary>
		internal an__35M GetAddressLine1At(int index){
			return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1",index)));
		}

		/// <summary>
		/// Starts a cursor walk: pass the result to GetAddressLine1ValueAtCursor, then to
		/// GetAdvancedAddressLine1Cursor, repeating until the cursor is null. This mirrors the
		/// loops in AdjustPrefix.
		/// </summary>
		internal XmlNode GetStartingAddressLine1Cursor() 
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1" );
		}

		/// <summary>
		/// Moves from the given node to the next AddressLine1 sibling; a null result ends the walk.
		/// </summary>
		internal XmlNode GetAdvancedAddressLine1Cursor( XmlNode curNode ) 
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", curNode );
		}

		/// <summary>
		/// Reads InnerText of the cursor node directly rather than going through GetDomNodeValue as
		/// GetAddressLine1At does. A null cursor, such as one already advanced past the last child,
		/// raises XmlException.
		/// </summary>
		internal an__35M GetAddressLine1ValueAtCursor( XmlNode curNode ) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__35M( curNode.InnerText );
		}


		/// <summary>
		/// Method form of the AddressLine1 property; both read index 0.
		/// </summary>
		internal an__35M GetAddressLine1(){
			return GetAddressLine1At(0);
		}

		/// <summary>
		/// Removes the index-th AddressLine1 child from the DOM; later children shift down one
		/// index.
		/// </summary>
		internal void RemoveAddressLine1At(int index){
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", index);
		}

		/// <summary>
		/// Removes the first AddressLine1 child, the only one expected given the maximum of 1.
		/// </summary>
		internal void RemoveAddressLine1() {
			RemoveAddressLine1At(0);
		}

		/// <summary>
		/// Appends a new child element holding the value's ToString text and returns that node. A
		/// value whose IsNull is true adds nothing and returns null, so callers can tell the two
		/// cases apart.
		/// </summary>
		internal XmlNode AddAddressLine1(an__35M newValue){
			if (newValue.IsNull() == false) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Unlike the Add method, this returns nothing, so a skipped null value is silent.
		/// </summary>
		internal void InsertAddressLine1At(an__35M newValue, int index){
			if (newValue.IsNull() == false) {
			 	InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1",index, newValue.ToString());
			}
		}

		/// <summary>
		/// Unlike Add and Insert, this performs no IsNull check; the value's ToString text is
		/// written as given.
		/// </summary>
		internal void ReplaceAddressLine1At(an__35M newValue, int index){
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine1", index, newValue.ToString());
		}


		#endregion

		#region AddressLine2 accessors
		/// <summary>
		/// A minimum of zero makes AddressLine2 optional, with at most one allowed.
		/// </summary>
		internal static int AddressLine2MinCount{
			get {return 0;}
		}

		internal static int AddressLine2MaxCount{
			get {return 1;}
		}

		internal int AddressLine2Count{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2");}
		}

		/// <summary>
		/// Reads index 0 even though the element may be absent; HasAddressLine2 or
		/// AddressLine2Count tells whether that index exists.
		/// </summary>
		internal an__35 AddressLine2{
			get {return GetAddressLine2At(0);}
		}

		internal static int GetAddressLine2MinCount(){
			return 0;
		}

		internal static int GetAddressLine2MaxCount(){
			return 1;
		}

		internal int GetAddressLine2Count(){
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2");
		}

		internal bool HasAddressLine2(){
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2");
		}

		/// <summary>
		/// Returns an unattached an__35 value; it reaches the DOM only through the add, insert or
		/// replace methods.
		/// </summary>
		internal an__35 NewAddressLine2(){
			return new an__35();
		}


		/// <summary>
		/// Wraps the index-th AddressLine2 child's value, obtained through GetDomNodeValue, in a
		/// new an__35.
		/// </summary>
		internal an__35 GetAddressLine2At(int index){
			return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2",index)));
		}

		/// <summary>
		/// Begins a cursor walk over AddressLine2 children; with no such child there is nothing to
		/// walk.
		/// </summary>
		internal XmlNode GetStartingAddressLine2Cursor() 
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2" );
		}

		internal XmlNode GetAdvancedAddressLine2Cursor( XmlNode curNode ) 
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", curNode );
		}

		/// <summary>
		/// Throws XmlException on a null cursor and otherwise wraps the node's InnerText.
		/// </summary>
		internal an__35 GetAddressLine2ValueAtCursor( XmlNode curNode ) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__35( curNode.InnerText );
		}


		internal an__35 GetAddressLine2(){
			return GetAddressLine2At(0);
		}

		/// <summary>
		/// Removing index 0 when the single optional AddressLine2 exists leaves the element with
		/// none, which the minimum of zero permits.
		/// </summary>
		internal void RemoveAddressLine2At(int index){
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", index);
		}

		internal void RemoveAddressLine2() {
			RemoveAddressLine2At(0);
		}

		/// <summary>
		/// Returns the appended node, or null without touching the DOM when the value's IsNull is
		/// true.
		/// </summary>
		internal XmlNode AddAddressLine2(an__35 newValue){
			if (newValue.IsNull() == false) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Skips null values silently, as the other insert methods do.
		/// </summary>
		internal void InsertAddressLine2At(an__35 newValue, int index){
			if (newValue.IsNull() == false) {
			 	InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2",index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes the value's ToString text without checking IsNull.
		/// </summary>
		internal void ReplaceAddressLine2At(an__35 newValue, int index){
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "AddressLine2", index, newValue.ToString());
		}


		#endregion

		#region City accessors
		/// <summary>
		/// City is required and single: both bounds are 1.
		/// </summary>
		internal static int CityMinCount{
			get {return 1;}
		}

		internal static int CityMaxCount{
			get {return 1;}
		}

		internal int CityCount{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "City");}
		}

		/// <summary>
		/// Reads the first City child through GetCityAt.
		/// </summary>
		internal an__35M City{
			get {return GetCityAt(0);}
		}

		internal static int GetCityMinCount(){
			return 1;
		}

		internal static int GetCityMaxCount(){
			return 1;
		}

		internal int GetCityCount(){
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "City");
		}

		internal bool HasCity(){
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "City");
		}

		/// <summary>
		/// Builds a detached an__35M for a City value; it is not attached to the DOM until added,
		/// inserted or used as a replacement.
		/// </summary>
		internal an__35M NewCity(){
			return new an__35M();
		}


		/// <summary>
		/// Each call looks the City child up again by position and wraps its value in a new object.
		/// </summary>
		internal an__35M GetCityAt(int index){
			return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "City",index)));
		}

		/// <summary>
		/// Returns the first City child as a cursor for step-by-step reading.
		/// </summary>
		internal XmlNode GetStartingCityCursor() 
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "City" );
		}

		internal XmlNode GetAdvancedCityCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "City", curNode );
		}

		/// <summary>
		/// Null cursor raises XmlException; otherwise the node's InnerText is wrapped as an__35M.
		/// </summary>
		internal an__35M GetCityValueAtCursor( XmlNode curNode ) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__35M( curNode.InnerText );
		}


		internal an__35M GetCity(){
			return GetCityAt(0);
		}

		/// <summary>
		/// Removing the only City leaves the count below its minimum of 1; nothing here prevents
		/// that.
		/// </summary>
		internal void RemoveCityAt(int index){
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "City", index);
		}

		internal void RemoveCity() {
			RemoveCityAt(0);
		}

		/// <summary>
		/// Appends a City element only when the value's IsNull is false, returning the new node or
		/// null.
		/// </summary>
		internal XmlNode AddCity(an__35M newValue){
			if (newValue.IsNull() == false) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "City", newValue.ToString());
			}
			return null;
		}

		internal void InsertCityAt(an__35M newValue, int index){
			if (newValue.IsNull() == false) {
			 	InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "City",index, newValue.ToString());
			}
		}

		/// <summary>
		/// Replaces by position with the value's ToString text, without checking IsNull.
		/// </summary>
		internal void ReplaceCityAt(an__35M newValue, int index){
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "City", index, newValue.ToString());
		}


		#endregion

		#region State accessors
		/// <summary>
		/// State is required and single, with both bounds at 1.
		/// </summary>
		internal static int StateMinCount{
			get {return 1;}
		}

		internal static int StateMaxCount{
			get {return 1;}
		}

		internal int StateCount{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "State");}
		}

		/// <summary>
		/// Property shorthand for GetStateAt(0).
		/// </summary>
		internal StateCodes State{
			get {return GetStateAt(0);}
		}

		internal static int GetStateMinCount(){
			return 1;
		}

		internal static int GetStateMaxCount(){
			return 1;
		}

		internal int GetStateCount(){
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "State");
		}

		internal bool HasState(){
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "State");
		}

		/// <summary>
		/// Returns a detached StateCodes value that is written only through AddState, InsertStateAt
		/// or ReplaceStateAt.
		/// </summary>
		internal StateCodes NewState(){
			return new StateCodes();
		}


		/// <summary>
		/// Converts the index-th State child's value into a new StateCodes object.
		/// </summary>
		internal StateCodes GetStateAt(int index){
			return new StateCodes(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "State",index)));
		}

		internal XmlNode GetStartingStateCursor() 
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "State" );
		}

		internal XmlNode GetAdvancedStateCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "State", curNode );
		}

		/// <summary>
		/// Throws XmlException for a null cursor; otherwise builds StateCodes from the node's
		/// InnerText.
		/// </summary>
		internal StateCodes GetStateValueAtCursor( XmlNode curNode ) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new StateCodes( curNode.InnerText );
		}


		internal StateCodes GetState(){
			return GetStateAt(0);
		}

		internal void RemoveStateAt(int index){
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "State", index);
		}

		internal void RemoveState() {
			RemoveStateAt(0);
		}

		/// <summary>
		/// Writes the value's ToString text as a new State child and returns it, or returns null
		/// for a value whose IsNull is true.
		/// </summary>
		internal XmlNode AddState(StateCodes newValue){
			if (newValue.IsNull() == false) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "State", newValue.ToString());
			}
			return null;
		}

		internal void InsertStateAt(StateCodes newValue, int index){
			if (newValue.IsNull() == false) {
			 	InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "State",index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes the value's ToString text at the given position without checking IsNull.
		/// </summary>
		internal void ReplaceStateAt(StateCodes newValue, int index){
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "State", index, newValue.ToString());
		}


		#endregion

		#region ZipCode accessors
		/// <summary>
		/// ZipCode is required and single, with both bounds at 1.
		/// </summary>
		internal static int ZipCodeMinCount{
			get {return 1;}
		}

		internal static int ZipCodeMaxCount{
			get {return 1;}
		}

		internal int ZipCodeCount{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode");}
		}

		/// <summary>
		/// Reads the first ZipCode child as a ZipCodeType2.
		/// </summary>
		internal ZipCodeType2 ZipCode{
			get {return GetZipCodeAt(0);}
		}

		internal static int GetZipCodeMinCount(){
			return 1;
		}

		internal static int GetZipCodeMaxCount(){
			return 1;
		}

		internal int GetZipCodeCount(){
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode");
		}

		internal bool HasZipCode(){
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode");
		}

		/// <summary>
		/// Returns a detached ZipCodeType2 that is not yet part of the DOM.
		/// </summary>
		internal ZipCodeType2 NewZipCode(){
			return new ZipCodeType2();
		}


		/// <summary>
		/// Looks up the index-th ZipCode child afresh on every call and wraps its value.
		/// </summary>
		internal ZipCodeType2 GetZipCodeAt(int index){
			return new ZipCodeType2(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode",index)));
		}

		internal XmlNode GetStartingZipCodeCursor() 
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode" );
		}

		internal XmlNode GetAdvancedZipCodeCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", curNode );
		}

		/// <summary>
		/// Null cursor raises XmlException; otherwise the node's InnerText becomes a new
		/// ZipCodeType2.
		/// </summary>
		internal ZipCodeType2 GetZipCodeValueAtCursor( XmlNode curNode ) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new ZipCodeType2( curNode.InnerText );
		}


		internal ZipCodeType2 GetZipCode(){
			return GetZipCodeAt(0);
		}

		internal void RemoveZipCodeAt(int index){
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", index);
		}

		internal void RemoveZipCode() {
			RemoveZipCodeAt(0);
		}

		/// <summary>
		/// Appends only non-null values; the returned node is null when nothing was added.
		/// </summary>
		internal XmlNode AddZipCode(ZipCodeType2 newValue){
			if (newValue.IsNull() == false) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", newValue.ToString());
			}
			return null;
		}

		internal void InsertZipCodeAt(ZipCodeType2 newValue, int index){
			if (newValue.IsNull() == false) {
			 	InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode",index, newValue.ToString());
			}
		}

		/// <summary>
		/// No IsNull check is made before the value's ToString text is written.
		/// </summary>
		internal void ReplaceZipCodeAt(ZipCodeType2 newValue, int index){
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ZipCode", index, newValue.ToString());
		}


		#endregion

		#region PlaceLocationQualifier accessors
		/// <summary>
		/// Optional and single: a minimum of 0 and a maximum of 1.
		/// </summary>
		internal static int PlaceLocationQualifierMinCount{
			get {return 0;}
		}

		internal static int PlaceLocationQualifierMaxCount{
			get {return 1;}
		}

		internal int PlaceLocationQualifierCount{
			get {return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier");}
		}

		/// <summary>
		/// Reads index 0; because the element is optional, HasPlaceLocationQualifier tells whether
		/// a child is there to read.
		/// </summary>
		internal an__3 PlaceLocationQualifier{
			get {return GetPlaceLocationQualifierAt(0);}
		}

		internal static int GetPlaceLocationQualifierMinCount(){
			return 0;
		}

		internal static int GetPlaceLocationQualifierMaxCount(){
			return 1;
		}

		internal int GetPlaceLocationQualifierCount(){
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier");
		}

		internal bool HasPlaceLocationQualifier(){
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier");
		}

		/// <summary>
		/// Returns an unattached an__3 value for later use with the add, insert or replace methods.
		/// </summary>
		internal an__3 NewPlaceLocationQualifier(){
			return new an__3();
		}


		/// <summary>
		/// Wraps the index-th PlaceLocationQualifier child's value, obtained through
		/// GetDomNodeValue, in a new an__3.
		/// </summary>
		internal an__3 GetPlaceLocationQualifierAt(int index){
			return new an__3(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier",index)));
		}

		internal XmlNode GetStartingPlaceLocationQualifierCursor() 
		{
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier" );
		}

		internal XmlNode GetAdvancedPlaceLocationQualifierCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", curNode );
		}

		/// <summary>
		/// Throws XmlException on a null cursor; otherwise wraps the node's InnerText.
		/// </summary>
		internal an__3 GetPlaceLocationQualifierValueAtCursor( XmlNode curNode ) 
		{
			if (curNode == null)
				throw new XmlException("Out of range");
			return new an__3( curNode.InnerText );
		}


		internal an__3 GetPlaceLocationQualifier(){
			return GetPlaceLocationQualifierAt(0);
		}

		/// <summary>
		/// Removes by position among PlaceLocationQualifier children only; other child kinds are
		/// untouched.
		/// </summary>
		internal void RemovePlaceLocationQualifierAt(int index){
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", index);
		}

		internal void RemovePlaceLocationQualifier() {
			RemovePlaceLocationQualifierAt(0);
		}

		/// <summary>
		/// Appends a child when the value's IsNull is false and returns it; otherwise returns null
		/// without changing the DOM.
		/// </summary>
		internal XmlNode AddPlaceLocationQualifier(an__3 newValue){
			if (newValue.IsNull() == false) {
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", newValue.ToString());
			}
			return null;
		}

		internal void InsertPlaceLocationQualifierAt(an__3 newValue, int index){
			if (newValue.IsNull() == false) {
			 	InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier",index, newValue.ToString());
			}
		}

		/// <summary>
		/// Overwrites the child at the index with the value's ToString text, without checking
		/// IsNull.
		/// </summary>
		internal void ReplacePlaceLocationQualifierAt(an__3 newValue, int index){
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PlaceLocationQualifier", index, newValue.ToString());
		}


		#endregion

		#endregion 

	}

}
