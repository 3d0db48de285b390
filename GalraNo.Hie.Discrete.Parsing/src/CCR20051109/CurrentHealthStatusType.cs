/*
 * Wraps one XML element in the urn:astm-org:CCR namespace and gives typed access to eight groups
 * of child elements: DateTime, Description, CauseOfDeath, Source, InternalCCRLink, ReferenceID,
 * CommentID and Signature. No child values are cached. Every count, lookup, insert or removal goes
 * straight to the DOM through the Node base helpers, so each read reflects the current tree.
 * Element-typed children come back as new wrapper objects around the node that was found, while
 * CauseOfDeath, ReferenceID and CommentID are read and written as SchemaString text. Each
 * constructor links the nested collection objects to this instance so foreach loops can walk the
 * live children by index. AdjustPrefix walks all eight groups in a fixed order, applies the prefix
 * step to each child and recurses into the element-typed ones.
 */
#region Using Directives

using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

#endregion

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class CurrentHealthStatusType : Node
	{
		/// <summary>
		/// One enumerable view per child group. None of them holds items of its own; each reaches
		/// back into this instance for counts and values, so it works only after
		/// SetCollectionParents has set its parent.
		/// </summary>
		internal CurrentHealthStatusType.DateTimeCollection MyDateTimes = new CurrentHealthStatusType.DateTimeCollection();
		internal CurrentHealthStatusType.DescriptionCollection MyDescriptions = new CurrentHealthStatusType.DescriptionCollection();
		internal CurrentHealthStatusType.CauseOfDeathCollection MyCauseOfDeaths = new CurrentHealthStatusType.CauseOfDeathCollection();
		internal CurrentHealthStatusType.SourceCollection MySources = new CurrentHealthStatusType.SourceCollection();
		internal CurrentHealthStatusType.InternalCCRLinkCollection MyInternalCCRLinks = new CurrentHealthStatusType.InternalCCRLinkCollection();
		internal CurrentHealthStatusType.ReferenceIDCollection MyReferenceIDs = new CurrentHealthStatusType.ReferenceIDCollection();
		internal CurrentHealthStatusType.CommentIDCollection MyCommentIDs = new CurrentHealthStatusType.CommentIDCollection();
		internal CurrentHealthStatusType.SignatureCollection MySignatures = new CurrentHealthStatusType.SignatureCollection();
		/// <summary>
		/// Every constructor ends with SetCollectionParents. A constructor that skipped it would
		/// leave the collections with a null parent, and their enumerators would throw on the first
		/// MoveNext when they read the count.
		/// </summary>
		internal CurrentHealthStatusType( XmlDocument doc ) : base( doc ) { SetCollectionParents(); }
		internal CurrentHealthStatusType( XmlNode node ) : base( node ) { SetCollectionParents(); }
		internal CurrentHealthStatusType( Node node ) : base( node ) { SetCollectionParents(); }
		internal CurrentHealthStatusType( Document doc, string namespaceURI, string prefix, string name ) : base( doc, namespaceURI, prefix, name ) { SetCollectionParents(); }

		/// <summary>
		/// Visits the children group by group, in the same order as the accessor sections below.
		/// For each matching element it calls Node.InternalAdjustPrefix, and for the element-typed
		/// groups it then wraps the node and calls that wrapper's own AdjustPrefix so the step
		/// reaches the child's subtree.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// One cursor variable is reused for all eight loops. Each loop resets it with
			// GetDomFirstChild before it is read, so no value carries over from the previous
			// group.
			XmlNode tempNode = null;
			// Cursor walk: GetDomFirstChild starts the scan and GetDomNextChild continues after
			// the given node. The loop stops when the helper returns null, so an empty group is
			// skipped without error.
			tempNode = this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime" );
			while( tempNode != null )
			{
				// The prefix step runs on the child node itself before the wrapper is built, so
				// the element's own name is handled before its descendants are visited.
				Node.InternalAdjustPrefix( tempNode, true );
				// A temporary wrapper is built only to reach the child type's own AdjustPrefix. It
				// is dropped when the loop moves to the next node.
				DateTimeType tempDateTime = new DateTimeType( tempNode );
				tempDateTime.AdjustPrefix();
				tempNode = this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", tempNode );
			}
			tempNode = this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "Description" );
			while( tempNode != null )
			{
				Node.InternalAdjustPrefix( tempNode, true );
				CodedDescriptionType tempDescription = new CodedDescriptionType( tempNode );
				tempDescription.AdjustPrefix();
				tempNode = this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "Description", tempNode );
			}
			// CauseOfDeath holds plain text, as do ReferenceID and CommentID below. Only the
			// element itself gets the prefix step, because there is no wrapper type to recurse
			// into.
			tempNode = this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath" );
			while( tempNode != null )
			{
				Node.InternalAdjustPrefix( tempNode, true );
				tempNode = this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath", tempNode );
			}
			// Source children are wrapped as SourceType, the same type that the Source accessors
			// return.
			tempNode = this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "Source" );
			while( tempNode != null )
			{
				Node.InternalAdjustPrefix( tempNode, true );
				SourceType tempSource = new SourceType( tempNode );
				tempSource.AdjustPrefix();
				tempNode = this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "Source", tempNode );
			}
			tempNode = this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink" );
			while( tempNode != null )
			{
				Node.InternalAdjustPrefix( tempNode, true );
				InternalCCRLinkType tempInternalCCRLink = new InternalCCRLinkType( tempNode );
				tempInternalCCRLink.AdjustPrefix();
				tempNode = this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", tempNode );
			}
			tempNode = this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID" );
			while( tempNode != null )
			{
				Node.InternalAdjustPrefix( tempNode, true );
				tempNode = this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", tempNode );
			}
			tempNode = this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID" );
			while( tempNode != null )
			{
				Node.InternalAdjustPrefix( tempNode, true );
				tempNode = this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", tempNode );
			}
			tempNode = this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "Signature" );
			while( tempNode != null )
			{
				Node.InternalAdjustPrefix( tempNode, true );
				// Signature children use SignatureType2, the same wrapper type that the Signature
				// accessors below return.
				SignatureType2 tempSignature = new SignatureType2( tempNode );
				tempSignature.AdjustPrefix();
				tempNode = this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "Signature", tempNode );
			}
		}

		/// <summary>
		/// Gives each nested collection a back reference to this instance. The collections read
		/// counts and items only through that reference.
		/// </summary>
		private void SetCollectionParents()
		{
			this.MyDateTimes.Parent = this;
			this.MyDescriptions.Parent = this;
			this.MyCauseOfDeaths.Parent = this;
			this.MySources.Parent = this;
			this.MyInternalCCRLinks.Parent = this;
			this.MyReferenceIDs.Parent = this;
			this.MyCommentIDs.Parent = this;
			this.MySignatures.Parent = this;
		}

		/// <summary>
		/// Static bounds for the DateTime group: zero up to int.MaxValue, which serves as an open
		/// upper limit. GetDateTimeMinCount and GetDateTimeMaxCount return the same values.
		/// </summary>
		internal static int DateTimeMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int DateTimeMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		/// <summary>
		/// Counted again from the DOM on every call, so the value changes as soon as children are
		/// added or removed. GetDateTimeCount does the same.
		/// </summary>
		internal int DateTimeCount
		{
			get
			{
				return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime" );
			}
		}

		/// <summary>
		/// Returns the first DateTime child, the same result as GetDateTime and GetDateTimeAt(0).
		/// </summary>
		internal DateTimeType DateTime
		{
			get
			{
				return this.GetDateTimeAt( 0 );
			}
		}

		internal static int GetDateTimeMinCount()
		{
			return 0;
		}

		internal static int GetDateTimeMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetDateTimeCount()
		{
			return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime" );
		}

		/// <summary>
		/// True when at least one DateTime child exists. RemoveDateTime uses it as its loop test.
		/// </summary>
		internal bool HasDateTime()
		{
			return this.HasDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime" );
		}

		/// <summary>
		/// Creates a DateTime element in this node's owner document, in the CCR namespace, and
		/// wraps it. XmlDocument.CreateElement does not attach the node, so it stays outside the
		/// tree until it is passed to AddDateTime, InsertDateTimeAt or ReplaceDateTimeAt.
		/// </summary>
		internal DateTimeType NewDateTime()
		{
			return new DateTimeType( this.domNode.OwnerDocument.CreateElement( "DateTime", "urn:astm-org:CCR" ) );
		}

		/// <summary>
		/// The index is passed together with the namespace and name filter, so it selects among the
		/// DateTime elements. GetDateTime and the DateTime property both call this with 0.
		/// </summary>
		internal DateTimeType GetDateTimeAt( int index )
		{
			return new DateTimeType( this.GetDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", index ) );
		}

		/// <summary>
		/// Cursor API for walking the group without indexes. Start with this method, read with
		/// GetDateTimeValueAtCursor, step with GetAdvancedDateTimeCursor, and stop when the cursor
		/// is null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingDateTimeCursor()
		{
			return this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime" );
		}

		internal XmlNode GetAdvancedDateTimeCursor( XmlNode curNode )
		{
			return this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode );
		}

		/// <summary>
		/// A null cursor means the walk has passed the last element. In that case this method
		/// throws XmlException instead of wrapping nothing.
		/// </summary>
		internal DateTimeType GetDateTimeValueAtCursor( XmlNode curNode )
		{
			if( curNode == null )
				throw new XmlException( "Out of range" );
			return new DateTimeType( curNode );
		}

		internal DateTimeType GetDateTime()
		{
			return this.GetDateTimeAt( 0 );
		}

		internal void RemoveDateTimeAt( int index )
		{
			this.RemoveDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "DateTime", index );
		}

		/// <summary>
		/// Removes every DateTime by deleting index 0 until none is left. Each removal moves the
		/// later elements forward, so removing at a rising index would skip elements. Example: with
		/// three children, index 0 is removed three times, and then HasDateTime returns false and
		/// the loop ends.
		/// </summary>
		internal void RemoveDateTime()
		{
			while( this.HasDateTime() )
				this.RemoveDateTimeAt( 0 );
		}

		internal void AddDateTime( DateTimeType newValue )
		{
			this.AppendDomElement( "urn:astm-org:CCR", "DateTime", newValue );
		}

		/// <summary>
		/// Insert and Replace take the value first and the index second, which is the reverse of
		/// the argument order in the base helpers they call.
		/// </summary>
		internal void InsertDateTimeAt( DateTimeType newValue, int index )
		{
			this.InsertDomElementAt( "urn:astm-org:CCR", "DateTime", index, newValue );
		}

		internal void ReplaceDateTimeAt( DateTimeType newValue, int index )
		{
			this.ReplaceDomElementAt( "urn:astm-org:CCR", "DateTime", index, newValue );
		}

		/// <summary>
		/// Description may appear at most once. Its bounds are 0 and 1, and GetDescriptionMinCount
		/// and GetDescriptionMaxCount return the same values.
		/// </summary>
		internal static int DescriptionMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int DescriptionMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int DescriptionCount
		{
			get
			{
				return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "Description" );
			}
		}

		internal CodedDescriptionType Description
		{
			get
			{
				return this.GetDescriptionAt( 0 );
			}
		}

		internal static int GetDescriptionMinCount()
		{
			return 0;
		}

		internal static int GetDescriptionMaxCount()
		{
			return 1;
		}

		internal int GetDescriptionCount()
		{
			return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "Description" );
		}

		internal bool HasDescription()
		{
			return this.HasDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "Description" );
		}

		internal CodedDescriptionType NewDescription()
		{
			return new CodedDescriptionType( this.domNode.OwnerDocument.CreateElement( "Description", "urn:astm-org:CCR" ) );
		}

		internal CodedDescriptionType GetDescriptionAt( int index )
		{
			return new CodedDescriptionType( this.GetDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "Description", index ) );
		}

		internal XmlNode GetStartingDescriptionCursor()
		{
			return this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "Description" );
		}

		internal XmlNode GetAdvancedDescriptionCursor( XmlNode curNode )
		{
			return this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode );
		}

		/// <summary>
		/// Same cursor contract as for DateTime: a null cursor throws XmlException, and any other
		/// node is wrapped as a CodedDescriptionType.
		/// </summary>
		internal CodedDescriptionType GetDescriptionValueAtCursor( XmlNode curNode )
		{
			if( curNode == null )
				throw new XmlException( "Out of range" );
			return new CodedDescriptionType( curNode );
		}

		internal CodedDescriptionType GetDescription()
		{
			return this.GetDescriptionAt( 0 );
		}

		internal void RemoveDescriptionAt( int index )
		{
			this.RemoveDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "Description", index );
		}

		/// <summary>
		/// Unlike RemoveDateTime, this deletes only index 0. That clears the group when it holds
		/// the single element its bounds allow.
		/// </summary>
		internal void RemoveDescription()
		{
			this.RemoveDescriptionAt( 0 );
		}

		internal void AddDescription( CodedDescriptionType newValue )
		{
			this.AppendDomElement( "urn:astm-org:CCR", "Description", newValue );
		}

		internal void InsertDescriptionAt( CodedDescriptionType newValue, int index )
		{
			this.InsertDomElementAt( "urn:astm-org:CCR", "Description", index, newValue );
		}

		internal void ReplaceDescriptionAt( CodedDescriptionType newValue, int index )
		{
			this.ReplaceDomElementAt( "urn:astm-org:CCR", "Description", index, newValue );
		}

		/// <summary>
		/// CauseOfDeath is also limited to zero or one occurrence.
		/// </summary>
		internal static int CauseOfDeathMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int CauseOfDeathMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int CauseOfDeathCount
		{
			get
			{
				return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath" );
			}
		}

		/// <summary>
		/// Text accessor. It returns the first CauseOfDeath element's value as a SchemaString built
		/// from a string, not a wrapper around the node, so changing the returned value leaves the
		/// DOM as it is.
		/// </summary>
		internal SchemaString CauseOfDeath
		{
			get
			{
				return this.GetCauseOfDeathAt( 0 );
			}
		}

		internal static int GetCauseOfDeathMinCount()
		{
			return 0;
		}

		internal static int GetCauseOfDeathMaxCount()
		{
			return 1;
		}

		internal int GetCauseOfDeathCount()
		{
			return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath" );
		}

		internal bool HasCauseOfDeath()
		{
			return this.HasDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath" );
		}

		/// <summary>
		/// Returns a default SchemaString with no DOM element behind it. Nothing enters the tree
		/// until the value is passed to AddCauseOfDeath or InsertCauseOfDeathAt.
		/// </summary>
		internal SchemaString NewCauseOfDeath()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Reads the text through Node.GetDomNodeValue on the indexed child. The cursor variant
		/// below reads InnerText directly from the node it is given.
		/// </summary>
		internal SchemaString GetCauseOfDeathAt( int index )
		{
			return new SchemaString( Node.GetDomNodeValue( this.GetDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath", index ) ) );
		}

		internal XmlNode GetStartingCauseOfDeathCursor()
		{
			return this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath" );
		}

		internal XmlNode GetAdvancedCauseOfDeathCursor( XmlNode curNode )
		{
			return this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath", curNode );
		}

		/// <summary>
		/// For text groups the cursor read returns the node's InnerText as a SchemaString, after
		/// the same null-cursor check that throws XmlException.
		/// </summary>
		internal SchemaString GetCauseOfDeathValueAtCursor( XmlNode curNode )
		{
			if( curNode == null )
				throw new XmlException( "Out of range" );
			return new SchemaString( curNode.InnerText );
		}

		internal SchemaString GetCauseOfDeath()
		{
			return this.GetCauseOfDeathAt( 0 );
		}

		internal void RemoveCauseOfDeathAt( int index )
		{
			this.RemoveDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath", index );
		}

		/// <summary>
		/// Deletes only the element at index 0, in line with the group's maximum of one.
		/// </summary>
		internal void RemoveCauseOfDeath()
		{
			this.RemoveCauseOfDeathAt( 0 );
		}

		/// <summary>
		/// A SchemaString whose IsNull is true is ignored, so no empty CauseOfDeath element is
		/// created. Otherwise the value's ToString text becomes the content of a newly appended
		/// element.
		/// </summary>
		internal void AddCauseOfDeath( SchemaString newValue )
		{
			if( !newValue.IsNull() )
				this.AppendDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath", newValue.ToString() );
		}

		internal void InsertCauseOfDeathAt( SchemaString newValue, int index )
		{
			if( !newValue.IsNull() )
				this.InsertDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath", index, newValue.ToString() );
		}

		internal void ReplaceCauseOfDeathAt( SchemaString newValue, int index )
		{
			this.ReplaceDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "CauseOfDeath", index, newValue.ToString() );
		}

		/// <summary>
		/// Source is the only group with a lower bound of one, reported by SourceMinCount and
		/// GetSourceMinCount. Its upper bound is int.MaxValue, like DateTime.
		/// </summary>
		internal static int SourceMinCount
		{
			get
			{
				return 1;
			}
		}

		internal static int SourceMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int SourceCount
		{
			get
			{
				return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "Source" );
			}
		}

		internal SourceType Source
		{
			get
			{
				return this.GetSourceAt( 0 );
			}
		}

		internal static int GetSourceMinCount()
		{
			return 1;
		}

		internal static int GetSourceMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetSourceCount()
		{
			return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "Source" );
		}

		internal bool HasSource()
		{
			return this.HasDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "Source" );
		}

		internal SourceType NewSource()
		{
			return new SourceType( this.domNode.OwnerDocument.CreateElement( "Source", "urn:astm-org:CCR" ) );
		}

		/// <summary>
		/// Wraps the indexed Source child in a new SourceType. Repeated calls with the same index
		/// give separate wrapper objects for the same node.
		/// </summary>
		internal SourceType GetSourceAt( int index )
		{
			return new SourceType( this.GetDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "Source", index ) );
		}

		internal XmlNode GetStartingSourceCursor()
		{
			return this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "Source" );
		}

		internal XmlNode GetAdvancedSourceCursor( XmlNode curNode )
		{
			return this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "Source", curNode );
		}

		internal SourceType GetSourceValueAtCursor( XmlNode curNode )
		{
			if( curNode == null )
				throw new XmlException( "Out of range" );
			return new SourceType( curNode );
		}

		internal SourceType GetSource()
		{
			return this.GetSourceAt( 0 );
		}

		internal void RemoveSourceAt( int index )
		{
			this.RemoveDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "Source", index );
		}

		/// <summary>
		/// Deletes every Source through repeated removal at index 0. This can leave the count below
		/// SourceMinCount, because the bound is only reported by this class.
		/// </summary>
		internal void RemoveSource()
		{
			while( this.HasSource() )
				this.RemoveSourceAt( 0 );
		}

		internal void AddSource( SourceType newValue )
		{
			this.AppendDomElement( "urn:astm-org:CCR", "Source", newValue );
		}

		internal void InsertSourceAt( SourceType newValue, int index )
		{
			this.InsertDomElementAt( "urn:astm-org:CCR", "Source", index, newValue );
		}

		internal void ReplaceSourceAt( SourceType newValue, int index )
		{
			this.ReplaceDomElementAt( "urn:astm-org:CCR", "Source", index, newValue );
		}

		/// <summary>
		/// InternalCCRLink children are element-typed and have no upper bound. The accessors below
		/// follow the same pattern as DateTime.
		/// </summary>
		internal static int InternalCCRLinkMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int InternalCCRLinkMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int InternalCCRLinkCount
		{
			get
			{
				return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink" );
			}
		}

		internal InternalCCRLinkType InternalCCRLink
		{
			get
			{
				return this.GetInternalCCRLinkAt( 0 );
			}
		}

		internal static int GetInternalCCRLinkMinCount()
		{
			return 0;
		}

		internal static int GetInternalCCRLinkMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetInternalCCRLinkCount()
		{
			return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink" );
		}

		internal bool HasInternalCCRLink()
		{
			return this.HasDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink" );
		}

		internal InternalCCRLinkType NewInternalCCRLink()
		{
			return new InternalCCRLinkType( this.domNode.OwnerDocument.CreateElement( "InternalCCRLink", "urn:astm-org:CCR" ) );
		}

		internal InternalCCRLinkType GetInternalCCRLinkAt( int index )
		{
			return new InternalCCRLinkType( this.GetDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index ) );
		}

		internal XmlNode GetStartingInternalCCRLinkCursor()
		{
			return this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink" );
		}

		internal XmlNode GetAdvancedInternalCCRLinkCursor( XmlNode curNode )
		{
			return this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode );
		}

		internal InternalCCRLinkType GetInternalCCRLinkValueAtCursor( XmlNode curNode )
		{
			if( curNode == null )
				throw new XmlException( "Out of range" );
			return new InternalCCRLinkType( curNode );
		}

		internal InternalCCRLinkType GetInternalCCRLink()
		{
			return this.GetInternalCCRLinkAt( 0 );
		}

		internal void RemoveInternalCCRLinkAt( int index )
		{
			this.RemoveDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index );
		}

		internal void RemoveInternalCCRLink()
		{
			while( this.HasInternalCCRLink() )
				this.RemoveInternalCCRLinkAt( 0 );
		}

		internal void AddInternalCCRLink( InternalCCRLinkType newValue )
		{
			this.AppendDomElement( "urn:astm-org:CCR", "InternalCCRLink", newValue );
		}

		internal void InsertInternalCCRLinkAt( InternalCCRLinkType newValue, int index )
		{
			this.InsertDomElementAt( "urn:astm-org:CCR", "InternalCCRLink", index, newValue );
		}

		internal void ReplaceInternalCCRLinkAt( InternalCCRLinkType newValue, int index )
		{
			this.ReplaceDomElementAt( "urn:astm-org:CCR", "InternalCCRLink", index, newValue );
		}

		/// <summary>
		/// ReferenceID is a repeatable text group: zero or more elements, each read and written as
		/// a SchemaString.
		/// </summary>
		internal static int ReferenceIDMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int ReferenceIDMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int ReferenceIDCount
		{
			get
			{
				return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID" );
			}
		}

		internal SchemaString ReferenceID
		{
			get
			{
				return this.GetReferenceIDAt( 0 );
			}
		}

		internal static int GetReferenceIDMinCount()
		{
			return 0;
		}

		internal static int GetReferenceIDMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetReferenceIDCount()
		{
			return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID" );
		}

		internal bool HasReferenceID()
		{
			return this.HasDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID" );
		}

		internal SchemaString NewReferenceID()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Each call reads the element's text again through GetDomNodeValue, so edits made to the
		/// DOM between calls are visible.
		/// </summary>
		internal SchemaString GetReferenceIDAt( int index )
		{
			return new SchemaString( Node.GetDomNodeValue( this.GetDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index ) ) );
		}

		internal XmlNode GetStartingReferenceIDCursor()
		{
			return this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID" );
		}

		internal XmlNode GetAdvancedReferenceIDCursor( XmlNode curNode )
		{
			return this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode );
		}

		internal SchemaString GetReferenceIDValueAtCursor( XmlNode curNode )
		{
			if( curNode == null )
				throw new XmlException( "Out of range" );
			return new SchemaString( curNode.InnerText );
		}

		internal SchemaString GetReferenceID()
		{
			return this.GetReferenceIDAt( 0 );
		}

		internal void RemoveReferenceIDAt( int index )
		{
			this.RemoveDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index );
		}

		/// <summary>
		/// Clears all ReferenceID elements by repeated removal at index 0, as for the other groups
		/// without an upper bound.
		/// </summary>
		internal void RemoveReferenceID()
		{
			while( this.HasReferenceID() )
				this.RemoveReferenceIDAt( 0 );
		}

		/// <summary>
		/// A null SchemaString adds nothing. Otherwise one more ReferenceID element is appended,
		/// holding the value's text.
		/// </summary>
		internal void AddReferenceID( SchemaString newValue )
		{
			if( !newValue.IsNull() )
				this.AppendDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString() );
		}

		internal void InsertReferenceIDAt( SchemaString newValue, int index )
		{
			if( !newValue.IsNull() )
				this.InsertDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString() );
		}

		internal void ReplaceReferenceIDAt( SchemaString newValue, int index )
		{
			this.ReplaceDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString() );
		}

		/// <summary>
		/// CommentID follows the same design as ReferenceID: repeatable text elements with no upper
		/// bound.
		/// </summary>
		internal static int CommentIDMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int CommentIDMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int CommentIDCount
		{
			get
			{
				return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID" );
			}
		}

		internal SchemaString CommentID
		{
			get
			{
				return this.GetCommentIDAt( 0 );
			}
		}

		internal static int GetCommentIDMinCount()
		{
			return 0;
		}

		internal static int GetCommentIDMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetCommentIDCount()
		{
			return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID" );
		}

		internal bool HasCommentID()
		{
			return this.HasDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID" );
		}

		internal SchemaString NewCommentID()
		{
			return new SchemaString();
		}

		internal SchemaString GetCommentIDAt( int index )
		{
			return new SchemaString( Node.GetDomNodeValue( this.GetDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index ) ) );
		}

		internal XmlNode GetStartingCommentIDCursor()
		{
			return this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID" );
		}

		internal XmlNode GetAdvancedCommentIDCursor( XmlNode curNode )
		{
			return this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode );
		}

		/// <summary>
		/// Uses InnerText, so when the node has nested markup the text of all its descendants is
		/// joined into one value.
		/// </summary>
		internal SchemaString GetCommentIDValueAtCursor( XmlNode curNode )
		{
			if( curNode == null )
				throw new XmlException( "Out of range" );
			return new SchemaString( curNode.InnerText );
		}

		internal SchemaString GetCommentID()
		{
			return this.GetCommentIDAt( 0 );
		}

		internal void RemoveCommentIDAt( int index )
		{
			this.RemoveDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index );
		}

		internal void RemoveCommentID()
		{
			while( this.HasCommentID() )
				this.RemoveCommentIDAt( 0 );
		}

		internal void AddCommentID( SchemaString newValue )
		{
			if( !newValue.IsNull() )
				this.AppendDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString() );
		}

		/// <summary>
		/// As with AddCommentID, a null value leaves the DOM untouched, and no element is inserted
		/// at index.
		/// </summary>
		internal void InsertCommentIDAt( SchemaString newValue, int index )
		{
			if( !newValue.IsNull() )
				this.InsertDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString() );
		}

		internal void ReplaceCommentIDAt( SchemaString newValue, int index )
		{
			this.ReplaceDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString() );
		}

		/// <summary>
		/// Signature bounds: zero up to int.MaxValue.
		/// </summary>
		internal static int SignatureMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int SignatureMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int SignatureCount
		{
			get
			{
				return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "Signature" );
			}
		}

		internal SignatureType2 Signature
		{
			get
			{
				return this.GetSignatureAt( 0 );
			}
		}

		internal static int GetSignatureMinCount()
		{
			return 0;
		}

		internal static int GetSignatureMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetSignatureCount()
		{
			return this.DomChildCount( Node.NodeType.Element, "urn:astm-org:CCR", "Signature" );
		}

		internal bool HasSignature()
		{
			return this.HasDomChild( Node.NodeType.Element, "urn:astm-org:CCR", "Signature" );
		}

		/// <summary>
		/// Builds an unattached Signature element in the owner document and wraps it as
		/// SignatureType2. It joins the tree only through AddSignature, InsertSignatureAt or
		/// ReplaceSignatureAt.
		/// </summary>
		internal SignatureType2 NewSignature()
		{
			return new SignatureType2( this.domNode.OwnerDocument.CreateElement( "Signature", "urn:astm-org:CCR" ) );
		}

		internal SignatureType2 GetSignatureAt( int index )
		{
			return new SignatureType2( this.GetDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "Signature", index ) );
		}

		internal XmlNode GetStartingSignatureCursor()
		{
			return this.GetDomFirstChild( Node.NodeType.Element, "urn:astm-org:CCR", "Signature" );
		}

		internal XmlNode GetAdvancedSignatureCursor( XmlNode curNode )
		{
			return this.GetDomNextChild( Node.NodeType.Element, "urn:astm-org:CCR", "Signature", curNode );
		}

		internal SignatureType2 GetSignatureValueAtCursor( XmlNode curNode )
		{
			if( curNode == null )
				throw new XmlException( "Out of range" );
			return new SignatureType2( curNode );
		}

		internal SignatureType2 GetSignature()
		{
			return this.GetSignatureAt( 0 );
		}

		internal void RemoveSignatureAt( int index )
		{
			this.RemoveDomChildAt( Node.NodeType.Element, "urn:astm-org:CCR", "Signature", index );
		}

		internal void RemoveSignature()
		{
			// Removes signatures one at a time from the front until HasSignature reports none.
			while( this.HasSignature() )
				this.RemoveSignatureAt( 0 );
		}

		internal void AddSignature( SignatureType2 newValue )
		{
			this.AppendDomElement( "urn:astm-org:CCR", "Signature", newValue );
		}

		internal void InsertSignatureAt( SignatureType2 newValue, int index )
		{
			this.InsertDomElementAt( "urn:astm-org:CCR", "Signature", index, newValue );
		}

		internal void ReplaceSignatureAt( SignatureType2 newValue, int index )
		{
			this.ReplaceDomElementAt( "urn:astm-org:CCR", "Signature", index, newValue );
		}

		/// <summary>
		/// Enumerable view over the DateTime children, exposed as MyDateTimes. It stores only the
		/// parent reference that SetCollectionParents assigns.
		/// </summary>
		internal class DateTimeCollection : IEnumerable
		{
			private CurrentHealthStatusType parent;

			/// <summary>
			/// Write-only. The parent is assigned from SetCollectionParents and is read only by
			/// GetEnumerator.
			/// </summary>
			internal CurrentHealthStatusType Parent { set{ parent = value; } }
			/// <summary>
			/// A foreach inside this assembly binds to the typed GetEnumerator below. This explicit
			/// implementation serves callers that see only IEnumerable and forwards to the same
			/// method.
			/// </summary>
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Each call hands out a new enumerator, so separate loops over the same collection do
			/// not share a position.
			/// </summary>
			internal DateTimeEnumerator GetEnumerator()
			{
				return new DateTimeEnumerator( parent );
			}
		}
		/// <summary>
		/// Index-based enumerator over the parent's DateTime children, with no snapshot. Each
		/// MoveNext compares against the live count, and Current fetches a new wrapper by index.
		/// Example: with two children, MoveNext accepts indexes 0 and 1 and returns false at 2. If
		/// the element at index 0 is removed after the first step, the next step reads index 1,
		/// which was the third original element, so one element is skipped.
		/// </summary>
		internal class DateTimeEnumerator : IEnumerator
		{
			private readonly CurrentHealthStatusType parent;
			/// <summary>
			/// Starts at -1 so that the first MoveNext lands on index 0. Reset restores that state.
			/// </summary>
			private int nIndex;
			internal DateTimeEnumerator( CurrentHealthStatusType par )
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a new DateTimeType on each read, so two reads of Current return different
			/// wrapper objects.
			/// </summary>
			internal DateTimeType Current { get{ return parent.GetDateTimeAt( nIndex ); } } 

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex +=1;
				return( nIndex < parent.DateTimeCount ); 
			}
			/// <summary>
			/// Non-generic Current returns the typed Current as an object.
			/// </summary>
			object IEnumerator.Current { get{ return( Current ); } } 
		}
		/// <summary>
		/// The remaining collection and enumerator pairs repeat the DateTime design for their own
		/// group. Each one uses that group's count property and index accessor.
		/// </summary>
		internal class DescriptionCollection : IEnumerable
		{
			private CurrentHealthStatusType parent;

			internal CurrentHealthStatusType Parent { set{ parent = value; } }
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal DescriptionEnumerator GetEnumerator()
			{
				return new DescriptionEnumerator( parent );
			}
		}
		internal class DescriptionEnumerator : IEnumerator
		{
			private readonly CurrentHealthStatusType parent;
			private int nIndex;
			internal DescriptionEnumerator( CurrentHealthStatusType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal CodedDescriptionType Current { get{ return parent.GetDescriptionAt( nIndex ); } } 

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex +=1;
				return( nIndex < parent.DescriptionCount ); 
			}
			object IEnumerator.Current { get{ return( Current ); } } 
		}
		/// <summary>
		/// CauseOfDeathCollection yields SchemaString text values, read through GetCauseOfDeathAt,
		/// rather than node wrappers.
		/// </summary>
		internal class CauseOfDeathCollection : IEnumerable
		{
			private CurrentHealthStatusType parent;

			internal CurrentHealthStatusType Parent { set{ parent = value; } }
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CauseOfDeathEnumerator GetEnumerator()
			{
				return new CauseOfDeathEnumerator( parent );
			}
		}
		internal class CauseOfDeathEnumerator : IEnumerator
		{
			private readonly CurrentHealthStatusType parent;
			private int nIndex;
			internal CauseOfDeathEnumerator( CurrentHealthStatusType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current { get{ return parent.GetCauseOfDeathAt( nIndex ); } } 

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex +=1;
				return( nIndex < parent.CauseOfDeathCount ); 
			}
			object IEnumerator.Current { get{ return( Current ); } } 
		}
		/// <summary>
		/// SourceCollection enumerates the Source children as SourceType wrappers.
		/// </summary>
		internal class SourceCollection : IEnumerable
		{
			private CurrentHealthStatusType parent;

			internal CurrentHealthStatusType Parent { set{ parent = value; } }
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SourceEnumerator GetEnumerator()
			{
				return new SourceEnumerator( parent );
			}
		}
		internal class SourceEnumerator : IEnumerator
		{
			private readonly CurrentHealthStatusType parent;
			private int nIndex;
			internal SourceEnumerator( CurrentHealthStatusType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal SourceType Current { get{ return parent.GetSourceAt( nIndex ); } } 

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex +=1;
				// The Source count is read from the DOM on every step, so the loop ends at
				// whatever the count is at that moment.
				return( nIndex < parent.SourceCount ); 
			}
			object IEnumerator.Current { get{ return( Current ); } } 
		}
		internal class InternalCCRLinkCollection : IEnumerable
		{
			private CurrentHealthStatusType parent;

			internal CurrentHealthStatusType Parent { set{ parent = value; } }
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal InternalCCRLinkEnumerator GetEnumerator()
			{
				return new InternalCCRLinkEnumerator( parent );
			}
		}
		internal class InternalCCRLinkEnumerator : IEnumerator
		{
			private readonly CurrentHealthStatusType parent;
			private int nIndex;
			internal InternalCCRLinkEnumerator( CurrentHealthStatusType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal InternalCCRLinkType Current { get{ return parent.GetInternalCCRLinkAt( nIndex ); } } 

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex +=1;
				return( nIndex < parent.InternalCCRLinkCount ); 
			}
			object IEnumerator.Current { get{ return( Current ); } } 
		}
		/// <summary>
		/// ReferenceIDCollection and CommentIDCollection both yield SchemaString values, one per
		/// element, in index order.
		/// </summary>
		internal class ReferenceIDCollection : IEnumerable
		{
			private CurrentHealthStatusType parent;

			internal CurrentHealthStatusType Parent { set{ parent = value; } }
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ReferenceIDEnumerator GetEnumerator()
			{
				return new ReferenceIDEnumerator( parent );
			}
		}
		internal class ReferenceIDEnumerator : IEnumerator
		{
			private readonly CurrentHealthStatusType parent;
			private int nIndex;
			internal ReferenceIDEnumerator( CurrentHealthStatusType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current { get{ return parent.GetReferenceIDAt( nIndex ); } } 

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex +=1;
				return( nIndex < parent.ReferenceIDCount ); 
			}
			object IEnumerator.Current { get{ return( Current ); } } 
		}
		internal class CommentIDCollection : IEnumerable
		{
			private CurrentHealthStatusType parent;

			internal CurrentHealthStatusType Parent { set{ parent = value; } }
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CommentIDEnumerator GetEnumerator()
			{
				return new CommentIDEnumerator( parent );
			}
		}
		internal class CommentIDEnumerator : IEnumerator
		{
			private readonly CurrentHealthStatusType parent;
			private int nIndex;
			internal CommentIDEnumerator( CurrentHealthStatusType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current { get{ return parent.GetCommentIDAt( nIndex ); } } 

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex +=1;
				return( nIndex < parent.CommentIDCount ); 
			}
			object IEnumerator.Current { get{ return( Current ); } } 
		}
		/// <summary>
		/// SignatureCollection yields SignatureType2 wrappers, the same type the Signature
		/// accessors return.
		/// </summary>
		internal class SignatureCollection : IEnumerable
		{
			private CurrentHealthStatusType parent;

			internal CurrentHealthStatusType Parent { set{ parent = value; } }
			System.Collections.IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SignatureEnumerator GetEnumerator()
			{
				return new SignatureEnumerator( parent );
			}
		}
		internal class SignatureEnumerator : IEnumerator
		{
			private readonly CurrentHealthStatusType parent;
			private int nIndex;
			internal SignatureEnumerator( CurrentHealthStatusType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal SignatureType2 Current { get{ return parent.GetSignatureAt( nIndex ); } } 

			public void Reset()
			{
				nIndex = -1;
			}
			public bool MoveNext()
			{
				nIndex +=1;
				// SignatureCount is read again on every step, so signatures appended during a loop
				// are still visited.
				return( nIndex < parent.SignatureCount ); 
			}
			object IEnumerator.Current { get{ return( Current ); } } 
		}
	}
}
