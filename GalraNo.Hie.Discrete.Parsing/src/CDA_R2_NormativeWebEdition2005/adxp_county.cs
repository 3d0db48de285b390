/*
 * Wraps one XML element and gives typed access to its own text and to eight optional attributes:
 * nullFlavor, representation, mediaType, language, compression, integrityCheck,
 * integrityCheckAlgorithm and partType. Every accessor goes through inherited DOM helpers with
 * NodeType.Attribute and an empty namespace, so the DOM node is the only state and each read
 * builds a fresh value object. Each attribute has three ways in: count, index and
 * add/insert/replace/remove methods; a null-terminated cursor walk; and a nested collection and
 * enumerator pair for foreach. The collection pairs depend on SetCollectionParents, which every
 * constructor runs, to link them back to the owning instance.
 */
using System ;
using System.Collections ;
using System.Xml ;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
  /// <summary>
  /// Holds no copies of attribute values; the only per-instance state beyond the base is the eight
  /// collection objects, and each of them carries just a back reference to this instance.
  /// </summary>
  internal class adxp_county : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
  {
    /// <summary>
    /// Foreach view over the nullFlavor attributes. It stores only the owner and hands out a new
    /// enumerator on each GetEnumerator call, so two loops over the same collection never share a
    /// position.
    /// </summary>
    internal class nullFlavorCollection     : IEnumerable
    {
      private adxp_county parent ;
      /// <summary>
      /// Write-only. SetCollectionParents assigns it, and with no getter the owner cannot be read
      /// back through the collection.
      /// </summary>
      internal adxp_county Parent
      {
        set { parent = value; }
      }
      /// <summary>
      /// The typed return lets foreach yield NullFlavor without casts. The explicit IEnumerable
      /// version below forwards here for non-generic callers.
      /// </summary>
      internal nullFlavorEnumerator GetEnumerator()
      {
        return new nullFlavorEnumerator(parent);
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    /// <summary>
    /// Index cursor over the owner's nullFlavor attributes. It takes no snapshot: the count is
    /// re-read on every MoveNext and the value is rebuilt on every Current read, so DOM changes
    /// made during a loop show up at once.
    /// </summary>
    internal class nullFlavorEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private adxp_county parent;
      internal nullFlavorEnumerator(adxp_county par)
      {
        parent = par;
        // Starting at -1 places the cursor before the first item, so the first MoveNext moves it
        // to index 0, as IEnumerator expects.
        nIndex = -1;
      }
      public void Reset()
      {
        // Returns to the before-first position, so the next MoveNext starts again at index 0.
        nIndex = -1;
      }
      public bool MoveNext()
      {
        // Increments before testing. With one nullFlavor present, the first call gives 0 < 1
        // (true) and the second gives 1 < 1 (false); with none present, the first call already
        // returns false.
        nIndex++;
        // The bound is queried live through nullFlavorCount, so removing an attribute between
        // steps shortens the loop.
        return(nIndex < parent.nullFlavorCount);
      }
      /// <summary>
      /// Meaningful only after MoveNext has returned true. Each read builds a new NullFlavor from
      /// the attribute at nIndex, so repeated reads give separate objects.
      /// </summary>
      internal NullFlavor    Current
      {
        get
        {
          return(parent.GetnullFlavorAt(nIndex));
        }
      }

      /// <summary>
      /// Untyped Current required by IEnumerator; it returns the same value as the typed property.
      /// </summary>
      object IEnumerator.Current
      {
        get { return  Current; }
      }
    }
    /// <summary>
    /// Same shape as the nullFlavor collection, but over the representation attributes.
    /// </summary>
    internal class representationCollection     : IEnumerable
    {
      private adxp_county parent ;
      internal adxp_county Parent
      {
        set { parent = value; }
      }
      internal representationEnumerator GetEnumerator()
      {
        return new representationEnumerator(parent);
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    /// <summary>
    /// Live index cursor over representation attributes, yielding BinaryDataEncoding values. The
    /// count and the value are both re-read from the DOM at each step.
    /// </summary>
    internal class representationEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private adxp_county parent;
      internal representationEnumerator(adxp_county par)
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
        // Same pre-increment pattern as the other enumerators: from -1, the first call tests index
        // 0 against the current count.
        nIndex++;
        return(nIndex < parent.representationCount);
      }
      /// <summary>
      /// Builds a new BinaryDataEncoding from the attribute text at nIndex; valid only after a
      /// MoveNext that returned true.
      /// </summary>
      internal BinaryDataEncoding    Current
      {
        get
        {
          return(parent.GetrepresentationAt(nIndex));
        }
      }

      object IEnumerator.Current
      {
        get { return  Current; }
      }
    }
    /// <summary>
    /// Foreach view over the mediaType attributes, which come back as SchemaString.
    /// </summary>
    internal class mediaTypeCollection     : IEnumerable
    {
      private adxp_county parent ;
      internal adxp_county Parent
      {
        set { parent = value; }
      }
      internal mediaTypeEnumerator GetEnumerator()
      {
        return new mediaTypeEnumerator(parent);
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    /// <summary>
    /// Live cursor over mediaType attributes. It reads mediaTypeCount on each step and does not
    /// cache values.
    /// </summary>
    internal class mediaTypeEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private adxp_county parent;
      internal mediaTypeEnumerator(adxp_county par)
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
        return(nIndex < parent.mediaTypeCount);
      }
      /// <summary>
      /// Wraps the mediaType attribute text at nIndex in a new SchemaString each time it is read.
      /// </summary>
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    Current
      {
        get
        {
          return(parent.GetmediaTypeAt(nIndex));
        }
      }

      object IEnumerator.Current
      {
        get { return  Current; }
      }
    }
    /// <summary>
    /// Foreach view over the language attributes, which come back as SchemaString.
    /// </summary>
    internal class languageCollection     : IEnumerable
    {
      private adxp_county parent ;
      internal adxp_county Parent
      {
        set { parent = value; }
      }
      internal languageEnumerator GetEnumerator()
      {
        return new languageEnumerator(parent);
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    /// <summary>
    /// Live cursor over language attributes; the end bound comes from languageCount on each
    /// MoveNext.
    /// </summary>
    internal class languageEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private adxp_county parent;
      internal languageEnumerator(adxp_county par)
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
        return(nIndex < parent.languageCount);
      }
      /// <summary>
      /// Each read creates a new SchemaString from the language attribute at nIndex.
      /// </summary>
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    Current
      {
        get
        {
          return(parent.GetlanguageAt(nIndex));
        }
      }

      object IEnumerator.Current
      {
        get { return  Current; }
      }
    }
    /// <summary>
    /// Foreach view over the compression attributes, typed as CompressionAlgorithm.
    /// </summary>
    internal class compressionCollection     : IEnumerable
    {
      private adxp_county parent ;
      internal adxp_county Parent
      {
        set { parent = value; }
      }
      internal compressionEnumerator GetEnumerator()
      {
        return new compressionEnumerator(parent);
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    /// <summary>
    /// Live cursor over compression attributes; values are converted into CompressionAlgorithm only
    /// when Current is read.
    /// </summary>
    internal class compressionEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private adxp_county parent;
      internal compressionEnumerator(adxp_county par)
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
        return(nIndex < parent.compressionCount);
      }
      internal CompressionAlgorithm    Current
      {
        get
        {
          return(parent.GetcompressionAt(nIndex));
        }
      }

      object IEnumerator.Current
      {
        get { return  Current; }
      }
    }
    /// <summary>
    /// Foreach view over the integrityCheck attributes, typed as SchemaBase64Binary.
    /// </summary>
    internal class integrityCheckCollection     : IEnumerable
    {
      private adxp_county parent ;
      internal adxp_county Parent
      {
        set { parent = value; }
      }
      internal integrityCheckEnumerator GetEnumerator()
      {
        return new integrityCheckEnumerator(parent);
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    /// <summary>
    /// Live cursor over integrityCheck attributes. Each Current builds a SchemaBase64Binary from
    /// the attribute's text.
    /// </summary>
    internal class integrityCheckEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private adxp_county parent;
      internal integrityCheckEnumerator(adxp_county par)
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
        return(nIndex < parent.integrityCheckCount);
      }
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary    Current
      {
        get
        {
          return(parent.GetintegrityCheckAt(nIndex));
        }
      }

      object IEnumerator.Current
      {
        get { return  Current; }
      }
    }
    /// <summary>
    /// Foreach view over the integrityCheckAlgorithm attributes, typed as IntegrityCheckAlgorithm.
    /// </summary>
    internal class integrityCheckAlgorithmCollection     : IEnumerable
    {
      private adxp_county parent ;
      internal adxp_county Parent
      {
        set { parent = value; }
      }
      internal integrityCheckAlgorithmEnumerator GetEnumerator()
      {
        return new integrityCheckAlgorithmEnumerator(parent);
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    /// <summary>
    /// Live cursor over integrityCheckAlgorithm attributes; the count is checked on every step.
    /// </summary>
    internal class integrityCheckAlgorithmEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private adxp_county parent;
      internal integrityCheckAlgorithmEnumerator(adxp_county par)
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
        return(nIndex < parent.integrityCheckAlgorithmCount);
      }
      internal IntegrityCheckAlgorithm    Current
      {
        get
        {
          return(parent.GetintegrityCheckAlgorithmAt(nIndex));
        }
      }

      object IEnumerator.Current
      {
        get { return  Current; }
      }
    }
    /// <summary>
    /// Foreach view over the partType attributes, which come back as SchemaString.
    /// </summary>
    internal class partTypeCollection     : IEnumerable
    {
      private adxp_county parent ;
      internal adxp_county Parent
      {
        set { parent = value; }
      }
      internal partTypeEnumerator GetEnumerator()
      {
        return new partTypeEnumerator(parent);
      }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }
    }
    /// <summary>
    /// Live cursor over partType attributes, which is the last of the eight collection and
    /// enumerator pairs.
    /// </summary>
    internal class partTypeEnumerator : System.Collections.IEnumerator
    {
      private int nIndex;
      private adxp_county parent;
      internal partTypeEnumerator(adxp_county par)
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
        return(nIndex < parent.partTypeCount);
      }
      internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    Current
      {
        get
        {
          return(parent.GetpartTypeAt(nIndex));
        }
      }

      object IEnumerator.Current
      {
        get { return  Current; }
      }
    }
    /// <summary>
    /// Field initializers run before any constructor body, so each collection exists by the time
    /// SetCollectionParents sets its Parent. Until then, Parent is null.
    /// </summary>
    internal nullFlavorCollection  MynullFlavors = new nullFlavorCollection();
    internal representationCollection  Myrepresentations = new representationCollection();
    internal mediaTypeCollection  MymediaTypes = new mediaTypeCollection();
    internal languageCollection  Mylanguages = new languageCollection();
    internal compressionCollection  Mycompressions = new compressionCollection();
    internal integrityCheckCollection  MyintegrityChecks = new integrityCheckCollection();
    internal integrityCheckAlgorithmCollection  MyintegrityCheckAlgorithms = new integrityCheckAlgorithmCollection();
    internal partTypeCollection  MypartTypes = new partTypeCollection();
    /// <summary>
    /// Builds the wrapper from an XmlDocument through the base. Like every constructor here, it
    /// must finish with SetCollectionParents, or a foreach over any collection would reach a null
    /// owner on its first MoveNext.
    /// </summary>
    internal adxp_county(XmlDocument doc)
      : base(doc)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// Wraps an existing XmlNode; the attributes already on that node are what the accessors below
    /// will see.
    /// </summary>
    internal adxp_county(XmlNode node)
      : base(node)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// Builds from another Node wrapper through the base, then links the collections to this
    /// instance rather than to the source.
    /// </summary>
    internal adxp_county(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
      : base(node)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// Builds through the base from a Document plus a namespace URI, prefix and local name. The
    /// collections are linked afterwards, just as in the other constructors.
    /// </summary>
    internal adxp_county(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
      : base(doc, namespaceURI, prefix, name)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// Reads the element's own text through GetDomNodeValue on domNode and wraps it in a new
    /// SchemaString on each call. The attributes handled below are not part of this value.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetValue()
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(domNode)));
    }
    /// <summary>
    /// Takes any ISchemaType and stores its ToString() text. No IsNull check is made, unlike the
    /// attribute Add methods, and a null reference throws at the ToString call.
    /// </summary>
    internal void    SetValue(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
    {
      SetDomNodeValue(domNode, newValue.ToString());
    }
    /// <summary>
    /// Alias for SetValue with identical behaviour.
    /// </summary>
    internal void    Assign(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
    {
      SetValue(newValue);
    }
    /// <summary>
    /// Property form of GetValue and SetValue. The setter takes a SchemaString instead of an
    /// ISchemaType, but it also writes value.ToString() through SetDomNodeValue.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    Value
    {
      get
      {
        return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(domNode)));
      }
      set
      {
        SetDomNodeValue(domNode, value.ToString());
      }
    }
    /// <summary>
    /// Visits every attribute carrying one of the eight known names, in the fixed order nullFlavor
    /// through partType, and passes each to InternalAdjustPrefix with false. Attributes with other
    /// names, and child elements, are not visited by this override.
    /// </summary>
    internal override void AdjustPrefix()
    {
      {
        // Each loop sits in its own braces so that curNode can be declared again in the next one.
        // The next node is found from the current one, so with no matching attribute the body
        // never runs.
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
        {
          InternalAdjustPrefix(curNode, false);
        }
      }
      {
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "representation"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "representation", curNode))
        {
          InternalAdjustPrefix(curNode, false);
        }
      }
      {
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "mediaType"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode))
        {
          InternalAdjustPrefix(curNode, false);
        }
      }
      {
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "language"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "language", curNode))
        {
          InternalAdjustPrefix(curNode, false);
        }
      }
      {
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "compression"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "compression", curNode))
        {
          InternalAdjustPrefix(curNode, false);
        }
      }
      {
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode))
        {
          InternalAdjustPrefix(curNode, false);
        }
      }
      {
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode))
        {
          InternalAdjustPrefix(curNode, false);
        }
      }
      {
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "partType"); curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "partType", curNode))
        {
          InternalAdjustPrefix(curNode, false);
        }
      }
    }
    /// <summary>
    /// Schema bounds for nullFlavor: the attribute is optional (0) and may appear at most once (1).
    /// These are constants, and none of the Add or Insert methods below compares the current count
    /// against them.
    /// </summary>
    internal static int    GetnullFlavorMinCount()
    {
      return(0);
    }
    internal static int    nullFlavorMinCount
    {
      get
      {
        return(0);
      }
    }
    internal static int    GetnullFlavorMaxCount()
    {
      return(1);
    }
    internal static int    nullFlavorMaxCount
    {
      get
      {
        return(1);
      }
    }
    /// <summary>
    /// Counted from the DOM on every call. The method and the property below give the same number,
    /// and neither one stores it.
    /// </summary>
    internal int    GetnullFlavorCount()
    {
      return(DomChildCount(NodeType.Attribute, "", "nullFlavor"));
    }
    internal int     nullFlavorCount
    {
      get
      {
        return(DomChildCount(NodeType.Attribute, "", "nullFlavor"));
      }
    }
    /// <summary>
    /// Presence test. Use it before GetnullFlavor or the nullFlavor property, which both read index
    /// 0 without checking first.
    /// </summary>
    internal bool    HasnullFlavor()
    {
      return(HasDomChild(NodeType.Attribute, "", "nullFlavor"));
    }
    /// <summary>
    /// Returns a detached NullFlavor without touching the DOM. It becomes part of the element only
    /// when passed to an Add, Insert or Replace method.
    /// </summary>
    internal NullFlavor    NewnullFlavor()
    {
      return(new NullFlavor());
    }
    /// <summary>
    /// Takes the index-th nullFlavor attribute, where 0 is the first match, reads its text through
    /// GetDomNodeValue and wraps it in a new NullFlavor.
    /// </summary>
    internal NullFlavor    GetnullFlavorAt(int index)
    {
      return(new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index))));
    }
    /// <summary>
    /// Starts a cursor walk. Read each node with GetnullFlavorValueAtCursor, move on with
    /// GetAdvancednullFlavorCursor, and stop when the cursor comes back null.
    /// </summary>
    internal XmlNode    GetStartingnullFlavorCursor()
    {
      return(GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"));
    }
    /// <summary>
    /// Finds the next nullFlavor attribute after curNode, so the argument should be a cursor
    /// produced by this same walk.
    /// </summary>
    internal XmlNode    GetAdvancednullFlavorCursor(XmlNode curNode)
    {
      return(GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode));
    }
    /// <summary>
    /// A null cursor means the walk is over. Reading it throws XmlException "Out of range" instead
    /// of a NullReferenceException. The value is taken straight from curNode.Value, not through
    /// GetDomNodeValue as GetnullFlavorAt does.
    /// </summary>
    internal NullFlavor    GetnullFlavorValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
      {
        throw(new XmlException("Out of range"));
      }
      return(new NullFlavor(curNode.Value));
    }
    /// <summary>
    /// Single-value shorthand for index 0; the property below does the same.
    /// </summary>
    internal NullFlavor    GetnullFlavor()
    {
      return(GetnullFlavorAt(0));
    }
    internal NullFlavor     nullFlavor
    {
      get
      {
        return(GetnullFlavorAt(0));
      }
    }
    /// <summary>
    /// Removes by position among the nullFlavor attributes only. RemovenullFlavor below is the
    /// index-0 case.
    /// </summary>
    internal void    RemovenullFlavorAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
    }
    internal void    RemovenullFlavor()
    {
      RemovenullFlavorAt(0);
    }
    /// <summary>
    /// A value whose IsNull() is true is skipped silently, leaving the element unchanged. Otherwise
    /// its ToString() text is appended as a new nullFlavor attribute.
    /// </summary>
    internal void    AddnullFlavor(NullFlavor newValue)
    {
      if (!newValue.IsNull())
      {
        AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
      }
    }
    /// <summary>
    /// Applies the same IsNull skip as AddnullFlavor. The index is a position among nullFlavor
    /// attributes, not among all attributes.
    /// </summary>
    internal void    InsertnullFlavorAt(NullFlavor newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
      }
    }
    /// <summary>
    /// Unlike Add and Insert, this makes no IsNull check: the ToString() text replaces the
    /// attribute at index whatever state the value is in.
    /// </summary>
    internal void    ReplacenullFlavorAt(NullFlavor newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
    }
    /// <summary>
    /// Constant bounds for representation: optional (0), at most one (1). They are not consulted by
    /// Addrepresentation.
    /// </summary>
    internal static int    GetrepresentationMinCount()
    {
      return(0);
    }
    internal static int    representationMinCount
    {
      get
      {
        return(0);
      }
    }
    internal static int    GetrepresentationMaxCount()
    {
      return(1);
    }
    internal static int    representationMaxCount
    {
      get
      {
        return(1);
      }
    }
    /// <summary>
    /// Re-counted from the DOM on each call; the enumerator's MoveNext relies on this live count.
    /// </summary>
    internal int    GetrepresentationCount()
    {
      return(DomChildCount(NodeType.Attribute, "", "representation"));
    }
    internal int     representationCount
    {
      get
      {
        return(DomChildCount(NodeType.Attribute, "", "representation"));
      }
    }
    internal bool    Hasrepresentation()
    {
      return(HasDomChild(NodeType.Attribute, "", "representation"));
    }
    internal BinaryDataEncoding    Newrepresentation()
    {
      return(new BinaryDataEncoding());
    }
    /// <summary>
    /// Converts the attribute text at index into a new BinaryDataEncoding; 0 is the first
    /// representation attribute.
    /// </summary>
    internal BinaryDataEncoding    GetrepresentationAt(int index)
    {
      return(new BinaryDataEncoding(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "representation", index))));
    }
    internal XmlNode    GetStartingrepresentationCursor()
    {
      // Start of the cursor walk over representation attributes. A null result means none are
      // present.
      return(GetDomFirstChild(NodeType.Attribute, "", "representation"));
    }
    internal XmlNode    GetAdvancedrepresentationCursor(XmlNode curNode)
    {
      return(GetDomNextChild(NodeType.Attribute, "", "representation", curNode));
    }
    /// <summary>
    /// Throws XmlException "Out of range" for a null cursor. Otherwise it wraps curNode.Value
    /// directly.
    /// </summary>
    internal BinaryDataEncoding    GetrepresentationValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
      {
        throw(new XmlException("Out of range"));
      }
      return(new BinaryDataEncoding(curNode.Value));
    }
    internal BinaryDataEncoding    Getrepresentation()
    {
      return(GetrepresentationAt(0));
    }
    internal BinaryDataEncoding     representation
    {
      get
      {
        return(GetrepresentationAt(0));
      }
    }
    internal void    RemoverepresentationAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "representation", index);
    }
    internal void    Removerepresentation()
    {
      RemoverepresentationAt(0);
    }
    /// <summary>
    /// Appends only when IsNull() is false; a null-state encoding leaves the element untouched.
    /// </summary>
    internal void    Addrepresentation(BinaryDataEncoding newValue)
    {
      if (!newValue.IsNull())
      {
        AppendDomChild(NodeType.Attribute, "", "representation", newValue.ToString());
      }
    }
    internal void    InsertrepresentationAt(BinaryDataEncoding newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
      }
    }
    /// <summary>
    /// Writes newValue.ToString() over the index-th representation attribute without an IsNull
    /// check.
    /// </summary>
    internal void    ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
    }
    /// <summary>
    /// Constant bounds for mediaType: optional, at most one.
    /// </summary>
    internal static int    GetmediaTypeMinCount()
    {
      return(0);
    }
    internal static int    mediaTypeMinCount
    {
      get
      {
        return(0);
      }
    }
    internal static int    GetmediaTypeMaxCount()
    {
      return(1);
    }
    internal static int    mediaTypeMaxCount
    {
      get
      {
        return(1);
      }
    }
    internal int    GetmediaTypeCount()
    {
      return(DomChildCount(NodeType.Attribute, "", "mediaType"));
    }
    internal int     mediaTypeCount
    {
      get
      {
        return(DomChildCount(NodeType.Attribute, "", "mediaType"));
      }
    }
    internal bool    HasmediaType()
    {
      return(HasDomChild(NodeType.Attribute, "", "mediaType"));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    NewmediaType()
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString());
    }
    /// <summary>
    /// Reads the index-th mediaType attribute through GetDomNodeValue and wraps the text in a new
    /// SchemaString.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetmediaTypeAt(int index)
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mediaType", index))));
    }
    internal XmlNode    GetStartingmediaTypeCursor()
    {
      return(GetDomFirstChild(NodeType.Attribute, "", "mediaType"));
    }
    internal XmlNode    GetAdvancedmediaTypeCursor(XmlNode curNode)
    {
      return(GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode));
    }
    /// <summary>
    /// Cursor read for mediaType. A null cursor raises XmlException "Out of range"; otherwise
    /// curNode.Value is wrapped as it stands.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetmediaTypeValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
      {
        throw(new XmlException("Out of range"));
      }
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetmediaType()
    {
      return(GetmediaTypeAt(0));
    }
    /// <summary>
    /// Always reads index 0, so check HasmediaType first when the attribute may be missing.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString     mediaType
    {
      get
      {
        return(GetmediaTypeAt(0));
      }
    }
    internal void    RemovemediaTypeAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "mediaType", index);
    }
    internal void    RemovemediaType()
    {
      RemovemediaTypeAt(0);
    }
    /// <summary>
    /// Skips values whose IsNull() is true. For example, an IsNull SchemaString leaves
    /// mediaTypeCount unchanged.
    /// </summary>
    internal void    AddmediaType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      if (!newValue.IsNull())
      {
        AppendDomChild(NodeType.Attribute, "", "mediaType", newValue.ToString());
      }
    }
    internal void    InsertmediaTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
      }
    }
    /// <summary>
    /// Overwrites the index-th mediaType attribute with ToString() text and makes no IsNull check.
    /// </summary>
    internal void    ReplacemediaTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
    }
    /// <summary>
    /// Constant bounds for language: optional, at most one.
    /// </summary>
    internal static int    GetlanguageMinCount()
    {
      return(0);
    }
    internal static int    languageMinCount
    {
      get
      {
        return(0);
      }
    }
    internal static int    GetlanguageMaxCount()
    {
      return(1);
    }
    internal static int    languageMaxCount
    {
      get
      {
        return(1);
      }
    }
    internal int    GetlanguageCount()
    {
      return(DomChildCount(NodeType.Attribute, "", "language"));
    }
    internal int     languageCount
    {
      get
      {
        return(DomChildCount(NodeType.Attribute, "", "language"));
      }
    }
    internal bool    Haslanguage()
    {
      return(HasDomChild(NodeType.Attribute, "", "language"));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    Newlanguage()
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString());
    }
    /// <summary>
    /// Wraps the index-th language attribute text in a new SchemaString; index 0 is the first
    /// match.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetlanguageAt(int index)
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index))));
    }
    internal XmlNode    GetStartinglanguageCursor()
    {
      return(GetDomFirstChild(NodeType.Attribute, "", "language"));
    }
    internal XmlNode    GetAdvancedlanguageCursor(XmlNode curNode)
    {
      return(GetDomNextChild(NodeType.Attribute, "", "language", curNode));
    }
    /// <summary>
    /// Reads the language text at the cursor. A null cursor throws XmlException "Out of range".
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetlanguageValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
      {
        throw(new XmlException("Out of range"));
      }
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    Getlanguage()
    {
      return(GetlanguageAt(0));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString     language
    {
      get
      {
        return(GetlanguageAt(0));
      }
    }
    internal void    RemovelanguageAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "language", index);
    }
    internal void    Removelanguage()
    {
      RemovelanguageAt(0);
    }
    /// <summary>
    /// The new language attribute is appended only when IsNull() is false.
    /// </summary>
    internal void    Addlanguage(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      if (!newValue.IsNull())
      {
        AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
      }
    }
    internal void    InsertlanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
      }
    }
    /// <summary>
    /// Replaces the language attribute at index with ToString() text; an IsNull value is written as
    /// well.
    /// </summary>
    internal void    ReplacelanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
    }
    /// <summary>
    /// Constant bounds for compression: optional, at most one.
    /// </summary>
    internal static int    GetcompressionMinCount()
    {
      return(0);
    }
    internal static int    compressionMinCount
    {
      get
      {
        return(0);
      }
    }
    internal static int    GetcompressionMaxCount()
    {
      return(1);
    }
    internal static int    compressionMaxCount
    {
      get
      {
        return(1);
      }
    }
    internal int    GetcompressionCount()
    {
      return(DomChildCount(NodeType.Attribute, "", "compression"));
    }
    internal int     compressionCount
    {
      get
      {
        return(DomChildCount(NodeType.Attribute, "", "compression"));
      }
    }
    internal bool    Hascompression()
    {
      return(HasDomChild(NodeType.Attribute, "", "compression"));
    }
    internal CompressionAlgorithm    Newcompression()
    {
      return(new CompressionAlgorithm());
    }
    /// <summary>
    /// Turns the index-th compression attribute's text into a new CompressionAlgorithm on each
    /// call.
    /// </summary>
    internal CompressionAlgorithm    GetcompressionAt(int index)
    {
      return(new CompressionAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "compression", index))));
    }
    internal XmlNode    GetStartingcompressionCursor()
    {
      return(GetDomFirstChild(NodeType.Attribute, "", "compression"));
    }
    internal XmlNode    GetAdvancedcompressionCursor(XmlNode curNode)
    {
      return(GetDomNextChild(NodeType.Attribute, "", "compression", curNode));
    }
    internal CompressionAlgorithm    GetcompressionValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
      {
        throw(new XmlException("Out of range"));
      }
      // Builds CompressionAlgorithm from the raw curNode.Value once the null cursor has been ruled
      // out.
      return(new CompressionAlgorithm(curNode.Value));
    }
    internal CompressionAlgorithm    Getcompression()
    {
      return(GetcompressionAt(0));
    }
    internal CompressionAlgorithm     compression
    {
      get
      {
        return(GetcompressionAt(0));
      }
    }
    internal void    RemovecompressionAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "compression", index);
    }
    internal void    Removecompression()
    {
      RemovecompressionAt(0);
    }
    /// <summary>
    /// Writes the algorithm's ToString() form as the attribute text, but only when IsNull() is
    /// false.
    /// </summary>
    internal void    Addcompression(CompressionAlgorithm newValue)
    {
      if (!newValue.IsNull())
      {
        AppendDomChild(NodeType.Attribute, "", "compression", newValue.ToString());
      }
    }
    internal void    InsertcompressionAt(CompressionAlgorithm newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
      }
    }
    /// <summary>
    /// Replaces by position with ToString() text and makes no IsNull check.
    /// </summary>
    internal void    ReplacecompressionAt(CompressionAlgorithm newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
    }
    /// <summary>
    /// Constant bounds for integrityCheck: optional, at most one.
    /// </summary>
    internal static int    GetintegrityCheckMinCount()
    {
      return(0);
    }
    internal static int    integrityCheckMinCount
    {
      get
      {
        return(0);
      }
    }
    internal static int    GetintegrityCheckMaxCount()
    {
      return(1);
    }
    internal static int    integrityCheckMaxCount
    {
      get
      {
        return(1);
      }
    }
    internal int    GetintegrityCheckCount()
    {
      return(DomChildCount(NodeType.Attribute, "", "integrityCheck"));
    }
    internal int     integrityCheckCount
    {
      get
      {
        return(DomChildCount(NodeType.Attribute, "", "integrityCheck"));
      }
    }
    internal bool    HasintegrityCheck()
    {
      return(HasDomChild(NodeType.Attribute, "", "integrityCheck"));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary    NewintegrityCheck()
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary());
    }
    /// <summary>
    /// Reads the integrityCheck attribute text and hands it to the SchemaBase64Binary constructor,
    /// so the stored text is the encoded form.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary    GetintegrityCheckAt(int index)
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheck", index))));
    }
    internal XmlNode    GetStartingintegrityCheckCursor()
    {
      return(GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"));
    }
    internal XmlNode    GetAdvancedintegrityCheckCursor(XmlNode curNode)
    {
      return(GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary    GetintegrityCheckValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
      {
        throw(new XmlException("Out of range"));
      }
      // Passes the cursor node's raw Value to SchemaBase64Binary after the null check.
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary(curNode.Value));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary    GetintegrityCheck()
    {
      return(GetintegrityCheckAt(0));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary     integrityCheck
    {
      get
      {
        return(GetintegrityCheckAt(0));
      }
    }
    internal void    RemoveintegrityCheckAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "integrityCheck", index);
    }
    internal void    RemoveintegrityCheck()
    {
      RemoveintegrityCheckAt(0);
    }
    /// <summary>
    /// Stores the ToString() form of a SchemaBase64Binary whose IsNull() is false; the attribute
    /// holds text, not raw bytes.
    /// </summary>
    internal void    AddintegrityCheck(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue)
    {
      if (!newValue.IsNull())
      {
        AppendDomChild(NodeType.Attribute, "", "integrityCheck", newValue.ToString());
      }
    }
    internal void    InsertintegrityCheckAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
      }
    }
    /// <summary>
    /// Replaces the integrityCheck text at index with ToString() output and makes no IsNull check.
    /// </summary>
    internal void    ReplaceintegrityCheckAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBase64Binary newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
    }
    /// <summary>
    /// Constant bounds for integrityCheckAlgorithm: optional, at most one.
    /// </summary>
    internal static int    GetintegrityCheckAlgorithmMinCount()
    {
      return(0);
    }
    internal static int    integrityCheckAlgorithmMinCount
    {
      get
      {
        return(0);
      }
    }
    internal static int    GetintegrityCheckAlgorithmMaxCount()
    {
      return(1);
    }
    internal static int    integrityCheckAlgorithmMaxCount
    {
      get
      {
        return(1);
      }
    }
    internal int    GetintegrityCheckAlgorithmCount()
    {
      return(DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm"));
    }
    internal int     integrityCheckAlgorithmCount
    {
      get
      {
        return(DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm"));
      }
    }
    internal bool    HasintegrityCheckAlgorithm()
    {
      return(HasDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm"));
    }
    internal IntegrityCheckAlgorithm    NewintegrityCheckAlgorithm()
    {
      return(new IntegrityCheckAlgorithm());
    }
    /// <summary>
    /// Wraps the index-th integrityCheckAlgorithm text in a new IntegrityCheckAlgorithm on every
    /// call.
    /// </summary>
    internal IntegrityCheckAlgorithm    GetintegrityCheckAlgorithmAt(int index)
    {
      return(new IntegrityCheckAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index))));
    }
    internal XmlNode    GetStartingintegrityCheckAlgorithmCursor()
    {
      return(GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"));
    }
    internal XmlNode    GetAdvancedintegrityCheckAlgorithmCursor(XmlNode curNode)
    {
      return(GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode));
    }
    internal IntegrityCheckAlgorithm    GetintegrityCheckAlgorithmValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
      {
        throw(new XmlException("Out of range"));
      }
      // Builds from the cursor node's Value; a null cursor has already thrown XmlException "Out of
      // range".
      return(new IntegrityCheckAlgorithm(curNode.Value));
    }
    internal IntegrityCheckAlgorithm    GetintegrityCheckAlgorithm()
    {
      return(GetintegrityCheckAlgorithmAt(0));
    }
    internal IntegrityCheckAlgorithm     integrityCheckAlgorithm
    {
      get
      {
        return(GetintegrityCheckAlgorithmAt(0));
      }
    }
    internal void    RemoveintegrityCheckAlgorithmAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index);
    }
    internal void    RemoveintegrityCheckAlgorithm()
    {
      RemoveintegrityCheckAlgorithmAt(0);
    }
    /// <summary>
    /// Appends the attribute only when IsNull() is false on the supplied algorithm.
    /// </summary>
    internal void    AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
    {
      if (!newValue.IsNull())
      {
        AppendDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
      }
    }
    internal void    InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
      }
    }
    /// <summary>
    /// Overwrites by position without an IsNull check.
    /// </summary>
    internal void    ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
    }
    /// <summary>
    /// Constant bounds for partType: optional, at most one.
    /// </summary>
    internal static int    GetpartTypeMinCount()
    {
      return(0);
    }
    internal static int    partTypeMinCount
    {
      get
      {
        return(0);
      }
    }
    internal static int    GetpartTypeMaxCount()
    {
      return(1);
    }
    internal static int    partTypeMaxCount
    {
      get
      {
        return(1);
      }
    }
    internal int    GetpartTypeCount()
    {
      return(DomChildCount(NodeType.Attribute, "", "partType"));
    }
    internal int     partTypeCount
    {
      get
      {
        return(DomChildCount(NodeType.Attribute, "", "partType"));
      }
    }
    internal bool    HaspartType()
    {
      return(HasDomChild(NodeType.Attribute, "", "partType"));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    NewpartType()
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString());
    }
    /// <summary>
    /// Wraps the index-th partType attribute text in a new SchemaString.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetpartTypeAt(int index)
    {
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "partType", index))));
    }
    internal XmlNode    GetStartingpartTypeCursor()
    {
      return(GetDomFirstChild(NodeType.Attribute, "", "partType"));
    }
    internal XmlNode    GetAdvancedpartTypeCursor(XmlNode curNode)
    {
      return(GetDomNextChild(NodeType.Attribute, "", "partType", curNode));
    }
    /// <summary>
    /// Cursor read for partType; it throws XmlException "Out of range" on a null cursor.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetpartTypeValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
      {
        throw(new XmlException("Out of range"));
      }
      return(new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString    GetpartType()
    {
      return(GetpartTypeAt(0));
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString     partType
    {
      get
      {
        return(GetpartTypeAt(0));
      }
    }
    internal void    RemovepartTypeAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "partType", index);
    }
    internal void    RemovepartType()
    {
      RemovepartTypeAt(0);
    }
    /// <summary>
    /// Appends a partType attribute only for a value whose IsNull() is false.
    /// </summary>
    internal void    AddpartType(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      if (!newValue.IsNull())
      {
        AppendDomChild(NodeType.Attribute, "", "partType", newValue.ToString());
      }
    }
    internal void    InsertpartTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
      }
    }
    /// <summary>
    /// Replaces the partType text at index with ToString() output; IsNull is not consulted.
    /// </summary>
    internal void    ReplacepartTypeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
    }
    /// <summary>
    /// Appends a text child from newValue.ToString() with an empty name and namespace. No IsNull
    /// filter applies here.
    /// </summary>
    internal void    AddTextNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      AppendDomChild(NodeType.Text, "", "", newValue.ToString());
    }
    /// <summary>
    /// name.ToString() becomes the processing instruction's target and newValue.ToString() its
    /// data, appended as a child of this element.
    /// </summary>
    internal void    AddProcessingInstruction(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString name, GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
    }
    /// <summary>
    /// Appends a CDATA child holding newValue.ToString(), with no IsNull filter.
    /// </summary>
    internal void    AddCDataNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      AppendDomChild(NodeType.CData, "", "", newValue.ToString());
    }
    /// <summary>
    /// Appends a comment child holding newValue.ToString(), with no IsNull filter.
    /// </summary>
    internal void    AddComment(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
    {
      AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
    }
    /// <summary>
    /// Gives each of the eight collections its back reference to this instance, and all four
    /// constructors call it last. A new collection field needs a matching line here, or its
    /// enumerator would dereference a null owner.
    /// </summary>
    private void     SetCollectionParents()
    {
      MynullFlavors.Parent = this;
      Myrepresentations.Parent = this;
      MymediaTypes.Parent = this;
      Mylanguages.Parent = this;
      Mycompressions.Parent = this;
      MyintegrityChecks.Parent = this;
      MyintegrityCheckAlgorithms.Parent = this;
      MypartTypes.Parent = this;
    }
  }
}
