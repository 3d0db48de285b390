/*
 * Wraps one XML element node whose own text is read and written as a SchemaString, with optional
 * ID, language and styleCode attributes in no namespace and content, sub, sup and br child
 * elements in the "urn:hl7-org:v3" namespace. For each of these it gives typed count, read, add,
 * insert, replace and remove access. Every accessor works on the live DOM through the inherited
 * Node helpers, so counts and values are read again on each call and never cached. The seven
 * nested collection classes hold only a back-reference to this wrapper, which each constructor
 * sets through SetCollectionParents, and their enumerators index into the parent with the matching
 * GetXAt method. AdjustPrefix walks the same attributes and child elements and calls AdjustPrefix
 * on a wrapper for each listed child element, so the pass continues into those children's own
 * handlers.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{

using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

/// <summary>
/// Derives from Node, which supplies domNode and the GetDom, DomChildCount, AppendDom, InsertDom,
/// ReplaceDom and RemoveDom helpers used below. The only fields added here are the seven collection
/// objects.
/// </summary>
internal class StrucDoc_TitleFootnote : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
{
	// Constructor
	internal StrucDoc_TitleFootnote( XmlDocument doc ) : base( doc )
	{
		// Runs after the field initializers that create the seven collections and after the base
		// constructor, so each collection already exists and only needs its parent set. Without
		// this call every parent stays null, and the first MoveNext on any of their enumerators
		// would dereference null.
		SetCollectionParents();
	}
	/// <summary>
	/// Wraps an existing XmlNode. The GetXAt methods in this class build their child wrappers in
	/// the same way, creating a new wrapper on every call.
	/// </summary>
	internal StrucDoc_TitleFootnote( XmlNode node ) : base( node )
	{
		SetCollectionParents();
	}
	internal StrucDoc_TitleFootnote( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node ) : base( node )
	{
		SetCollectionParents();
	}
	/// <summary>
	/// Passes a namespace URI, prefix and local name to the base class, which decides what node
	/// this wrapper ends up holding.
	/// </summary>
	internal StrucDoc_TitleFootnote( GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc,
								  string namespaceURI, string prefix, string name ) : base( doc, namespaceURI, prefix, name )
	{
		SetCollectionParents();
	}

	// Start of non-static datatype-related methods
	internal SchemaString GetValue( )
	{
		// GetDomNodeValue is applied to domNode itself, not to any attribute or child element, and
		// the result is wrapped in a new SchemaString on each call.
		return new SchemaString( GetDomNodeValue( domNode ) );
	}
	internal void SetValue( ISchemaType newValue )
	{
		// Any ISchemaType is accepted and written as its ToString() text, so the caller's type
		// decides the written form. A null newValue throws before SetDomNodeValue runs.
		SetDomNodeValue( domNode, newValue.ToString() );
	}
	internal void Assign( ISchemaType newValue )
	{
		// Assign is the same operation as SetValue, and both end in SetDomNodeValue on domNode.
		SetValue( newValue );
	}
	/// <summary>
	/// Property form of GetValue and SetValue, except that the setter takes a SchemaString rather
	/// than any ISchemaType.
	/// </summary>
	internal SchemaString Value
	{
		get { return new SchemaString( GetDomNodeValue( domNode ) ); }
		set { SetDomNodeValue( domNode, value.ToString() ); }
	}

	/// <summary>
	/// Visits attributes first and then elements, grouped by kind in the fixed order ID, language,
	/// styleCode, content, sub, sup, br, so the visiting order does not follow document order.
	/// </summary>
	internal override void AdjustPrefix( )
	{
		{
			// handle attribute 'ID'
			{
				// Each block uses the same cursor loop. GetDomFirstChild finds the first match and
				// GetDomNextChild moves past the current one, and the loop ends when the cursor
				// comes back null. With no ID attribute present, the body never runs.
				XmlNode curAttr = GetDomFirstChild( NodeType.Attribute, "", "ID" );
				while ( curAttr != null )
				{
					// Every attribute in this method is passed false and every element below is
					// passed true.
					InternalAdjustPrefix( curAttr, false );
					curAttr = GetDomNextChild( NodeType.Attribute, "", "ID", curAttr );
				}
			}

			// handle attribute 'language'
			{
				XmlNode curAttr = GetDomFirstChild( NodeType.Attribute, "", "language" );
				while ( curAttr != null )
				{
					InternalAdjustPrefix( curAttr, false );
					curAttr = GetDomNextChild( NodeType.Attribute, "", "language", curAttr );
				}
			}

			// handle attribute 'styleCode'
			{
				XmlNode curAttr = GetDomFirstChild( NodeType.Attribute, "", "styleCode" );
				while ( curAttr != null )
				{
					InternalAdjustPrefix( curAttr, false );
					curAttr = GetDomNextChild( NodeType.Attribute, "", "styleCode", curAttr );
				}
			}

			// handle element 'content'
			{
				// Element lookups name the "urn:hl7-org:v3" namespace, while the attribute lookups
				// above pass an empty namespace.
				XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "content" );
				while ( curNode != null )
				{
					// The child element itself is handled here before its own attributes and
					// children are handled by the wrapper on the next line.
					InternalAdjustPrefix( curNode, true );
					// A new StrucDoc_TitleContent is built around the same DOM node only for this
					// call and is not kept.
					new StrucDoc_TitleContent( curNode ).AdjustPrefix();
					curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "content", curNode );
				}
			}

			// handle element 'sub'
			{
				XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "sub" );
				while ( curNode != null )
				{
					InternalAdjustPrefix( curNode, true );
					new StrucDoc_Sub( curNode ).AdjustPrefix();
					curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "sub", curNode );
				}
			}

			// handle element 'sup'
			{
				XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "sup" );
				while ( curNode != null )
				{
					InternalAdjustPrefix( curNode, true );
					new StrucDoc_Sup( curNode ).AdjustPrefix();
					curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "sup", curNode );
				}
			}

			// handle element 'br'
			{
				XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "br" );
				while ( curNode != null )
				{
					InternalAdjustPrefix( curNode, true );
					new StrucDoc_Br( curNode ).AdjustPrefix();
					curNode = GetDomNextChild( NodeType.Element, "urn:hl7-org:v3", "br", curNode );
				}
			}

		}
	}
	// Start of non-static ID-related methods
	static internal int GetIDMinCount( )
	{
		// Attribute bounds allow ID zero or one times. These are constants only, and no method in
		// this class checks them when adding or inserting.
		return 0;
	}
	static internal int IDMinCount
	{
		get { return 0; }
	}
	static internal int GetIDMaxCount( )
	{
		return 1;
	}
	static internal int IDMaxCount
	{
		get { return 1; }
	}
	internal int GetIDCount( )
	{
		// Counts the matching attributes in the live DOM on each call. IDEnumerator.MoveNext reads
		// the IDCount property, so adding or removing an ID during a foreach changes how far the
		// loop runs.
		return DomChildCount( NodeType.Attribute, "", "ID" );
	}
	internal int IDCount
	{
		get { return DomChildCount( NodeType.Attribute, "", "ID" ); }
	}
	internal bool HasID( )
	{
		return HasDomChild( NodeType.Attribute, "", "ID" );
	}
	/// <summary>
	/// Returns a SchemaString that is not tied to the DOM; nothing is written until it is passed to
	/// AddID, InsertIDAt or ReplaceIDAt.
	/// </summary>
	internal SchemaString NewID( )
	{
		return new SchemaString();
	}
	internal SchemaString GetIDAt( int index )
	{
		// Finds the index-th ID attribute with GetDomChildAt and reads its text with
		// GetDomNodeValue; the outcome for an index past the count is decided by those helpers.
		return new SchemaString( GetDomNodeValue( GetDomChildAt( NodeType.Attribute, "", "ID", index ) ) );
	}
	/// <summary>
	/// Cursor pair for walking without indexes: start here, read with GetIDValueAtCursor, advance
	/// with GetAdvancedIDCursor, and stop when the cursor is null.
	/// </summary>
	internal XmlNode GetStartingIDCursor( )
	{
		return GetDomFirstChild( NodeType.Attribute, "", "ID" );
	}
	internal XmlNode GetAdvancedIDCursor( XmlNode curNode )
	{
		return GetDomNextChild( NodeType.Attribute, "","ID", curNode );
	}
	internal SchemaString GetIDValueAtCursor( XmlNode curNode )
	{
		// A null cursor means the walk has passed the last match, so reading it throws
		// XmlException with "Out of range" rather than returning an empty value.
		if ( curNode == null )
			throw new XmlException( "Out of range" );
		// Reads curNode.Value directly instead of going through GetDomNodeValue as GetIDAt does.
		return new SchemaString( curNode.Value );
	}
	internal SchemaString GetID( )
	{
		// GetID and the ID property both read index 0, the single occurrence that IDMaxCount
		// allows.
		return GetIDAt( 0 );
	}
	internal SchemaString ID
	{
		get { return GetIDAt( 0 ); }
	}
	internal void RemoveIDAt( int index )
	{
		RemoveDomChildAt( NodeType.Attribute, "", "ID", index );
	}
	internal void RemoveID( )
	{
		// Removes only the first ID attribute, at index 0.
		RemoveIDAt( 0 );
	}
	internal void AddID( SchemaString newValue )
	{
		// A value whose IsNull() is true is skipped without error, so AddID can take an unset
		// value without writing an empty attribute.
		if ( !newValue.IsNull() )
			AppendDomChild( NodeType.Attribute, "", "ID", newValue.ToString() );
	}
	internal void InsertIDAt( SchemaString newValue, int index )
	{
		if ( !newValue.IsNull() )
			InsertDomChildAt( NodeType.Attribute, "", "ID", index, newValue.ToString() );
	}
	internal void ReplaceIDAt( SchemaString newValue, int index )
	{
		// Unlike AddID and InsertIDAt, there is no IsNull test here, so whatever
		// newValue.ToString() returns is written.
		ReplaceDomChildAt( NodeType.Attribute, "", "ID", index, newValue.ToString() );
	}
	/// <summary>
	/// Created by its field initializer and tied to this instance by SetCollectionParents, so
	/// foreach can run over MyIDs.
	/// </summary>
	internal IDCollection MyIDs = new IDCollection();
	/// <summary>
	/// Stores no items of its own. GetEnumerator hands back an IDEnumerator over the parent, so
	/// values are read from the DOM at iteration time.
	/// </summary>
	internal class IDCollection : System.Collections.IEnumerable
	{
		private StrucDoc_TitleFootnote parent;
		internal StrucDoc_TitleFootnote Parent
		{ set{ parent = value; } }
		/// <summary>
		/// The typed GetEnumerator lets foreach inside this assembly get SchemaString items
		/// directly, while the explicit interface version below returns the same enumerator typed
		/// as IEnumerator.
		/// </summary>
		internal IDEnumerator GetEnumerator()
		{
			return new IDEnumerator( parent );
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	}

	/// <summary>
	/// Index-based enumerator that keeps only a position and the parent, asking the parent for the
	/// count and the item again at each step.
	/// </summary>
	internal class IDEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private StrucDoc_TitleFootnote parent;

		internal IDEnumerator( StrucDoc_TitleFootnote par )
		{
			parent = par;
			// Starts one before the first item so that the first MoveNext lands on index 0.
			nIndex = -1;
		}
		public void Reset()
		{
			nIndex = -1;
		}
		public bool MoveNext()
		{
			// With one ID attribute, the first call moves nIndex to 0 and returns 0 < 1, which is
			// true. The second call moves it to 1 and returns 1 < 1, which is false.
			nIndex++;
			return ( nIndex < parent.IDCount );
		}
		internal SchemaString Current
		{
			// Calls GetIDAt on each read, so Current reflects the DOM at the moment it is read
			// rather than when MoveNext ran.
			get { return ( parent.GetIDAt( nIndex ) ); }
		}
		object System.Collections.IEnumerator.Current
		{
			get { return Current; }
		}
	}
	// End of non-static ID-related methods
	// Start of non-static language-related methods
	static internal int GetlanguageMinCount( )
	{
		// Same zero-or-one constant bounds as ID; the language members mirror the ID group, with
		// "language" as the attribute name.
		return 0;
	}
	static internal int languageMinCount
	{
		get { return 0; }
	}
	static internal int GetlanguageMaxCount( )
	{
		return 1;
	}
	static internal int languageMaxCount
	{
		get { return 1; }
	}
	internal int GetlanguageCount( )
	{
		// Counts language attributes in no namespace; languageEnumerator.MoveNext reads this count
		// again on each step.
		return DomChildCount( NodeType.Attribute, "", "language" );
	}
	internal int languageCount
	{
		get { return DomChildCount( NodeType.Attribute, "", "language" ); }
	}
	internal bool Haslanguage( )
	{
		return HasDomChild( NodeType.Attribute, "", "language" );
	}
	internal SchemaString Newlanguage( )
	{
		return new SchemaString();
	}
	internal SchemaString GetlanguageAt( int index )
	{
		return new SchemaString( GetDomNodeValue( GetDomChildAt( NodeType.Attribute, "", "language", index ) ) );
	}
	internal XmlNode GetStartinglanguageCursor( )
	{
		return GetDomFirstChild( NodeType.Attribute, "", "language" );
	}
	internal XmlNode GetAdvancedlanguageCursor( XmlNode curNode )
	{
		return GetDomNextChild( NodeType.Attribute, "","language", curNode );
	}
	internal SchemaString GetlanguageValueAtCursor( XmlNode curNode )
	{
		// Same null-cursor rule as the ID cursor reader: passing the end of the walk throws
		// XmlException.
		if ( curNode == null )
			throw new XmlException( "Out of range" );
		return new SchemaString( curNode.Value );
	}
	internal SchemaString Getlanguage( )
	{
		return GetlanguageAt( 0 );
	}
	internal SchemaString language
	{
		get { return GetlanguageAt( 0 ); }
	}
	internal void RemovelanguageAt( int index )
	{
		RemoveDomChildAt( NodeType.Attribute, "", "language", index );
	}
	internal void Removelanguage( )
	{
		RemovelanguageAt( 0 );
	}
	internal void Addlanguage( SchemaString newValue )
	{
		// IsNull values are skipped here and in InsertlanguageAt, but ReplacelanguageAt writes
		// newValue.ToString() without that test.
		if ( !newValue.IsNull() )
			AppendDomChild( NodeType.Attribute, "", "language", newValue.ToString() );
	}
	internal void InsertlanguageAt( SchemaString newValue, int index )
	{
		if ( !newValue.IsNull() )
			InsertDomChildAt( NodeType.Attribute, "", "language", index, newValue.ToString() );
	}
	internal void ReplacelanguageAt( SchemaString newValue, int index )
	{
		ReplaceDomChildAt( NodeType.Attribute, "", "language", index, newValue.ToString() );
	}
	/// <summary>
	/// Collection over the language attributes; its parent is set by SetCollectionParents like the
	/// other six.
	/// </summary>
	internal languageCollection Mylanguages = new languageCollection();
	internal class languageCollection : System.Collections.IEnumerable
	{
		private StrucDoc_TitleFootnote parent;
		internal StrucDoc_TitleFootnote Parent
		{ set{ parent = value; } }
		internal languageEnumerator GetEnumerator()
		{
			return new languageEnumerator( parent );
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	}

	internal class languageEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private StrucDoc_TitleFootnote parent;

		internal languageEnumerator( StrucDoc_TitleFootnote par )
		{
			parent = par;
			nIndex = -1;
		}
		public void Reset()
		{
			nIndex = -1;
		}
		public bool MoveNext()
		{
			nIndex++;
			// Ends when nIndex reaches the live languageCount, so an empty attribute list gives no
			// iterations.
			return ( nIndex < parent.languageCount );
		}
		internal SchemaString Current
		{
			get { return ( parent.GetlanguageAt( nIndex ) ); }
		}
		object System.Collections.IEnumerator.Current
		{
			get { return Current; }
		}
	}
	// End of non-static language-related methods
	// Start of non-static styleCode-related methods
	static internal int GetstyleCodeMinCount( )
	{
		// styleCode has the same zero-or-one constant bounds, and no method here enforces them.
		return 0;
	}
	static internal int styleCodeMinCount
	{
		get { return 0; }
	}
	static internal int GetstyleCodeMaxCount( )
	{
		return 1;
	}
	static internal int styleCodeMaxCount
	{
		get { return 1; }
	}
	internal int GetstyleCodeCount( )
	{
		// Counts styleCode attributes in no namespace on every call.
		return DomChildCount( NodeType.Attribute, "", "styleCode" );
	}
	internal int styleCodeCount
	{
		get { return DomChildCount( NodeType.Attribute, "", "styleCode" ); }
	}
	internal bool HasstyleCode( )
	{
		return HasDomChild( NodeType.Attribute, "", "styleCode" );
	}
	internal SchemaString NewstyleCode( )
	{
		return new SchemaString();
	}
	internal SchemaString GetstyleCodeAt( int index )
	{
		return new SchemaString( GetDomNodeValue( GetDomChildAt( NodeType.Attribute, "", "styleCode", index ) ) );
	}
	internal XmlNode GetStartingstyleCodeCursor( )
	{
		return GetDomFirstChild( NodeType.Attribute, "", "styleCode" );
	}
	internal XmlNode GetAdvancedstyleCodeCursor( XmlNode curNode )
	{
		return GetDomNextChild( NodeType.Attribute, "","styleCode", curNode );
	}
	internal SchemaString GetstyleCodeValueAtCursor( XmlNode curNode )
	{
		if ( curNode == null )
			throw new XmlException( "Out of range" );
		return new SchemaString( curNode.Value );
	}
	internal SchemaString GetstyleCode( )
	{
		return GetstyleCodeAt( 0 );
	}
	internal SchemaString styleCode
	{
		get { return GetstyleCodeAt( 0 ); }
	}
	internal void RemovestyleCodeAt( int index )
	{
		RemoveDomChildAt( NodeType.Attribute, "", "styleCode", index );
	}
	internal void RemovestyleCode( )
	{
		RemovestyleCodeAt( 0 );
	}
	internal void AddstyleCode( SchemaString newValue )
	{
		// As with the other attribute adders, a value whose IsNull() is true writes nothing.
		if ( !newValue.IsNull() )
			AppendDomChild( NodeType.Attribute, "", "styleCode", newValue.ToString() );
	}
	internal void InsertstyleCodeAt( SchemaString newValue, int index )
	{
		if ( !newValue.IsNull() )
			InsertDomChildAt( NodeType.Attribute, "", "styleCode", index, newValue.ToString() );
	}
	internal void ReplacestyleCodeAt( SchemaString newValue, int index )
	{
		// No IsNull test here, matching the other attribute Replace methods.
		ReplaceDomChildAt( NodeType.Attribute, "", "styleCode", index, newValue.ToString() );
	}
	/// <summary>
	/// Collection over the styleCode attributes, tied to this instance by SetCollectionParents.
	/// </summary>
	internal styleCodeCollection MystyleCodes = new styleCodeCollection();
	internal class styleCodeCollection : System.Collections.IEnumerable
	{
		private StrucDoc_TitleFootnote parent;
		internal StrucDoc_TitleFootnote Parent
		{ set{ parent = value; } }
		internal styleCodeEnumerator GetEnumerator()
		{
			return new styleCodeEnumerator( parent );
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	}

	internal class styleCodeEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private StrucDoc_TitleFootnote parent;

		internal styleCodeEnumerator( StrucDoc_TitleFootnote par )
		{
			parent = par;
			nIndex = -1;
		}
		public void Reset()
		{
			nIndex = -1;
		}
		public bool MoveNext()
		{
			nIndex++;
			return ( nIndex < parent.styleCodeCount );
		}
		internal SchemaString Current
		{
			get { return ( parent.GetstyleCodeAt( nIndex ) ); }
		}
		object System.Collections.IEnumerator.Current
		{
			get { return Current; }
		}
	}
	// End of non-static styleCode-related methods
	// Start of non-static content-related methods
	static internal int GetcontentMinCount( )
	{
		// Element bounds for content are exactly one, unlike the attributes' zero or one. Nothing
		// here enforces them, and Getcontent simply reads index 0.
		return 1;
	}
	static internal int contentMinCount
	{
		get { return 1; }
	}
	static internal int GetcontentMaxCount( )
	{
		return 1;
	}
	static internal int contentMaxCount
	{
		get { return 1; }
	}
	internal int GetcontentCount( )
	{
		// Matches only elements named content in the "urn:hl7-org:v3" namespace.
		return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "content" );
	}
	internal int contentCount
	{
		get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "content" ); }
	}
	internal bool Hascontent( )
	{
		return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "content" );
	}
	internal StrucDoc_TitleContent Newcontent( )
	{
		// Creates a content element with CreateElement on this node's owner document, which leaves
		// it outside the tree until it is passed to Addcontent, InsertcontentAt or
		// ReplacecontentAt. Using OwnerDocument keeps the new node in the same document as the
		// tree it will join.
		return new StrucDoc_TitleContent( (XmlNode)domNode.OwnerDocument.CreateElement( "content", "urn:hl7-org:v3" ) );
	}
	internal StrucDoc_TitleContent GetcontentAt( int index )
	{
		// Returns a new StrucDoc_TitleContent around the index-th content child on every call.
		return new StrucDoc_TitleContent( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "content", index ) );
	}
	internal XmlNode GetStartingcontentCursor( )
	{
		return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "content" );
	}
	internal XmlNode GetAdvancedcontentCursor( XmlNode curNode )
	{
		return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3","content", curNode );
	}
	internal StrucDoc_TitleContent GetcontentValueAtCursor( XmlNode curNode )
	{
		if ( curNode == null )
			throw new XmlException( "Out of range" );
		// Wraps the cursor node without checking its name, relying on the cursor having come from
		// GetStartingcontentCursor or GetAdvancedcontentCursor.
		return new StrucDoc_TitleContent( curNode );
	}
	internal StrucDoc_TitleContent Getcontent( )
	{
		return GetcontentAt( 0 );
	}
	internal StrucDoc_TitleContent content
	{
		get { return GetcontentAt( 0 ); }
	}
	internal void RemovecontentAt( int index )
	{
		RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "content", index );
	}
	internal void Removecontent( )
	{
		RemovecontentAt( 0 );
	}
	internal void Addcontent( StrucDoc_TitleContent newValue )
	{
		// The element adders take a wrapper rather than a SchemaString and have no IsNull test;
		// the namespace and local name go to AppendDomElement along with newValue.
		AppendDomElement( "urn:hl7-org:v3", "content", newValue );
	}
	internal void InsertcontentAt( StrucDoc_TitleContent newValue, int index )
	{
		InsertDomElementAt( "urn:hl7-org:v3", "content", index, newValue );
	}
	internal void ReplacecontentAt( StrucDoc_TitleContent newValue, int index )
	{
		// Replace takes the same namespace, local name and index as InsertcontentAt, with the
		// wrapper as its last argument.
		ReplaceDomElementAt( "urn:hl7-org:v3", "content", index, newValue );
	}
	/// <summary>
	/// Collection over the content children, tied to this instance by SetCollectionParents.
	/// </summary>
	internal contentCollection Mycontents = new contentCollection();
	internal class contentCollection : System.Collections.IEnumerable
	{
		private StrucDoc_TitleFootnote parent;
		internal StrucDoc_TitleFootnote Parent
		{ set{ parent = value; } }
		internal contentEnumerator GetEnumerator()
		{
			return new contentEnumerator( parent );
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	}

	internal class contentEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private StrucDoc_TitleFootnote parent;

		internal contentEnumerator( StrucDoc_TitleFootnote par )
		{
			parent = par;
			nIndex = -1;
		}
		public void Reset()
		{
			nIndex = -1;
		}
		public bool MoveNext()
		{
			nIndex++;
			// The bound comes from the DOM, not from contentMaxCount, so if the document holds two
			// content children both are visited.
			return ( nIndex < parent.contentCount );
		}
		internal StrucDoc_TitleContent Current
		{
			get { return ( parent.GetcontentAt( nIndex ) ); }
		}
		object System.Collections.IEnumerator.Current
		{
			get { return Current; }
		}
	}
	// End of non-static content-related methods
	// Start of non-static sub-related methods
	static internal int GetsubMinCount( )
	{
		// sub also has constant bounds of exactly one, and no method here enforces them.
		return 1;
	}
	static internal int subMinCount
	{
		get { return 1; }
	}
	static internal int GetsubMaxCount( )
	{
		return 1;
	}
	static internal int subMaxCount
	{
		get { return 1; }
	}
	internal int GetsubCount( )
	{
		return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "sub" );
	}
	internal int subCount
	{
		get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "sub" ); }
	}
	internal bool Hassub( )
	{
		return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "sub" );
	}
	internal StrucDoc_Sub Newsub( )
	{
		// Builds a detached sub element in this node's owner document; it joins the tree only
		// through Addsub, InsertsubAt or ReplacesubAt.
		return new StrucDoc_Sub( (XmlNode)domNode.OwnerDocument.CreateElement( "sub", "urn:hl7-org:v3" ) );
	}
	internal StrucDoc_Sub GetsubAt( int index )
	{
		return new StrucDoc_Sub( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "sub", index ) );
	}
	internal XmlNode GetStartingsubCursor( )
	{
		return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "sub" );
	}
	internal XmlNode GetAdvancedsubCursor( XmlNode curNode )
	{
		return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3","sub", curNode );
	}
	internal StrucDoc_Sub GetsubValueAtCursor( XmlNode curNode )
	{
		if ( curNode == null )
			throw new XmlException( "Out of range" );
		// Wraps the cursor node as a StrucDoc_Sub without checking its name.
		return new StrucDoc_Sub( curNode );
	}
	internal StrucDoc_Sub Getsub( )
	{
		return GetsubAt( 0 );
	}
	internal StrucDoc_Sub sub
	{
		get { return GetsubAt( 0 ); }
	}
	internal void RemovesubAt( int index )
	{
		RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "sub", index );
	}
	internal void Removesub( )
	{
		RemovesubAt( 0 );
	}
	internal void Addsub( StrucDoc_Sub newValue )
	{
		// No IsNull test for element adders; newValue goes to AppendDomElement with the
		// "urn:hl7-org:v3" namespace and the sub name.
		AppendDomElement( "urn:hl7-org:v3", "sub", newValue );
	}
	internal void InsertsubAt( StrucDoc_Sub newValue, int index )
	{
		InsertDomElementAt( "urn:hl7-org:v3", "sub", index, newValue );
	}
	internal void ReplacesubAt( StrucDoc_Sub newValue, int index )
	{
		ReplaceDomElementAt( "urn:hl7-org:v3", "sub", index, newValue );
	}
	/// <summary>
	/// Collection over the sub children, tied to this instance by SetCollectionParents.
	/// </summary>
	internal subCollection Mysubs = new subCollection();
	internal class subCollection : System.Collections.IEnumerable
	{
		private StrucDoc_TitleFootnote parent;
		internal StrucDoc_TitleFootnote Parent
		{ set{ parent = value; } }
		internal subEnumerator GetEnumerator()
		{
			return new subEnumerator( parent );
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	}

	internal class subEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private StrucDoc_TitleFootnote parent;

		internal subEnumerator( StrucDoc_TitleFootnote par )
		{
			parent = par;
			nIndex = -1;
		}
		public void Reset()
		{
			nIndex = -1;
		}
		public bool MoveNext()
		{
			nIndex++;
			// Reads the live subCount on each step, so removing a sub child while iterating
			// shortens the walk.
			return ( nIndex < parent.subCount );
		}
		internal StrucDoc_Sub Current
		{
			get { return ( parent.GetsubAt( nIndex ) ); }
		}
		object System.Collections.IEnumerator.Current
		{
			get { return Current; }
		}
	}
	// End of non-static sub-related methods
	// Start of non-static sup-related methods
	static internal int GetsupMinCount( )
	{
		// sup shares the exactly-one constant bounds of content and sub.
		return 1;
	}
	static internal int supMinCount
	{
		get { return 1; }
	}
	static internal int GetsupMaxCount( )
	{
		return 1;
	}
	static internal int supMaxCount
	{
		get { return 1; }
	}
	internal int GetsupCount( )
	{
		return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "sup" );
	}
	internal int supCount
	{
		get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "sup" ); }
	}
	internal bool Hassup( )
	{
		return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "sup" );
	}
	internal StrucDoc_Sup Newsup( )
	{
		// Builds a detached sup element that joins the tree only through Addsup, InsertsupAt or
		// ReplacesupAt.
		return new StrucDoc_Sup( (XmlNode)domNode.OwnerDocument.CreateElement( "sup", "urn:hl7-org:v3" ) );
	}
	internal StrucDoc_Sup GetsupAt( int index )
	{
		return new StrucDoc_Sup( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "sup", index ) );
	}
	internal XmlNode GetStartingsupCursor( )
	{
		return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "sup" );
	}
	internal XmlNode GetAdvancedsupCursor( XmlNode curNode )
	{
		return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3","sup", curNode );
	}
	internal StrucDoc_Sup GetsupValueAtCursor( XmlNode curNode )
	{
		if ( curNode == null )
			throw new XmlException( "Out of range" );
		return new StrucDoc_Sup( curNode );
	}
	internal StrucDoc_Sup Getsup( )
	{
		return GetsupAt( 0 );
	}
	internal StrucDoc_Sup sup
	{
		get { return GetsupAt( 0 ); }
	}
	internal void RemovesupAt( int index )
	{
		RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "sup", index );
	}
	internal void Removesup( )
	{
		RemovesupAt( 0 );
	}
	internal void Addsup( StrucDoc_Sup newValue )
	{
		// Appends through AppendDomElement with no IsNull test, like the other element adders.
		AppendDomElement( "urn:hl7-org:v3", "sup", newValue );
	}
	internal void InsertsupAt( StrucDoc_Sup newValue, int index )
	{
		InsertDomElementAt( "urn:hl7-org:v3", "sup", index, newValue );
	}
	internal void ReplacesupAt( StrucDoc_Sup newValue, int index )
	{
		ReplaceDomElementAt( "urn:hl7-org:v3", "sup", index, newValue );
	}
	/// <summary>
	/// Collection over the sup children, tied to this instance by SetCollectionParents.
	/// </summary>
	internal supCollection Mysups = new supCollection();
	internal class supCollection : System.Collections.IEnumerable
	{
		private StrucDoc_TitleFootnote parent;
		internal StrucDoc_TitleFootnote Parent
		{ set{ parent = value; } }
		internal supEnumerator GetEnumerator()
		{
			return new supEnumerator( parent );
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	}

	internal class supEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private StrucDoc_TitleFootnote parent;

		internal supEnumerator( StrucDoc_TitleFootnote par )
		{
			parent = par;
			nIndex = -1;
		}
		public void Reset()
		{
			nIndex = -1;
		}
		public bool MoveNext()
		{
			nIndex++;
			// Ends when nIndex reaches the live supCount.
			return ( nIndex < parent.supCount );
		}
		internal StrucDoc_Sup Current
		{
			get { return ( parent.GetsupAt( nIndex ) ); }
		}
		object System.Collections.IEnumerator.Current
		{
			get { return Current; }
		}
	}
	// End of non-static sup-related methods
	// Start of non-static br-related methods
	static internal int GetbrMinCount( )
	{
		// br also has constant bounds of exactly one, with nothing here enforcing them.
		return 1;
	}
	static internal int brMinCount
	{
		get { return 1; }
	}
	static internal int GetbrMaxCount( )
	{
		return 1;
	}
	static internal int brMaxCount
	{
		get { return 1; }
	}
	internal int GetbrCount( )
	{
		return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "br" );
	}
	internal int brCount
	{
		get { return DomChildCount( NodeType.Element, "urn:hl7-org:v3", "br" ); }
	}
	internal bool Hasbr( )
	{
		return HasDomChild( NodeType.Element, "urn:hl7-org:v3", "br" );
	}
	internal StrucDoc_Br Newbr( )
	{
		// Builds a detached br element in the owner document; it joins the tree only through
		// Addbr, InsertbrAt or ReplacebrAt.
		return new StrucDoc_Br( (XmlNode)domNode.OwnerDocument.CreateElement( "br", "urn:hl7-org:v3" ) );
	}
	internal StrucDoc_Br GetbrAt( int index )
	{
		return new StrucDoc_Br( GetDomChildAt( NodeType.Element, "urn:hl7-org:v3", "br", index ) );
	}
	internal XmlNode GetStartingbrCursor( )
	{
		return GetDomFirstChild( NodeType.Element, "urn:hl7-org:v3", "br" );
	}
	internal XmlNode GetAdvancedbrCursor( XmlNode curNode )
	{
		return GetDomNextChild( NodeType.Element, "urn:hl7-org:v3","br", curNode );
	}
	internal StrucDoc_Br GetbrValueAtCursor( XmlNode curNode )
	{
		if ( curNode == null )
			throw new XmlException( "Out of range" );
		return new StrucDoc_Br( curNode );
	}
	internal StrucDoc_Br Getbr( )
	{
		return GetbrAt( 0 );
	}
	internal StrucDoc_Br br
	{
		get { return GetbrAt( 0 ); }
	}
	internal void RemovebrAt( int index )
	{
		RemoveDomChildAt( NodeType.Element, "urn:hl7-org:v3", "br", index );
	}
	internal void Removebr( )
	{
		RemovebrAt( 0 );
	}
	internal void Addbr( StrucDoc_Br newValue )
	{
		// Appends the wrapper's node under the "urn:hl7-org:v3" br name through AppendDomElement.
		AppendDomElement( "urn:hl7-org:v3", "br", newValue );
	}
	internal void InsertbrAt( StrucDoc_Br newValue, int index )
	{
		InsertDomElementAt( "urn:hl7-org:v3", "br", index, newValue );
	}
	internal void ReplacebrAt( StrucDoc_Br newValue, int index )
	{
		ReplaceDomElementAt( "urn:hl7-org:v3", "br", index, newValue );
	}
	/// <summary>
	/// Last of the seven collections; it is tied to this instance by SetCollectionParents.
	/// </summary>
	internal brCollection Mybrs = new brCollection();
	internal class brCollection : System.Collections.IEnumerable
	{
		private StrucDoc_TitleFootnote parent;
		internal StrucDoc_TitleFootnote Parent
		{ set{ parent = value; } }
		internal brEnumerator GetEnumerator()
		{
			return new brEnumerator( parent );
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return this.GetEnumerator();
		}
	}

	internal class brEnumerator : System.Collections.IEnumerator
	{
		private int nIndex;
		private StrucDoc_TitleFootnote parent;

		internal brEnumerator( StrucDoc_TitleFootnote par )
		{
			parent = par;
			nIndex = -1;
		}
		public void Reset()
		{
			nIndex = -1;
		}
		public bool MoveNext()
		{
			nIndex++;
			// Ends when nIndex reaches the live brCount, so with no br child the first call
			// returns false.
			return ( nIndex < parent.brCount );
		}
		internal StrucDoc_Br Current
		{
			get { return ( parent.GetbrAt( nIndex ) ); }
		}
		object System.Collections.IEnumerator.Current
		{
			get { return Current; }
		}
	}
	// End of non-static br-related methods
	internal void AddTextNode( SchemaString newValue )
	{
		// Appends a text node with an empty namespace and name. Unlike the attribute adders, there
		// is no IsNull test, so newValue.ToString() is always written.
		AppendDomChild( NodeType.Text, "", "", newValue.ToString() );
	}
	internal void AddProcessingInstruction( SchemaString name, SchemaString newValue )
	{
		// The first argument becomes the processing instruction's name and the second its data,
		// each taken as ToString() text.
		AppendDomChild( NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString() );
	}
	internal void AddCDataNode( SchemaString newValue )
	{
		// Appends a CDATA section holding newValue.ToString(), with no IsNull test.
		AppendDomChild( NodeType.CData, "", "", newValue.ToString() );
	}
	internal void AddComment( SchemaString newValue )
	{
		// Appends an XML comment node holding newValue.ToString(), with no IsNull test.
		AppendDomChild( NodeType.Comment, "", "", newValue.ToString() );
	}
	/// <summary>
	/// Called from all four constructors because each collection is created without a parent, and
	/// its enumerator reads the parent's count on the first MoveNext.
	/// </summary>
	private void SetCollectionParents()
	{
		// Each assignment only stores a reference, so the order of these seven lines does not
		// matter.
		MyIDs.Parent = this;
		Mylanguages.Parent = this;
		MystyleCodes.Parent = this;
		Mycontents.Parent = this;
		Mysubs.Parent = this;
		Mysups.Parent = this;
		Mybrs.Parent = this;
	}
}
}
