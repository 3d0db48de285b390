using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Derives from Node, which supplies the domNode field and the DOM helpers that every member
	/// here calls with the messaging namespace and a child element name.
	/// </summary>
	class MandatoryNameType : Node
	{
		// constructor
		internal MandatoryNameType(XmlDocument doc) : base(doc) {
			// The field initializers have already created the five collections, but with no
			// parent; linking them here is what lets their enumerators reach this instance.
			SetCollectionParents();
		}
		internal MandatoryNameType(XmlNode node) : base(node) {
			SetCollectionParents();
		}
		internal MandatoryNameType(Node node) : base(node) {
			SetCollectionParents();
		}
		/// <summary>
		/// All four constructors forward to the matching Node constructor and then do the same
		/// linking, so any new constructor must also call SetCollectionParents.
		/// </summary>
		internal MandatoryNameType(Document doc, String namespaceURI, String prefix, String name): base(doc, namespaceURI, prefix, name) {
			SetCollectionParents();
		}
		internal override void AdjustPrefix() {
			
			{
				// Visits every LastName child element, then every FirstName, MiddleName, Suffix
				// and Prefix in that order, and passes each one to Node.InternalAdjustPrefix with
				// true. Each loop sits in its own block, so curNode can be declared again in the
				// next one.
				for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName", curNode)) {
					Node.InternalAdjustPrefix(curNode, true);
				}
			}
			
			{
				for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", curNode)) {
					Node.InternalAdjustPrefix(curNode, true);
				}
			}
			
			{
				for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", curNode)) {
					Node.InternalAdjustPrefix(curNode, true);
				}
			}
			
			{
				for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", curNode)) {
					Node.InternalAdjustPrefix(curNode, true);
				}
			}
			
			{
				for (XmlNode curNode = GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", curNode)) {
					Node.InternalAdjustPrefix(curNode, true);
				}
			}
			
		}
		internal void SetXsiType() {
			// The cast throws InvalidCastException if domNode is not an XmlElement.
			XmlElement domElem = (XmlElement) domNode;
			// Sets the type attribute in the XML Schema instance namespace to the fixed text
			// MandatoryNameType. SetAttribute with a namespace URI overwrites an existing
			// attribute with the same local name and namespace rather than adding a second one.
			domElem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MandatoryNameType");
		}

		// collection members
		internal LastNameCollection MyLastNames = new LastNameCollection();
		/// <summary>
		/// Like MyLastNames, these are built by field initializers and can only be enumerated after
		/// SetCollectionParents assigns their Parent.
		/// </summary>
		internal FirstNameCollection MyFirstNames = new FirstNameCollection();
		internal MiddleNameCollection MyMiddleNames = new MiddleNameCollection();
		internal SuffixCollection MySuffixs = new SuffixCollection();
		internal PrefixCollection MyPrefixs = new PrefixCollection();

		/*
		 * Collection class (nested) for the LastName element.
		*/
		internal class LastNameCollection : System.Collections.IEnumerable {
			/// <summary>
			/// Can only be set, through the write-only Parent property. It stays null until
			/// SetCollectionParents runs and is passed to every enumerator this collection creates.
			/// </summary>
			private MandatoryNameType parent;
			internal MandatoryNameType Parent {
				set{ this.parent = value; }
			}
			/// <summary>
			/// This is the non-generic entry point for IEnumerable callers. It delegates to the
			/// typed GetEnumerator below, so both paths return the same kind of enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			/// <summary>
			/// Inside this assembly, foreach binds to this internal method rather than the explicit
			/// interface method, so the loop variable is typed an__35M. Each call returns a new
			/// enumerator positioned before the first element.
			/// </summary>
			internal LastNameEnumerator GetEnumerator() {
				return new LastNameEnumerator(parent);
			}
		}
		internal class LastNameEnumerator : System.Collections.IEnumerator {
			MandatoryNameType parent;
			/// <summary>
			/// Starts at -1, before the first LastName, so MoveNext must be called before Current
			/// is read.
			/// </summary>
			int nIndex;

			internal LastNameEnumerator(MandatoryNameType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal an__35M Current {
				get {
					// Reads through the parent on every access, so each read of Current builds a
					// new object from the DOM.
					return(parent.GetLastNameAt(nIndex));
				}
			}
			/// <summary>
			/// Going back to -1 lets the same enumerator run over the elements again.
			/// </summary>
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex ++;
				// The bound is read from the DOM on every step. With one LastName child, the first
				// call moves to 0 and returns true (0 < 1), and the second moves to 1 and returns
				// false (1 < 1).
				return(nIndex < parent.LastNameCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		} // end of enumerator class

		/*
		 * Collection class (nested) for the FirstName element.
		*/
		internal class FirstNameCollection : System.Collections.IEnumerable {
			/// <summary>
			/// The FirstName, MiddleName, Suffix and Prefix collections follow the same pattern as
			/// the LastName collection, each handing the shared parent to its own enumerator type.
			/// </summary>
			private MandatoryNameType parent;
			internal MandatoryNameType Parent {
				set{ this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal FirstNameEnumerator GetEnumerator() {
				return new FirstNameEnumerator(parent);
			}
		}
		/// <summary>
		/// Works like LastNameEnumerator, but Current is an__35 and the bound is FirstNameCount.
		/// </summary>
		internal class FirstNameEnumerator : System.Collections.IEnumerator {
			MandatoryNameType parent;
			int nIndex;

			internal FirstNameEnumerator(MandatoryNameType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal an__35 Current {
				get {
					return(parent.GetFirstNameAt(nIndex));
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.FirstNameCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		} // end of enumerator class

		/*
		 * Collection class (nested) for the MiddleName element.
		*/
		internal class MiddleNameCollection : System.Collections.IEnumerable {
			private MandatoryNameType parent;
			internal MandatoryNameType Parent {
				set{ this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal MiddleNameEnumerator GetEnumerator() {
				return new MiddleNameEnumerator(parent);
			}
		}
		/// <summary>
		/// Works like FirstNameEnumerator, with the bound taken from MiddleNameCount.
		/// </summary>
		internal class MiddleNameEnumerator : System.Collections.IEnumerator {
			MandatoryNameType parent;
			int nIndex;

			internal MiddleNameEnumerator(MandatoryNameType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal an__35 Current {
				get {
					return(parent.GetMiddleNameAt(nIndex));
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.MiddleNameCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		} // end of enumerator class

		/*
		 * Collection class (nested) for the Suffix element.
		*/
		internal class SuffixCollection : System.Collections.IEnumerable {
			private MandatoryNameType parent;
			internal MandatoryNameType Parent {
				set{ this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal SuffixEnumerator GetEnumerator() {
				return new SuffixEnumerator(parent);
			}
		}
		/// <summary>
		/// Current is an__10 here, and MoveNext stops at SuffixCount.
		/// </summary>
		internal class SuffixEnumerator : System.Collections.IEnumerator {
			MandatoryNameType parent;
			int nIndex;

			internal SuffixEnumerator(MandatoryNameType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal an__10 Current {
				get {
					return(parent.GetSuffixAt(nIndex));
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.SuffixCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		} // end of enumerator class

		/*
		 * Collection class (nested) for the Prefix element.
		*/
		internal class PrefixCollection : System.Collections.IEnumerable {
			private MandatoryNameType parent;
			internal MandatoryNameType Parent {
				set{ this.parent = value; }
			}
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
				return (System.Collections.IEnumerator)this.GetEnumerator();
			}
			internal PrefixEnumerator GetEnumerator() {
				return new PrefixEnumerator(parent);
			}
		}
		/// <summary>
		/// Works like SuffixEnumerator, but reads the Prefix children and stops at PrefixCount.
		/// </summary>
		internal class PrefixEnumerator : System.Collections.IEnumerator {
			MandatoryNameType parent;
			int nIndex;

			internal PrefixEnumerator(MandatoryNameType par) {
				this.parent = par;
				nIndex = -1;
			}
			internal an__10 Current {
				get {
					return(parent.GetPrefixAt(nIndex));
				}
			}
			public void Reset() {
				nIndex = -1;
			}
			public bool MoveNext() {
				nIndex ++;
				return(nIndex < parent.PrefixCount);
			}
			object System.Collections.IEnumerator.Current {
				get {
					return(Current);
				}
			}
		} // end of enumerator class

		/************ Element: LastName ************/

		private void SetCollectionParents() {
			// Must run in every constructor. A collection whose Parent was never set passes null
			// to its enumerator, and the first MoveNext then throws NullReferenceException when it
			// reads the count.
			MyLastNames.Parent = this;
			MyFirstNames.Parent = this;
			MyMiddleNames.Parent = this;
			MySuffixs.Parent = this;
			MyPrefixs.Parent = this;
		}


		// Fixed cardinality min is 1
		internal static int LastNameMinCount {
			// These bounds are fixed in code, and nothing in this class compares them with the
			// actual number of children, so AddLastName is not refused when a LastName already
			// exists.
			get{ return 1; } 
		}

		// Fixed cardinality max is 1
		internal static int LastNameMaxCount {
			get{ return 1; } 
		}

		// Actual cardinality
		internal int LastNameCount {
			get {
				// Counted again from the DOM on each access; GetLastNameCount makes the identical
				// call.
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
			}
		}

		// Simple element access; assumes minOccurs=1, maxOccurs=1
		internal an__35M LastName {
			get {
				// Always reads index 0, the same as GetLastName.
				return GetLastNameAt(0);
			}
		}


		// static element interfaces based on an index
		internal static int GetLastNameMinCount() {
			return(LastNameMinCount);
		}
		internal static int GetLastNameMaxCount() {
			return(LastNameMaxCount);
		}
		internal int GetLastNameCount() {
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
		}
		internal bool HasLastName() {
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
		}
		internal an__35M NewLastName() {
			// Builds a value with the parameterless an__35M constructor and does not attach it to
			// the document. It only reaches the DOM when passed to AddLastName, InsertLastNameAt
			// or ReplaceLastNameAt.
			return new an__35M();
		}
		internal an__35M GetLastNameAt(int index) {
			// Finds the LastName child at the given index with GetDomChildAt, reads its value
			// through Node.GetDomNodeValue and builds a new an__35M from it, so each call returns
			// a new object.
			return new an__35M(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index)));
		}


		// dynamic element interfaces based on an index
		// a runtime exception is thrown if argument is out of range.
		
		// expert use - cursor version
		internal XmlNode GetStartingLastNameCursor() {
			// For a cursor walk, start here, pass each returned node to GetAdvancedLastNameCursor
			// and stop when null comes back. AdjustPrefix walks the children with the same loop.
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName");
		}

		// expert use - cursor version
		internal XmlNode GetAdvancedLastNameCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName", curNode);
		}
		
		// expert use - cursor version
		internal an__35M GetLastNameValueAtCursor(XmlNode curNode) {
			// A null cursor, as reached after the last element, is reported as XmlException("Out
			// of range") and not as a NullReferenceException.
			if (curNode == null) throw new XmlException("Out of range");
			// Reads InnerText directly instead of going through Node.GetDomNodeValue, so the value
			// is the concatenated text of the node and all its descendants.
			return new an__35M(curNode.InnerText);
		}		

		// normal access - simple element
		internal an__35M GetLastName() {
			return GetLastNameAt(0);
		}

		internal void RemoveLastNameAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index);
		}
		internal void RemoveLastName() {
			// Removes only the first LastName child.
			RemoveLastNameAt(0);
		}


		internal XmlNode AddLastName(an__35M newValue) {
			// A null value adds nothing and returns null, so check the result before using the
			// returned node.
			if (newValue.IsNull()) return null;
			// Appends after any existing LastName children, with newValue.ToString() as the
			// element text, and returns the new node.
			return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName", newValue.ToString());
		}

		
		internal void InsertLastNameAt(an__35M newValue, int index) {
			// A null value returns without inserting anything, and because the method returns void
			// the caller gets no sign of it.
			if (newValue.IsNull()) return;
			InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index, newValue.ToString());
		}
		
		
		internal void ReplaceLastNameAt(an__35M newValue, int index) {
			// Writes newValue.ToString() as the text of the LastName child at the given index.
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index, newValue.ToString());
		}
	

		/************ Element: FirstName ************/


		// Fixed cardinality min is 0
		internal static int FirstNameMinCount {
			// FirstName may be absent. FirstName and GetFirstName read index 0, so check
			// HasFirstName or FirstNameCount first when there may be no child.
			get{ return 0; } 
		}

		// Fixed cardinality max is 1
		internal static int FirstNameMaxCount {
			get{ return 1; } 
		}

		// Actual cardinality
		internal int FirstNameCount {
			get {
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
			}
		}

		// Simple element access; assumes minOccurs=1, maxOccurs=1
		internal an__35 FirstName {
			get {
				return GetFirstNameAt(0);
			}
		}


		// static element interfaces based on an index
		internal static int GetFirstNameMinCount() {
			return(FirstNameMinCount);
		}
		internal static int GetFirstNameMaxCount() {
			return(FirstNameMaxCount);
		}
		internal int GetFirstNameCount() {
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
		}
		internal bool HasFirstName() {
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
		}
		internal an__35 NewFirstName() {
			return new an__35();
		}
		internal an__35 GetFirstNameAt(int index) {
			// Builds a new an__35 from the value of the FirstName child at the given index, found
			// by local name within the messaging namespace.
			return new an__35(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index)));
		}


		// dynamic element interfaces based on an index
		// a runtime exception is thrown if argument is out of range.
		
		// expert use - cursor version
		internal XmlNode GetStartingFirstNameCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName");
		}

		// expert use - cursor version
		internal XmlNode GetAdvancedFirstNameCursor(XmlNode curNode) {
			// Pass in the node returned by the previous step; the walk ends when this returns
			// null.
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", curNode);
		}
		
		// expert use - cursor version
		internal an__35 GetFirstNameValueAtCursor(XmlNode curNode) {
			// Rejects a null cursor with XmlException, then builds the value from the node's
			// InnerText.
			if (curNode == null) throw new XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}		

		// normal access - simple element
		internal an__35 GetFirstName() {
			return GetFirstNameAt(0);
		}

		internal void RemoveFirstNameAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index);
		}
		internal void RemoveFirstName() {
			RemoveFirstNameAt(0);
		}


		internal XmlNode AddFirstName(an__35 newValue) {
			// A null value returns null and leaves the document unchanged; otherwise the new
			// FirstName element is appended and returned.
			if (newValue.IsNull()) return null;
			return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", newValue.ToString());
		}

		
		internal void InsertFirstNameAt(an__35 newValue, int index) {
			if (newValue.IsNull()) return;
			// A null value inserts nothing; otherwise the text comes from newValue.ToString().
			InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index, newValue.ToString());
		}
		
		
		internal void ReplaceFirstNameAt(an__35 newValue, int index) {
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index, newValue.ToString());
		}
	

		/************ Element: MiddleName ************/


		// Fixed cardinality min is 0
		internal static int MiddleNameMinCount {
			// MiddleName is optional, with at most one child, so with zero children any access at
			// index 0 is out of range.
			get{ return 0; } 
		}

		// Fixed cardinality max is 1
		internal static int MiddleNameMaxCount {
			get{ return 1; } 
		}

		// Actual cardinality
		internal int MiddleNameCount {
			get {
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
			}
		}

		// Simple element access; assumes minOccurs=1, maxOccurs=1
		internal an__35 MiddleName {
			get {
				return GetMiddleNameAt(0);
			}
		}


		// static element interfaces based on an index
		internal static int GetMiddleNameMinCount() {
			return(MiddleNameMinCount);
		}
		internal static int GetMiddleNameMaxCount() {
			return(MiddleNameMaxCount);
		}
		internal int GetMiddleNameCount() {
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
		}
		internal bool HasMiddleName() {
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
		}
		internal an__35 NewMiddleName() {
			return new an__35();
		}
		internal an__35 GetMiddleNameAt(int index) {
			// Wraps the value of the MiddleName child at the given index, read through
			// Node.GetDomNodeValue, in a new an__35.
			return new an__35(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index)));
		}


		// dynamic element interfaces based on an index
		// a runtime exception is thrown if argument is out of range.
		
		// expert use - cursor version
		internal XmlNode GetStartingMiddleNameCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName");
		}

		// expert use - cursor version
		internal XmlNode GetAdvancedMiddleNameCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", curNode);
		}
		
		// expert use - cursor version
		internal an__35 GetMiddleNameValueAtCursor(XmlNode curNode) {
			// Same null check as the other cursor readers. The value comes from InnerText and not
			// from Node.GetDomNodeValue.
			if (curNode == null) throw new XmlException("Out of range");
			return new an__35(curNode.InnerText);
		}		

		// normal access - simple element
		internal an__35 GetMiddleName() {
			return GetMiddleNameAt(0);
		}

		internal void RemoveMiddleNameAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index);
		}
		internal void RemoveMiddleName() {
			RemoveMiddleNameAt(0);
		}


		internal XmlNode AddMiddleName(an__35 newValue) {
			// A null value gives a null result instead of a node.
			if (newValue.IsNull()) return null;
			return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", newValue.ToString());
		}

		
		internal void InsertMiddleNameAt(an__35 newValue, int index) {
			if (newValue.IsNull()) return;
			// Ignores a null value; otherwise inserts a MiddleName element at the given position
			// among the MiddleName children.
			InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index, newValue.ToString());
		}
		
		
		internal void ReplaceMiddleNameAt(an__35 newValue, int index) {
			// The new text is whatever newValue.ToString() returns.
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index, newValue.ToString());
		}
	

		/************ Element: Suffix ************/


		// Fixed cardinality min is 0
		internal static int SuffixMinCount {
			// Suffix uses an__10 instead of an__35, but its bounds match FirstName and MiddleName:
			// 0 to 1.
			get{ return 0; } 
		}

		// Fixed cardinality max is 1
		internal static int SuffixMaxCount {
			get{ return 1; } 
		}

		// Actual cardinality
		internal int SuffixCount {
			get {
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
			}
		}

		// Simple element access; assumes minOccurs=1, maxOccurs=1
		internal an__10 Suffix {
			// Reads index 0, so with no Suffix child this is out of range.
			get {
				return GetSuffixAt(0);
			}
		}


		// static element interfaces based on an index
		internal static int GetSuffixMinCount() {
			return(SuffixMinCount);
		}
		internal static int GetSuffixMaxCount() {
			return(SuffixMaxCount);
		}
		internal int GetSuffixCount() {
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
		}
		internal bool HasSuffix() {
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
		}
		internal an__10 NewSuffix() {
			return new an__10();
		}
		internal an__10 GetSuffixAt(int index) {
			// Builds a new an__10 from the value of the Suffix child at the given index.
			return new an__10(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index)));
		}


		// dynamic element interfaces based on an index
		// a runtime exception is thrown if argument is out of range.
		
		// expert use - cursor version
		internal XmlNode GetStartingSuffixCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix");
		}

		// expert use - cursor version
		internal XmlNode GetAdvancedSuffixCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", curNode);
		}
		
		// expert use - cursor version
		internal an__10 GetSuffixValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			// InnerText of the cursor node becomes the an__10 value.
			return new an__10(curNode.InnerText);
		}		

		// normal access - simple element
		internal an__10 GetSuffix() {
			return GetSuffixAt(0);
		}

		internal void RemoveSuffixAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index);
		}
		internal void RemoveSuffix() {
			RemoveSuffixAt(0);
		}


		internal XmlNode AddSuffix(an__10 newValue) {
			// Returns null when the value is null; otherwise returns the appended Suffix element.
			if (newValue.IsNull()) return null;
			return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", newValue.ToString());
		}

		
		internal void InsertSuffixAt(an__10 newValue, int index) {
			if (newValue.IsNull()) return;
			// A null value leaves the Suffix children unchanged.
			InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index, newValue.ToString());
		}
		
		
		internal void ReplaceSuffixAt(an__10 newValue, int index) {
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index, newValue.ToString());
		}
	

		/************ Element: Prefix ************/


		// Fixed cardinality min is 0
		internal static int PrefixMinCount {
			// Prefix here is an ordinary child element named Prefix, with bounds 0 to 1 and values
			// of type an__10, handled the same way as Suffix.
			get{ return 0; } 
		}

		// Fixed cardinality max is 1
		internal static int PrefixMaxCount {
			get{ return 1; } 
		}

		// Actual cardinality
		internal int PrefixCount {
			get {
				return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
			}
		}

		// Simple element access; assumes minOccurs=1, maxOccurs=1
		internal an__10 Prefix {
			get {
				return GetPrefixAt(0);
			}
		}


		// static element interfaces based on an index
		internal static int GetPrefixMinCount() {
			return(PrefixMinCount);
		}
		internal static int GetPrefixMaxCount() {
			return(PrefixMaxCount);
		}
		internal int GetPrefixCount() {
			return DomChildCount(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
		}
		internal bool HasPrefix() {
			return HasDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
		}
		internal an__10 NewPrefix() {
			return new an__10();
		}
		internal an__10 GetPrefixAt(int index) {
			// Builds a new an__10 from the value of the Prefix child at the given index.
			return new an__10(Node.GetDomNodeValue(GetDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index)));
		}


		// dynamic element interfaces based on an index
		// a runtime exception is thrown if argument is out of range.
		
		// expert use - cursor version
		internal XmlNode GetStartingPrefixCursor() {
			return GetDomFirstChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix");
		}

		// expert use - cursor version
		internal XmlNode GetAdvancedPrefixCursor(XmlNode curNode) {
			return GetDomNextChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", curNode);
		}
		
		// expert use - cursor version
		internal an__10 GetPrefixValueAtCursor(XmlNode curNode) {
			if (curNode == null) throw new XmlException("Out of range");
			// Throws XmlException for a null cursor, so stop the walk at null before calling this.
			return new an__10(curNode.InnerText);
		}		

		// normal access - simple element
		internal an__10 GetPrefix() {
			return GetPrefixAt(0);
		}

		internal void RemovePrefixAt(int index) {
			RemoveDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index);
		}
		internal void RemovePrefix() {
			// Removes the first Prefix child, the only one the cardinality allows.
			RemovePrefixAt(0);
		}


		internal XmlNode AddPrefix(an__10 newValue) {
			// Returns null when the value is null, so callers can tell whether a Prefix element
			// was created.
			if (newValue.IsNull()) return null;
			return AppendDomChild(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", newValue.ToString());
		}

		
		internal void InsertPrefixAt(an__10 newValue, int index) {
			if (newValue.IsNull()) return;
			InsertDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index, newValue.ToString());
		}
		
		
		internal void ReplacePrefixAt(an__10 newValue, int index) {
			// Writes newValue.ToString() as the text of the Prefix child at the given index.
			ReplaceDomChildAt(Node.NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index, newValue.ToString());
		}
	

	} // end of MandatoryNameType
}
