/*
 * Gives typed access to the ActorID and ActorRole child elements of an XML element in the
 * "urn:astm-org:CCR" namespace. Every count, read, add and remove goes through the base-class DOM
 * helpers at call time, so indexes always match the element's current children. ActorID values
 * come back as SchemaString built from a child's text. ActorRole children are handed out as
 * CodedDescriptionType wrappers over the child node. Each constructor binds the two collection
 * fields to this instance so that their enumerators can index back into it.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using SchemaString = GalraNo.Hie.Discrete.Parsing.Utils.SchemaString;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class ActorReferenceType : Node
	{
		internal ActorReferenceType( XmlDocument doc )
			: base( doc )
		{
			// The collection fields are created by their initializers but have no parent until
			// this call. Each constructor must make it, or an enumerator would be built with a
			// null parent and fail on its first MoveNext.
			this.SetCollectionParents();
		}

		internal ActorReferenceType( XmlNode node )
			: base( node )
		{
			this.SetCollectionParents();
		}

		internal ActorReferenceType( Node node )
			: base( node )
		{
			this.SetCollectionParents();
		}

		internal ActorReferenceType( Document doc, string namespaceURI, string prefix, string name )
			: base( doc, namespaceURI, prefix, name )
		{
			this.SetCollectionParents();
		}

		internal override void AdjustPrefix()
		{
			// Each matching ActorID child gets its prefix adjusted. ActorRole children are handled
			// the same way in the next loop, and that loop also recurses into their content.
			for ( XmlNode node = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "ActorID" ); node != null; node = this.GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "ActorID", node ) )
			{
				InternalAdjustPrefix( node, true );
			}
			for ( XmlNode node = this.GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "ActorRole" ); node != null; node = this.GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "ActorRole", node ) )
			{
				InternalAdjustPrefix( node, true );
				// The ActorRole node is wrapped so that the nested type adjusts its own
				// descendants. The wrapper is only needed for that call and is then dropped.
				CodedDescriptionType tmpAcodedtype3 = new CodedDescriptionType( node );
				tmpAcodedtype3.AdjustPrefix();
				tmpAcodedtype3 = null;
			}
		}

		private void SetCollectionParents()
		{
			this.MyActorIDs.Parent = this;
			this.MyActorRoles.Parent = this;
		}

		#region Element - ActorID

		/// <summary>
		/// The schema allows zero or one ActorID. AddActorID and InsertActorIDAt do not check these
		/// bounds before writing.
		/// </summary>
		internal static int ActorIDMinCount
		{
			get
			{
				return 0;
			}
		}

		internal static int ActorIDMaxCount
		{
			get
			{
				return 1;
			}
		}

		internal int ActorIDCount
		{
			get
			{
				return this.DomChildCount( NodeType.Element, "urn:astm-org:CCR", "ActorID" );
			}
		}

		/// <summary>
		/// Reads only the first ActorID, at index 0.
		/// </summary>
		internal SchemaString ActorID
		{
			get
			{
				return this.GetActorIDAt( 0 );
			}
		}

		internal static int GetActorIDMinCount()
		{
			return 0;
		}

		internal static int GetActorIDMaxCount()
		{
			return 1;
		}

		internal int GetActorIDCount()
		{
			return this.DomChildCount( NodeType.Element, "urn:astm-org:CCR", "ActorID" );
		}

		internal bool HasActorID()
		{
			return this.HasDomChild( NodeType.Element, "urn:astm-org:CCR", "ActorID" );
		}

		internal SchemaString NewActorID()
		{
			return new SchemaString();
		}

		internal SchemaString GetActorIDAt( int index )
		{
			// Builds a SchemaString from the value of the index-th ActorID child, counting only
			// elements with this namespace and local name.
			return new SchemaString( GetDomNodeValue( this.GetDomChildAt( NodeType.Element, "urn:astm-org:CCR", "ActorID", index ) ) );
		}

		/// <summary>
		/// The cursor methods walk the children without indexes. Start with
		/// GetStartingActorIDCursor, then call GetAdvancedActorIDCursor until it returns null.
		/// </summary>
		internal XmlNode GetStartingActorIDCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "ActorID" );
		}

		internal XmlNode GetAdvancedActorIDCursor( XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "ActorID", curNode );
		}

		internal SchemaString GetActorIDValueAtCursor( XmlNode curNode )
		{
			// Passing the null that ends a cursor walk raises XmlException here, so callers must
			// test the cursor before reading its value.
			if ( curNode == null )
				throw new XmlException( "Out of range" );
			return new SchemaString( curNode.InnerText );
		}

		internal SchemaString GetActorID()
		{
			return this.GetActorIDAt( 0 );
		}

		internal void RemoveActorIDAt( int index )
		{
			RemoveDomChildAt( NodeType.Element, "urn:astm-org:CCR", "ActorID", index );
		}

		internal void RemoveActorID()
		{
			// Removes only the first ActorID, while RemoveActorRole clears every role.
			this.RemoveActorIDAt( 0 );
		}

		internal void AddActorID( SchemaString newValue )
		{
			// A null SchemaString is skipped without error, so no empty ActorID element is
			// appended. InsertActorIDAt behaves the same way.
			if ( !newValue.IsNull() )
				this.AppendDomChild( NodeType.Element, "urn:astm-org:CCR", "ActorID", newValue.ToString() );
		}

		internal void InsertActorIDAt( SchemaString newValue, int index )
		{
			if ( !newValue.IsNull() )
				this.InsertDomChildAt( NodeType.Element, "urn:astm-org:CCR", "ActorID", index, newValue.ToString() );
		}

		internal void ReplaceActorIDAt( SchemaString newValue, int index )
		{
			this.ReplaceDomChildAt( NodeType.Element, "urn:astm-org:CCR", "ActorID", index, newValue.ToString() );
		}

		/// <summary>
		/// Holds no values of its own. It only hands out enumerators bound to the parent set by
		/// SetCollectionParents.
		/// </summary>
		internal class ActorIDCollection : System.Collections.IEnumerable
		{
			private ActorReferenceType parent;

			internal ActorReferenceType Parent
			{
				set
				{
					this.parent = value;
				}
			}

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			#endregion

			internal ActorIDEnumerator GetEnumerator()
			{
				return new ActorIDEnumerator( this.parent );
			}
		}

		internal class ActorIDEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly ActorReferenceType parent;

			internal ActorIDEnumerator( ActorReferenceType par )
			{
				this.parent = par;
				// Starting at -1 makes the first MoveNext land on index 0, as IEnumerator
				// requires.
				this.nIndex = -1;
			}

			#region IEnumerator Members

			internal SchemaString Current
			{
				get
				{
					// Each read fetches the value again from the parent's DOM, so the result is a
					// fresh SchemaString every time.
					return this.parent.GetActorIDAt( this.nIndex );
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// The count is read again on every call. With one ActorID, the first call gives 0
				// < 1, which is true, and the second gives 1 < 1, which is false. Removing
				// children during a walk moves the end point.
				return this.nIndex < this.parent.ActorIDCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}

			#endregion
		}

		#endregion Element

		#region Element - ActorRole

		internal static int ActorRoleMinCount
		{
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// ActorRole may repeat without limit.
		/// </summary>
		internal static int ActorRoleMaxCount
		{
			get
			{
				return int.MaxValue;
			}
		}

		internal int ActorRoleCount
		{
			get
			{
				return this.DomChildCount( NodeType.Element, "urn:astm-org:CCR", "ActorRole" );
			}
		}

		internal CodedDescriptionType ActorRole
		{
			get
			{
				return this.GetActorRoleAt( 0 );
			}
		}

		internal static int GetActorRoleMinCount()
		{
			return 0;
		}

		internal static int GetActorRoleMaxCount()
		{
			return int.MaxValue;
		}

		internal int GetActorRoleCount()
		{
			return this.DomChildCount( NodeType.Element, "urn:astm-org:CCR", "ActorRole" );
		}

		internal bool HasActorRole()
		{
			return this.HasDomChild( NodeType.Element, "urn:astm-org:CCR", "ActorRole" );
		}

		internal CodedDescriptionType NewActorRole()
		{
			// CreateElement makes a detached element in the owner document. It joins the tree only
			// when it is passed to AddActorRole, InsertActorRoleAt or ReplaceActorRoleAt.
			return new CodedDescriptionType( this.domNode.OwnerDocument.CreateElement( "ActorRole", "urn:astm-org:CCR" ) );
		}

		internal CodedDescriptionType GetActorRoleAt( int index )
		{
			// Wraps the index-th ActorRole child node rather than extracting a value, unlike
			// GetActorIDAt.
			return new CodedDescriptionType( this.GetDomChildAt( NodeType.Element, "urn:astm-org:CCR", "ActorRole", index ) );
		}

		internal XmlNode GetStartingActorRoleCursor()
		{
			return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "ActorRole" );
		}

		internal XmlNode GetAdvancedActorRoleCursor( XmlNode curNode )
		{
			return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "ActorRole", curNode );
		}

		internal CodedDescriptionType GetActorRoleValueAtCursor( XmlNode curNode )
		{
			if ( curNode == null )
				throw new XmlException( "Out of range" );
			return new CodedDescriptionType( curNode );
		}

		internal CodedDescriptionType GetActorRole()
		{
			return this.GetActorRoleAt( 0 );
		}

		internal void RemoveActorRoleAt( int index )
		{
			RemoveDomChildAt( NodeType.Element, "urn:astm-org:CCR", "ActorRole", index );
		}

		internal void RemoveActorRole()
		{
			// Always removing index 0 clears every role, because the later children move down
			// after each removal. With three roles the loop runs three times and stops when
			// HasActorRole returns false.
			while ( this.HasActorRole() )
			{
				this.RemoveActorRoleAt( 0 );
			}
		}

		internal void AddActorRole( CodedDescriptionType newValue )
		{
			this.AppendDomElement( "urn:astm-org:CCR", "ActorRole", newValue );
		}

		internal void InsertActorRoleAt( CodedDescriptionType newValue, int index )
		{
			this.InsertDomElementAt( "urn:astm-org:CCR", "ActorRole", index, newValue );
		}

		internal void ReplaceActorRoleAt( CodedDescriptionType newValue, int index )
		{
			this.ReplaceDomElementAt( "urn:astm-org:CCR", "ActorRole", index, newValue );
		}

		internal class ActorRoleCollection : System.Collections.IEnumerable
		{
			private ActorReferenceType parent;

			internal ActorReferenceType Parent
			{
				set
				{
					this.parent = value;
				}
			}

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.GetEnumerator();
			}

			#endregion

			internal ActorRoleEnumerator GetEnumerator()
			{
				return new ActorRoleEnumerator( this.parent );
			}
		}

		/// <summary>
		/// Works the same way as ActorIDEnumerator: it starts at -1 and re-reads the ActorRole
		/// count on each MoveNext. Current builds a new wrapper for the node at the current index.
		/// </summary>
		internal class ActorRoleEnumerator : System.Collections.IEnumerator
		{
			private int nIndex;
			private readonly ActorReferenceType parent;

			internal ActorRoleEnumerator( ActorReferenceType par )
			{
				this.parent = par;
				this.nIndex = -1;
			}

			#region IEnumerator Members

			internal CodedDescriptionType Current
			{
				get
				{
					return this.parent.GetActorRoleAt( this.nIndex );
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				return this.nIndex < this.parent.ActorRoleCount;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.Current;
				}
			}

			#endregion
		}

		#endregion Element

		#region Any

		/// <summary>
		/// These fields are initialized before any constructor body runs. Their parent is filled in
		/// by SetCollectionParents, so foreach over them walks this instance's children.
		/// </summary>
		internal ActorReferenceType.ActorIDCollection MyActorIDs = new ActorReferenceType.ActorIDCollection();
		internal ActorReferenceType.ActorRoleCollection MyActorRoles = new ActorReferenceType.ActorRoleCollection();

		#endregion Any
	}
}
