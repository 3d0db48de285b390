#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	
	using System;
	using System.Collections;
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	
	/// <summary>
	/// The DOM helpers used throughout (GetDomFirstChild, GetDomNextChild, DomChildCount,
	/// AppendDomChild and the rest) and the domNode field come from Node. The four constructors
	/// differ only in what they pass to the base, and each then points the five collections at this
	/// instance.
	/// </summary>
	internal class NameType : global::GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
	{
	    /// <summary>
	    /// The collections are built with the object, but their parent stays null until
	    /// SetCollectionParents runs, so that call has to come before any of them is enumerated.
	    /// </summary>
	    internal LastNameCollection MyLastNames = new LastNameCollection();
	    internal FirstNameCollection MyFirstNames = new FirstNameCollection();
	    internal MiddleNameCollection MyMiddleNames = new MiddleNameCollection();
	    internal SuffixCollection MySuffixs = new SuffixCollection();
	    internal PrefixCollection MyPrefixs = new PrefixCollection();
	    
		internal NameType(global::System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
		internal NameType(global::System.Xml.XmlNode node) : base(node) { SetCollectionParents();}
		internal NameType ( global::GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node ) : base ( node ) { SetCollectionParents(); }
		internal NameType(global::GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc,namespaceURI,prefix,name) { SetCollectionParents(); }
		/// <summary>
		/// Walks the children of each of the five parts in the fixed order LastName, FirstName,
		/// MiddleName, Suffix, Prefix, handing each element to InternalAdjustPrefix with true. Each
		/// loop ends when GetDomNextChild yields null, and children with other names are not
		/// visited.
		/// </summary>
		internal override void AdjustPrefix() { 
				for (XmlNode vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", vChild)) {
					InternalAdjustPrefix(vChild, true);
				}
								for (XmlNode vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", vChild)) {
					InternalAdjustPrefix(vChild, true);
				}
								for (XmlNode vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", vChild)) {
					InternalAdjustPrefix(vChild, true);
				}
								for (XmlNode vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", vChild)) {
					InternalAdjustPrefix(vChild, true);
				}
								for (XmlNode vChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix"); vChild != null; vChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", vChild)) {
					InternalAdjustPrefix(vChild, true);
				}
					}

		/// <summary>
		/// Sets an attribute with local name type in the XML Schema instance namespace to the value
		/// NameType. The cast means the wrapped node must be an XmlElement, or an
		/// InvalidCastException is thrown.
		/// </summary>
		internal void SetXsiType ( ) { ((XmlElement)domNode).SetAttribute ( "type", "http://www.w3.org/2001/XMLSchema-instance", "NameType" ); }
		
		 /// <summary>
		 /// Every constructor calls this. A new part kind therefore needs both a collection field
		 /// above and a matching assignment here.
		 /// </summary>
		 private void SetCollectionParents() {
		 	MyLastNames.Parent = this;
		 	MyFirstNames.Parent = this;
		 	MyMiddleNames.Parent = this;
		 	MySuffixs.Parent = this;
		 	MyPrefixs.Parent = this;
		 }
		/// <summary>
		/// An enumerable view over the LastName children. Each GetEnumerator call starts a fresh
		/// enumerator on the same parent, so two foreach loops over one collection do not share a
		/// position.
		/// </summary>
		internal class LastNameCollection : IEnumerable {
			private NameType parent;
			internal NameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator () { return GetEnumerator(); }
			internal LastNameEnumerator GetEnumerator () { return new LastNameEnumerator(parent); }
		}

		internal class LastNameEnumerator : IEnumerator {
			readonly NameType parent;
			int nIndex;
			/// <summary>
			/// The index starts at -1 so that the first MoveNext moves it to 0. Reset returns it to
			/// the same starting point.
			/// </summary>
			internal LastNameEnumerator ( NameType par ) { parent = par; nIndex = -1;}
			/// <summary>
			/// Each read of Current builds a new value from the DOM at nIndex rather than returning
			/// a stored one.
			/// </summary>
			internal an__35 Current { get { return parent.GetLastNameAt(nIndex); } }
			public void Reset () { nIndex = -1; }
			/// <summary>
			/// Re-reads LastNameCount on every step instead of fixing it at the start, so adding or
			/// removing elements during a loop changes where the loop stops. With two LastName
			/// children the steps go: index 0 gives true, index 1 gives true, and index 2 gives
			/// false.
			/// </summary>
			public bool MoveNext () {
				nIndex ++;
				return ( nIndex < parent.LastNameCount);
			}
			Object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// Schema bounds say exactly one LastName. Nothing in this class consults these numbers,
		/// and AddLastName appends a second element if it is called twice, so callers must keep
		/// within them.
		/// </summary>
		internal static int LastNameMinCount { get { return 1; } }

		internal static int LastNameMaxCount { get { return 1; } }

		/// <summary>
		/// Counted live through DomChildCount with the messaging namespace and the element name, so
		/// the result always matches the current DOM.
		/// </summary>
		internal int LastNameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
			}
		}

		/// <summary>
		/// Same result as GetLastName and GetLastNameAt(0): the first LastName child.
		/// </summary>
		internal an__35 LastName
		{
		    get
			{
				return GetLastNameAt(0);
			}
		}

		/// <summary>
		/// Method forms of the static bounds above. They return the same numbers.
		/// </summary>
		internal static int GetLastNameMinCount() { return 1; }
		internal static int GetLastNameMaxCount() { return 1; }
		internal int GetLastNameCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "LastName"); }
		internal bool HasLastName() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName"); }
		internal an__35 NewLastName() { return new an__35(); }
		/// <summary>
		/// Locates the index-th LastName child and wraps the value read by GetDomNodeValue.
		/// GetLastNameValueAtCursor instead reads InnerText straight from the node it is given.
		/// </summary>
		internal an__35 GetLastNameAt(int index) { return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index))); }

		/// <summary>
		/// Starts a cursor walk. Pass the returned node to GetAdvancedLastNameCursor, and each
		/// result back again, until null comes back, the same way AdjustPrefix loops.
		/// </summary>
		internal XmlNode GetStartingLastNameCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
		}

		internal XmlNode GetAdvancedLastNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", curNode);
		}

		internal an__35 GetLastNameValueAtCursor(XmlNode curNode) {
			// A null cursor means the walk has already ended. Reading it throws XmlException
			// rather than producing an empty value.
			if (curNode == null) throw new XmlException("Out of range");
			
            return new an__35(curNode.InnerText);
		}
		
		internal an__35 GetLastName() { return GetLastNameAt(0); }
		
		/// <summary>
		/// RemoveLastName below is just the index-0 case of this call.
		/// </summary>
		internal void RemoveLastNameAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index); }
		internal void RemoveLastName() { RemoveLastNameAt(0);}
		
		/// <summary>
		/// When IsNull reports true, nothing is appended and null is returned, so a null result
		/// means no element was created. Otherwise the new element holding newValue.ToString() is
		/// returned.
		/// </summary>
		internal XmlNode AddLastName(an__35 newValue) {
			if(!newValue.IsNull()) { 
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", newValue.ToString());
			}
			return null;
		}

		/// <summary>
		/// Follows the same IsNull rule as AddLastName, but skips silently and gives the caller no
		/// sign of it.
		/// </summary>
		internal void InsertLastNameAt(an__35 newValue, int index) {
			if(!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Unlike Add and Insert, this has no IsNull check: whatever text newValue.ToString()
		/// yields is written.
		/// </summary>
		internal void ReplaceLastNameAt(an__35 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index, newValue.ToString());
		}
		/// <summary>
		/// The FirstName members follow the same layout as the LastName ones, but the part is
		/// optional.
		/// </summary>
		internal class FirstNameCollection : IEnumerable {
			private NameType parent;
			internal NameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator () { return GetEnumerator(); }
			internal FirstNameEnumerator GetEnumerator () { return new FirstNameEnumerator(parent); }
		}

		internal class FirstNameEnumerator : IEnumerator {
			readonly NameType parent;
			int nIndex;
			internal FirstNameEnumerator ( NameType par ) { parent = par; nIndex = -1;}
			internal an__35 Current { get { return parent.GetFirstNameAt(nIndex); } }
			public void Reset () { nIndex = -1; }
			public bool MoveNext () {
				nIndex ++;
				// With no FirstName child the first step compares 0 < 0, so a foreach yields
				// nothing.
				return ( nIndex < parent.FirstNameCount);
			}
			Object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// FirstName may appear zero or one time.
		/// </summary>
		internal static int FirstNameMinCount { get { return 0; } }

		internal static int FirstNameMaxCount { get { return 1; } }

		internal int FirstNameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
			}
		}

		/// <summary>
		/// Reads index 0 without checking FirstNameCount. For this optional part, call HasFirstName
		/// first.
		/// </summary>
		internal an__35 FirstName
		{
		    get
			{
				return GetFirstNameAt(0);
			}
		}

		internal static int GetFirstNameMinCount() { return 0; }
		internal static int GetFirstNameMaxCount() { return 1; }
		internal int GetFirstNameCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName"); }
		internal bool HasFirstName() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName"); }
		internal an__35 NewFirstName() { return new an__35(); }
		internal an__35 GetFirstNameAt(int index) { return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index))); }

		internal XmlNode GetStartingFirstNameCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
		}

		internal XmlNode GetAdvancedFirstNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", curNode);
		}

		/// <summary>
		/// Throws XmlException on a null cursor, which is what GetStartingFirstNameCursor returns
		/// when there is no FirstName child.
		/// </summary>
		internal an__35 GetFirstNameValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			
            return new an__35(curNode.InnerText);
		}
		
		internal an__35 GetFirstName() { return GetFirstNameAt(0); }
		
		internal void RemoveFirstNameAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index); }
		internal void RemoveFirstName() { RemoveFirstNameAt(0);}
		
		/// <summary>
		/// A null return covers only the IsNull case. It does not mean a FirstName already exists,
		/// because the 0..1 bound is not checked.
		/// </summary>
		internal XmlNode AddFirstName(an__35 newValue) {
			if(!newValue.IsNull()) { 
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", newValue.ToString());
			}
			return null;
		}

		internal void InsertFirstNameAt(an__35 newValue, int index) {
			if(!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() without the IsNull check that Add and Insert make.
		/// </summary>
		internal void ReplaceFirstNameAt(an__35 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index, newValue.ToString());
		}
		/// <summary>
		/// The MiddleName members have the same layout and 0..1 bounds as FirstName and also carry
		/// an__35 values.
		/// </summary>
		internal class MiddleNameCollection : IEnumerable {
			private NameType parent;
			internal NameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator () { return GetEnumerator(); }
			internal MiddleNameEnumerator GetEnumerator () { return new MiddleNameEnumerator(parent); }
		}

		internal class MiddleNameEnumerator : IEnumerator {
			readonly NameType parent;
			int nIndex;
			internal MiddleNameEnumerator ( NameType par ) { parent = par; nIndex = -1;}
			internal an__35 Current { get { return parent.GetMiddleNameAt(nIndex); } }
			public void Reset () { nIndex = -1; }
			public bool MoveNext () {
				nIndex ++;
				return ( nIndex < parent.MiddleNameCount);
			}
			Object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// MiddleName is optional, so a correct element may have no MiddleName child at all.
		/// </summary>
		internal static int MiddleNameMinCount { get { return 0; } }

		internal static int MiddleNameMaxCount { get { return 1; } }

		internal int MiddleNameCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
			}
		}

		/// <summary>
		/// Index 0 is read unconditionally. Guard it with HasMiddleName when the part may be
		/// missing.
		/// </summary>
		internal an__35 MiddleName
		{
		    get
			{
				return GetMiddleNameAt(0);
			}
		}

		internal static int GetMiddleNameMinCount() { return 0; }
		internal static int GetMiddleNameMaxCount() { return 1; }
		internal int GetMiddleNameCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName"); }
		internal bool HasMiddleName() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName"); }
		internal an__35 NewMiddleName() { return new an__35(); }
		internal an__35 GetMiddleNameAt(int index) { return new an__35(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index))); }

		internal XmlNode GetStartingMiddleNameCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
		}

		internal XmlNode GetAdvancedMiddleNameCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", curNode);
		}

		internal an__35 GetMiddleNameValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			
            return new an__35(curNode.InnerText);
		}
		
		internal an__35 GetMiddleName() { return GetMiddleNameAt(0); }
		
		internal void RemoveMiddleNameAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index); }
		internal void RemoveMiddleName() { RemoveMiddleNameAt(0);}
		
		/// <summary>
		/// Returns null either when IsNull is true or after nothing was appended. A non-null result
		/// is the newly appended element.
		/// </summary>
		internal XmlNode AddMiddleName(an__35 newValue) {
			if(!newValue.IsNull()) { 
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", newValue.ToString());
			}
			return null;
		}

		internal void InsertMiddleNameAt(an__35 newValue, int index) {
			if(!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() without the IsNull check that Add and Insert make.
		/// </summary>
		internal void ReplaceMiddleNameAt(an__35 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index, newValue.ToString());
		}
		/// <summary>
		/// Suffix and Prefix follow the same layout but carry an__10 values instead of an__35.
		/// </summary>
		internal class SuffixCollection : IEnumerable {
			private NameType parent;
			internal NameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator () { return GetEnumerator(); }
			internal SuffixEnumerator GetEnumerator () { return new SuffixEnumerator(parent); }
		}

		internal class SuffixEnumerator : IEnumerator {
			readonly NameType parent;
			int nIndex;
			internal SuffixEnumerator ( NameType par ) { parent = par; nIndex = -1;}
			internal an__10 Current { get { return parent.GetSuffixAt(nIndex); } }
			public void Reset () { nIndex = -1; }
			public bool MoveNext () {
				nIndex ++;
				// Like the other enumerators, this compares against a live count on each call.
				// Removing the current Suffix inside a loop makes the next step end early.
				return ( nIndex < parent.SuffixCount);
			}
			Object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// Suffix may appear zero or one time.
		/// </summary>
		internal static int SuffixMinCount { get { return 0; } }

		internal static int SuffixMaxCount { get { return 1; } }

		internal int SuffixCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
			}
		}

		internal an__10 Suffix
		{
		    get
			{
				return GetSuffixAt(0);
			}
		}

		internal static int GetSuffixMinCount() { return 0; }
		internal static int GetSuffixMaxCount() { return 1; }
		internal int GetSuffixCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix"); }
		internal bool HasSuffix() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix"); }
		internal an__10 NewSuffix() { return new an__10(); }
		internal an__10 GetSuffixAt(int index) { return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index))); }

		internal XmlNode GetStartingSuffixCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
		}

		internal XmlNode GetAdvancedSuffixCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", curNode);
		}

		/// <summary>
		/// Builds the value from InnerText, so any nested markup inside the Suffix element is
		/// flattened to its text.
		/// </summary>
		internal an__10 GetSuffixValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			
            return new an__10(curNode.InnerText);
		}
		
		internal an__10 GetSuffix() { return GetSuffixAt(0); }
		
		internal void RemoveSuffixAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index); }
		internal void RemoveSuffix() { RemoveSuffixAt(0);}
		
		/// <summary>
		/// Applies the same IsNull gate as the other Add methods. The new element is appended after
		/// any existing Suffix children.
		/// </summary>
		internal XmlNode AddSuffix(an__10 newValue) {
			if(!newValue.IsNull()) { 
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", newValue.ToString());
			}
			return null;
		}

		internal void InsertSuffixAt(an__10 newValue, int index) {
			if(!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() without the IsNull check that Add and Insert make.
		/// </summary>
		internal void ReplaceSuffixAt(an__10 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index, newValue.ToString());
		}
		/// <summary>
		/// The Prefix members are the last of the five parts. They share the an__10 value type and
		/// 0..1 bounds with Suffix.
		/// </summary>
		internal class PrefixCollection : IEnumerable {
			private NameType parent;
			internal NameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator () { return GetEnumerator(); }
			internal PrefixEnumerator GetEnumerator () { return new PrefixEnumerator(parent); }
		}

		internal class PrefixEnumerator : IEnumerator {
			readonly NameType parent;
			int nIndex;
			internal PrefixEnumerator ( NameType par ) { parent = par; nIndex = -1;}
			internal an__10 Current { get { return parent.GetPrefixAt(nIndex); } }
			public void Reset () { nIndex = -1; }
			public bool MoveNext () {
				nIndex ++;
				return ( nIndex < parent.PrefixCount);
			}
			Object IEnumerator.Current { get { return Current; } }
		}

		/// <summary>
		/// Prefix may appear zero or one time.
		/// </summary>
		internal static int PrefixMinCount { get { return 0; } }

		internal static int PrefixMaxCount { get { return 1; } }

		internal int PrefixCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
			}
		}

		/// <summary>
		/// Reads index 0 without checking PrefixCount. Use HasPrefix first for a name that may lack
		/// one.
		/// </summary>
		internal an__10 Prefix
		{
		    get
			{
				return GetPrefixAt(0);
			}
		}

		internal static int GetPrefixMinCount() { return 0; }
		internal static int GetPrefixMaxCount() { return 1; }
		internal int GetPrefixCount() { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix"); }
		internal bool HasPrefix() { return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix"); }
		internal an__10 NewPrefix() { return new an__10(); }
		internal an__10 GetPrefixAt(int index) { return new an__10(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index))); }

		internal XmlNode GetStartingPrefixCursor() {
			return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
		}

		internal XmlNode GetAdvancedPrefixCursor(XmlNode curNode) {
			return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", curNode);
		}

		internal an__10 GetPrefixValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			
            return new an__10(curNode.InnerText);
		}
		
		internal an__10 GetPrefix() { return GetPrefixAt(0); }
		
		internal void RemovePrefixAt(int index) { RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index); }
		/// <summary>
		/// Always removes the first Prefix child. Use RemovePrefixAt to target another position.
		/// </summary>
		internal void RemovePrefix() { RemovePrefixAt(0);}
		
		/// <summary>
		/// Applies the same IsNull gate as the other Add methods. A null result means no element
		/// was appended.
		/// </summary>
		internal XmlNode AddPrefix(an__10 newValue) {
			if(!newValue.IsNull()) { 
				return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", newValue.ToString());
			}
			return null;
		}

		internal void InsertPrefixAt(an__10 newValue, int index) {
			if(!newValue.IsNull()) {
				InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index, newValue.ToString());
			}
		}

		/// <summary>
		/// Writes newValue.ToString() without the IsNull check that Add and Insert make.
		/// </summary>
		internal void ReplacePrefixAt(an__10 newValue, int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index, newValue.ToString());
		}
		
	}
}
#pragma warning restore 1591
