/*
 * Wraps one XML element as a typed node whose own text content is its value and which can carry
 * eight optional attributes: nullFlavor, representation, mediaType, language, compression,
 * integrityCheck, integrityCheckAlgorithm and partType. Every accessor goes straight to the
 * underlying DOM through helpers inherited from Node, keyed by node type Attribute, an empty
 * namespace and the attribute name, so no attribute value is held on the object itself. Each
 * attribute gets the same set of members: static minimum and maximum counts, live count and
 * presence checks, indexed get, remove, add, insert and replace, and a cursor walk over raw
 * XmlNode objects. Nested collection and enumerator pairs let callers iterate each attribute, and
 * they only work once the constructors have bound them to this instance through
 * SetCollectionParents.
 */
using System;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Types;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
  internal class adxp_state : Node
  {
    /// <summary>
    /// Each constructor hands its argument to the matching Node constructor and then calls
    /// SetCollectionParents. The eight collection fields already exist at that point, because C#
    /// runs field initializers before the base constructor, so only their back-reference to this
    /// node is missing.
    /// </summary>
    internal adxp_state(XmlDocument doc) : base(doc) {SetCollectionParents();}
    internal adxp_state(XmlNode node) : base(node) {SetCollectionParents();}
    internal adxp_state(Node node) : base(node) {SetCollectionParents();}
    internal adxp_state(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {SetCollectionParents();}
    /// <summary>
    /// Reads the text value of the wrapped element itself, not of any attribute, and wraps it in a
    /// new SchemaString on every call, so changing the returned object does not change the DOM.
    /// </summary>
    internal SchemaString GetValue() { return new SchemaString(GetDomNodeValue(domNode)); }
    /// <summary>
    /// Stores whatever newValue.ToString() yields as the element's value, so any ISchemaType is
    /// accepted. A null reference argument throws NullReferenceException before the DOM is touched.
    /// </summary>
    internal void SetValue(ISchemaType newValue) { SetDomNodeValue(domNode, newValue.ToString()); }
    /// <summary>
    /// Forwards to SetValue with no extra work, so both names have the same effect.
    /// </summary>
    internal void Assign(ISchemaType newValue) { SetValue(newValue); }
    /// <summary>
    /// Same read and write as GetValue and SetValue, but typed as SchemaString. The getter builds a
    /// fresh SchemaString on each access.
    /// </summary>
    internal SchemaString Value
    {
      get { return new SchemaString(GetDomNodeValue(domNode)); }
      set { SetDomNodeValue(domNode, value.ToString()); }
    }


    /// <summary>
    /// Walks every attribute this type knows about and passes each matching node to the inherited
    /// InternalAdjustPrefix with false as its second argument. Attributes with other names are not
    /// visited here.
    /// </summary>
    internal override void AdjustPrefix()
    {
      // Each loop follows the cursor pattern also exposed below: start with the first matching
      // attribute, advance from the current node, and stop when the helper returns null. If an
      // attribute is absent, its loop body never runs.
      for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", cur))
        InternalAdjustPrefix(cur, false);
      for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "", "representation"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", "representation", cur))
        InternalAdjustPrefix(cur, false);
      for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "", "mediaType"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", "mediaType", cur))
        InternalAdjustPrefix(cur, false);
      for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "", "language"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", "language", cur))
        InternalAdjustPrefix(cur, false);
      for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "", "compression"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", "compression", cur))
        InternalAdjustPrefix(cur, false);
      for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", "integrityCheck", cur))
        InternalAdjustPrefix(cur, false);
      for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", cur))
        InternalAdjustPrefix(cur, false);
      for (XmlNode cur = GetDomFirstChild(NodeType.Attribute, "", "partType"); cur != null; cur = GetDomNextChild(NodeType.Attribute, "", "partType", cur))
        InternalAdjustPrefix(cur, false);
    }

    /// <summary>
    /// The static counts are constants: 0 and 1 mean the attribute is optional and may appear at
    /// most once. They do not look at the DOM; GetnullFlavorCount gives the actual number.
    /// </summary>
    internal static int GetnullFlavorMinCount() {return 0;}
    internal static int nullFlavorMinCount { get { return 0; } }
    internal static int GetnullFlavorMaxCount() {return 1;}
    internal static int nullFlavorMaxCount { get { return 1; } }
    /// <summary>
    /// Counts matching attributes in the DOM on every call, so the result follows any add or remove
    /// made meanwhile. The enumerator relies on this live value for its stopping test.
    /// </summary>
    internal int GetnullFlavorCount() {return DomChildCount(NodeType.Attribute, "", "nullFlavor");}
    internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }
    /// <summary>
    /// True when at least one nullFlavor attribute is present; use it before GetnullFlavor or the
    /// nullFlavor property, which both read index 0.
    /// </summary>
    internal bool HasnullFlavor() {return HasDomChild(NodeType.Attribute, "", "nullFlavor");}
    /// <summary>
    /// Returns a fresh NullFlavor that is not attached to the DOM; nothing is written until it is
    /// passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
    /// </summary>
    internal NullFlavor NewnullFlavor()
    {
      return new NullFlavor();
    }
    /// <summary>
    /// Finds the attribute at the given position among those named nullFlavor and wraps its string
    /// value in a new NullFlavor; the result is a copy, not a live view.
    /// </summary>
    internal NullFlavor GetnullFlavorAt(int index)
    {
      return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
    }
    /// <summary>
    /// Starting point of a cursor walk; a null result means the attribute is absent and the walk is
    /// already over.
    /// </summary>
    internal XmlNode GetStartingnullFlavorCursor()
    {
      return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
    }
    /// <summary>
    /// Returns the next nullFlavor attribute after curNode, or null when there is none, which ends
    /// the walk.
    /// </summary>
    internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
    }
    /// <summary>
    /// Reads curNode.Value directly rather than going through GetDomNodeValue. A null cursor, as
    /// returned past the end of a walk, raises XmlException with the message Out of range.
    /// </summary>
    internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
    {
      if ( curNode == null )
        throw new System.Xml.XmlException("Out of range");
      return new NullFlavor(curNode.Value);
    }
    /// <summary>
    /// Shorthand for index 0, which is the only position the maximum count of 1 allows.
    /// </summary>
    internal NullFlavor GetnullFlavor()
    {
      return GetnullFlavorAt(0);
    }
    /// <summary>
    /// Read-only; writes go through AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
    /// </summary>
    internal NullFlavor nullFlavor
    {
      get { return GetnullFlavorAt(0); }
    }
    /// <summary>
    /// Removes the attribute at the given position among nullFlavor attributes; other attributes
    /// keep their values.
    /// </summary>
    internal void RemovenullFlavorAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
    }
    /// <summary>
    /// Removes the first nullFlavor attribute, which is the only one the maximum count allows.
    /// </summary>
    internal void RemovenullFlavor()
    {
      RemovenullFlavorAt(0);
    }
    /// <summary>
    /// Appends the attribute only when newValue reports IsNull as false; a null-state value is
    /// silently skipped and the DOM is unchanged. A null reference still throws, because IsNull is
    /// called on it.
    /// </summary>
    internal void AddnullFlavor(NullFlavor newValue)
    {
      if ( !newValue.IsNull() )
        AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
    }
    /// <summary>
    /// Same IsNull guard as AddnullFlavor, but places the new attribute at the given position
    /// instead of at the end.
    /// </summary>
    internal void InsertnullFlavorAt(NullFlavor newValue, int index)
    {
      if ( !newValue.IsNull() )
        InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
    }
    /// <summary>
    /// Unlike Add and Insert, this makes no IsNull check, so whatever newValue.ToString() returns
    /// is written over the existing attribute at that position.
    /// </summary>
    internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
    }
    /// <summary>
    /// The representation members follow the nullFlavor pattern exactly, with values wrapped as
    /// BinaryDataEncoding; at most one such attribute is expected.
    /// </summary>
    internal static int GetrepresentationMinCount() {return 0;}
    internal static int representationMinCount { get { return 0; } }
    internal static int GetrepresentationMaxCount() {return 1;}
    internal static int representationMaxCount { get { return 1; } }
    internal int GetrepresentationCount() {return DomChildCount(NodeType.Attribute, "", "representation");}
    internal int representationCount { get { return DomChildCount(NodeType.Attribute, "", "representation"); } }
    internal bool Hasrepresentation() {return HasDomChild(NodeType.Attribute, "", "representation");}
    internal BinaryDataEncoding Newrepresentation()
    {
      return new BinaryDataEncoding();
    }
    /// <summary>
    /// Reads the indexed representation attribute and converts its string through the
    /// BinaryDataEncoding constructor; a new object is built on each call.
    /// </summary>
    internal BinaryDataEncoding GetrepresentationAt(int index)
    {
      return new BinaryDataEncoding(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "representation", index)));
    }
    internal XmlNode GetStartingrepresentationCursor()
    {
      return GetDomFirstChild(NodeType.Attribute, "", "representation");
    }
    internal XmlNode GetAdvancedrepresentationCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Attribute, "", "representation", curNode);
    }
    /// <summary>
    /// A null cursor raises XmlException Out of range, the same as the other ValueAtCursor methods.
    /// </summary>
    internal BinaryDataEncoding GetrepresentationValueAtCursor(XmlNode curNode)
    {
      if ( curNode == null )
        throw new System.Xml.XmlException("Out of range");
      return new BinaryDataEncoding(curNode.Value);
    }
    internal BinaryDataEncoding Getrepresentation()
    {
      return GetrepresentationAt(0);
    }
    internal BinaryDataEncoding representation
    {
      get { return GetrepresentationAt(0); }
    }
    internal void RemoverepresentationAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "representation", index);
    }
    internal void Removerepresentation()
    {
      RemoverepresentationAt(0);
    }
    /// <summary>
    /// A BinaryDataEncoding whose IsNull is true is not written, so adding a freshly made
    /// Newrepresentation value without setting it leaves the DOM unchanged.
    /// </summary>
    internal void Addrepresentation(BinaryDataEncoding newValue)
    {
      if ( !newValue.IsNull() )
        AppendDomChild(NodeType.Attribute, "", "representation", newValue.ToString());
    }
    internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index)
    {
      if ( !newValue.IsNull() )
        InsertDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
    }
    /// <summary>
    /// Writes newValue.ToString() without an IsNull check.
    /// </summary>
    internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString());
    }
    /// <summary>
    /// The mediaType members use the nullFlavor pattern with plain SchemaString values: optional,
    /// and at most one.
    /// </summary>
    internal static int GetmediaTypeMinCount() {return 0;}
    internal static int mediaTypeMinCount { get { return 0; } }
    internal static int GetmediaTypeMaxCount() {return 1;}
    internal static int mediaTypeMaxCount { get { return 1; } }
    internal int GetmediaTypeCount() {return DomChildCount(NodeType.Attribute, "", "mediaType");}
    internal int mediaTypeCount { get { return DomChildCount(NodeType.Attribute, "", "mediaType"); } }
    internal bool HasmediaType() {return HasDomChild(NodeType.Attribute, "", "mediaType");}
    internal SchemaString NewmediaType()
    {
      return new SchemaString();
    }
    /// <summary>
    /// Each call reads the DOM again and returns a new SchemaString holding the attribute text.
    /// </summary>
    internal SchemaString GetmediaTypeAt(int index)
    {
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mediaType", index)));
    }
    internal XmlNode GetStartingmediaTypeCursor()
    {
      return GetDomFirstChild(NodeType.Attribute, "", "mediaType");
    }
    internal XmlNode GetAdvancedmediaTypeCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode);
    }
    /// <summary>
    /// A null cursor raises XmlException Out of range instead of returning an empty value.
    /// </summary>
    internal SchemaString GetmediaTypeValueAtCursor(XmlNode curNode)
    {
      if ( curNode == null )
        throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    internal SchemaString GetmediaType()
    {
      return GetmediaTypeAt(0);
    }
    internal SchemaString mediaType
    {
      get { return GetmediaTypeAt(0); }
    }
    internal void RemovemediaTypeAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "mediaType", index);
    }
    internal void RemovemediaType()
    {
      RemovemediaTypeAt(0);
    }
    /// <summary>
    /// Skipped when newValue.IsNull() is true, so an empty SchemaString from NewmediaType is not
    /// written unless it has been given a value.
    /// </summary>
    internal void AddmediaType(SchemaString newValue)
    {
      if ( !newValue.IsNull() )
        AppendDomChild(NodeType.Attribute, "", "mediaType", newValue.ToString());
    }
    internal void InsertmediaTypeAt(SchemaString newValue, int index)
    {
      if ( !newValue.IsNull() )
        InsertDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
    }
    internal void ReplacemediaTypeAt(SchemaString newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString());
    }
    /// <summary>
    /// The language members use the same pattern and SchemaString type as mediaType, with the same
    /// 0 to 1 range.
    /// </summary>
    internal static int GetlanguageMinCount() {return 0;}
    internal static int languageMinCount { get { return 0; } }
    internal static int GetlanguageMaxCount() {return 1;}
    internal static int languageMaxCount { get { return 1; } }
    internal int GetlanguageCount() {return DomChildCount(NodeType.Attribute, "", "language");}
    internal int languageCount { get { return DomChildCount(NodeType.Attribute, "", "language"); } }
    internal bool Haslanguage() {return HasDomChild(NodeType.Attribute, "", "language");}
    internal SchemaString Newlanguage()
    {
      return new SchemaString();
    }
    internal SchemaString GetlanguageAt(int index)
    {
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
    }
    internal XmlNode GetStartinglanguageCursor()
    {
      return GetDomFirstChild(NodeType.Attribute, "", "language");
    }
    internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
    }
    /// <summary>
    /// Throws XmlException Out of range when curNode is null, for example after
    /// GetAdvancedlanguageCursor has run past the last match.
    /// </summary>
    internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
    {
      if ( curNode == null )
        throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    internal SchemaString Getlanguage()
    {
      return GetlanguageAt(0);
    }
    internal SchemaString language
    {
      get { return GetlanguageAt(0); }
    }
    internal void RemovelanguageAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "language", index);
    }
    internal void Removelanguage()
    {
      RemovelanguageAt(0);
    }
    internal void Addlanguage(SchemaString newValue)
    {
      if ( !newValue.IsNull() )
        AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
    }
    internal void InsertlanguageAt(SchemaString newValue, int index)
    {
      if ( !newValue.IsNull() )
        InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
    }
    /// <summary>
    /// Writes without the IsNull guard that Addlanguage and InsertlanguageAt apply.
    /// </summary>
    internal void ReplacelanguageAt(SchemaString newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
    }
    /// <summary>
    /// The compression members follow the same pattern with values wrapped as CompressionAlgorithm;
    /// the attribute is optional and single.
    /// </summary>
    internal static int GetcompressionMinCount() {return 0;}
    internal static int compressionMinCount { get { return 0; } }
    internal static int GetcompressionMaxCount() {return 1;}
    internal static int compressionMaxCount { get { return 1; } }
    internal int GetcompressionCount() {return DomChildCount(NodeType.Attribute, "", "compression");}
    internal int compressionCount { get { return DomChildCount(NodeType.Attribute, "", "compression"); } }
    internal bool Hascompression() {return HasDomChild(NodeType.Attribute, "", "compression");}
    internal CompressionAlgorithm Newcompression()
    {
      return new CompressionAlgorithm();
    }
    /// <summary>
    /// The stored string is handed to the CompressionAlgorithm constructor as is; this method does
    /// no checking of it.
    /// </summary>
    internal CompressionAlgorithm GetcompressionAt(int index)
    {
      return new CompressionAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "compression", index)));
    }
    internal XmlNode GetStartingcompressionCursor()
    {
      return GetDomFirstChild(NodeType.Attribute, "", "compression");
    }
    internal XmlNode GetAdvancedcompressionCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Attribute, "", "compression", curNode);
    }
    internal CompressionAlgorithm GetcompressionValueAtCursor(XmlNode curNode)
    {
      if ( curNode == null )
        throw new System.Xml.XmlException("Out of range");
      return new CompressionAlgorithm(curNode.Value);
    }
    internal CompressionAlgorithm Getcompression()
    {
      return GetcompressionAt(0);
    }
    internal CompressionAlgorithm compression
    {
      get { return GetcompressionAt(0); }
    }
    internal void RemovecompressionAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "compression", index);
    }
    internal void Removecompression()
    {
      RemovecompressionAt(0);
    }
    /// <summary>
    /// Only values whose IsNull is false are appended.
    /// </summary>
    internal void Addcompression(CompressionAlgorithm newValue)
    {
      if ( !newValue.IsNull() )
        AppendDomChild(NodeType.Attribute, "", "compression", newValue.ToString());
    }
    internal void InsertcompressionAt(CompressionAlgorithm newValue, int index)
    {
      if ( !newValue.IsNull() )
        InsertDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
    }
    internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString());
    }
    /// <summary>
    /// The integrityCheck members follow the same pattern with values wrapped as
    /// SchemaBase64Binary, so the attribute text is passed to that type's constructor on every
    /// read.
    /// </summary>
    internal static int GetintegrityCheckMinCount() {return 0;}
    internal static int integrityCheckMinCount { get { return 0; } }
    internal static int GetintegrityCheckMaxCount() {return 1;}
    internal static int integrityCheckMaxCount { get { return 1; } }
    internal int GetintegrityCheckCount() {return DomChildCount(NodeType.Attribute, "", "integrityCheck");}
    internal int integrityCheckCount { get { return DomChildCount(NodeType.Attribute, "", "integrityCheck"); } }
    internal bool HasintegrityCheck() {return HasDomChild(NodeType.Attribute, "", "integrityCheck");}
    internal SchemaBase64Binary NewintegrityCheck()
    {
      return new SchemaBase64Binary();
    }
    /// <summary>
    /// Each call reads the attribute again and builds a new SchemaBase64Binary from its text; the
    /// result is not cached.
    /// </summary>
    internal SchemaBase64Binary GetintegrityCheckAt(int index)
    {
      return new SchemaBase64Binary(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheck", index)));
    }
    internal XmlNode GetStartingintegrityCheckCursor()
    {
      return GetDomFirstChild(NodeType.Attribute, "", "integrityCheck");
    }
    internal XmlNode GetAdvancedintegrityCheckCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode);
    }
    internal SchemaBase64Binary GetintegrityCheckValueAtCursor(XmlNode curNode)
    {
      if ( curNode == null )
        throw new System.Xml.XmlException("Out of range");
      return new SchemaBase64Binary(curNode.Value);
    }
    internal SchemaBase64Binary GetintegrityCheck()
    {
      return GetintegrityCheckAt(0);
    }
    internal SchemaBase64Binary integrityCheck
    {
      get { return GetintegrityCheckAt(0); }
    }
    internal void RemoveintegrityCheckAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "integrityCheck", index);
    }
    internal void RemoveintegrityCheck()
    {
      RemoveintegrityCheckAt(0);
    }
    /// <summary>
    /// Appends newValue.ToString() as the attribute text, but only when IsNull is false.
    /// </summary>
    internal void AddintegrityCheck(SchemaBase64Binary newValue)
    {
      if ( !newValue.IsNull() )
        AppendDomChild(NodeType.Attribute, "", "integrityCheck", newValue.ToString());
    }
    internal void InsertintegrityCheckAt(SchemaBase64Binary newValue, int index)
    {
      if ( !newValue.IsNull() )
        InsertDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
    }
    internal void ReplaceintegrityCheckAt(SchemaBase64Binary newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString());
    }
    /// <summary>
    /// The integrityCheckAlgorithm members follow the same pattern with values wrapped as
    /// IntegrityCheckAlgorithm; optional and single.
    /// </summary>
    internal static int GetintegrityCheckAlgorithmMinCount() {return 0;}
    internal static int integrityCheckAlgorithmMinCount { get { return 0; } }
    internal static int GetintegrityCheckAlgorithmMaxCount() {return 1;}
    internal static int integrityCheckAlgorithmMaxCount { get { return 1; } }
    internal int GetintegrityCheckAlgorithmCount() {return DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm");}
    internal int integrityCheckAlgorithmCount { get { return DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm"); } }
    internal bool HasintegrityCheckAlgorithm() {return HasDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm");}
    internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm()
    {
      return new IntegrityCheckAlgorithm();
    }
    internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index)
    {
      return new IntegrityCheckAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
    }
    internal XmlNode GetStartingintegrityCheckAlgorithmCursor()
    {
      return GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm");
    }
    internal XmlNode GetAdvancedintegrityCheckAlgorithmCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
    }
    /// <summary>
    /// Same null-cursor rule as the other attributes: XmlException Out of range.
    /// </summary>
    internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(XmlNode curNode)
    {
      if ( curNode == null )
        throw new System.Xml.XmlException("Out of range");
      return new IntegrityCheckAlgorithm(curNode.Value);
    }
    internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm()
    {
      return GetintegrityCheckAlgorithmAt(0);
    }
    internal IntegrityCheckAlgorithm integrityCheckAlgorithm
    {
      get { return GetintegrityCheckAlgorithmAt(0); }
    }
    internal void RemoveintegrityCheckAlgorithmAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index);
    }
    internal void RemoveintegrityCheckAlgorithm()
    {
      RemoveintegrityCheckAlgorithmAt(0);
    }
    internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue)
    {
      if ( !newValue.IsNull() )
        AppendDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString());
    }
    internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
    {
      if ( !newValue.IsNull() )
        InsertDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
    }
    /// <summary>
    /// No IsNull check here, unlike AddintegrityCheckAlgorithm.
    /// </summary>
    internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString());
    }
    /// <summary>
    /// The partType members use the same pattern with SchemaString values and the same 0 to 1
    /// range.
    /// </summary>
    internal static int GetpartTypeMinCount() {return 0;}
    internal static int partTypeMinCount { get { return 0; } }
    internal static int GetpartTypeMaxCount() {return 1;}
    internal static int partTypeMaxCount { get { return 1; } }
    internal int GetpartTypeCount() {return DomChildCount(NodeType.Attribute, "", "partType");}
    internal int partTypeCount { get { return DomChildCount(NodeType.Attribute, "", "partType"); } }
    internal bool HaspartType() {return HasDomChild(NodeType.Attribute, "", "partType");}
    internal SchemaString NewpartType()
    {
      return new SchemaString();
    }
    internal SchemaString GetpartTypeAt(int index)
    {
      return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "partType", index)));
    }
    internal XmlNode GetStartingpartTypeCursor()
    {
      return GetDomFirstChild(NodeType.Attribute, "", "partType");
    }
    internal XmlNode GetAdvancedpartTypeCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Attribute, "", "partType", curNode);
    }
    internal SchemaString GetpartTypeValueAtCursor(XmlNode curNode)
    {
      if ( curNode == null )
        throw new System.Xml.XmlException("Out of range");
      return new SchemaString(curNode.Value);
    }
    internal SchemaString GetpartType()
    {
      return GetpartTypeAt(0);
    }
    internal SchemaString partType
    {
      get { return GetpartTypeAt(0); }
    }
    internal void RemovepartTypeAt(int index)
    {
      RemoveDomChildAt(NodeType.Attribute, "", "partType", index);
    }
    internal void RemovepartType()
    {
      RemovepartTypeAt(0);
    }
    /// <summary>
    /// Skips values whose IsNull is true.
    /// </summary>
    internal void AddpartType(SchemaString newValue)
    {
      if ( !newValue.IsNull() )
        AppendDomChild(NodeType.Attribute, "", "partType", newValue.ToString());
    }
    internal void InsertpartTypeAt(SchemaString newValue, int index)
    {
      if ( !newValue.IsNull() )
        InsertDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
    }
    /// <summary>
    /// Overwrites the partType attribute at the given position with newValue.ToString(), with no
    /// IsNull check.
    /// </summary>
    internal void ReplacepartTypeAt(SchemaString newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Attribute, "", "partType", index, newValue.ToString());
    }
    /// <summary>
    /// Appends a text child under the element with empty namespace and name. Unlike the attribute
    /// adders, there is no IsNull check, so the value's ToString result is always written.
    /// </summary>
    internal void AddTextNode(SchemaString newValue)
    {
      AppendDomChild(NodeType.Text, "", "", newValue.ToString());
    }
    /// <summary>
    /// Appends a processing instruction child whose name comes from name.ToString() and whose
    /// content comes from newValue.ToString(); a null reference in either argument throws.
    /// </summary>
    internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
    {
      AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
    }
    /// <summary>
    /// Appends a CDATA child holding newValue.ToString(), with no IsNull check.
    /// </summary>
    internal void AddCDataNode(SchemaString newValue)
    {
      AppendDomChild(NodeType.CData, "", "", newValue.ToString());
    }
    /// <summary>
    /// Appends a comment child holding newValue.ToString(), again with no IsNull check.
    /// </summary>
    internal void AddComment(SchemaString newValue)
    {
      AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
    }

    /// <summary>
    /// Gives each collection field its back-reference to this node. Until this runs, a collection's
    /// parent is null and the first MoveNext on its enumerator throws NullReferenceException when
    /// it reads the count.
    /// </summary>
    private void SetCollectionParents() 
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

    /// <summary>
    /// One collection per attribute, created by field initializers and tied to this node by
    /// SetCollectionParents. They hold no values themselves; each enumeration reads the DOM through
    /// the parent.
    /// </summary>
    internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
    internal representationCollection Myrepresentations = new representationCollection();
    internal mediaTypeCollection MymediaTypes = new mediaTypeCollection();
    internal languageCollection Mylanguages = new languageCollection();
    internal compressionCollection Mycompressions = new compressionCollection();
    internal integrityCheckCollection MyintegrityChecks = new integrityCheckCollection();
    internal integrityCheckAlgorithmCollection MyintegrityCheckAlgorithms = new integrityCheckAlgorithmCollection();
    internal partTypeCollection MypartTypes = new partTypeCollection();

    /// <summary>
    /// Enumerable view of the nullFlavor attributes. Parent can only be set, not read, and is the
    /// only state the collection holds.
    /// </summary>
    internal class nullFlavorCollection : IEnumerable
    {
      private adxp_state parent;
      internal adxp_state Parent { set { parent = value; } }
      /// <summary>
      /// Returns a new enumerator on each call, so separate foreach loops do not share a position.
      /// </summary>
      internal nullFlavorEnumerator GetEnumerator() {return new nullFlavorEnumerator(parent);}
      IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>
    /// Walks the nullFlavor attributes by index, asking the parent for the count and the value at
    /// each step.
    /// </summary>
    internal class nullFlavorEnumerator : IEnumerator
    {
      private int nIndex;
      private adxp_state parent;
      /// <summary>
      /// nIndex starts at -1 so that the first MoveNext moves it to 0, the first valid position.
      /// </summary>
      internal nullFlavorEnumerator(adxp_state par) {parent = par; nIndex = -1;}
      public void Reset() {nIndex = -1;}
      /// <summary>
      /// Increments first, then compares against the live count. With one nullFlavor attribute, the
      /// first call moves to 0 and returns true because 0 &lt; 1, and the second call moves to 1
      /// and returns false. Because the count is read again on every call, removing attributes
      /// during iteration shortens the walk.
      /// </summary>
      public bool MoveNext() {nIndex++; return (nIndex < parent.nullFlavorCount);}
      /// <summary>
      /// Reads the DOM through GetnullFlavorAt on every access, so each read returns a new
      /// NullFlavor and shows any change made since MoveNext.
      /// </summary>
      internal NullFlavor Current { get { return parent.GetnullFlavorAt(nIndex); } }
      Object IEnumerator.Current { get { return Current; } }
    }

    /// <summary>
    /// Same shape as nullFlavorCollection, yielding BinaryDataEncoding values through
    /// representationEnumerator.
    /// </summary>
    internal class representationCollection : IEnumerable
    {
      private adxp_state parent;
      internal adxp_state Parent { set { parent = value; } }
      internal representationEnumerator GetEnumerator() {return new representationEnumerator(parent);}
      IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    internal class representationEnumerator : IEnumerator
    {
      private int nIndex;
      private adxp_state parent;
      internal representationEnumerator(adxp_state par) {parent = par; nIndex = -1;}
      public void Reset() {nIndex = -1;}
      /// <summary>
      /// Stops once nIndex reaches the live representationCount.
      /// </summary>
      public bool MoveNext() {nIndex++; return (nIndex < parent.representationCount);}
      internal BinaryDataEncoding Current { get { return parent.GetrepresentationAt(nIndex); } }
      Object IEnumerator.Current { get { return Current; } }
    }

    /// <summary>
    /// Same shape as the other collections, for mediaType.
    /// </summary>
    internal class mediaTypeCollection : IEnumerable
    {
      private adxp_state parent;
      internal adxp_state Parent { set { parent = value; } }
      internal mediaTypeEnumerator GetEnumerator() {return new mediaTypeEnumerator(parent);}
      IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    internal class mediaTypeEnumerator : IEnumerator
    {
      private int nIndex;
      private adxp_state parent;
      internal mediaTypeEnumerator(adxp_state par) {parent = par; nIndex = -1;}
      public void Reset() {nIndex = -1;}
      /// <summary>
      /// Stops once nIndex reaches the live mediaTypeCount.
      /// </summary>
      public bool MoveNext() {nIndex++; return (nIndex < parent.mediaTypeCount);}
      internal SchemaString Current { get { return parent.GetmediaTypeAt(nIndex); } }
      Object IEnumerator.Current { get { return Current; } }
    }

    /// <summary>
    /// Same shape as the other collections, for language.
    /// </summary>
    internal class languageCollection : IEnumerable
    {
      private adxp_state parent;
      internal adxp_state Parent { set { parent = value; } }
      internal languageEnumerator GetEnumerator() {return new languageEnumerator(parent);}
      IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    internal class languageEnumerator : IEnumerator
    {
      private int nIndex;
      private adxp_state parent;
      internal languageEnumerator(adxp_state par) {parent = par; nIndex = -1;}
      public void Reset() {nIndex = -1;}
      /// <summary>
      /// Stops once nIndex reaches the live languageCount.
      /// </summary>
      public bool MoveNext() {nIndex++; return (nIndex < parent.languageCount);}
      internal SchemaString Current { get { return parent.GetlanguageAt(nIndex); } }
      Object IEnumerator.Current { get { return Current; } }
    }

    /// <summary>
    /// Same shape as the other collections, yielding CompressionAlgorithm values.
    /// </summary>
    internal class compressionCollection : IEnumerable
    {
      private adxp_state parent;
      internal adxp_state Parent { set { parent = value; } }
      internal compressionEnumerator GetEnumerator() {return new compressionEnumerator(parent);}
      IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    internal class compressionEnumerator : IEnumerator
    {
      private int nIndex;
      private adxp_state parent;
      internal compressionEnumerator(adxp_state par) {parent = par; nIndex = -1;}
      public void Reset() {nIndex = -1;}
      /// <summary>
      /// Stops once nIndex reaches the live compressionCount.
      /// </summary>
      public bool MoveNext() {nIndex++; return (nIndex < parent.compressionCount);}
      internal CompressionAlgorithm Current { get { return parent.GetcompressionAt(nIndex); } }
      Object IEnumerator.Current { get { return Current; } }
    }

    /// <summary>
    /// Same shape as the other collections, yielding SchemaBase64Binary values.
    /// </summary>
    internal class integrityCheckCollection : IEnumerable
    {
      private adxp_state parent;
      internal adxp_state Parent { set { parent = value; } }
      internal integrityCheckEnumerator GetEnumerator() {return new integrityCheckEnumerator(parent);}
      IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    internal class integrityCheckEnumerator : IEnumerator
    {
      private int nIndex;
      private adxp_state parent;
      internal integrityCheckEnumerator(adxp_state par) {parent = par; nIndex = -1;}
      public void Reset() {nIndex = -1;}
      /// <summary>
      /// Stops once nIndex reaches the live integrityCheckCount.
      /// </summary>
      public bool MoveNext() {nIndex++; return (nIndex < parent.integrityCheckCount);}
      internal SchemaBase64Binary Current { get { return parent.GetintegrityCheckAt(nIndex); } }
      Object IEnumerator.Current { get { return Current; } }
    }

    /// <summary>
    /// Same shape as the other collections, yielding IntegrityCheckAlgorithm values.
    /// </summary>
    internal class integrityCheckAlgorithmCollection : IEnumerable
    {
      private adxp_state parent;
      internal adxp_state Parent { set { parent = value; } }
      internal integrityCheckAlgorithmEnumerator GetEnumerator() {return new integrityCheckAlgorithmEnumerator(parent);}
      IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    internal class integrityCheckAlgorithmEnumerator : IEnumerator
    {
      private int nIndex;
      private adxp_state parent;
      internal integrityCheckAlgorithmEnumerator(adxp_state par) {parent = par; nIndex = -1;}
      public void Reset() {nIndex = -1;}
      /// <summary>
      /// Stops once nIndex reaches the live integrityCheckAlgorithmCount.
      /// </summary>
      public bool MoveNext() {nIndex++; return (nIndex < parent.integrityCheckAlgorithmCount);}
      internal IntegrityCheckAlgorithm Current { get { return parent.GetintegrityCheckAlgorithmAt(nIndex); } }
      Object IEnumerator.Current { get { return Current; } }
    }

    /// <summary>
    /// Same shape as the other collections, for partType.
    /// </summary>
    internal class partTypeCollection : IEnumerable
    {
      private adxp_state parent;
      internal adxp_state Parent { set { parent = value; } }
      internal partTypeEnumerator GetEnumerator() {return new partTypeEnumerator(parent);}
      IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    internal class partTypeEnumerator : IEnumerator
    {
      private int nIndex;
      private adxp_state parent;
      internal partTypeEnumerator(adxp_state par) {parent = par; nIndex = -1;}
      public void Reset() {nIndex = -1;}
      /// <summary>
      /// Stops once nIndex reaches the live partTypeCount; with no partType attribute, the first
      /// call already returns false.
      /// </summary>
      public bool MoveNext() {nIndex++; return (nIndex < parent.partTypeCount);}
      internal SchemaString Current { get { return parent.GetpartTypeAt(nIndex); } }
      Object IEnumerator.Current { get { return Current; } }
    }
  }
}
