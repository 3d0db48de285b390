/*
 * Wraps one XML element and exposes its five optional children, LastName, FirstName, MiddleName,
 * Suffix and Prefix, all in the same messaging namespace, as typed values. Each of these is read,
 * counted, appended, inserted, replaced or removed by passing that namespace and local name to the
 * base Node's DOM helpers. Nothing is cached: every count, read and enumeration step queries the
 * live DOM, so edits made through any member are seen at once by the others. Each constructor
 * links the five nested collection objects back to this instance so foreach over them walks the
 * matching children. The three name parts are carried as an__35 values and the suffix and prefix
 * as an__10 values.
 */
using System.Collections;
using System.Xml;
using System.Collections.Generic;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Model;


namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Holds no element data of its own; all state lives in the wrapped DOM node managed by the
	/// base class, plus the five collection objects that point back here.
	/// </summary>
	internal class OptionalNameType : Utils.Xml.Node
	{
		#region Fields

		/// <summary>
		/// One collection per child element kind, exposed for foreach; each starts with no parent
		/// and only works after SetCollectionParents has run in the constructor.
		/// </summary>
		internal LastNameCollection	MyLastNames		= new LastNameCollection();
		internal FirstNameCollection	MyFirstNames		= new FirstNameCollection();
		internal MiddleNameCollection	MyMiddleNames		= new MiddleNameCollection();
		internal SuffixCollection	MySuffixs		= new SuffixCollection();
		internal PrefixCollection	MyPrefixs		= new PrefixCollection();

		#endregion Fields

		#region Constructors

		/// <summary>
		/// Every constructor ends with SetCollectionParents; a new constructor that skipped it
		/// would leave the collections with a null parent, and the first MoveNext on an enumerator
		/// would throw NullReferenceException when it reads the count.
		/// </summary>
		internal OptionalNameType ( XmlDocument doc ) : base ( doc ) { SetCollectionParents(); }
		internal OptionalNameType ( XmlNode node ) : base ( node ) { SetCollectionParents(); }
		internal OptionalNameType (Utils.Xml.Node node) : base (node) { SetCollectionParents(); }
		internal OptionalNameType ( Utils.Xml.Document doc, string namespaceURI, string prefix, string name ) : base ( doc, namespaceURI, prefix, name ) { SetCollectionParents(); }

		#endregion Constructors

		#region Internal methods

		/// <summary>
		/// Hands every matching child of each of the five kinds to InternalAdjustPrefix with true,
		/// in the fixed order LastName, FirstName, MiddleName, Suffix, Prefix; elements of other
		/// names are not visited.
		/// </summary>
		internal override void AdjustPrefix ()
		{
			// Cursor loop: start at the first matching element, step to the next one after the
			// current node, and stop when the helper yields null, the same pattern the
			// GetStarting/GetAdvanced cursor methods offer to callers.
			for ( XmlNode childNode = GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName" ) ; childNode != null; childNode = GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName", childNode ) )
				InternalAdjustPrefix ( childNode, true );

			for ( XmlNode childNode = GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName" ) ; childNode != null; childNode = GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", childNode ) )
				InternalAdjustPrefix ( childNode, true );

			for ( XmlNode childNode = GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName" ) ; childNode != null; childNode = GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", childNode ) )
				InternalAdjustPrefix ( childNode, true );

			for ( XmlNode childNode = GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix" ) ; childNode != null; childNode = GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", childNode ) )
				InternalAdjustPrefix ( childNode, true );

			for ( XmlNode childNode = GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix" ) ; childNode != null; childNode = GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", childNode ) )
				InternalAdjustPrefix ( childNode, true );
		}

		/// <summary>
		/// Writes an attribute named type in the XML Schema instance namespace with the plain value
		/// OptionalNameType on the wrapped element.
		/// </summary>
		internal void SetXsiType()
		{
			// The cast throws InvalidCastException if domNode is not an XmlElement, for example
			// when the wrapper was built over a document node.
			XmlElement el = (XmlElement) domNode;
			// This SetAttribute overload takes local name, namespace URI and value in that order,
			// so the DOM picks the prefix; an existing attribute with the same name and namespace
			// is overwritten rather than duplicated.
			el.SetAttribute ( "type", "http://www.w3.org/2001/XMLSchema-instance", "OptionalNameType" );
		}

		/// <summary>
		/// Points all five collections at this instance; called from each constructor after the
		/// base constructor has set up the DOM node.
		/// </summary>
		private void SetCollectionParents()
		{
			MyLastNames.Parent = this;
			MyFirstNames.Parent = this;
			MyMiddleNames.Parent = this;
			MySuffixs.Parent = this;
			MyPrefixs.Parent = this;
		}

		#endregion Internal methods

		#region OptionalNameType.LastName accessor methods

		/// <summary>
		/// Stores only the parent reference; each GetEnumerator call builds a fresh enumerator, so
		/// separate or nested foreach loops over the same collection keep independent positions.
		/// </summary>
		internal class LastNameCollection : IEnumerable
		{
			private OptionalNameType parent;
			internal OptionalNameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			/// <summary>
			/// This strongly typed overload is what foreach binds to inside the assembly, so loop
			/// variables come out as an__35 without a cast; the explicit interface version returns
			/// the same enumerator boxed as IEnumerator.
			/// </summary>
			internal LastNameEnumerator GetEnumerator() { return new LastNameEnumerator(parent); }
		}
		/// <summary>
		/// Index-based enumerator: starts at -1 and re-reads LastNameCount on each MoveNext. With
		/// one LastName child, the first MoveNext makes the index 0 and 0 &lt; 1 is true, so
		/// Current reads child 0; the second makes it 1 and 1 &lt; 1 is false, ending the loop.
		/// </summary>
		internal class LastNameEnumerator : IEnumerator
		{
			private readonly OptionalNameType parent;
			private int nIndex;
			internal LastNameEnumerator(OptionalNameType par){ parent = par; nIndex=-1; }
			/// <summary>
			/// Builds a new value from the DOM on every access instead of storing one, so reading
			/// Current twice re-reads the child text.
			/// </summary>
			internal Surescripts106.an__35 Current { get { return (parent.GetLastNameAt(nIndex)); } }
			public void Reset() { nIndex=-1;}
			/// <summary>
			/// Because the count is fetched from the DOM on each step, children added or removed
			/// during a loop change where enumeration ends.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.LastNameCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		/// <summary>
		/// MinCount 0 and MaxCount 1 mean the element may be absent or appear once; the
		/// Get…MinCount/Get…MaxCount methods below return the same numbers, and no method in this
		/// class checks them.
		/// </summary>
		internal static int LastNameMinCount
		{
			get { return 0; }
		}

		internal static int LastNameMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Counts the matching element children on every call; GetLastNameCount returns the same
		/// result.
		/// </summary>
		internal int LastNameCount
		{
			get {
				return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName" );
			}
		}

		/// <summary>
		/// Shortcut for the value at index 0, identical to GetLastName.
		/// </summary>
		internal Surescripts106.an__35 LastName
		{
			get {
				return GetLastNameAt ( 0 );
			}
		}
		internal static int GetLastNameMinCount()
		{
			return 0;
		}

		internal static int GetLastNameMaxCount()
		{
			return 1;
		}

		internal int GetLastNameCount()
		{
			return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName" );
		}

		internal bool HasLastName()
		{
			return HasDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName" );
		}

		/// <summary>
		/// Returns a default-constructed value that is not attached to the DOM; it only becomes a
		/// child once passed to AddLastName, InsertLastNameAt or ReplaceLastNameAt.
		/// </summary>
		internal Surescripts106.an__35 NewLastName()
		{
			return new Surescripts106.an__35();
		}

		/// <summary>
		/// Finds the indexth LastName child, reads its value through GetDomNodeValue and wraps that
		/// text in a new an__35.
		/// </summary>
		internal Surescripts106.an__35 GetLastNameAt ( int index )
		{
			return new Surescripts106.an__35 ( GetDomNodeValue ( GetDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index ) ) );
		}

		/// <summary>
		/// Returns the first LastName element; feed it to GetAdvancedLastNameCursor to step forward
		/// and to GetLastNameValueAtCursor to read each one.
		/// </summary>
		internal XmlNode GetStartingLastNameCursor()
		{
			return GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName" );
		}

		internal XmlNode GetAdvancedLastNameCursor ( XmlNode curNode )
		{
			return GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName", curNode );
		}

		/// <summary>
		/// A null cursor, which is how the advancing helper signals the end of the children in the
		/// loop pattern above, is turned into an XmlException instead of a NullReferenceException.
		/// </summary>
		internal Surescripts106.an__35 GetLastNameValueAtCursor ( XmlNode curNode )
		{
			if ( curNode == null )
				throw ( new XmlException ( "Out of range" ) );

			// Reads InnerText straight from the node, unlike GetLastNameAt, which goes through
			// GetDomNodeValue.
			return new Surescripts106.an__35 ( curNode.InnerText );
		}

		internal Surescripts106.an__35 GetLastName()
		{
			return GetLastNameAt ( 0 );
		}

		/// <summary>
		/// Removes the indexth LastName child; RemoveLastName below is the index-0 case.
		/// </summary>
		internal void RemoveLastNameAt ( int index )
		{
			RemoveDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index );
		}

		internal void RemoveLastName()
		{
			RemoveLastNameAt ( 0 );
		}

		/// <summary>
		/// A value whose IsNull is true is skipped and null is returned, so callers can tell
		/// nothing was appended; otherwise a new LastName element holding newValue.ToString() is
		/// appended and returned. There is no check against LastNameMaxCount, so calling it twice
		/// leaves two LastName children.
		/// </summary>
		internal XmlNode AddLastName ( Surescripts106.an__35 newValue )
		{
			if ( !newValue.IsNull() )
				return AppendDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName", newValue.ToString() );
			else
				return (null);
		}

		/// <summary>
		/// Same IsNull guard as AddLastName, but a skipped insert gives no sign to the caller
		/// because nothing is returned.
		/// </summary>
		internal void InsertLastNameAt ( Surescripts106.an__35 newValue, int index )
		{
			if ( !newValue.IsNull() )
				InsertDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index, newValue.ToString() );
		}

		/// <summary>
		/// Has no IsNull test, unlike Add and Insert; whatever newValue.ToString() yields is
		/// written as the text of the indexth child.
		/// </summary>
		internal void ReplaceLastNameAt ( Surescripts106.an__35 newValue, int index )
		{
			ReplaceDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "LastName", index, newValue.ToString() );
		}


		#endregion OptionalNameType.LastName accessor methods

		#region OptionalNameType.FirstName accessor methods

		/// <summary>
		/// Same enumeration scheme as LastNameCollection, bound to FirstName children.
		/// </summary>
		internal class FirstNameCollection : IEnumerable
		{
			private OptionalNameType parent;
			internal OptionalNameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal FirstNameEnumerator GetEnumerator() { return new FirstNameEnumerator(parent); }
		}
		internal class FirstNameEnumerator : IEnumerator
		{
			private readonly OptionalNameType parent;
			private int nIndex;
			/// <summary>
			/// Starts at -1 so the first MoveNext lands on index 0; Reset returns to that state.
			/// </summary>
			internal FirstNameEnumerator(OptionalNameType par){ parent = par; nIndex=-1; }
			internal Surescripts106.an__35 Current { get { return (parent.GetFirstNameAt(nIndex)); } }
			public void Reset() { nIndex=-1;}
			/// <summary>
			/// The count is fetched from the DOM on each step, as in the LastName enumerator.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.FirstNameCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		internal static int FirstNameMinCount
		{
			get { return 0; }
		}

		internal static int FirstNameMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Counts FirstName element children on each call; with none present it returns 0 and
		/// HasFirstName returns false.
		/// </summary>
		internal int FirstNameCount
		{
			get {
				return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName" );
			}
		}

		internal Surescripts106.an__35 FirstName
		{
			get {
				return GetFirstNameAt ( 0 );
			}
		}
		internal static int GetFirstNameMinCount()
		{
			return 0;
		}

		internal static int GetFirstNameMaxCount()
		{
			return 1;
		}

		internal int GetFirstNameCount()
		{
			return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName" );
		}

		internal bool HasFirstName()
		{
			return HasDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName" );
		}

		internal Surescripts106.an__35 NewFirstName()
		{
			return new Surescripts106.an__35();
		}

		/// <summary>
		/// Looks up the indexth FirstName child and wraps its value, the same way GetLastNameAt
		/// does.
		/// </summary>
		internal Surescripts106.an__35 GetFirstNameAt ( int index )
		{
			return new Surescripts106.an__35 ( GetDomNodeValue ( GetDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index ) ) );
		}

		internal XmlNode GetStartingFirstNameCursor()
		{
			return GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName" );
		}

		internal XmlNode GetAdvancedFirstNameCursor ( XmlNode curNode )
		{
			return GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", curNode );
		}

		/// <summary>
		/// A null cursor raises XmlException; otherwise the node's InnerText is wrapped directly.
		/// </summary>
		internal Surescripts106.an__35 GetFirstNameValueAtCursor ( XmlNode curNode )
		{
			if ( curNode == null )
				throw ( new XmlException ( "Out of range" ) );

			return new Surescripts106.an__35 ( curNode.InnerText );
		}

		internal Surescripts106.an__35 GetFirstName()
		{
			return GetFirstNameAt ( 0 );
		}

		internal void RemoveFirstNameAt ( int index )
		{
			RemoveDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index );
		}

		internal void RemoveFirstName()
		{
			RemoveFirstNameAt ( 0 );
		}

		/// <summary>
		/// Skips IsNull values and returns null; otherwise appends a FirstName element and returns
		/// it, with no check against FirstNameMaxCount.
		/// </summary>
		internal XmlNode AddFirstName ( Surescripts106.an__35 newValue )
		{
			if ( !newValue.IsNull() )
				return AppendDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", newValue.ToString() );
			else
				return (null);
		}

		internal void InsertFirstNameAt ( Surescripts106.an__35 newValue, int index )
		{
			if ( !newValue.IsNull() )
				InsertDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index, newValue.ToString() );
		}

		/// <summary>
		/// Writes newValue.ToString() into the indexth FirstName child without an IsNull test.
		/// </summary>
		internal void ReplaceFirstNameAt ( Surescripts106.an__35 newValue, int index )
		{
			ReplaceDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "FirstName", index, newValue.ToString() );
		}


		#endregion OptionalNameType.FirstName accessor methods

		#region OptionalNameType.MiddleName accessor methods

		/// <summary>
		/// Same enumeration scheme as the other collections, bound to MiddleName children.
		/// </summary>
		internal class MiddleNameCollection : IEnumerable
		{
			private OptionalNameType parent;
			internal OptionalNameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal MiddleNameEnumerator GetEnumerator() { return new MiddleNameEnumerator(parent); }
		}
		internal class MiddleNameEnumerator : IEnumerator
		{
			private readonly OptionalNameType parent;
			private int nIndex;
			internal MiddleNameEnumerator(OptionalNameType par){ parent = par; nIndex=-1; }
			internal Surescripts106.an__35 Current { get { return (parent.GetMiddleNameAt(nIndex)); } }
			public void Reset() { nIndex=-1;}
			/// <summary>
			/// Ends once the index reaches the live MiddleName count; with no MiddleName children
			/// the first call already returns false.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.MiddleNameCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		internal static int MiddleNameMinCount
		{
			get { return 0; }
		}

		internal static int MiddleNameMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Counts MiddleName element children on each call rather than caching.
		/// </summary>
		internal int MiddleNameCount
		{
			get {
				return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName" );
			}
		}

		internal Surescripts106.an__35 MiddleName
		{
			get {
				return GetMiddleNameAt ( 0 );
			}
		}
		internal static int GetMiddleNameMinCount()
		{
			return 0;
		}

		internal static int GetMiddleNameMaxCount()
		{
			return 1;
		}

		internal int GetMiddleNameCount()
		{
			return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName" );
		}

		internal bool HasMiddleName()
		{
			return HasDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName" );
		}

		internal Surescripts106.an__35 NewMiddleName()
		{
			return new Surescripts106.an__35();
		}

		/// <summary>
		/// Looks up the indexth MiddleName child and wraps its value in a new an__35.
		/// </summary>
		internal Surescripts106.an__35 GetMiddleNameAt ( int index )
		{
			return new Surescripts106.an__35 ( GetDomNodeValue ( GetDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index ) ) );
		}

		internal XmlNode GetStartingMiddleNameCursor()
		{
			return GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName" );
		}

		internal XmlNode GetAdvancedMiddleNameCursor ( XmlNode curNode )
		{
			return GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", curNode );
		}

		/// <summary>
		/// A null cursor raises XmlException; otherwise the node's InnerText is wrapped directly.
		/// </summary>
		internal Surescripts106.an__35 GetMiddleNameValueAtCursor ( XmlNode curNode )
		{
			if ( curNode == null )
				throw ( new XmlException ( "Out of range" ) );

			return new Surescripts106.an__35 ( curNode.InnerText );
		}

		internal Surescripts106.an__35 GetMiddleName()
		{
			return GetMiddleNameAt ( 0 );
		}

		internal void RemoveMiddleNameAt ( int index )
		{
			RemoveDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index );
		}

		internal void RemoveMiddleName()
		{
			RemoveMiddleNameAt ( 0 );
		}

		/// <summary>
		/// Skips IsNull values and returns null; otherwise appends a MiddleName element and returns
		/// it.
		/// </summary>
		internal XmlNode AddMiddleName ( Surescripts106.an__35 newValue )
		{
			if ( !newValue.IsNull() )
				return AppendDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", newValue.ToString() );
			else
				return (null);
		}

		internal void InsertMiddleNameAt ( Surescripts106.an__35 newValue, int index )
		{
			if ( !newValue.IsNull() )
				InsertDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index, newValue.ToString() );
		}

		/// <summary>
		/// Writes newValue.ToString() into the indexth MiddleName child without an IsNull test.
		/// </summary>
		internal void ReplaceMiddleNameAt ( Surescripts106.an__35 newValue, int index )
		{
			ReplaceDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "MiddleName", index, newValue.ToString() );
		}


		#endregion OptionalNameType.MiddleName accessor methods

		#region OptionalNameType.Suffix accessor methods

		/// <summary>
		/// Same scheme as the name collections, but Current yields an__10 values for Suffix
		/// children.
		/// </summary>
		internal class SuffixCollection : IEnumerable
		{
			private OptionalNameType parent;
			internal OptionalNameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal SuffixEnumerator GetEnumerator() { return new SuffixEnumerator(parent); }
		}
		internal class SuffixEnumerator : IEnumerator
		{
			private readonly OptionalNameType parent;
			private int nIndex;
			internal SuffixEnumerator(OptionalNameType par){ parent = par; nIndex=-1; }
			/// <summary>
			/// Builds a new an__10 from the indexth Suffix child on each read.
			/// </summary>
			internal Surescripts106.an__10 Current { get { return (parent.GetSuffixAt(nIndex)); } }
			public void Reset() { nIndex=-1;}
			public bool MoveNext() { nIndex++; return nIndex < parent.SuffixCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		internal static int SuffixMinCount
		{
			get { return 0; }
		}

		internal static int SuffixMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Counts Suffix element children on each call.
		/// </summary>
		internal int SuffixCount
		{
			get {
				return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix" );
			}
		}

		internal Surescripts106.an__10 Suffix
		{
			get {
				return GetSuffixAt ( 0 );
			}
		}
		internal static int GetSuffixMinCount()
		{
			return 0;
		}

		internal static int GetSuffixMaxCount()
		{
			return 1;
		}

		internal int GetSuffixCount()
		{
			return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix" );
		}

		internal bool HasSuffix()
		{
			return HasDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix" );
		}

		internal Surescripts106.an__10 NewSuffix()
		{
			return new Surescripts106.an__10();
		}

		/// <summary>
		/// Looks up the indexth Suffix child and wraps its value in an__10 rather than an__35.
		/// </summary>
		internal Surescripts106.an__10 GetSuffixAt ( int index )
		{
			return new Surescripts106.an__10 ( GetDomNodeValue ( GetDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index ) ) );
		}

		internal XmlNode GetStartingSuffixCursor()
		{
			return GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix" );
		}

		internal XmlNode GetAdvancedSuffixCursor ( XmlNode curNode )
		{
			return GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", curNode );
		}

		/// <summary>
		/// A null cursor raises XmlException; otherwise the node's InnerText is wrapped directly.
		/// </summary>
		internal Surescripts106.an__10 GetSuffixValueAtCursor ( XmlNode curNode )
		{
			if ( curNode == null )
				throw ( new XmlException ( "Out of range" ) );

			return new Surescripts106.an__10 ( curNode.InnerText );
		}

		internal Surescripts106.an__10 GetSuffix()
		{
			return GetSuffixAt ( 0 );
		}

		internal void RemoveSuffixAt ( int index )
		{
			RemoveDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index );
		}

		internal void RemoveSuffix()
		{
			RemoveSuffixAt ( 0 );
		}

		/// <summary>
		/// Skips IsNull values and returns null; otherwise appends a Suffix element holding
		/// newValue.ToString() and returns it.
		/// </summary>
		internal XmlNode AddSuffix ( Surescripts106.an__10 newValue )
		{
			if ( !newValue.IsNull() )
				return AppendDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", newValue.ToString() );
			else
				return (null);
		}

		internal void InsertSuffixAt ( Surescripts106.an__10 newValue, int index )
		{
			if ( !newValue.IsNull() )
				InsertDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index, newValue.ToString() );
		}

		/// <summary>
		/// Writes newValue.ToString() into the indexth Suffix child without an IsNull test.
		/// </summary>
		internal void ReplaceSuffixAt ( Surescripts106.an__10 newValue, int index )
		{
			ReplaceDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "Suffix", index, newValue.ToString() );
		}


		#endregion OptionalNameType.Suffix accessor methods

		#region OptionalNameType.Prefix accessor methods

		/// <summary>
		/// Same scheme as SuffixCollection, bound to Prefix children and yielding an__10 values.
		/// </summary>
		internal class PrefixCollection : IEnumerable
		{
			private OptionalNameType parent;
			internal OptionalNameType Parent { set { parent = value; } }
			IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
			internal PrefixEnumerator GetEnumerator() { return new PrefixEnumerator(parent); }
		}
		internal class PrefixEnumerator : IEnumerator
		{
			private readonly OptionalNameType parent;
			private int nIndex;
			internal PrefixEnumerator(OptionalNameType par){ parent = par; nIndex=-1; }
			internal Surescripts106.an__10 Current { get { return (parent.GetPrefixAt(nIndex)); } }
			public void Reset() { nIndex=-1;}
			/// <summary>
			/// Ends once the index reaches the live Prefix count.
			/// </summary>
			public bool MoveNext() { nIndex++; return nIndex < parent.PrefixCount; }
			object System.Collections.IEnumerator.Current { get { return Current; } }
		}
		internal static int PrefixMinCount
		{
			get { return 0; }
		}

		internal static int PrefixMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Counts Prefix element children on each call; these are the same children AdjustPrefix
		/// walks last.
		/// </summary>
		internal int PrefixCount
		{
			get {
				return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix" );
			}
		}

		internal Surescripts106.an__10 Prefix
		{
			get {
				return GetPrefixAt ( 0 );
			}
		}
		internal static int GetPrefixMinCount()
		{
			return 0;
		}

		internal static int GetPrefixMaxCount()
		{
			return 1;
		}

		internal int GetPrefixCount()
		{
			return DomChildCount ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix" );
		}

		internal bool HasPrefix()
		{
			return HasDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix" );
		}

		internal Surescripts106.an__10 NewPrefix()
		{
			return new Surescripts106.an__10();
		}

		/// <summary>
		/// Looks up the indexth Prefix child and wraps its value in an__10.
		/// </summary>
		internal Surescripts106.an__10 GetPrefixAt ( int index )
		{
			return new Surescripts106.an__10 ( GetDomNodeValue ( GetDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index ) ) );
		}

		internal XmlNode GetStartingPrefixCursor()
		{
			return GetDomFirstChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix" );
		}

		internal XmlNode GetAdvancedPrefixCursor ( XmlNode curNode )
		{
			return GetDomNextChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", curNode );
		}

		/// <summary>
		/// A null cursor raises XmlException; otherwise the node's InnerText is wrapped directly.
		/// </summary>
		internal Surescripts106.an__10 GetPrefixValueAtCursor ( XmlNode curNode )
		{
			if ( curNode == null )
				throw ( new XmlException ( "Out of range" ) );

			return new Surescripts106.an__10 ( curNode.InnerText );
		}

		internal Surescripts106.an__10 GetPrefix()
		{
			return GetPrefixAt ( 0 );
		}

		internal void RemovePrefixAt ( int index )
		{
			RemoveDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index );
		}

		internal void RemovePrefix()
		{
			RemovePrefixAt ( 0 );
		}

		/// <summary>
		/// Skips IsNull values and returns null; otherwise appends a Prefix element and returns it,
		/// with no check against PrefixMaxCount.
		/// </summary>
		internal XmlNode AddPrefix ( Surescripts106.an__10 newValue )
		{
			if ( !newValue.IsNull() )
				return AppendDomChild ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", newValue.ToString() );
			else
				return (null);
		}

		/// <summary>
		/// Same IsNull guard as AddPrefix, with no return value to report a skipped insert.
		/// </summary>
		internal void InsertPrefixAt ( Surescripts106.an__10 newValue, int index )
		{
			if ( !newValue.IsNull() )
				InsertDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index, newValue.ToString() );
		}

		/// <summary>
		/// Writes newValue.ToString() into the indexth Prefix child without an IsNull test.
		/// </summary>
		internal void ReplacePrefixAt ( Surescripts106.an__10 newValue, int index )
		{
			ReplaceDomChildAt ( NodeType.Element, "http://www.surescripts.com/messaging", "Prefix", index, newValue.ToString() );
		}


		#endregion OptionalNameType.Prefix accessor methods
	}
}
