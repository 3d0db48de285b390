/*
 * Wraps one element of the messaging schema and gives typed access to its six kinds of child
 * element, each found by namespace and local name in the live DOM on every call, so nothing is
 * cached between reads and writes. Five of the children are simple values: they are read as text
 * and written back from the value's ToString. CoAgent is a complex child and is handed out as a
 * CoAgentType built from the DOM node itself. Every constructor links the six nested collection
 * objects back to this instance, so their enumerators can ask it for counts and items by index.
 * AdjustPrefix visits all six child kinds and recurses into each CoAgent.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// Members are grouped by child element name. Within a group, the static bounds, the count, the
	/// indexed getter, the cursor pair and the add, insert, replace and remove methods all repeat
	/// the same namespace and name strings. Renaming an element therefore means changing every
	/// string in its group and in AdjustPrefix.
	/// </summary>
	internal class DrugUseEvaluationType : Node
	{
		/// <summary>
		/// Each collection field is created here with no parent. It only becomes usable for
		/// enumeration after SetCollectionParents has given it this instance.
		/// </summary>
		internal ServiceReasonCodeCollection MyServiceReasonCodes = new ServiceReasonCodeCollection();
		internal ProfessionalServiceCodeCollection MyProfessionalServiceCodes = new ProfessionalServiceCodeCollection();
		internal ServiceResultCodeCollection MyServiceResultCodes = new ServiceResultCodeCollection();
		internal CoAgentCollection MyCoAgents = new CoAgentCollection();
		internal ClinicalSignificanceCodeCollection MyClinicalSignificanceCodes = new ClinicalSignificanceCodeCollection();
		internal AcknowledgementReasonCollection MyAcknowledgementReasons = new AcknowledgementReasonCollection();

		#region Internal Constructors
		
		/// <summary>
		/// Each of the four constructors passes its argument to the base class and then calls
		/// SetCollectionParents. A constructor added without that call leaves the enumerators with
		/// a null parent, so MoveNext would throw when it reads the count.
		/// </summary>
		internal DrugUseEvaluationType( XmlDocument doc ) : base( doc ) { SetCollectionParents(); }
		
		internal DrugUseEvaluationType( XmlNode node ) : base( node ) { SetCollectionParents(); }
		
		internal DrugUseEvaluationType( Node node ) : base( node ) { SetCollectionParents(); }
		
		internal DrugUseEvaluationType( Document doc, string namespaceURI, string prefix, string name ) 
			: base( doc, namespaceURI, prefix, name ) { SetCollectionParents(); }
		
		/// <summary>
		/// Visits the children in a fixed order: ServiceReasonCode, ProfessionalServiceCode,
		/// ServiceResultCode, CoAgent, ClinicalSignificanceCode, then AcknowledgementReason. Each
		/// matching element is passed to InternalAdjustPrefix with true. Only the CoAgent loop
		/// takes a second step, because CoAgent is the only child kind here with its own wrapper
		/// type that has an AdjustPrefix.
		/// </summary>
		internal override void AdjustPrefix() 
		{
			// Cursor loop. It starts at the first matching child and advances with the same
			// namespace and name until the cursor is null, so zero matches means the body never
			// runs.
			for ( XmlNode curNode = GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode" ); curNode != null; 
				      curNode = GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", curNode ) )
				InternalAdjustPrefix( curNode, true );
			for ( XmlNode curNode = GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode" ); curNode != null; 
				      curNode = GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", curNode ) )
				InternalAdjustPrefix( curNode, true );
			for ( XmlNode curNode = GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode" ); curNode != null; 
				      curNode = GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", curNode ) )
				InternalAdjustPrefix( curNode, true );
			for ( XmlNode curNode = GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent" ); curNode != null; 
				      curNode = GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent", curNode ) )
				{
				// The CoAgent element itself is adjusted first, exactly as the value children are.
				InternalAdjustPrefix( curNode, true );
				// A CoAgentType is built from the same node and runs its own AdjustPrefix, so the
				// CoAgent's children are visited too. The wrapper is not kept after the call.
				new CoAgentType( curNode ).AdjustPrefix();
				}
			for ( XmlNode curNode = GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode" ); curNode != null; 
				      curNode = GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", curNode ) )
				InternalAdjustPrefix( curNode, true );
			for ( XmlNode curNode = GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason" ); curNode != null; 
				      curNode = GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", curNode ) )
				InternalAdjustPrefix( curNode, true );
		}

		/// <summary>
		/// Writes an xsi:type attribute in the XML Schema instance namespace whose value is
		/// DrugUseEvaluationType, with no prefix on the value. This lets a reader resolve the
		/// concrete type where the schema declares a more general one. The cast requires the
		/// wrapped node to be an element; any other node type raises InvalidCastException.
		/// </summary>
		internal void SetXsiType() 
		{
			XmlElement curElement = (XmlElement)domNode;
			curElement.SetAttribute( "type", "http://www.w3.org/2001/XMLSchema-instance", "DrugUseEvaluationType" );
		}

		/// <summary>
		/// Gives each collection a back reference to this instance. The collections store no items
		/// of their own: their enumerators read the count and each item through this reference. It
		/// must therefore be set before any GetEnumerator call.
		/// </summary>
		private void SetCollectionParents()
		{
			MyServiceReasonCodes.Parent = this;
			MyProfessionalServiceCodes.Parent = this;
			MyServiceResultCodes.Parent = this;
			MyCoAgents.Parent = this;
			MyClinicalSignificanceCodes.Parent = this;
			MyAcknowledgementReasons.Parent = this;
		}

		/// <summary>
		/// Enumerable view over the ServiceReasonCode children. It holds only the parent reference,
		/// so each GetEnumerator call yields a fresh enumerator positioned before the first child,
		/// and two loops never share a position. The five collection classes below follow this same
		/// shape for their own element names.
		/// </summary>
		internal class ServiceReasonCodeCollection : System.Collections.IEnumerable
		{
			private DrugUseEvaluationType parent;
			/// <summary>
			/// Setter only. Enumerators created after a reassignment use the new parent, while
			/// enumerators already created keep the one they were constructed with.
			/// </summary>
			internal DrugUseEvaluationType Parent { set { parent = value; } }

			/// <summary>
			/// The non-generic interface method forwards to the typed GetEnumerator, so both paths
			/// produce the same enumerator.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()	
			{
				return( GetEnumerator() );
			}

			internal ServiceReasonCodeEnumerator GetEnumerator()
			{
				return new ServiceReasonCodeEnumerator( parent );
			}
		}

		/// <summary>
		/// Walks by index rather than by DOM cursor. Each step asks the parent for its current
		/// count, and each read of Current fetches the child at that index again. Starting at -1
		/// means the first MoveNext lands on index 0.
		/// </summary>
		internal class ServiceReasonCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly DrugUseEvaluationType parent;
			private int nIndex;

			internal ServiceReasonCodeEnumerator( DrugUseEvaluationType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal ServiceReasonCodeType Current 
			{ 
				// Builds a new ServiceReasonCodeType on every read, so two reads at the same
				// position return separate objects holding the same text.
				get { return( parent.GetServiceReasonCodeAt( nIndex ) ); } 
			}


			/// <summary>
			/// Returns to the starting position, so the next MoveNext moves to index 0 again.
			/// </summary>
			public void Reset()
			{
				nIndex = -1;
			}


			/// <summary>
			/// Advances first, then compares with the live count. Example: with one
			/// ServiceReasonCode child, the first call moves to 0 and returns true (0 &lt; 1); the
			/// second moves to 1 and returns false (1 &lt; 1). Because the count is re-read on each
			/// call, removing children during a loop shortens it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.ServiceReasonCodeCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Same design as ServiceReasonCodeCollection, for ProfessionalServiceCode children.
		/// </summary>
		internal class ProfessionalServiceCodeCollection : System.Collections.IEnumerable
		{
			private DrugUseEvaluationType parent;
			internal DrugUseEvaluationType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()	
			{
				return( GetEnumerator() );
			}

			internal ProfessionalServiceCodeEnumerator GetEnumerator()
			{
				return new ProfessionalServiceCodeEnumerator( parent );
			}
		}

		/// <summary>
		/// Same index walk as ServiceReasonCodeEnumerator. With no child present, the first
		/// MoveNext compares 0 &lt; 0 and ends the loop at once.
		/// </summary>
		internal class ProfessionalServiceCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly DrugUseEvaluationType parent;
			private int nIndex;

			internal ProfessionalServiceCodeEnumerator( DrugUseEvaluationType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal ProfessionalServiceCodeType Current 
			{ 
				get { return( parent.GetProfessionalServiceCodeAt( nIndex ) ); } 
			}


			public void Reset()
			{
				nIndex = -1;
			}


			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.ProfessionalServiceCodeCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Same design as ServiceReasonCodeCollection, for ServiceResultCode children.
		/// </summary>
		internal class ServiceResultCodeCollection : System.Collections.IEnumerable
		{
			private DrugUseEvaluationType parent;
			internal DrugUseEvaluationType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()	
			{
				return( GetEnumerator() );
			}

			internal ServiceResultCodeEnumerator GetEnumerator()
			{
				return new ServiceResultCodeEnumerator( parent );
			}
		}

		/// <summary>
		/// Same index walk as ServiceReasonCodeEnumerator, reading ServiceResultCodeCount on each
		/// step.
		/// </summary>
		internal class ServiceResultCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly DrugUseEvaluationType parent;
			private int nIndex;

			internal ServiceResultCodeEnumerator( DrugUseEvaluationType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal ServiceResultCodeType Current 
			{ 
				get { return( parent.GetServiceResultCodeAt( nIndex ) ); } 
			}


			public void Reset()
			{
				nIndex = -1;
			}


			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.ServiceResultCodeCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Same design as ServiceReasonCodeCollection, for CoAgent children.
		/// </summary>
		internal class CoAgentCollection : System.Collections.IEnumerable
		{
			private DrugUseEvaluationType parent;
			internal DrugUseEvaluationType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()	
			{
				return( GetEnumerator() );
			}

			internal CoAgentEnumerator GetEnumerator()
			{
				return new CoAgentEnumerator( parent );
			}
		}

		/// <summary>
		/// Same index walk as the other enumerators. However, Current here yields a CoAgentType
		/// built from the child element node rather than from its text.
		/// </summary>
		internal class CoAgentEnumerator : System.Collections.IEnumerator
		{
			private readonly DrugUseEvaluationType parent;
			private int nIndex;

			internal CoAgentEnumerator( DrugUseEvaluationType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal CoAgentType Current 
			{ 
				get { return( parent.GetCoAgentAt( nIndex ) ); } 
			}


			public void Reset()
			{
				nIndex = -1;
			}


			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.CoAgentCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Same design as ServiceReasonCodeCollection, for ClinicalSignificanceCode children.
		/// </summary>
		internal class ClinicalSignificanceCodeCollection : System.Collections.IEnumerable
		{
			private DrugUseEvaluationType parent;
			internal DrugUseEvaluationType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()	
			{
				return( GetEnumerator() );
			}

			internal ClinicalSignificanceCodeEnumerator GetEnumerator()
			{
				return new ClinicalSignificanceCodeEnumerator( parent );
			}
		}

		/// <summary>
		/// Same index walk as ServiceReasonCodeEnumerator, reading ClinicalSignificanceCodeCount on
		/// each step.
		/// </summary>
		internal class ClinicalSignificanceCodeEnumerator : System.Collections.IEnumerator
		{
			private readonly DrugUseEvaluationType parent;
			private int nIndex;

			internal ClinicalSignificanceCodeEnumerator( DrugUseEvaluationType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal ClinicalSignificanceCodeType Current 
			{ 
				get { return( parent.GetClinicalSignificanceCodeAt( nIndex ) ); } 
			}


			public void Reset()
			{
				nIndex = -1;
			}


			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.ClinicalSignificanceCodeCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}

		/// <summary>
		/// Same design as ServiceReasonCodeCollection, for AcknowledgementReason children.
		/// </summary>
		internal class AcknowledgementReasonCollection : System.Collections.IEnumerable
		{
			private DrugUseEvaluationType parent;
			internal DrugUseEvaluationType Parent { set { parent = value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()	
			{
				return( GetEnumerator() );
			}

			internal AcknowledgementReasonEnumerator GetEnumerator()
			{
				return new AcknowledgementReasonEnumerator( parent );
			}
		}

		/// <summary>
		/// Same index walk as ServiceReasonCodeEnumerator. Items come back as
		/// _AcknowledgementReasonType values.
		/// </summary>
		internal class AcknowledgementReasonEnumerator : System.Collections.IEnumerator
		{
			private readonly DrugUseEvaluationType parent;
			private int nIndex;

			internal AcknowledgementReasonEnumerator( DrugUseEvaluationType par )
			{
				parent = par;
				nIndex = -1;
			}

			internal _AcknowledgementReasonType Current 
			{ 
				get { return( parent.GetAcknowledgementReasonAt( nIndex ) ); } 
			}


			public void Reset()
			{
				nIndex = -1;
			}


			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.AcknowledgementReasonCount );
			}

			object System.Collections.IEnumerator.Current
			{
				get { return( Current ); }
			}
		}
		#endregion Internal Constructors

		#region ServiceReasonCode Functions
		/// <summary>
		/// Bounds for ServiceReasonCode: exactly one, the only child here with a minimum above
		/// zero. The add and insert methods do not consult these values, so a caller that wants the
		/// bounds kept compares them with ServiceReasonCodeCount itself.
		/// </summary>
		internal static int ServiceReasonCodeMinCount { get { return(1); } }

		internal static int ServiceReasonCodeMaxCount { get { return(1); } }

		/// <summary>
		/// Counts the matching children in the DOM on every read. The result reflects earlier add,
		/// insert and remove calls immediately.
		/// </summary>
		internal int ServiceReasonCodeCount 
		{
			get { return( DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode") ); }
		}

		/// <summary>
		/// Shortcut for index 0, which is the single allowed occurrence.
		/// </summary>
		internal ServiceReasonCodeType ServiceReasonCode 
		{
			get{ return( GetServiceReasonCodeAt( 0 ) );}
		}

		#region Methods supporting the ServiceReasonCode element
		
		/// <summary>
		/// Method forms of the same bounds as the static properties above. If the bounds change,
		/// both pairs must change together.
		/// </summary>
		internal static int GetServiceReasonCodeMinCount() 
		{
			return(1);
		}
		
		internal static int GetServiceReasonCodeMaxCount() 
		{
			return(1);
		}
		
		internal int GetServiceReasonCodeCount() 
		{
			return DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode");
		}
		
		/// <summary>
		/// Tests for presence directly. It gives the same answer as checking whether the count is
		/// above zero.
		/// </summary>
		internal bool HasServiceReasonCode() 
		{
			return HasDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode");
		}

		/// <summary>
		/// Returns a default-constructed value that is not attached to the DOM. It reaches the
		/// document only when passed to AddServiceReasonCode, InsertServiceReasonCodeAt or
		/// ReplaceServiceReasonCodeAt.
		/// </summary>
		internal ServiceReasonCodeType NewServiceReasonCode() 
		{
			return new ServiceReasonCodeType();
		}

		/// <summary>
		/// Takes the child at this index, counting ServiceReasonCode elements only, and reads its
		/// value with GetDomNodeValue. The resulting string is wrapped in a new
		/// ServiceReasonCodeType.
		/// </summary>
		internal ServiceReasonCodeType GetServiceReasonCodeAt( int index ) 
		{
			return new ServiceReasonCodeType( Node.GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", index ) ) );
		}
		
		/// <summary>
		/// Start of a cursor walk by node instead of by index. Advance with
		/// GetAdvancedServiceReasonCodeCursor and stop when it returns null.
		/// </summary>
		internal XmlNode GetStartingServiceReasonCodeCursor() 
		{
			return GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode" );
		}

		internal XmlNode GetAdvancedServiceReasonCodeCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", curNode );
		}

		/// <summary>
		/// Reads InnerText, which joins the text of every descendant. A null cursor, as returned
		/// after the last child, raises XmlException rather than yielding an empty value, so check
		/// for null before calling.
		/// </summary>
		internal ServiceReasonCodeType GetServiceReasonCodeValueAtCursor( XmlNode curNode ) 
		{
			if ( curNode == null )
				throw new XmlException( "Out of range" );
			return new ServiceReasonCodeType( curNode.InnerText );
		}
		
		internal ServiceReasonCodeType GetServiceReasonCode() 
		{
			return GetServiceReasonCodeAt( 0 );
		}

		/// <summary>
		/// The index counts only ServiceReasonCode children; other siblings are not counted.
		/// </summary>
		internal void RemoveServiceReasonCodeAt( int index ) 
		{
			RemoveDomChildAt( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", index );
		}
		
		/// <summary>
		/// Removes the first occurrence. With a maximum of one, this clears the element.
		/// </summary>
		internal void RemoveServiceReasonCode() 
		{
			RemoveServiceReasonCodeAt( 0 );
		}
		
		/// <summary>
		/// Appends the value's ToString text as a new ServiceReasonCode child after any existing
		/// ones and returns the new node. When the value's IsNull is true, nothing is added and
		/// null is returned, so callers can tell the two outcomes apart.
		/// </summary>
		internal XmlNode AddServiceReasonCode( ServiceReasonCodeType newValue ) 
		{
			if ( ! newValue.IsNull() )
				return AppendDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", newValue.ToString() );
			return( null );
		}

		/// <summary>
		/// Uses the same IsNull guard as AddServiceReasonCode. A skipped insert is silent here,
		/// because nothing is returned.
		/// </summary>
		internal void InsertServiceReasonCodeAt( ServiceReasonCodeType newValue, int index ) 
		{
			if ( ! newValue.IsNull() )
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", index, newValue.ToString() );
		}

		/// <summary>
		/// There is no IsNull check here: the value's ToString text is written whatever the value
		/// holds.
		/// </summary>
		internal void ReplaceServiceReasonCodeAt( ServiceReasonCodeType newValue, int index ) 
		{
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ServiceReasonCode", index, newValue.ToString() );
		}
		#endregion Methods supporting the ServiceReasonCode element
		

		#endregion ServiceReasonCode Functions

		#region ProfessionalServiceCode Functions
		/// <summary>
		/// Optional: zero or one ProfessionalServiceCode child.
		/// </summary>
		internal static int ProfessionalServiceCodeMinCount { get { return(0); } }

		internal static int ProfessionalServiceCodeMaxCount { get { return(1); } }

		internal int ProfessionalServiceCodeCount 
		{
			get { return( DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode") ); }
		}

		/// <summary>
		/// Reads index 0 even when the optional child is absent. Check HasProfessionalServiceCode
		/// or the count first if it may be missing.
		/// </summary>
		internal ProfessionalServiceCodeType ProfessionalServiceCode 
		{
			get{ return( GetProfessionalServiceCodeAt( 0 ) );}
		}

		#region Methods supporting the ProfessionalServiceCode element
		
		internal static int GetProfessionalServiceCodeMinCount() 
		{
			return(0);
		}
		
		internal static int GetProfessionalServiceCodeMaxCount() 
		{
			return(1);
		}
		
		internal int GetProfessionalServiceCodeCount() 
		{
			return DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode");
		}
		
		internal bool HasProfessionalServiceCode() 
		{
			return HasDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode");
		}

		internal ProfessionalServiceCodeType NewProfessionalServiceCode() 
		{
			return new ProfessionalServiceCodeType();
		}

		/// <summary>
		/// Counts only ProfessionalServiceCode elements when applying the index, then wraps the
		/// node's value read through GetDomNodeValue.
		/// </summary>
		internal ProfessionalServiceCodeType GetProfessionalServiceCodeAt( int index ) 
		{
			return new ProfessionalServiceCodeType( Node.GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", index ) ) );
		}
		
		internal XmlNode GetStartingProfessionalServiceCodeCursor() 
		{
			return GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode" );
		}

		internal XmlNode GetAdvancedProfessionalServiceCodeCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", curNode );
		}

		/// <summary>
		/// Unlike GetProfessionalServiceCodeAt, this reads the cursor node's InnerText directly
		/// instead of going through GetDomNodeValue. It throws XmlException on a null cursor.
		/// </summary>
		internal ProfessionalServiceCodeType GetProfessionalServiceCodeValueAtCursor( XmlNode curNode ) 
		{
			if ( curNode == null )
				throw new XmlException( "Out of range" );
			return new ProfessionalServiceCodeType( curNode.InnerText );
		}
		
		internal ProfessionalServiceCodeType GetProfessionalServiceCode() 
		{
			return GetProfessionalServiceCodeAt( 0 );
		}

		internal void RemoveProfessionalServiceCodeAt( int index ) 
		{
			RemoveDomChildAt( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", index );
		}
		
		internal void RemoveProfessionalServiceCode() 
		{
			RemoveProfessionalServiceCodeAt( 0 );
		}
		
		/// <summary>
		/// Appends the text and returns the new node. A value whose IsNull is true adds nothing and
		/// returns null.
		/// </summary>
		internal XmlNode AddProfessionalServiceCode( ProfessionalServiceCodeType newValue ) 
		{
			if ( ! newValue.IsNull() )
				return AppendDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", newValue.ToString() );
			return( null );
		}

		internal void InsertProfessionalServiceCodeAt( ProfessionalServiceCodeType newValue, int index ) 
		{
			if ( ! newValue.IsNull() )
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", index, newValue.ToString() );
		}

		/// <summary>
		/// Writes the value's ToString text at the index without an IsNull check, unlike add and
		/// insert.
		/// </summary>
		internal void ReplaceProfessionalServiceCodeAt( ProfessionalServiceCodeType newValue, int index ) 
		{
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ProfessionalServiceCode", index, newValue.ToString() );
		}
		#endregion Methods supporting the ProfessionalServiceCode element
		

		#endregion ProfessionalServiceCode Functions

		#region ServiceResultCode Functions
		/// <summary>
		/// Optional: zero or one ServiceResultCode child.
		/// </summary>
		internal static int ServiceResultCodeMinCount { get { return(0); } }

		internal static int ServiceResultCodeMaxCount { get { return(1); } }

		internal int ServiceResultCodeCount 
		{
			get { return( DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode") ); }
		}

		/// <summary>
		/// Reads index 0 even when the optional child is absent. Test HasServiceResultCode first
		/// when it may be missing.
		/// </summary>
		internal ServiceResultCodeType ServiceResultCode 
		{
			get{ return( GetServiceResultCodeAt( 0 ) );}
		}

		#region Methods supporting the ServiceResultCode element
		
		internal static int GetServiceResultCodeMinCount() 
		{
			return(0);
		}
		
		internal static int GetServiceResultCodeMaxCount() 
		{
			return(1);
		}
		
		internal int GetServiceResultCodeCount() 
		{
			return DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode");
		}
		
		internal bool HasServiceResultCode() 
		{
			return HasDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode");
		}

		internal ServiceResultCodeType NewServiceResultCode() 
		{
			return new ServiceResultCodeType();
		}

		/// <summary>
		/// The index counts ServiceResultCode elements only. The node's value is read through
		/// GetDomNodeValue and wrapped in a new object.
		/// </summary>
		internal ServiceResultCodeType GetServiceResultCodeAt( int index ) 
		{
			return new ServiceResultCodeType( Node.GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", index ) ) );
		}
		
		internal XmlNode GetStartingServiceResultCodeCursor() 
		{
			return GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode" );
		}

		internal XmlNode GetAdvancedServiceResultCodeCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", curNode );
		}

		/// <summary>
		/// A null cursor raises XmlException. Otherwise the value is built from the node's
		/// InnerText.
		/// </summary>
		internal ServiceResultCodeType GetServiceResultCodeValueAtCursor( XmlNode curNode ) 
		{
			if ( curNode == null )
				throw new XmlException( "Out of range" );
			return new ServiceResultCodeType( curNode.InnerText );
		}
		
		internal ServiceResultCodeType GetServiceResultCode() 
		{
			return GetServiceResultCodeAt( 0 );
		}

		internal void RemoveServiceResultCodeAt( int index ) 
		{
			RemoveDomChildAt( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", index );
		}
		
		internal void RemoveServiceResultCode() 
		{
			RemoveServiceResultCodeAt( 0 );
		}
		
		/// <summary>
		/// A value whose IsNull is true is skipped and null is returned; otherwise the new node is
		/// returned.
		/// </summary>
		internal XmlNode AddServiceResultCode( ServiceResultCodeType newValue ) 
		{
			if ( ! newValue.IsNull() )
				return AppendDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", newValue.ToString() );
			return( null );
		}

		internal void InsertServiceResultCodeAt( ServiceResultCodeType newValue, int index ) 
		{
			if ( ! newValue.IsNull() )
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", index, newValue.ToString() );
		}

		/// <summary>
		/// No IsNull check: the text is written at the index regardless of the value's state.
		/// </summary>
		internal void ReplaceServiceResultCodeAt( ServiceResultCodeType newValue, int index ) 
		{
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ServiceResultCode", index, newValue.ToString() );
		}
		#endregion Methods supporting the ServiceResultCode element
		

		#endregion ServiceResultCode Functions

		#region CoAgent Functions
		/// <summary>
		/// Optional: zero or one CoAgent child.
		/// </summary>
		internal static int CoAgentMinCount { get { return(0); } }

		internal static int CoAgentMaxCount { get { return(1); } }

		internal int CoAgentCount 
		{
			get { return( DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent") ); }
		}

		/// <summary>
		/// Reads index 0 even when CoAgent is absent. Test HasCoAgent first when it may be missing.
		/// </summary>
		internal CoAgentType CoAgent 
		{
			get{ return( GetCoAgentAt( 0 ) );}
		}

		#region Methods supporting the CoAgent element
		
		internal static int GetCoAgentMinCount() 
		{
			return(0);
		}
		
		internal static int GetCoAgentMaxCount() 
		{
			return(1);
		}
		
		internal int GetCoAgentCount() 
		{
			return DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent");
		}
		
		internal bool HasCoAgent() 
		{
			return HasDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent");
		}

		/// <summary>
		/// Creates a CoAgent element in this node's owner document, in the messaging namespace and
		/// with no prefix, then wraps it. XmlDocument.CreateElement leaves the element detached, so
		/// it joins this element only once passed to AddCoAgent, InsertCoAgentAt or
		/// ReplaceCoAgentAt.
		/// </summary>
		internal CoAgentType NewCoAgent() 
		{
			return new CoAgentType( (XmlNode) domNode.OwnerDocument.CreateElement( "CoAgent", "http://www.surescripts.com/messaging" ) );
		}

		/// <summary>
		/// Wraps the child element node itself rather than a string. The returned CoAgentType
		/// therefore works on that element's subtree.
		/// </summary>
		internal CoAgentType GetCoAgentAt( int index ) 
		{
			return new CoAgentType( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent", index ) );
		}
		
		internal XmlNode GetStartingCoAgentCursor() 
		{
			return GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent" );
		}

		internal XmlNode GetAdvancedCoAgentCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent", curNode );
		}

		/// <summary>
		/// Same null check as the other cursor readers. The node is wrapped directly, and no
		/// InnerText is taken.
		/// </summary>
		internal CoAgentType GetCoAgentValueAtCursor( XmlNode curNode ) 
		{
			if ( curNode == null )
				throw new XmlException( "Out of range" );
			return new CoAgentType( curNode );
		}
		
		internal CoAgentType GetCoAgent() 
		{
			return GetCoAgentAt( 0 );
		}

		internal void RemoveCoAgentAt( int index ) 
		{
			RemoveDomChildAt( Node.NodeType.Element, "http://www.surescripts.com/messaging", "CoAgent", index );
		}
		
		internal void RemoveCoAgent() 
		{
			RemoveCoAgentAt( 0 );
		}
		
		/// <summary>
		/// Hands the CoAgentType to AppendDomElement instead of passing a text value. There is no
		/// IsNull guard here, unlike the simple children.
		/// </summary>
		internal XmlNode AddCoAgent( CoAgentType newValue ) 
		{
			return AppendDomElement( "http://www.surescripts.com/messaging", "CoAgent", newValue );
		}

		/// <summary>
		/// Inserts the CoAgentType at the index among CoAgent children through InsertDomElementAt,
		/// with no guard on the value.
		/// </summary>
		internal void InsertCoAgentAt( CoAgentType newValue, int index ) 
		{
			InsertDomElementAt( "http://www.surescripts.com/messaging", "CoAgent", index, newValue );
		}

		/// <summary>
		/// Replaces the CoAgent at the index with the given CoAgentType through
		/// ReplaceDomElementAt.
		/// </summary>
		internal void ReplaceCoAgentAt( CoAgentType newValue, int index ) 
		{
			ReplaceDomElementAt( "http://www.surescripts.com/messaging", "CoAgent", index, newValue );
		}
		#endregion Methods supporting the CoAgent element
		

		#endregion CoAgent Functions

		#region ClinicalSignificanceCode Functions
		/// <summary>
		/// Optional: zero or one ClinicalSignificanceCode child.
		/// </summary>
		internal static int ClinicalSignificanceCodeMinCount { get { return(0); } }

		internal static int ClinicalSignificanceCodeMaxCount { get { return(1); } }

		internal int ClinicalSignificanceCodeCount 
		{
			get { return( DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode") ); }
		}

		/// <summary>
		/// Reads index 0 even when the optional child is absent. Test HasClinicalSignificanceCode
		/// first when it may be missing.
		/// </summary>
		internal ClinicalSignificanceCodeType ClinicalSignificanceCode 
		{
			get{ return( GetClinicalSignificanceCodeAt( 0 ) );}
		}

		#region Methods supporting the ClinicalSignificanceCode element
		
		internal static int GetClinicalSignificanceCodeMinCount() 
		{
			return(0);
		}
		
		internal static int GetClinicalSignificanceCodeMaxCount() 
		{
			return(1);
		}
		
		internal int GetClinicalSignificanceCodeCount() 
		{
			return DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode");
		}
		
		internal bool HasClinicalSignificanceCode() 
		{
			return HasDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode");
		}

		internal ClinicalSignificanceCodeType NewClinicalSignificanceCode() 
		{
			return new ClinicalSignificanceCodeType();
		}

		/// <summary>
		/// The index counts ClinicalSignificanceCode elements only. The node's value is read
		/// through GetDomNodeValue and wrapped in a new object.
		/// </summary>
		internal ClinicalSignificanceCodeType GetClinicalSignificanceCodeAt( int index ) 
		{
			return new ClinicalSignificanceCodeType( Node.GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", index ) ) );
		}
		
		internal XmlNode GetStartingClinicalSignificanceCodeCursor() 
		{
			return GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode" );
		}

		internal XmlNode GetAdvancedClinicalSignificanceCodeCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", curNode );
		}

		/// <summary>
		/// A null cursor raises XmlException. Otherwise the value is built from the node's
		/// InnerText.
		/// </summary>
		internal ClinicalSignificanceCodeType GetClinicalSignificanceCodeValueAtCursor( XmlNode curNode ) 
		{
			if ( curNode == null )
				throw new XmlException( "Out of range" );
			return new ClinicalSignificanceCodeType( curNode.InnerText );
		}
		
		internal ClinicalSignificanceCodeType GetClinicalSignificanceCode() 
		{
			return GetClinicalSignificanceCodeAt( 0 );
		}

		internal void RemoveClinicalSignificanceCodeAt( int index ) 
		{
			RemoveDomChildAt( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", index );
		}
		
		internal void RemoveClinicalSignificanceCode() 
		{
			RemoveClinicalSignificanceCodeAt( 0 );
		}
		
		/// <summary>
		/// A value whose IsNull is true is skipped and null is returned; otherwise the new child
		/// node is returned.
		/// </summary>
		internal XmlNode AddClinicalSignificanceCode( ClinicalSignificanceCodeType newValue ) 
		{
			if ( ! newValue.IsNull() )
				return AppendDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", newValue.ToString() );
			return( null );
		}

		internal void InsertClinicalSignificanceCodeAt( ClinicalSignificanceCodeType newValue, int index ) 
		{
			if ( ! newValue.IsNull() )
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", index, newValue.ToString() );
		}

		/// <summary>
		/// No IsNull check: the value's text overwrites the child at the index.
		/// </summary>
		internal void ReplaceClinicalSignificanceCodeAt( ClinicalSignificanceCodeType newValue, int index ) 
		{
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "ClinicalSignificanceCode", index, newValue.ToString() );
		}
		#endregion Methods supporting the ClinicalSignificanceCode element
		

		#endregion ClinicalSignificanceCode Functions

		#region AcknowledgementReason Functions
		/// <summary>
		/// Optional: zero or one AcknowledgementReason child.
		/// </summary>
		internal static int AcknowledgementReasonMinCount { get { return(0); } }

		internal static int AcknowledgementReasonMaxCount { get { return(1); } }

		internal int AcknowledgementReasonCount 
		{
			get { return( DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason") ); }
		}

		/// <summary>
		/// Reads index 0 even when the optional child is absent. Test HasAcknowledgementReason
		/// first when it may be missing.
		/// </summary>
		internal _AcknowledgementReasonType AcknowledgementReason 
		{
			get{ return( GetAcknowledgementReasonAt( 0 ) );}
		}

		#region Methods supporting the AcknowledgementReason element
		
		internal static int GetAcknowledgementReasonMinCount() 
		{
			return(0);
		}
		
		internal static int GetAcknowledgementReasonMaxCount() 
		{
			return(1);
		}
		
		internal int GetAcknowledgementReasonCount() 
		{
			return DomChildCount( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason");
		}
		
		internal bool HasAcknowledgementReason() 
		{
			return HasDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason");
		}

		/// <summary>
		/// Returns a default-constructed _AcknowledgementReasonType that is not attached to the DOM
		/// until it is added, inserted or used in a replace.
		/// </summary>
		internal _AcknowledgementReasonType NewAcknowledgementReason() 
		{
			return new _AcknowledgementReasonType();
		}

		/// <summary>
		/// The index counts AcknowledgementReason elements only. The node's value is read through
		/// GetDomNodeValue and wrapped in a new _AcknowledgementReasonType.
		/// </summary>
		internal _AcknowledgementReasonType GetAcknowledgementReasonAt( int index ) 
		{
			return new _AcknowledgementReasonType( Node.GetDomNodeValue( GetDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", index ) ) );
		}
		
		internal XmlNode GetStartingAcknowledgementReasonCursor() 
		{
			return GetDomFirstChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason" );
		}

		internal XmlNode GetAdvancedAcknowledgementReasonCursor( XmlNode curNode ) 
		{
			return GetDomNextChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", curNode );
		}

		/// <summary>
		/// A null cursor raises XmlException. Otherwise the value is built from the node's
		/// InnerText.
		/// </summary>
		internal _AcknowledgementReasonType GetAcknowledgementReasonValueAtCursor( XmlNode curNode ) 
		{
			if ( curNode == null )
				throw new XmlException( "Out of range" );
			return new _AcknowledgementReasonType( curNode.InnerText );
		}
		
		internal _AcknowledgementReasonType GetAcknowledgementReason() 
		{
			return GetAcknowledgementReasonAt( 0 );
		}

		internal void RemoveAcknowledgementReasonAt( int index ) 
		{
			RemoveDomChildAt( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", index );
		}
		
		internal void RemoveAcknowledgementReason() 
		{
			RemoveAcknowledgementReasonAt( 0 );
		}
		
		/// <summary>
		/// Appends after any existing AcknowledgementReason children. A value whose IsNull is true
		/// adds nothing and returns null.
		/// </summary>
		internal XmlNode AddAcknowledgementReason( _AcknowledgementReasonType newValue ) 
		{
			if ( ! newValue.IsNull() )
				return AppendDomChild( Node.NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", newValue.ToString() );
			return( null );
		}

		/// <summary>
		/// Uses the same IsNull guard as the add method. A skipped insert is silent, since nothing
		/// is returned.
		/// </summary>
		internal void InsertAcknowledgementReasonAt( _AcknowledgementReasonType newValue, int index ) 
		{
			if ( ! newValue.IsNull() )
				InsertDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", index, newValue.ToString() );
		}

		/// <summary>
		/// No IsNull check: the value's ToString text is written at the index whatever it holds.
		/// </summary>
		internal void ReplaceAcknowledgementReasonAt( _AcknowledgementReasonType newValue, int index ) 
		{
			ReplaceDomChildAt( NodeType.Element, "http://www.surescripts.com/messaging", "AcknowledgementReason", index, newValue.ToString() );
		}
		#endregion Methods supporting the AcknowledgementReason element
		

		#endregion AcknowledgementReason Functions

	}
}
