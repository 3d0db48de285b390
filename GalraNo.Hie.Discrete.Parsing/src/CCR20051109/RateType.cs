/*
 * Wraps one XML element and gives typed access to six kinds of child element in the
 * urn:astm-org:CCR namespace: Description, Value, Units, Code, RateSequencePosition and
 * VariableRateModifier. No child data is cached. Every count, getter, add, insert, replace and
 * remove goes straight to the DOM through the inherited Node helpers, and each getter builds a new
 * wrapper around the matching child node. Value and RateSequencePosition hold text and are read
 * and written through SchemaString and SchemaLong, while the other four are wrapped in their own
 * node types. Nested collection and enumerator classes let callers loop over each child kind with
 * foreach, and every constructor links those collections back to this instance before they can be
 * used.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// The element data lives in the DOM node held by the base class. The fields below only support
	/// enumeration, and each accessor reads the node afresh.
	/// </summary>
	internal class RateType : Node
	{
	  /// <summary>
	  /// These six collections start without a parent. Every constructor calls SetCollectionParents
	  /// so that their enumerators have a RateType to query.
	  /// </summary>
	  internal DescriptionCollection MyDescriptions = new DescriptionCollection();
	  /// <summary>
	  /// Value2 is this class's name for the child element named Value. Every Value2 member reads
	  /// or writes "Value".
	  /// </summary>
	  internal Value2Collection MyValue2s = new Value2Collection();
	  internal UnitsCollection MyUnitss = new UnitsCollection();
	  internal CodeCollection MyCodes = new CodeCollection();
	  internal RateSequencePositionCollection MyRateSequencePositions = new RateSequencePositionCollection();
	  internal VariableRateModifierCollection MyVariableRateModifiers = new VariableRateModifierCollection();
		/// <summary>
		/// All four constructors leave node setup to Node and then link the collections, so any
		/// added constructor must also call SetCollectionParents.
		/// </summary>
		internal RateType( XmlDocument doc ) : base( doc )     
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing DOM node, so children already under it become visible at once through
		/// the counts and getters.
		/// </summary>
		internal RateType( XmlNode node ) : base( node )     
		{
			SetCollectionParents();
		}

		internal RateType( Node node ) : base( node )     
		{
			SetCollectionParents();
		}

		internal RateType( Document doc, string namespaceURI, string prefix, string name ) : base( doc, namespaceURI, prefix, name )     
		{
			SetCollectionParents();
		}
		/// <summary>
		/// Visits each child of the six kinds in turn and passes it to InternalAdjustPrefix with
		/// true. Complex children are then wrapped and their own AdjustPrefix is called, so the
		/// adjustment reaches the whole subtree. Value and RateSequencePosition hold only text, so
		/// their loops do not recurse. Each loop ends when GetDomNextChild returns null.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Description" ); curNode != null; curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Description", curNode )) 
			{
				InternalAdjustPrefix( curNode, true );

				// Description and VariableRateModifier children share the CodedDescriptionType
				// wrapper, so both recurse through the same AdjustPrefix.
				CodedDescriptionType descriptionVar = new CodedDescriptionType(curNode); 
				descriptionVar.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Value" ); curNode != null; curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Value", curNode )) 
			{
				InternalAdjustPrefix( curNode, true );

			}
			for (XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Units" ); curNode != null; curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Units", curNode )) 
			{
				InternalAdjustPrefix( curNode, true );

				UnitsType2 unitsVar = new UnitsType2(curNode); 
				unitsVar.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Code" ); curNode != null; curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Code", curNode )) 
			{
				InternalAdjustPrefix( curNode, true );

				CodeType codeVar = new CodeType(curNode); 
				codeVar.AdjustPrefix();
			}
			for (XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition" ); curNode != null; curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition", curNode )) 
			{
				InternalAdjustPrefix( curNode, true );

			}
			for (XmlNode curNode = GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier" ); curNode != null; curNode = GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier", curNode )) 
			{
				InternalAdjustPrefix( curNode, true );

				CodedDescriptionType codedDescriptionTypeVar = new CodedDescriptionType(curNode); 
				codedDescriptionTypeVar.AdjustPrefix();
			}
		}

		/// <summary>
		/// Gives each collection a back reference to this instance. The collections hold nothing
		/// else, so their enumerators always read the live child list of this node.
		/// </summary>
		private void SetCollectionParents()
		{
			MyDescriptions.Parent = this;
			MyValue2s.Parent = this;
			MyUnitss.Parent = this;
			MyCodes.Parent = this;
			MyRateSequencePositions.Parent = this;
			MyVariableRateModifiers.Parent = this;
		}

		/// <summary>
		/// Min and max counts are fixed limits: zero or one Description. They are only reported.
		/// The add and insert methods below do not consult them, so a caller that must stay within
		/// one should test HasDescription first.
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



		/// <summary>
		/// Counts matching Description children at the moment of the call, so the value changes as
		/// soon as a child is added or removed.
		/// </summary>
		internal int DescriptionCount
		{
			get
			{
				return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "Description" );
			}
		}

		/// <summary>
		/// Shorthand for GetDescriptionAt(0). The result when no Description exists is decided by
		/// GetDomChildAt, so test HasDescription before reading.
		/// </summary>
		internal CodedDescriptionType Description
		{
			get
			{
				return this.GetDescriptionAt( 0 );
			}
		}

		/// <summary>
		/// Method forms of the Min and Max properties, returning the same constants.
		/// </summary>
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
			return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "Description" );
		}

		internal bool HasDescription()
		{
			return HasDomChild( NodeType.Element, "urn:astm-org:CCR", "Description" );
		}

		/// <summary>
		/// Creates a Description element in the same owner document as this node but does not
		/// attach it. It joins the tree only when passed to AddDescription, InsertDescriptionAt or
		/// ReplaceDescriptionAt.
		/// </summary>
		internal CodedDescriptionType NewDescription()
		{
			return new CodedDescriptionType((XmlNode) domNode.OwnerDocument.CreateElement( "Description", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Returns a fresh wrapper on every call rather than a stored object, so changes made
		/// through it go straight into the DOM node it wraps.
		/// </summary>
		internal CodedDescriptionType GetDescriptionAt( int index )
		{
			return new CodedDescriptionType(GetDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Description", index ));
		}

		/// <summary>
		/// Cursor methods allow a walk without indexes: start here, advance with
		/// GetAdvancedDescriptionCursor, and stop when the cursor is null, as AdjustPrefix does.
		/// </summary>
		internal XmlNode GetStartingDescriptionCursor()
		{
		    return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Description" );
		}
		
		internal XmlNode GetAdvancedDescriptionCursor( XmlNode curNode )
		{
		    return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Description", curNode );
		}

		/// <summary>
		/// A null cursor means the walk has run past the last Description. That case throws an
		/// XmlException instead of returning a wrapper around null.
		/// </summary>
		internal CodedDescriptionType GetDescriptionValueAtCursor( XmlNode curNode )
		{
		    if (curNode == null)
		    {
				throw new XmlException("Out of range");
		    }
		    return new CodedDescriptionType(curNode);
		}


		internal CodedDescriptionType GetDescription()
		{
			return this.GetDescriptionAt( 0 );
		}

		/// <summary>
		/// The index counts only Description children in this namespace, not all child nodes.
		/// </summary>
		internal void RemoveDescriptionAt( int index )
		{
			RemoveDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Description", index );
		}

		/// <summary>
		/// Removes only the first Description, which covers the whole list while the maximum is
		/// one.
		/// </summary>
		internal void RemoveDescription()
		{
			RemoveDescriptionAt( 0 );
		}


		/// <summary>
		/// Adds with no count check, so calling it when a Description already exists leaves two in
		/// the DOM.
		/// </summary>
		internal void AddDescription( CodedDescriptionType newValue )
		{
			AppendDomElement( "urn:astm-org:CCR", "Description", newValue );
		}

		internal void InsertDescriptionAt( CodedDescriptionType newValue, int index )
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Description", index, newValue );
		}
		internal void ReplaceDescriptionAt( CodedDescriptionType newValue, int index )
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Description", index, newValue );
		}

		internal static int Value2MinCount
		{
			get
			{
				return 0;
			}

		}

		internal static int Value2MaxCount
		{
			get
			{
				return 1;
			}

		}



		/// <summary>
		/// Counts children named Value, the element behind every Value2 member.
		/// </summary>
		internal int Value2Count
		{
			get
			{
				return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "Value" );
			}
		}

		/// <summary>
		/// Shorthand for GetValue2At(0), giving the text of the first Value child.
		/// </summary>
		internal SchemaString Value2
		{
			get
			{
				return this.GetValue2At( 0 );
			}
		}

		internal static int GetValue2MinCount()
		{
			return 0;
		}

		internal static int GetValue2MaxCount()
		{
			return 1;
		}
		internal int GetValue2Count()
		{
			return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "Value" );
		}

		internal bool HasValue2()
		{
			return HasDomChild( NodeType.Element, "urn:astm-org:CCR", "Value" );
		}

		/// <summary>
		/// Returns a SchemaString with no DOM node behind it. To store a value, pass a SchemaString
		/// to AddValue2 or InsertValue2At.
		/// </summary>
		internal SchemaString NewValue2()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Reads the text of the Value child at the given index through Node.GetDomNodeValue and
		/// wraps that string. The result is built from the text, so changing it does not change the
		/// document.
		/// </summary>
		internal SchemaString GetValue2At( int index )
		{
			return new SchemaString( Node.GetDomNodeValue(GetDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Value", index )) );
		}

		internal XmlNode GetStartingValue2Cursor()
		{
		    return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Value" );
		}
		
		internal XmlNode GetAdvancedValue2Cursor( XmlNode curNode )
		{
		    return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Value", curNode );
		}

		/// <summary>
		/// Unlike GetValue2At, builds the value from the node's InnerText.
		/// </summary>
		internal SchemaString GetValue2ValueAtCursor( XmlNode curNode )
		{
		    if (curNode == null)
		    {
				throw new XmlException("Out of range");
		    }
		    return new SchemaString(curNode.InnerText);
		}


		internal SchemaString GetValue2()
		{
			return this.GetValue2At( 0 );
		}

		internal void RemoveValue2At( int index )
		{
			RemoveDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Value", index );
		}

		internal void RemoveValue2()
		{
			RemoveValue2At( 0 );
		}


		/// <summary>
		/// A SchemaString whose IsNull is true is skipped silently, so no Value element is created
		/// and Value2Count stays the same.
		/// </summary>
		internal void AddValue2( SchemaString newValue )
		{
			if (!newValue.IsNull()) 
			{
				AppendDomChild( NodeType.Element, "urn:astm-org:CCR", "Value", newValue.ToString() );
			}
		}

		internal void InsertValue2At( SchemaString newValue, int index )
		{
			if (!newValue.IsNull()) 
			{
				InsertDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString() );
			}
		}
		/// <summary>
		/// Writes newValue.ToString() into the Value at the given index without the IsNull test
		/// that AddValue2 and InsertValue2At make.
		/// </summary>
		internal void ReplaceValue2At( SchemaString newValue, int index )
		{
			ReplaceDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString() );
		}

		internal static int UnitsMinCount
		{
			get
			{
				return 0;
			}

		}

		internal static int UnitsMaxCount
		{
			get
			{
				return 1;
			}

		}



		internal int UnitsCount
		{
			get
			{
				return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "Units" );
			}
		}

		/// <summary>
		/// Shorthand for GetUnitsAt(0), wrapping the first Units child as UnitsType2.
		/// </summary>
		internal UnitsType2 Units
		{
			get
			{
				return this.GetUnitsAt( 0 );
			}
		}

		internal static int GetUnitsMinCount()
		{
			return 0;
		}

		internal static int GetUnitsMaxCount()
		{
			return 1;
		}
		internal int GetUnitsCount()
		{
			return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "Units" );
		}

		internal bool HasUnits()
		{
			return HasDomChild( NodeType.Element, "urn:astm-org:CCR", "Units" );
		}

		/// <summary>
		/// Creates a detached Units element in this node's document. It must be added before it
		/// appears in the tree.
		/// </summary>
		internal UnitsType2 NewUnits()
		{
			return new UnitsType2((XmlNode) domNode.OwnerDocument.CreateElement( "Units", "urn:astm-org:CCR"));
		}

		internal UnitsType2 GetUnitsAt( int index )
		{
			return new UnitsType2(GetDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Units", index ));
		}

		internal XmlNode GetStartingUnitsCursor()
		{
		    return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Units" );
		}
		
		internal XmlNode GetAdvancedUnitsCursor( XmlNode curNode )
		{
		    return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Units", curNode );
		}

		/// <summary>
		/// Throws an XmlException once the Units cursor walk has passed the end.
		/// </summary>
		internal UnitsType2 GetUnitsValueAtCursor( XmlNode curNode )
		{
		    if (curNode == null)
		    {
				throw new XmlException("Out of range");
		    }
		    return new UnitsType2(curNode);
		}


		internal UnitsType2 GetUnits()
		{
			return this.GetUnitsAt( 0 );
		}

		/// <summary>
		/// The index counts only Units children.
		/// </summary>
		internal void RemoveUnitsAt( int index )
		{
			RemoveDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Units", index );
		}

		internal void RemoveUnits()
		{
			RemoveUnitsAt( 0 );
		}


		internal void AddUnits( UnitsType2 newValue )
		{
			AppendDomElement( "urn:astm-org:CCR", "Units", newValue );
		}

		internal void InsertUnitsAt( UnitsType2 newValue, int index )
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Units", index, newValue );
		}
		internal void ReplaceUnitsAt( UnitsType2 newValue, int index )
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Units", index, newValue );
		}

		internal static int CodeMinCount
		{
			get
			{
				return 0;
			}

		}

		/// <summary>
		/// Code is the only child kind with no upper limit. int.MaxValue is used here as that
		/// unbounded maximum.
		/// </summary>
		internal static int CodeMaxCount
		{
			get
			{
				return int.MaxValue;
			}

		}



		internal int CodeCount
		{
			get
			{
				return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "Code" );
			}
		}

		/// <summary>
		/// Returns only the first Code. Use GetCodeAt, the cursors or MyCodes to reach the rest.
		/// </summary>
		internal CodeType Code
		{
			get
			{
				return this.GetCodeAt( 0 );
			}
		}

		internal static int GetCodeMinCount()
		{
			return 0;
		}

		internal static int GetCodeMaxCount()
		{
			return int.MaxValue;
		}
		internal int GetCodeCount()
		{
			return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "Code" );
		}

		internal bool HasCode()
		{
			return HasDomChild( NodeType.Element, "urn:astm-org:CCR", "Code" );
		}

		/// <summary>
		/// Creates a detached Code element. Several may be added, since Code has no upper limit.
		/// </summary>
		internal CodeType NewCode()
		{
			return new CodeType((XmlNode) domNode.OwnerDocument.CreateElement( "Code", "urn:astm-org:CCR"));
		}

		internal CodeType GetCodeAt( int index )
		{
			return new CodeType(GetDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Code", index ));
		}

		internal XmlNode GetStartingCodeCursor()
		{
		    return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "Code" );
		}
		
		internal XmlNode GetAdvancedCodeCursor( XmlNode curNode )
		{
		    return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "Code", curNode );
		}

		internal CodeType GetCodeValueAtCursor( XmlNode curNode )
		{
		    if (curNode == null)
		    {
				throw new XmlException("Out of range");
		    }
		    return new CodeType(curNode);
		}


		internal CodeType GetCode()
		{
			return this.GetCodeAt( 0 );
		}

		internal void RemoveCodeAt( int index )
		{
			RemoveDomChildAt( NodeType.Element, "urn:astm-org:CCR", "Code", index );
		}

		/// <summary>
		/// Unlike the other Remove methods, which drop only the first child, this removes every
		/// Code. It keeps deleting index 0 while one remains, because each removal moves the next
		/// Code into index 0. With three Code children the loop runs three times and ends when
		/// HasCode is false.
		/// </summary>
		internal void RemoveCode()
		{
			while (this.HasCode()) 
			{
				RemoveCodeAt( 0 );
			}
		}


		internal void AddCode( CodeType newValue )
		{
			AppendDomElement( "urn:astm-org:CCR", "Code", newValue );
		}

		internal void InsertCodeAt( CodeType newValue, int index )
		{
			InsertDomElementAt( "urn:astm-org:CCR", "Code", index, newValue );
		}
		internal void ReplaceCodeAt( CodeType newValue, int index )
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "Code", index, newValue );
		}

		internal static int RateSequencePositionMinCount
		{
			get
			{
				return 0;
			}

		}

		internal static int RateSequencePositionMaxCount
		{
			get
			{
				return 1;
			}

		}



		internal int RateSequencePositionCount
		{
			get
			{
				return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition" );
			}
		}

		/// <summary>
		/// Parses the first RateSequencePosition's text into a SchemaLong. How text that is not a
		/// number is handled is decided by SchemaLong.
		/// </summary>
		internal SchemaLong RateSequencePosition
		{
			get
			{
				return this.GetRateSequencePositionAt( 0 );
			}
		}

		internal static int GetRateSequencePositionMinCount()
		{
			return 0;
		}

		internal static int GetRateSequencePositionMaxCount()
		{
			return 1;
		}
		internal int GetRateSequencePositionCount()
		{
			return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition" );
		}

		internal bool HasRateSequencePosition()
		{
			return HasDomChild( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition" );
		}

		/// <summary>
		/// Returns an unattached SchemaLong. Store it with AddRateSequencePosition or
		/// InsertRateSequencePositionAt.
		/// </summary>
		internal SchemaLong NewRateSequencePosition()
		{
			return new SchemaLong();
		}

		internal SchemaLong GetRateSequencePositionAt( int index )
		{
			return new SchemaLong( Node.GetDomNodeValue(GetDomChildAt( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition", index )) );
		}

		internal XmlNode GetStartingRateSequencePositionCursor()
		{
		    return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition" );
		}
		
		internal XmlNode GetAdvancedRateSequencePositionCursor( XmlNode curNode )
		{
		    return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition", curNode );
		}

		internal SchemaLong GetRateSequencePositionValueAtCursor( XmlNode curNode )
		{
		    if (curNode == null)
		    {
				throw new XmlException("Out of range");
		    }
		    return new SchemaLong(curNode.InnerText);
		}


		internal SchemaLong GetRateSequencePosition()
		{
			return this.GetRateSequencePositionAt( 0 );
		}

		internal void RemoveRateSequencePositionAt( int index )
		{
			RemoveDomChildAt( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition", index );
		}

		internal void RemoveRateSequencePosition()
		{
			RemoveRateSequencePositionAt( 0 );
		}


		/// <summary>
		/// As with Value, a SchemaLong whose IsNull is true adds nothing, and the count is
		/// unchanged.
		/// </summary>
		internal void AddRateSequencePosition( SchemaLong newValue )
		{
			if (!newValue.IsNull()) 
			{
				AppendDomChild( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition", newValue.ToString() );
			}
		}

		internal void InsertRateSequencePositionAt( SchemaLong newValue, int index )
		{
			if (!newValue.IsNull()) 
			{
				InsertDomChildAt( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition", index, newValue.ToString() );
			}
		}
		/// <summary>
		/// Writes newValue.ToString() without the IsNull test made by the add and insert methods.
		/// </summary>
		internal void ReplaceRateSequencePositionAt( SchemaLong newValue, int index )
		{
			ReplaceDomChildAt( NodeType.Element, "urn:astm-org:CCR", "RateSequencePosition", index, newValue.ToString() );
		}

		internal static int VariableRateModifierMinCount
		{
			get
			{
				return 0;
			}

		}

		internal static int VariableRateModifierMaxCount
		{
			get
			{
				return 1;
			}

		}



		internal int VariableRateModifierCount
		{
			get
			{
				return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier" );
			}
		}

		/// <summary>
		/// VariableRateModifier reuses CodedDescriptionType, so it has the same shape as
		/// Description but sits in its own element.
		/// </summary>
		internal CodedDescriptionType VariableRateModifier
		{
			get
			{
				return this.GetVariableRateModifierAt( 0 );
			}
		}

		internal static int GetVariableRateModifierMinCount()
		{
			return 0;
		}

		internal static int GetVariableRateModifierMaxCount()
		{
			return 1;
		}
		internal int GetVariableRateModifierCount()
		{
			return DomChildCount( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier" );
		}

		internal bool HasVariableRateModifier()
		{
			return HasDomChild( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier" );
		}

		internal CodedDescriptionType NewVariableRateModifier()
		{
			// Creates a detached VariableRateModifier element in this node's document.
			return new CodedDescriptionType((XmlNode) domNode.OwnerDocument.CreateElement( "VariableRateModifier", "urn:astm-org:CCR"));
		}

		internal CodedDescriptionType GetVariableRateModifierAt( int index )
		{
			return new CodedDescriptionType(GetDomChildAt( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier", index ));
		}

		internal XmlNode GetStartingVariableRateModifierCursor()
		{
		    return GetDomFirstChild( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier" );
		}
		
		internal XmlNode GetAdvancedVariableRateModifierCursor( XmlNode curNode )
		{
		    return GetDomNextChild( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier", curNode );
		}

		internal CodedDescriptionType GetVariableRateModifierValueAtCursor( XmlNode curNode )
		{
		    if (curNode == null)
		    {
				throw new XmlException("Out of range");
		    }
		    return new CodedDescriptionType(curNode);
		}


		internal CodedDescriptionType GetVariableRateModifier()
		{
			return this.GetVariableRateModifierAt( 0 );
		}

		internal void RemoveVariableRateModifierAt( int index )
		{
			RemoveDomChildAt( NodeType.Element, "urn:astm-org:CCR", "VariableRateModifier", index );
		}

		/// <summary>
		/// Removes only the first VariableRateModifier.
		/// </summary>
		internal void RemoveVariableRateModifier()
		{
			RemoveVariableRateModifierAt( 0 );
		}


		internal void AddVariableRateModifier( CodedDescriptionType newValue )
		{
			AppendDomElement( "urn:astm-org:CCR", "VariableRateModifier", newValue );
		}

		internal void InsertVariableRateModifierAt( CodedDescriptionType newValue, int index )
		{
			InsertDomElementAt( "urn:astm-org:CCR", "VariableRateModifier", index, newValue );
		}
		internal void ReplaceVariableRateModifierAt( CodedDescriptionType newValue, int index )
		{
			ReplaceDomElementAt( "urn:astm-org:CCR", "VariableRateModifier", index, newValue );
		}
		/// <summary>
		/// Exists only so that foreach can run over Description children. Its one input is the
		/// Parent setter, which SetCollectionParents calls.
		/// </summary>
		internal class DescriptionCollection : System.Collections.IEnumerable
		{
			private RateType parent;
			internal RateType Parent { set { parent=value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			/// <summary>
			/// The typed GetEnumerator lets foreach yield CodedDescriptionType items without
			/// casting. The explicit interface version forwards to it.
			/// </summary>
			internal DescriptionEnumerator GetEnumerator()
			{
				return new DescriptionEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks by index over the parent's live list of Description children.
		/// </summary>
		internal class DescriptionEnumerator : System.Collections.IEnumerator
		{
			private readonly RateType parent;
			private int nIndex;

			internal DescriptionEnumerator( RateType par)
			{
				this.parent = par;
				// Starts before the first item, so MoveNext must be called before Current is read.
				nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get
				{
					// Builds a new wrapper on each read of Current by calling GetDescriptionAt
					// with the current index.
					return(parent.GetDescriptionAt( nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with the live count. With two Description children,
			/// the calls return true for indexes 0 and 1 and false at 2. Because the count is read
			/// on each call, adding or removing children during the loop changes where the walk
			/// stops.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.DescriptionCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Lets foreach yield SchemaString values for each Value child.
		/// </summary>
		internal class Value2Collection : System.Collections.IEnumerable
		{
			private RateType parent;
			internal RateType Parent { set { parent=value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal Value2Enumerator GetEnumerator()
			{
				return new Value2Enumerator(parent);
			}
		}

		/// <summary>
		/// Items come from GetValue2At, so each is built from the node text, and editing one does
		/// not write back to the document.
		/// </summary>
		internal class Value2Enumerator : System.Collections.IEnumerator
		{
			private readonly RateType parent;
			private int nIndex;

			internal Value2Enumerator( RateType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal SchemaString Current
			{
				get
				{
					return(parent.GetValue2At( nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.Value2Count);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Lets foreach yield UnitsType2 wrappers over the Units children.
		/// </summary>
		internal class UnitsCollection : System.Collections.IEnumerable
		{
			private RateType parent;
			internal RateType Parent { set { parent=value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal UnitsEnumerator GetEnumerator()
			{
				return new UnitsEnumerator(parent);
			}
		}

		internal class UnitsEnumerator : System.Collections.IEnumerator
		{
			private readonly RateType parent;
			private int nIndex;

			internal UnitsEnumerator( RateType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal UnitsType2 Current
			{
				get
				{
					return(parent.GetUnitsAt( nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// The count is read from the DOM, so if more than one Units child is present, every
			/// one is visited even though the maximum is one.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.UnitsCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Lets foreach yield CodeType wrappers over every Code child.
		/// </summary>
		internal class CodeCollection : System.Collections.IEnumerable
		{
			private RateType parent;
			internal RateType Parent { set { parent=value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal CodeEnumerator GetEnumerator()
			{
				return new CodeEnumerator(parent);
			}
		}

		internal class CodeEnumerator : System.Collections.IEnumerator
		{
			private readonly RateType parent;
			private int nIndex;

			internal CodeEnumerator( RateType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal CodeType Current
			{
				get
				{
					return(parent.GetCodeAt( nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Removing the current Code inside the loop moves the next Code into its index, so the
			/// following MoveNext steps past that Code.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.CodeCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Lets foreach yield SchemaLong values for RateSequencePosition children.
		/// </summary>
		internal class RateSequencePositionCollection : System.Collections.IEnumerable
		{
			private RateType parent;
			internal RateType Parent { set { parent=value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal RateSequencePositionEnumerator GetEnumerator()
			{
				return new RateSequencePositionEnumerator(parent);
			}
		}

		internal class RateSequencePositionEnumerator : System.Collections.IEnumerator
		{
			private readonly RateType parent;
			private int nIndex;

			internal RateSequencePositionEnumerator( RateType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Each read of Current parses the RateSequencePosition text again into a new
			/// SchemaLong.
			/// </summary>
			internal SchemaLong Current
			{
				get
				{
					return(parent.GetRateSequencePositionAt( nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.RateSequencePositionCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}
		/// <summary>
		/// Lets foreach yield CodedDescriptionType wrappers over VariableRateModifier children.
		/// </summary>
		internal class VariableRateModifierCollection : System.Collections.IEnumerable
		{
			private RateType parent;
			internal RateType Parent { set { parent=value; } }

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			internal VariableRateModifierEnumerator GetEnumerator()
			{
				return new VariableRateModifierEnumerator(parent);
			}
		}

		internal class VariableRateModifierEnumerator : System.Collections.IEnumerator
		{
			private readonly RateType parent;
			private int nIndex;

			internal VariableRateModifierEnumerator( RateType par)
			{
				this.parent = par;
				nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get
				{
					return(parent.GetVariableRateModifierAt( nIndex));
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Same index-then-compare step as the other enumerators, against the live
			/// VariableRateModifier count.
			/// </summary>
			public bool MoveNext()
			{
				nIndex ++;
				return(nIndex < parent.VariableRateModifierCount);
			}

			/// <summary>
			/// The non-generic Current returns the typed Current as object, for callers that use
			/// IEnumerator directly.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}
		}

	}
}
