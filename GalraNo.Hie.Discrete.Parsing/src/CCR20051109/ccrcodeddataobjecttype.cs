/*
 * Wraps one XML element in the urn:astm-org:CCR namespace and exposes its eleven kinds of child
 * elements as typed, indexable lists. It keeps no copies of child values: every count, read,
 * insert, replace and removal goes straight to the inherited Node helpers, passing the namespace
 * and a fixed local name. Each child kind has a nested collection and enumerator that hold only a
 * back reference to this object and re-read the live child count at each step. All four
 * constructors set those back references through SetCollectionParents. AdjustPrefix walks the same
 * child kinds and recurses into the structured ones.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	using System;
  using System.Xml;
	using Utils;
	using Utils.Xml;
	using Interfaces;

	/// <summary>
	/// Each region below pairs one child element name with a wrapper type. Text-only children use
	/// SchemaString. Structured children use DateTimeType, IDType, CodedDescriptionType,
	/// SourceType, InternalCCRLinkType or SignatureType2, and those constructors receive the child
	/// XmlNode itself.
	/// </summary>
	internal class CCRCodedDataObjectType : Node, 
    IStatusAddable,
		IDescrAddable,
    ISourceAddable,
 		ITypeContainable
	{
    #region CCRDataObjectID

    /// <summary>
    /// Enumerable view over the CCRDataObjectID children. It stores only the parent, so a foreach
    /// sees whatever the XML holds when it runs, and each GetEnumerator call starts a fresh cursor
    /// before the first item.
    /// </summary>
    internal class CCRDataObjectIDCollection : System.Collections.IEnumerable 
    {
      /// <summary>
      /// Set by SetCollectionParents from every constructor. If it were left null, the first
      /// MoveNext on an enumerator built from this collection would throw a NullReferenceException
      /// when it reads the count.
      /// </summary>
      private CCRCodedDataObjectType parent;

			/// <summary>
			/// Write-only: the parent cannot be read back through this property; it is only handed
			/// on to each new enumerator.
			/// </summary>
			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      /// <summary>
      /// The non-generic interface method forwards to the typed GetEnumerator below, so both paths
      /// produce the same kind of cursor.
      /// </summary>
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      /// <summary>
      /// Returning the concrete enumerator lets a foreach inside the assembly bind to its typed
      /// Current and get SchemaString items without casting.
      /// </summary>
      internal CCRCodedDataObjectType.CCRDataObjectIDEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.CCRDataObjectIDEnumerator(parent);
      }
    }

    /// <summary>
    /// Index-based cursor over the parent's children. MoveNext first advances nIndex and then tests
    /// it against the live count, and Current asks the parent for the item at nIndex. With two
    /// children, MoveNext returns true for indexes 0 and 1 and false at 2.
    /// </summary>
    internal class CCRDataObjectIDEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal CCRDataObjectIDEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        // A value of -1 places the cursor before the first element, which is the state IEnumerator
        // expects before the first MoveNext.
        nIndex = -1;
			}

			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				// Each read builds a new SchemaString from the XML, so two reads at the same
				// position give separate objects holding the same text.
				get {return parent.GetCCRDataObjectIDAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				// The count is re-read on every call. Removing children during a foreach therefore
				// shortens the walk rather than being detected.
				return (nIndex < parent.CCRDataObjectIDCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Schema bounds for this child: exactly one occurrence. The Add, Insert and Replace methods
    /// below do not consult these values; the values are only reported to callers.
    /// </summary>
    internal static int CCRDataObjectIDMinCount {get {return 1;}}
    internal static int CCRDataObjectIDMaxCount {get {return 1;}}

    /// <summary>
    /// Counted from the XML on every access. GetCCRDataObjectIDCount issues the identical query, so
    /// either can be used.
    /// </summary>
    internal int CCRDataObjectIDCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID"); }
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString CCRDataObjectID 
    {
      get { return GetCCRDataObjectIDAt(0); }
    }

    internal static int GetCCRDataObjectIDMinCount()
	  {
	    return 1;
	  }
      
    internal static int GetCCRDataObjectIDMaxCount()
    {
      return 1;
    }

    internal int GetCCRDataObjectIDCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID");
    }

    internal bool HasCCRDataObjectID ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID");
    }

    /// <summary>
    /// Returns an empty SchemaString without touching the XML. The value reaches the document only
    /// when it is passed to Add, Insert or Replace.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewCCRDataObjectID ()
    {
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
    }

    /// <summary>
    /// Finds the child at the given position, reads its value through GetDomNodeValue and wraps the
    /// text in a new SchemaString. The element node itself is not kept.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDataObjectIDAt (int index)
	  {
	    return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", index)));
	  }

	  /// <summary>
	  /// Cursor walk: start here, pass each node to GetAdvancedCCRDataObjectIDCursor, and stop when
	  /// it returns null, as the loops in AdjustPrefix do. This avoids looking up each child by
	  /// index.
	  /// </summary>
	  internal XmlNode GetStartingCCRDataObjectIDCursor ()
	  {
	    return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID");
	  }

	  internal XmlNode GetAdvancedCCRDataObjectIDCursor (XmlNode curNode)
	  {
	    return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", curNode);
	  }

	  internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDataObjectIDValueAtCursor (XmlNode curNode)
	  {
      // A null cursor means the walk has gone past the last child. This is reported as an
      // XmlException instead of returning an empty value.
      if (curNode == null) throw new XmlException("Out of range");
	    // Reads the node's InnerText directly, whereas the indexed getter goes through
	    // GetDomNodeValue.
	    return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
	  }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCCRDataObjectID()
    {
      return GetCCRDataObjectIDAt(0);
    }

    internal void RemoveCCRDataObjectIDAt (int index)
	  {
	    RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", index);
	  }

    /// <summary>
    /// Removes only the occurrence at index 0, matching the single allowed occurrence. The
    /// repeating kinds further down loop until none remain.
    /// </summary>
    internal void RemoveCCRDataObjectID()
    {
      RemoveCCRDataObjectIDAt(0);
    }

    /// <summary>
    /// A SchemaString whose IsNull() is true is ignored, so no element is appended. Otherwise its
    /// ToString() text becomes the content of the new child.
    /// </summary>
    internal void AddCCRDataObjectID (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      if (!newValue.IsNull()) AppendDomChild (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", newValue.ToString());
    }

    internal void InsertCCRDataObjectIDAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      // Follows the same null rule as Add: when IsNull() is true, nothing is inserted at index.
      if (!newValue.IsNull()) InsertDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", index, newValue.ToString());
    }

    internal void ReplaceCCRDataObjectIDAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      ReplaceDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", index, newValue.ToString());
    }

    /// <summary>
    /// The field initializer creates the collection before any constructor body runs. Its Parent is
    /// set afterwards in SetCollectionParents.
    /// </summary>
    internal CCRDataObjectIDCollection MyCCRDataObjectIDs = new CCRDataObjectIDCollection();

    #endregion

    #region DateTime

    /// <summary>
    /// Here GetEnumerator and Current are declared public rather than internal. Because the
    /// enclosing class is internal, they stay unreachable outside the assembly either way.
    /// </summary>
    internal class DateTimeCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      public CCRCodedDataObjectType.DateTimeEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.DateTimeEnumerator(parent);
      }
    }

    internal class DateTimeEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal DateTimeEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			public DateTimeType Current
			{
				get {return parent.GetDateTimeAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.DateTimeCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Zero to unbounded occurrences, with int.MaxValue used as the upper limit.
    /// </summary>
    internal static int DateTimeMinCount {get {return 0;}}
    internal static int DateTimeMaxCount {get {return int.MaxValue;}}

    internal int DateTimeCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime"); }
    }
    internal DateTimeType DateTime 
    {
      get { return GetDateTimeAt(0); }
    }

    internal static int GetDateTimeMinCount()
	  {
	    return 0;
	  }
      
    internal static int GetDateTimeMaxCount()
    {
      return int.MaxValue;
    }

    internal int GetDateTimeCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime");
    }

    internal bool HasDateTime ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
    }

    /// <summary>
    /// Creates a DateTime element in the CCR namespace from the wrapped node's owner document, but
    /// does not insert it anywhere. Pass the result to AddDateTime, InsertDateTimeAt or
    /// ReplaceDateTimeAt to place it under this element.
    /// </summary>
    internal DateTimeType NewDateTime ()
    {
        return new DateTimeType((XmlNode)(domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR")));
    }

    /// <summary>
    /// Each call builds a new DateTimeType around the child node found at index; no wrapper is
    /// cached between calls.
    /// </summary>
    internal DateTimeType GetDateTimeAt (int index)
    {
      return new DateTimeType(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "DateTime", index));
    }

    internal XmlNode GetStartingDateTimeCursor ()
    {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "DateTime");
    }

    internal XmlNode GetAdvancedDateTimeCursor (XmlNode curNode)
    {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode);
    }

    internal DateTimeType GetDateTimeValueAtCursor (XmlNode curNode)
    {
      if (curNode == null) throw new XmlException("Out of range");
      return new DateTimeType(curNode);
    }

    internal DateTimeType GetDateTime()
    {
      return GetDateTimeAt(0);
    }

    internal void RemoveDateTimeAt (int index)
    {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "DateTime", index);
    }

    /// <summary>
    /// Deletes every DateTime child. Each pass removes index 0, the next child then becomes index
    /// 0, and HasDateTime ends the loop once none remain. With three children, the body runs three
    /// times.
    /// </summary>
    internal void RemoveDateTime()
    {
      while (HasDateTime())
      {
        RemoveDateTimeAt(0);
      }
    }

    internal void AddDateTime (DateTimeType newValue)
    {
      AppendDomElement ("urn:astm-org:CCR", "DateTime", newValue);
    }

    internal void InsertDateTimeAt (DateTimeType newValue, int index)
    {
      InsertDomElementAt ("urn:astm-org:CCR", "DateTime", index, newValue);
    }

    internal void ReplaceDateTimeAt (DateTimeType newValue, int index)
    {
      ReplaceDomElementAt ("urn:astm-org:CCR", "DateTime", index, newValue);
    }

    internal DateTimeCollection MyDateTimes = new DateTimeCollection();

    #endregion

    #region IDs

    internal class IDsCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      public CCRCodedDataObjectType.IDsEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.IDsEnumerator(parent);
      }
    }

    internal class IDsEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal IDsEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			public IDType Current
			{
				get {return parent.GetIDsAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.IDsCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    internal static int IDsMinCount {get {return 0;}}
    internal static int IDsMaxCount {get {return int.MaxValue;}}

    internal int IDsCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "IDs"); }
    }
    /// <summary>
    /// Returns only the first IDs child. Use GetIDsAt or the MyIDss collection to reach the others.
    /// </summary>
    internal IDType IDs 
    {
      get { return GetIDsAt(0); }
    }

    internal static int GetIDsMinCount()
	  {
	    return 0;
	  }
      
    internal static int GetIDsMaxCount()
    {
      return int.MaxValue;
    }

    internal int GetIDsCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "IDs");
    }

    internal bool HasIDs ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "IDs");
    }

    /// <summary>
    /// The qualified name passed to CreateElement has no prefix, so the new IDs element is created
    /// without one and is bound only by its namespace URI.
    /// </summary>
    internal IDType NewIDs ()
    {
        return new IDType((XmlNode)(domNode.OwnerDocument.CreateElement("IDs", "urn:astm-org:CCR")));
    }

    internal IDType GetIDsAt (int index)
    {
      return new IDType(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "IDs", index));
    }

    /// <summary>
    /// Example walk over two IDs children: starting returns the first node, advancing from it
    /// returns the second, and advancing again returns null, which ends the walk.
    /// </summary>
    internal XmlNode GetStartingIDsCursor ()
    {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "IDs");
    }

    internal XmlNode GetAdvancedIDsCursor (XmlNode curNode)
    {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "IDs", curNode);
    }

    internal IDType GetIDsValueAtCursor (XmlNode curNode)
    {
      if (curNode == null) throw new XmlException("Out of range");
      return new IDType(curNode);
    }

    internal IDType GetIDs()
    {
      return GetIDsAt(0);
    }

    internal void RemoveIDsAt (int index)
    {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "IDs", index);
    }

    /// <summary>
    /// Uses the same drain loop as RemoveDateTime. IDs may repeat without limit, so clearing them
    /// means removing every occurrence.
    /// </summary>
    internal void RemoveIDs()
    {
      while (HasIDs())
      {
        RemoveIDsAt(0);
      }
    }

    internal void AddIDs (IDType newValue)
    {
      AppendDomElement ("urn:astm-org:CCR", "IDs", newValue);
    }

    internal void InsertIDsAt (IDType newValue, int index)
    {
      InsertDomElementAt ("urn:astm-org:CCR", "IDs", index, newValue);
    }

    internal void ReplaceIDsAt (IDType newValue, int index)
    {
      ReplaceDomElementAt ("urn:astm-org:CCR", "IDs", index, newValue);
    }

    internal IDsCollection MyIDss = new IDsCollection();

    #endregion

    #region Type2

    /// <summary>
    /// Every member named Type2 addresses the child element whose local name is Type in the CCR
    /// namespace; only the C# names carry the 2.
    /// </summary>
    internal class Type2Collection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      internal CCRCodedDataObjectType.Type2Enumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.Type2Enumerator(parent);
      }
    }

    internal class Type2Enumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal Type2Enumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get {return parent.GetType2At(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.Type2Count);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// At most one Type child.
    /// </summary>
    internal static int Type2MinCount {get {return 0;}}
    internal static int Type2MaxCount {get {return 1;}}

    /// <summary>
    /// Type2Count and Type2 are public, while the rest of this region is internal. An implicit
    /// interface implementation must be public, so check the interfaces listed on the class before
    /// narrowing them.
    /// </summary>
    public int Type2Count 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type"); }
    }
    public CodedDescriptionType Type2 
    {
      get { return GetType2At(0); }
    }

    internal static int GetType2MinCount()
	  {
	    return 0;
	  }
      
    internal static int GetType2MaxCount()
    {
      return 1;
    }

    internal int GetType2Count ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type");
    }

    internal bool HasType2 ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Type");
    }

    internal CodedDescriptionType NewType2 ()
    {
        return new CodedDescriptionType((XmlNode)(domNode.OwnerDocument.CreateElement("Type", "urn:astm-org:CCR")));
    }

    internal CodedDescriptionType GetType2At (int index)
    {
      return new CodedDescriptionType(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Type", index));
    }

    internal XmlNode GetStartingType2Cursor ()
    {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Type");
    }

    internal XmlNode GetAdvancedType2Cursor (XmlNode curNode)
    {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
    }

    internal CodedDescriptionType GetType2ValueAtCursor (XmlNode curNode)
    {
      if (curNode == null) throw new XmlException("Out of range");
      return new CodedDescriptionType(curNode);
    }

    internal CodedDescriptionType GetType2()
    {
      return GetType2At(0);
    }

    internal void RemoveType2At (int index)
    {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Type", index);
    }

    /// <summary>
    /// Removes only the first Type child, which under the at-most-one bound is the whole allowed
    /// content.
    /// </summary>
    internal void RemoveType2()
    {
      RemoveType2At(0);
    }

    internal void AddType2 (CodedDescriptionType newValue)
    {
      AppendDomElement ("urn:astm-org:CCR", "Type", newValue);
    }

    internal void InsertType2At (CodedDescriptionType newValue, int index)
    {
      InsertDomElementAt ("urn:astm-org:CCR", "Type", index, newValue);
    }

    internal void ReplaceType2At (CodedDescriptionType newValue, int index)
    {
      ReplaceDomElementAt ("urn:astm-org:CCR", "Type", index, newValue);
    }

    internal Type2Collection MyType2s = new Type2Collection();

    #endregion

    #region Description

    internal class DescriptionCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      internal CCRCodedDataObjectType.DescriptionEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.DescriptionEnumerator(parent);
      }
    }

    internal class DescriptionEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal DescriptionEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get {return parent.GetDescriptionAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.DescriptionCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    internal static int DescriptionMinCount {get {return 0;}}
    internal static int DescriptionMaxCount {get {return 1;}}

    internal int DescriptionCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description"); }
    }
    internal CodedDescriptionType Description 
    {
      get { return GetDescriptionAt(0); }
    }

    /// <summary>
    /// NewDescription and AddDescription are public, unlike the rest of this region. An implicit
    /// interface implementation must be public, so check the interfaces listed on the class, such
    /// as IDescrAddable, before narrowing them.
    /// </summary>
    public CodedDescriptionType NewDescription ()
    {
        return new CodedDescriptionType((XmlNode)(domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR")));
    }

    /// <summary>
    /// Appends regardless of how many Description children already exist, because
    /// DescriptionMaxCount is not consulted here. DescriptionCount always reports the number
    /// actually present.
    /// </summary>
    public void AddDescription (CodedDescriptionType newValue)
    {
      AppendDomElement ("urn:astm-org:CCR", "Description", newValue);
    }

    internal static int GetDescriptionMinCount()
	  {
	    return 0;
	  }
      
    internal static int GetDescriptionMaxCount()
    {
      return 1;
    }

    internal int GetDescriptionCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    internal bool HasDescription ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    internal CodedDescriptionType GetDescriptionAt (int index)
    {
      return new CodedDescriptionType(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Description", index));
    }

    internal XmlNode GetStartingDescriptionCursor ()
    {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    internal XmlNode GetAdvancedDescriptionCursor (XmlNode curNode)
    {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
    }

    internal CodedDescriptionType GetDescriptionValueAtCursor (XmlNode curNode)
    {
      if (curNode == null) throw new XmlException("Out of range");
      return new CodedDescriptionType(curNode);
    }

    internal CodedDescriptionType GetDescription()
    {
      return GetDescriptionAt(0);
    }

    internal void RemoveDescriptionAt (int index)
    {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Description", index);
    }

    /// <summary>
    /// Removes only index 0, consistent with the at-most-one bound.
    /// </summary>
    internal void RemoveDescription()
    {
      RemoveDescriptionAt(0);
    }

    internal void InsertDescriptionAt (CodedDescriptionType newValue, int index)
    {
      InsertDomElementAt ("urn:astm-org:CCR", "Description", index, newValue);
    }

    internal void ReplaceDescriptionAt (CodedDescriptionType newValue, int index)
    {
      ReplaceDomElementAt ("urn:astm-org:CCR", "Description", index, newValue);
    }

    internal DescriptionCollection MyDescriptions = new DescriptionCollection();

    #endregion

    #region Status

    internal class StatusCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      internal CCRCodedDataObjectType.StatusEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.StatusEnumerator(parent);
      }
    }

    internal class StatusEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal StatusEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get {return parent.GetStatusAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.StatusCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    internal static int StatusMinCount {get {return 0;}}
    internal static int StatusMaxCount {get {return 1;}}

    internal int StatusCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status"); }
    }
    internal CodedDescriptionType Status 
    {
      get { return GetStatusAt(0); }
    }

    /// <summary>
    /// Public pair for adding a status. Call NewStatus to get a Status element from this document
    /// that is not yet attached, then pass the wrapper to AddStatus to append it under this
    /// element.
    /// </summary>
    public CodedDescriptionType NewStatus ()
    {
        return new CodedDescriptionType((XmlNode)(domNode.OwnerDocument.CreateElement("Status", "urn:astm-org:CCR")));
    }

    public void AddStatus (CodedDescriptionType newValue)
    {
      AppendDomElement ("urn:astm-org:CCR", "Status", newValue);
    }

    internal static int GetStatusMinCount()
	  {
	    return 0;
	  }
      
    internal static int GetStatusMaxCount()
    {
      return 1;
    }

    internal int GetStatusCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Status");
    }

    internal bool HasStatus ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Status");
    }

    internal CodedDescriptionType GetStatusAt (int index)
    {
      return new CodedDescriptionType(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Status", index));
    }

    internal XmlNode GetStartingStatusCursor ()
    {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Status");
    }

    internal XmlNode GetAdvancedStatusCursor (XmlNode curNode)
    {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Status", curNode);
    }

    internal CodedDescriptionType GetStatusValueAtCursor (XmlNode curNode)
    {
      // Rejects a null cursor with XmlException. The node passed in is not checked for its name,
      // so it should come from the Status cursor methods.
      if (curNode == null) throw new XmlException("Out of range");
      return new CodedDescriptionType(curNode);
    }

    internal CodedDescriptionType GetStatus()
    {
      return GetStatusAt(0);
    }

    internal void RemoveStatusAt (int index)
    {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Status", index);
    }

    internal void RemoveStatus()
    {
      RemoveStatusAt(0);
    }

    internal void InsertStatusAt (CodedDescriptionType newValue, int index)
    {
      InsertDomElementAt ("urn:astm-org:CCR", "Status", index, newValue);
    }

    internal void ReplaceStatusAt (CodedDescriptionType newValue, int index)
    {
      ReplaceDomElementAt ("urn:astm-org:CCR", "Status", index, newValue);
    }

    internal StatusCollection MyStatuss = new StatusCollection();

    #endregion

    #region Source

    internal class SourceCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      internal CCRCodedDataObjectType.SourceEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.SourceEnumerator(parent);
      }
    }

    internal class SourceEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal SourceEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			internal SourceType Current
			{
				get {return parent.GetSourceAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.SourceCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Source is the only repeating child with a minimum of one. RemoveSource below does not stop
    /// at that minimum and can leave zero Source children.
    /// </summary>
    internal static int SourceMinCount {get {return 1;}}
    internal static int SourceMaxCount {get {return int.MaxValue;}}

    internal int SourceCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source"); }
    }
    internal SourceType Source 
    {
      get { return GetSourceAt(0); }
    }

    /// <summary>
    /// Public like the Description and Status pairs, and created in the same way: a Source element
    /// from this document that is not yet attached, waiting for AddSource, InsertSourceAt or
    /// ReplaceSourceAt.
    /// </summary>
    public SourceType NewSource ()
    {
        return new SourceType((XmlNode)(domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR")));
    }

    public void AddSource (SourceType newValue)
    {
      AppendDomElement ("urn:astm-org:CCR", "Source", newValue);
    }

    internal static int GetSourceMinCount()
	  {
	    return 1;
	  }
      
    internal static int GetSourceMaxCount()
    {
      return int.MaxValue;
    }

    internal int GetSourceCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Source");
    }

    internal bool HasSource ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Source");
    }

    internal SourceType GetSourceAt (int index)
    {
      return new SourceType(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Source", index));
    }

    internal XmlNode GetStartingSourceCursor ()
    {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Source");
    }

    internal XmlNode GetAdvancedSourceCursor (XmlNode curNode)
    {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
    }

    internal SourceType GetSourceValueAtCursor (XmlNode curNode)
    {
      if (curNode == null) throw new XmlException("Out of range");
      return new SourceType(curNode);
    }

    internal SourceType GetSource()
    {
      return GetSourceAt(0);
    }

    internal void RemoveSourceAt (int index)
    {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Source", index);
    }

    /// <summary>
    /// Drains every Source child, including the last one, by repeatedly removing index 0 until
    /// HasSource returns false.
    /// </summary>
    internal void RemoveSource()
    {
      while (HasSource())
      {
        RemoveSourceAt(0);
      }
    }

    internal void InsertSourceAt (SourceType newValue, int index)
    {
      InsertDomElementAt ("urn:astm-org:CCR", "Source", index, newValue);
    }

    internal void ReplaceSourceAt (SourceType newValue, int index)
    {
      ReplaceDomElementAt ("urn:astm-org:CCR", "Source", index, newValue);
    }

    internal SourceCollection MySources = new SourceCollection();

    #endregion

    #region InternalCCRLink

    internal class InternalCCRLinkCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      internal CCRCodedDataObjectType.InternalCCRLinkEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.InternalCCRLinkEnumerator(parent);
      }
    }

    /// <summary>
    /// Each Current read wraps the child at nIndex in a new InternalCCRLinkType. Reading Current
    /// again at the same position therefore gives a different wrapper object over the same node.
    /// </summary>
    internal class InternalCCRLinkEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal InternalCCRLinkEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			internal InternalCCRLinkType Current
			{
				get {return parent.GetInternalCCRLinkAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.InternalCCRLinkCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    internal static int InternalCCRLinkMinCount {get {return 0;}}
    internal static int InternalCCRLinkMaxCount {get {return int.MaxValue;}}

    internal int InternalCCRLinkCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); }
    }
    internal InternalCCRLinkType InternalCCRLink 
    {
      get { return GetInternalCCRLinkAt(0); }
    }

    internal static int GetInternalCCRLinkMinCount()
	  {
	    return 0;
	  }
      
    internal static int GetInternalCCRLinkMaxCount()
    {
      return int.MaxValue;
    }

    internal int GetInternalCCRLinkCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
    }

    internal bool HasInternalCCRLink ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
    }

    /// <summary>
    /// Same creation pattern as the other structured kinds: the element belongs to this document
    /// but stays detached until it is added, inserted or replaced.
    /// </summary>
    internal InternalCCRLinkType NewInternalCCRLink ()
    {
        return new InternalCCRLinkType((XmlNode)(domNode.OwnerDocument.CreateElement("InternalCCRLink", "urn:astm-org:CCR")));
    }

    internal InternalCCRLinkType GetInternalCCRLinkAt (int index)
    {
      return new InternalCCRLinkType(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index));
    }

    internal XmlNode GetStartingInternalCCRLinkCursor ()
    {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
    }

    internal XmlNode GetAdvancedInternalCCRLinkCursor (XmlNode curNode)
    {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode);
    }

    internal InternalCCRLinkType GetInternalCCRLinkValueAtCursor (XmlNode curNode)
    {
      if (curNode == null) throw new XmlException("Out of range");
      return new InternalCCRLinkType(curNode);
    }

    internal InternalCCRLinkType GetInternalCCRLink()
    {
      return GetInternalCCRLinkAt(0);
    }

    internal void RemoveInternalCCRLinkAt (int index)
    {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index);
    }

    /// <summary>
    /// Links may repeat without limit, so clearing them loops until HasInternalCCRLink returns
    /// false.
    /// </summary>
    internal void RemoveInternalCCRLink()
    {
      while (HasInternalCCRLink())
      {
        RemoveInternalCCRLinkAt(0);
      }
    }

    internal void AddInternalCCRLink (InternalCCRLinkType newValue)
    {
      AppendDomElement ("urn:astm-org:CCR", "InternalCCRLink", newValue);
    }

    internal void InsertInternalCCRLinkAt (InternalCCRLinkType newValue, int index)
    {
      InsertDomElementAt ("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
    }

    internal void ReplaceInternalCCRLinkAt (InternalCCRLinkType newValue, int index)
    {
      ReplaceDomElementAt ("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
    }

    internal InternalCCRLinkCollection MyInternalCCRLinks = new InternalCCRLinkCollection();

    #endregion

    #region ReferenceID

    internal class ReferenceIDCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      internal CCRCodedDataObjectType.ReferenceIDEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.ReferenceIDEnumerator(parent);
      }
    }

    internal class ReferenceIDEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal ReferenceIDEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get {return parent.GetReferenceIDAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.ReferenceIDCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    internal static int ReferenceIDMinCount {get {return 0;}}
    internal static int ReferenceIDMaxCount {get {return int.MaxValue;}}

    internal int ReferenceIDCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); }
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ReferenceID 
    {
      get { return GetReferenceIDAt(0); }
    }

    internal static int GetReferenceIDMinCount()
	  {
	    return 0;
	  }
      
    internal static int GetReferenceIDMaxCount()
    {
      return int.MaxValue;
    }

    internal int GetReferenceIDCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
    }

    internal bool HasReferenceID ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
    }

    /// <summary>
    /// Like NewCCRDataObjectID, this touches no XML and only supplies an empty value for the caller
    /// to fill.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewReferenceID ()
    {
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceIDAt (int index)
	  {
	    return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
	  }

	  internal XmlNode GetStartingReferenceIDCursor ()
	  {
	    return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
	  }

	  internal XmlNode GetAdvancedReferenceIDCursor (XmlNode curNode)
	  {
	    return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
	  }

	  /// <summary>
	  /// The cursor read uses InnerText, while GetReferenceIDAt reads through GetDomNodeValue. Keep
	  /// both in mind when changing how text values are read.
	  /// </summary>
	  internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceIDValueAtCursor (XmlNode curNode)
	  {
      if (curNode == null) throw new XmlException("Out of range");
	    return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
	  }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceID()
    {
      return GetReferenceIDAt(0);
    }

    internal void RemoveReferenceIDAt (int index)
	  {
	    RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
	  }

    /// <summary>
    /// Unlike RemoveCCRDataObjectID, this loops until no ReferenceID child is left, because
    /// ReferenceID has no upper bound.
    /// </summary>
    internal void RemoveReferenceID()
    {
      while (HasReferenceID())
      {
        RemoveReferenceIDAt(0);
      }
    }

    internal void AddReferenceID (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      // Null values are skipped, so after AddReferenceID the ReferenceIDCount can stay unchanged.
      // Check IsNull() first when the resulting count matters.
      if (!newValue.IsNull()) AppendDomChild (NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
    }

    internal void InsertReferenceIDAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      if (!newValue.IsNull()) InsertDomChildAt (NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
    }

    internal void ReplaceReferenceIDAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      ReplaceDomChildAt (NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
    }

    internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();

    #endregion

    #region CommentID

    internal class CommentIDCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      /// <summary>
      /// Declared public like the DateTime and IDs enumerators. Accessibility is still capped by
      /// the internal enclosing class.
      /// </summary>
      public CCRCodedDataObjectType.CommentIDEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.CommentIDEnumerator(parent);
      }
    }

    internal class CommentIDEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal CommentIDEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			public GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				get {return parent.GetCommentIDAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.CommentIDCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    internal static int CommentIDMinCount {get {return 0;}}
    internal static int CommentIDMaxCount {get {return int.MaxValue;}}

    internal int CommentIDCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID"); }
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString CommentID 
    {
      get { return GetCommentIDAt(0); }
    }

    internal static int GetCommentIDMinCount()
	  {
	    return 0;
	  }
      
    internal static int GetCommentIDMaxCount()
    {
      return int.MaxValue;
    }

    internal int GetCommentIDCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
    }

    internal bool HasCommentID ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewCommentID ()
    {
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentIDAt (int index)
	  {
	    return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
	  }

	  internal XmlNode GetStartingCommentIDCursor ()
	  {
	    return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "CommentID");
	  }

	  internal XmlNode GetAdvancedCommentIDCursor (XmlNode curNode)
	  {
	    return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
	  }

	  /// <summary>
	  /// Returns the node text as is. The node's name is not checked here, so pass only nodes
	  /// produced by the CommentID cursor methods.
	  /// </summary>
	  internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentIDValueAtCursor (XmlNode curNode)
	  {
      if (curNode == null) throw new XmlException("Out of range");
	    return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
	  }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentID()
    {
      return GetCommentIDAt(0);
    }

    internal void RemoveCommentIDAt (int index)
	  {
	    RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
	  }

    internal void RemoveCommentID()
    {
      while (HasCommentID())
      {
        RemoveCommentIDAt(0);
      }
    }

    internal void AddCommentID (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      if (!newValue.IsNull()) AppendDomChild (NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString());
    }

    internal void InsertCommentIDAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      // Insert skips null values just as Add does, so when IsNull() is true nothing is placed at
      // index.
      if (!newValue.IsNull()) InsertDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
    }

    internal void ReplaceCommentIDAt (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      ReplaceDomChildAt (NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
    }

    internal CommentIDCollection MyCommentIDs = new CommentIDCollection();

    #endregion

    #region Signature

    internal class SignatureCollection : System.Collections.IEnumerable 
    {
      private CCRCodedDataObjectType parent;

			internal CCRCodedDataObjectType Parent
			{
				set  
        {
          parent = value;
				}
			}
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      internal CCRCodedDataObjectType.SignatureEnumerator GetEnumerator()
      {
        return new CCRCodedDataObjectType.SignatureEnumerator(parent);
      }
    }

    /// <summary>
    /// Items are SignatureType2 wrappers built fresh for each Current read, over the child at
    /// nIndex.
    /// </summary>
    internal class SignatureEnumerator : System.Collections.IEnumerator 
    {
      private readonly CCRCodedDataObjectType parent;
      private int nIndex;

			internal SignatureEnumerator(CCRCodedDataObjectType par)
			{
        parent = par;
        nIndex = -1;
			}

			internal SignatureType2 Current
			{
				get {return parent.GetSignatureAt(nIndex);}
			}

      public void Reset() 
      {
				nIndex = -1;
      }

      public bool MoveNext() 
      {
				nIndex ++;
				return (nIndex < parent.SignatureCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get { return Current; }
      }
    }

    internal static int SignatureMinCount {get {return 0;}}
    internal static int SignatureMaxCount {get {return int.MaxValue;}}

    internal int SignatureCount 
    {
      get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature"); }
    }
    internal SignatureType2 Signature 
    {
      get { return GetSignatureAt(0); }
    }

    internal static int GetSignatureMinCount()
	  {
	    return 0;
	  }
      
    internal static int GetSignatureMaxCount()
    {
      return int.MaxValue;
    }

    internal int GetSignatureCount ()
    {
      return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Signature");
    }

    internal bool HasSignature ()
    {
      return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Signature");
    }

    /// <summary>
    /// The element is named Signature, while the wrapper type is SignatureType2; the two names
    /// differ by design of this class.
    /// </summary>
    internal SignatureType2 NewSignature ()
    {
        return new SignatureType2((XmlNode)(domNode.OwnerDocument.CreateElement("Signature", "urn:astm-org:CCR")));
    }

    internal SignatureType2 GetSignatureAt (int index)
    {
      return new SignatureType2(GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Signature", index));
    }

    internal XmlNode GetStartingSignatureCursor ()
    {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Signature");
    }

    internal XmlNode GetAdvancedSignatureCursor (XmlNode curNode)
    {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Signature", curNode);
    }

    internal SignatureType2 GetSignatureValueAtCursor (XmlNode curNode)
    {
      if (curNode == null) throw new XmlException("Out of range");
      return new SignatureType2(curNode);
    }

    internal SignatureType2 GetSignature()
    {
      return GetSignatureAt(0);
    }

    internal void RemoveSignatureAt (int index)
    {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Signature", index);
    }

    /// <summary>
    /// Same drain loop as the other repeating kinds: remove index 0 until HasSignature returns
    /// false.
    /// </summary>
    internal void RemoveSignature()
    {
      while (HasSignature())
      {
        RemoveSignatureAt(0);
      }
    }

    internal void AddSignature (SignatureType2 newValue)
    {
      AppendDomElement ("urn:astm-org:CCR", "Signature", newValue);
    }

    internal void InsertSignatureAt (SignatureType2 newValue, int index)
    {
      InsertDomElementAt ("urn:astm-org:CCR", "Signature", index, newValue);
    }

    internal void ReplaceSignatureAt (SignatureType2 newValue, int index)
    {
      ReplaceDomElementAt ("urn:astm-org:CCR", "Signature", index, newValue);
    }

    internal SignatureCollection MySignatures = new SignatureCollection();

    #endregion

    #region Constructor

    /// <summary>
    /// There are four construction paths: from an XmlDocument, an existing XmlNode, another Node,
    /// or a Document with namespace, prefix and name. Each forwards to the base and then sets the
    /// collection parents. A new constructor must also call SetCollectionParents, or iterating any
    /// My… collection throws on its null parent.
    /// </summary>
    internal CCRCodedDataObjectType (XmlDocument doc) : base (doc) 
    {
      SetCollectionParents();
    }

    internal CCRCodedDataObjectType (XmlNode node) : base (node) 
    {
      SetCollectionParents();
    }

    internal CCRCodedDataObjectType (Node node) : base (node) 
    {
      SetCollectionParents();
    }

    internal CCRCodedDataObjectType (Document doc, string namespaceURI, string prefix, string name) : base (doc, namespaceURI, prefix, name) 
    {
      SetCollectionParents();
    }

    #endregion

    #region AdjustPrefix

    /// <summary>
    /// Visits the child kinds in the order the regions are declared and calls
    /// InternalAdjustPrefix(curNode, true) on every matching child. Structured kinds are also
    /// wrapped and asked to run their own AdjustPrefix, so the call reaches the whole subtree. The
    /// text kinds CCRDataObjectID, ReferenceID and CommentID stop at the element itself. Any newly
    /// added child kind needs its own loop here.
    /// </summary>
    internal override void AdjustPrefix()
    {
			// Cursor loop: each pass advances from the current node, and the loop ends when the
			// next-child call returns null.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "CCRDataObjectID", curNode))
			{
        InternalAdjustPrefix (curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "DateTime"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode))
			{
        // Adjusts the child element first, then its contents through a DateTimeType wrapper built
        // just for this call.
        InternalAdjustPrefix (curNode, true);
        (new DateTimeType(curNode)).AdjustPrefix();
			}
			
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "IDs"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "IDs", curNode))
			{
        InternalAdjustPrefix (curNode, true);
        (new IDType(curNode)).AdjustPrefix();
			}
			
			// Type, Description and Status all use CodedDescriptionType, so the same recursion
			// handles all three.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Type"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Type", curNode))
			{
        InternalAdjustPrefix (curNode, true);
        (new CodedDescriptionType(curNode)).AdjustPrefix();
			}
			
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Description"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Description", curNode))
			{
        InternalAdjustPrefix (curNode, true);
        (new CodedDescriptionType(curNode)).AdjustPrefix();
			}
			
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Status"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Status", curNode))
			{
        InternalAdjustPrefix (curNode, true);
        (new CodedDescriptionType(curNode)).AdjustPrefix();
			}
			
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Source"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Source", curNode))
			{
        InternalAdjustPrefix (curNode, true);
        (new SourceType(curNode)).AdjustPrefix();
			}
			
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode))
			{
        InternalAdjustPrefix (curNode, true);
        (new InternalCCRLinkType(curNode)).AdjustPrefix();
			}
			
			// ReferenceID and CommentID are read as SchemaString text values, so no wrapper
			// recursion follows for them.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode))
			{
        InternalAdjustPrefix (curNode, true);
			}
			
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "CommentID"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode))
			{
        InternalAdjustPrefix (curNode, true);
			}
			
			// Last kind visited; its SignatureType2 wrapper handles its own descendants.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Signature"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Signature", curNode))
			{
        InternalAdjustPrefix (curNode, true);
        (new SignatureType2(curNode)).AdjustPrefix();
			}
    }

    #endregion

    #region Structure

    /// <summary>
    /// Gives each of the eleven collections its back reference. Every constructor calls this after
    /// the base constructor, and by then the field initializers have already created the collection
    /// objects.
    /// </summary>
    private void SetCollectionParents ()
    {
      MyCCRDataObjectIDs.Parent = this;
      MyDateTimes.Parent = this;
      MyIDss.Parent = this;
      MyType2s.Parent = this;
      MyDescriptions.Parent = this;
      MyStatuss.Parent = this;
      MySources.Parent = this;
      MyInternalCCRLinks.Parent = this;
      MyReferenceIDs.Parent = this;
      MyCommentIDs.Parent = this;
      MySignatures.Parent = this;
    }

    #endregion
	}
}
