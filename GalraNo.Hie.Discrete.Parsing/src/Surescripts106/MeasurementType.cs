/*
 * Wraps an XML element in the messaging namespace and exposes six kinds of child element:
 * Dimension, Value (through the Value2 members), ObservationDate, MeasurementDataQualifier,
 * MeasurementSourceCode and MeasurementUnitCode. Each kind is read and written directly against
 * the underlying DOM through the inherited Node helpers. For five of the kinds, reads build a
 * fresh value object from the child's text and writes turn a value into text with ToString.
 * ObservationDate is instead wrapped as a DateType over the child element node itself. Each kind
 * also has a nested collection and enumerator pair, which every constructor links back to this
 * instance; the enumerators recount the DOM on each step, so nothing here is cached.
 */
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
  internal class MeasurementType: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
    /// <summary>
    /// Exposes the Dimension children to foreach-style iteration. It stores nothing but the owning
    /// MeasurementType; each call to GetEnumerator starts a new pass over the owner's current DOM
    /// children.
    /// </summary>
    internal class DimensionCollection : System.Collections.IEnumerable {
      /// <summary>
      /// Owner whose Dimension children are enumerated; it stays null until SetCollectionParents
      /// runs in a MeasurementType constructor.
      /// </summary>
      MeasurementType parent;

      /// <summary>
      /// Write-only; SetCollectionParents is its only caller here.
      /// </summary>
      internal MeasurementType Parent {
        set { parent = value; }
      }

      /// <summary>
      /// The untyped interface call forwards to the typed GetEnumerator below, so both paths yield
      /// the same DimensionEnumerator.
      /// </summary>
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return(GetEnumerator());
      }

      internal MeasurementType.DimensionEnumerator GetEnumerator() {
        return(new MeasurementType.DimensionEnumerator(parent));
      }
    }

    /// <summary>
    /// Index-based cursor over the owner's Dimension children. It holds no snapshot, so children
    /// added or removed during a pass change what later steps see.
    /// </summary>
    internal class DimensionEnumerator : System.Collections.IEnumerator {
      private readonly MeasurementType parent;
      /// <summary>
      /// Starts at -1, so the first MoveNext lands on index 0.
      /// </summary>
      int nIndex;

      internal DimensionEnumerator(MeasurementType par) {
        parent = par; 
        nIndex = -1;
      }

      /// <summary>
      /// Builds a new DimensionType on every access by calling GetDimensionAt. Reading it before
      /// the first MoveNext passes -1 to the owner.
      /// </summary>
      internal DimensionType Current {
        get { return(parent.GetDimensionAt(nIndex)); }
      }

      /// <summary>
      /// Rewinds to before the first element, so the next MoveNext reads index 0 again.
      /// </summary>
      public void Reset() {
        nIndex = -1;
      }

      /// <summary>
      /// Advances first and then compares with a count freshly read from the DOM. With one
      /// Dimension child: -1→0, 0&lt;1 is true; the next call goes 0→1, 1&lt;1 is false and the
      /// pass ends.
      /// </summary>
      public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.DimensionCount);
      }

      object System.Collections.IEnumerator.Current {
        get { return (Current); }
      }
    }

    internal class Value2Collection : System.Collections.IEnumerable {
      MeasurementType parent;

      internal MeasurementType Parent {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return(GetEnumerator());
      }

      internal MeasurementType.Value2Enumerator GetEnumerator() {
        return(new MeasurementType.Value2Enumerator(parent));
      }
    }

    /// <summary>
    /// Same pattern as DimensionEnumerator, but its count and items come from the children whose
    /// element name is "Value".
    /// </summary>
    internal class Value2Enumerator : System.Collections.IEnumerator {
      private readonly MeasurementType parent;
      int nIndex;

      internal Value2Enumerator(MeasurementType par) {
        parent = par; 
        nIndex = -1;
      }

      /// <summary>
      /// The item type n__18M is used as it stands; each access constructs a new one through
      /// GetValue2At.
      /// </summary>
      internal n__18M Current {
        get { return(parent.GetValue2At(nIndex)); }
      }

      public void Reset() {
        nIndex = -1;
      }

      public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.Value2Count);
      }

      object System.Collections.IEnumerator.Current {
        get { return (Current); }
      }
    }

    internal class ObservationDateCollection : System.Collections.IEnumerable {
      MeasurementType parent;

      internal MeasurementType Parent {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return(GetEnumerator());
      }

      internal MeasurementType.ObservationDateEnumerator GetEnumerator() {
        return(new MeasurementType.ObservationDateEnumerator(parent));
      }
    }

    internal class ObservationDateEnumerator : System.Collections.IEnumerator {
      private readonly MeasurementType parent;
      int nIndex;

      internal ObservationDateEnumerator(MeasurementType par) {
        parent = par; 
        nIndex = -1;
      }

      /// <summary>
      /// Unlike the text-based kinds, this yields a DateType bound to the child element node
      /// itself.
      /// </summary>
      internal DateType Current {
        get { return(parent.GetObservationDateAt(nIndex)); }
      }

      public void Reset() {
        nIndex = -1;
      }

      public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.ObservationDateCount);
      }

      object System.Collections.IEnumerator.Current {
        get { return (Current); }
      }
    }

    internal class MeasurementDataQualifierCollection : System.Collections.IEnumerable {
      MeasurementType parent;

      internal MeasurementType Parent {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return(GetEnumerator());
      }

      internal MeasurementType.MeasurementDataQualifierEnumerator GetEnumerator() {
        return(new MeasurementType.MeasurementDataQualifierEnumerator(parent));
      }
    }

    internal class MeasurementDataQualifierEnumerator : System.Collections.IEnumerator {
      private readonly MeasurementType parent;
      int nIndex;

      internal MeasurementDataQualifierEnumerator(MeasurementType par) {
        parent = par; 
        nIndex = -1;
      }

      internal MeasurementDataQualifierType Current {
        get { return(parent.GetMeasurementDataQualifierAt(nIndex)); }
      }

      public void Reset() {
        nIndex = -1;
      }

      /// <summary>
      /// The bound is MeasurementDataQualifierCount, read again on every step.
      /// </summary>
      public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.MeasurementDataQualifierCount);
      }

      object System.Collections.IEnumerator.Current {
        get { return (Current); }
      }
    }

    internal class MeasurementSourceCodeCollection : System.Collections.IEnumerable {
      MeasurementType parent;

      internal MeasurementType Parent {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return(GetEnumerator());
      }

      internal MeasurementType.MeasurementSourceCodeEnumerator GetEnumerator() {
        return(new MeasurementType.MeasurementSourceCodeEnumerator(parent));
      }
    }

    internal class MeasurementSourceCodeEnumerator : System.Collections.IEnumerator {
      private readonly MeasurementType parent;
      int nIndex;

      internal MeasurementSourceCodeEnumerator(MeasurementType par) {
        parent = par; 
        nIndex = -1;
      }

      /// <summary>
      /// Each access builds a SourceCodeList from the child's text through
      /// GetMeasurementSourceCodeAt.
      /// </summary>
      internal SourceCodeList Current {
        get { return(parent.GetMeasurementSourceCodeAt(nIndex)); }
      }

      public void Reset() {
        nIndex = -1;
      }

      public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.MeasurementSourceCodeCount);
      }

      object System.Collections.IEnumerator.Current {
        get { return (Current); }
      }
    }

    internal class MeasurementUnitCodeCollection : System.Collections.IEnumerable {
      MeasurementType parent;

      internal MeasurementType Parent {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return(GetEnumerator());
      }

      internal MeasurementType.MeasurementUnitCodeEnumerator GetEnumerator() {
        return(new MeasurementType.MeasurementUnitCodeEnumerator(parent));
      }
    }

    internal class MeasurementUnitCodeEnumerator : System.Collections.IEnumerator {
      private readonly MeasurementType parent;
      int nIndex;

      internal MeasurementUnitCodeEnumerator(MeasurementType par) {
        parent = par; 
        nIndex = -1;
      }

      /// <summary>
      /// Each access builds a new an__15 through GetMeasurementUnitCodeAt.
      /// </summary>
      internal an__15 Current {
        get { return(parent.GetMeasurementUnitCodeAt(nIndex)); }
      }

      public void Reset() {
        nIndex = -1;
      }

      public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.MeasurementUnitCodeCount);
      }

      object System.Collections.IEnumerator.Current {
        get { return (Current); }
      }
    }

    /// <summary>
    /// Field initializers run before any constructor body, so these collections already exist when
    /// SetCollectionParents assigns their owner.
    /// </summary>
    internal DimensionCollection MyDimensions = new DimensionCollection();
    internal Value2Collection MyValue2s = new Value2Collection();
    internal ObservationDateCollection MyObservationDates = new ObservationDateCollection();
    internal MeasurementDataQualifierCollection MyMeasurementDataQualifiers = new MeasurementDataQualifierCollection();
    internal MeasurementSourceCodeCollection MyMeasurementSourceCodes = new MeasurementSourceCodeCollection();
    internal MeasurementUnitCodeCollection MyMeasurementUnitCodes = new MeasurementUnitCodeCollection();
  
    /// <summary>
    /// All four constructors pass their argument to the Node base and then link the six collections
    /// to this instance; a constructor added later must do the same, or its enumerators get a null
    /// owner.
    /// </summary>
    internal MeasurementType(XmlDocument doc): base(doc) {SetCollectionParents();}
    internal MeasurementType(XmlNode node): base(node) {SetCollectionParents();}
    internal MeasurementType(Node node): base(node) {SetCollectionParents();}
    internal MeasurementType(Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name) {SetCollectionParents();}
    /// <summary>
    /// Walks each of the six child kinds in the messaging namespace and hands every matching
    /// element to InternalAdjustPrefix. The loops use the first/next child helpers, so only direct
    /// children with the exact local name are visited.
    /// </summary>
    internal override void AdjustPrefix() {
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension", curNode)) {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode)) {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate", curNode)) {
        InternalAdjustPrefix(curNode, true);
        // ObservationDate is the only kind with structure of its own, so its DateType wrapper is
        // asked to adjust its descendants too; the other kinds are treated as text-only children.
        new DateType(curNode).AdjustPrefix();
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier", curNode)) {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode", curNode)) {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode", curNode)) {
        InternalAdjustPrefix(curNode, true);
      }
    }

    /// <summary>
    /// Marks the element with an xsi:type of MeasurementType by setting the attribute "type" in the
    /// XML Schema instance namespace.
    /// </summary>
    internal void SetXsiType() {
      // The cast requires the wrapped node to be an element; any other node kind throws
      // InvalidCastException here.
      XmlElement domElement = (XmlElement)domNode;
      domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MeasurementType");
    }

    /// <summary>
    /// Gives every nested collection a back-reference to this instance; without it each
    /// enumerator's count and item calls would have no owner to query.
    /// </summary>
    private void SetCollectionParents() {
    MyDimensions.Parent = this;
    MyValue2s.Parent = this;
    MyObservationDates.Parent = this;
    MyMeasurementDataQualifiers.Parent = this;
    MyMeasurementSourceCodes.Parent = this;
    MyMeasurementUnitCodes.Parent = this;
    }
  
    /// <summary>
    /// Allowed occurrence bounds are reported as constants, each both as a property and as a Get
    /// method returning the same literal. Nothing in this class reads them, so callers that need
    /// the limit must compare against DimensionCount themselves.
    /// </summary>
    internal static int DimensionMinCount => 1;

    internal static int DimensionMaxCount => 1;

    /// <summary>
    /// Counted from the DOM on every call, so the result always matches the current tree.
    /// </summary>
    internal int DimensionCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension");

    /// <summary>
    /// Shorthand for index 0, which is also what GetDimension returns.
    /// </summary>
    internal DimensionType Dimension => GetDimensionAt(0);

    internal static int GetDimensionMinCount() {
      return(1);
    }
  
    internal static int GetDimensionMaxCount() {
      return(1);
    }
  
    internal int GetDimensionCount() {
      return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension"));
    }
  
    internal bool HasDimension() {
      return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension"));
    }
  
    /// <summary>
    /// Returns a standalone value that is not attached to the tree; it appears in the XML only
    /// after being passed to AddDimension, InsertDimensionAt or ReplaceDimensionAt.
    /// </summary>
    internal DimensionType NewDimension() {
      return(new DimensionType());
    }
  
    /// <summary>
    /// Finds the index-th Dimension child, takes its node value and builds a new DimensionType from
    /// that text. Changing the returned object does not update the XML.
    /// </summary>
    internal DimensionType GetDimensionAt(int index) {
      return(new DimensionType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension", index))));
    }

    /// <summary>
    /// Cursor-style walk: start here and call GetAdvancedDimensionCursor with the previous node
    /// until it returns null, which avoids repeating an index lookup for each item.
    /// </summary>
    internal XmlNode GetStartingDimensionCursor() {
      return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension"));
    }

    internal XmlNode GetAdvancedDimensionCursor(XmlNode curNode) {
      return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension", curNode));
    }

    /// <summary>
    /// A null cursor, as returned when the walk runs past the last child, is turned into an
    /// XmlException("Out of range").
    /// </summary>
    internal DimensionType GetDimensionValueAtCursor(XmlNode curNode) {
      if (curNode == null) throw new XmlException("Out of range");
        // Reads InnerText from the cursor node directly, whereas GetDimensionAt goes through
        // GetDomNodeValue.
        return(new DimensionType(curNode.InnerText));
    }
  
    internal DimensionType GetDimension() {
      return(GetDimensionAt(0));
    }
  
    /// <summary>
    /// Removes by position among Dimension children only; siblings of other kinds do not shift the
    /// index.
    /// </summary>
    internal void RemoveDimensionAt(int index) {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension", index);
    }
  
    /// <summary>
    /// Removes the first Dimension child.
    /// </summary>
    internal void RemoveDimension() {
      RemoveDimensionAt(0);
    }
  
    /// <summary>
    /// A value whose IsNull is true is not written; the method returns null instead of a node, so
    /// callers can tell that nothing was appended.
    /// </summary>
    internal XmlNode AddDimension(DimensionType newValue) {
      if (!newValue.IsNull()) {
        return(AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension", newValue.ToString()));
      } else {
        return(null);
      }
    }
  
    /// <summary>
    /// Unlike AddDimension, a null value is skipped without any signal to the caller.
    /// </summary>
    internal void InsertDimensionAt(DimensionType newValue, int index) {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension", index, newValue.ToString());
      }
    }
  
    /// <summary>
    /// No IsNull check here: the value's ToString result is written into the existing child
    /// whatever it holds.
    /// </summary>
    internal void ReplaceDimensionAt(DimensionType newValue, int index) {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Dimension", index, newValue.ToString());
    }
  
    // 18 value2 Nodess
    internal static int Value2MinCount => 1;

    internal static int Value2MaxCount => 1;

    /// <summary>
    /// The Value2 members map to child elements whose local name is "Value", not "Value2".
    /// </summary>
    internal int Value2Count => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");

    internal n__18M Value2 => GetValue2At(0);

    internal static int GetValue2MinCount() {
      return(1);
    }
  
    internal static int GetValue2MaxCount() {
      return(1);
    }
  
    internal int GetValue2Count() {
      return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value"));
    }
  
    internal bool HasValue2() {
      return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"));
    }
  
    internal n__18M NewValue2() {
      return(new n__18M());
    }
  
    /// <summary>
    /// Reads the index-th "Value" child's node value and wraps it in a new n__18M; the object is a
    /// copy, not a live view.
    /// </summary>
    internal n__18M GetValue2At(int index) {
      return(new n__18M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index))));
    }

    internal XmlNode GetStartingValue2Cursor() {
      return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value"));
    }

    internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode) {
      return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode));
    }

    /// <summary>
    /// Null cursor throws XmlException; otherwise the node's InnerText becomes the n__18M.
    /// </summary>
    internal n__18M GetValue2ValueAtCursor(XmlNode curNode) {
      if (curNode == null) throw new XmlException("Out of range");
        return(new n__18M(curNode.InnerText));
    }
  
    internal n__18M GetValue2() {
      return(GetValue2At(0));
    }
  
    internal void RemoveValue2At(int index) {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index);
    }
  
    internal void RemoveValue2() {
      RemoveValue2At(0);
    }
  
    /// <summary>
    /// Skips values whose IsNull is true and returns null in that case; otherwise returns the
    /// appended "Value" node.
    /// </summary>
    internal XmlNode AddValue2(n__18M newValue) {
      if (!newValue.IsNull()) {
        return(AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString()));
      } else {
        return(null);
      }
    }
  
    /// <summary>
    /// A null value is skipped without notice.
    /// </summary>
    internal void InsertValue2At(n__18M newValue, int index) {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
      }
    }
  
    /// <summary>
    /// Writes newValue.ToString() into the index-th "Value" child with no IsNull check.
    /// </summary>
    internal void ReplaceValue2At(n__18M newValue, int index) {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
    }
  
    // Date Node ObservationDate
    internal static int ObservationDateMinCount => 0;

    internal static int ObservationDateMaxCount => 1;

    internal int ObservationDateCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate");

    internal DateType ObservationDate => GetObservationDateAt(0);

    internal static int GetObservationDateMinCount() {
      return(0);
    }
  
    internal static int GetObservationDateMaxCount() {
      return(1);
    }
  
    internal int GetObservationDateCount() {
      return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate"));
    }
  
    internal bool HasObservationDate() {
      return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate"));
    }
  
    /// <summary>
    /// Creates an ObservationDate element in this node's owner document and messaging namespace,
    /// but leaves it detached; it joins the tree only through AddObservationDate,
    /// InsertObservationDateAt or ReplaceObservationDateAt.
    /// </summary>
    internal DateType NewObservationDate() {
      return(new DateType((XmlNode)domNode.OwnerDocument.CreateElement("ObservationDate", "http://www.surescripts.com/messaging")));
    }
  
    /// <summary>
    /// Wraps the child element node itself rather than its text, so changes made through the
    /// returned DateType act on the live XML.
    /// </summary>
    internal DateType GetObservationDateAt(int index) {
      return(new DateType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate", index)));
    }

    internal XmlNode GetStartingObservationDateCursor() {
      return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate"));
    }

    internal XmlNode GetAdvancedObservationDateCursor(XmlNode curNode) {
      return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate", curNode));
    }

    /// <summary>
    /// Same null-cursor rule as the other kinds, but the DateType is bound to the node, not built
    /// from InnerText.
    /// </summary>
    internal DateType GetObservationDateValueAtCursor(XmlNode curNode) {
      if (curNode == null) throw new XmlException("Out of range");
        return(new DateType(curNode));
    }
  
    internal DateType GetObservationDate() {
      return(GetObservationDateAt(0));
    }
  
    internal void RemoveObservationDateAt(int index) {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ObservationDate", index);
    }
  
    internal void RemoveObservationDate() {
      RemoveObservationDateAt(0);
    }
  
    /// <summary>
    /// Passes the whole DateType to AppendDomElement instead of a string, and has no IsNull guard,
    /// unlike the text-based Add methods.
    /// </summary>
    internal XmlNode AddObservationDate(DateType newValue) {
      return AppendDomElement("http://www.surescripts.com/messaging", "ObservationDate", newValue);
    }
  
    /// <summary>
    /// Element-based insert: the DateType itself is placed at the given position among
    /// ObservationDate children.
    /// </summary>
    internal void InsertObservationDateAt(DateType newValue, int index) {
      InsertDomElementAt("http://www.surescripts.com/messaging", "ObservationDate", index, newValue);
    }
  
    /// <summary>
    /// Swaps the index-th ObservationDate element for the given DateType through the element-based
    /// helper.
    /// </summary>
    internal void ReplaceObservationDateAt(DateType newValue, int index) {
      ReplaceDomElementAt("http://www.surescripts.com/messaging", "ObservationDate", index, newValue);
    }
  
    // MeasurementDataQualifier Nodess
    internal static int MeasurementDataQualifierMinCount => 0;

    internal static int MeasurementDataQualifierMaxCount => 1;

    internal int MeasurementDataQualifierCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier");

    internal MeasurementDataQualifierType MeasurementDataQualifier => GetMeasurementDataQualifierAt(0);

    internal static int GetMeasurementDataQualifierMinCount() {
      return(0);
    }
  
    internal static int GetMeasurementDataQualifierMaxCount() {
      return(1);
    }
  
    internal int GetMeasurementDataQualifierCount() {
      return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier"));
    }
  
    internal bool HasMeasurementDataQualifier() {
      return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier"));
    }
  
    internal MeasurementDataQualifierType NewMeasurementDataQualifier() {
      return(new MeasurementDataQualifierType());
    }
  
    /// <summary>
    /// Text-based like Dimension: the child's node value is copied into a new
    /// MeasurementDataQualifierType.
    /// </summary>
    internal MeasurementDataQualifierType GetMeasurementDataQualifierAt(int index) {
      return(new MeasurementDataQualifierType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier", index))));
    }

    internal XmlNode GetStartingMeasurementDataQualifierCursor() {
      return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier"));
    }

    internal XmlNode GetAdvancedMeasurementDataQualifierCursor(XmlNode curNode) {
      return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier", curNode));
    }

    /// <summary>
    /// Null cursor throws XmlException; otherwise the value is built from the node's InnerText.
    /// </summary>
    internal MeasurementDataQualifierType GetMeasurementDataQualifierValueAtCursor(XmlNode curNode) {
      if (curNode == null) throw new XmlException("Out of range");
        return(new MeasurementDataQualifierType(curNode.InnerText));
    }
  
    internal MeasurementDataQualifierType GetMeasurementDataQualifier() {
      return(GetMeasurementDataQualifierAt(0));
    }
  
    internal void RemoveMeasurementDataQualifierAt(int index) {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier", index);
    }
  
    internal void RemoveMeasurementDataQualifier() {
      RemoveMeasurementDataQualifierAt(0);
    }
  
    /// <summary>
    /// Returns null without touching the DOM when the value's IsNull is true.
    /// </summary>
    internal XmlNode AddMeasurementDataQualifier(MeasurementDataQualifierType newValue) {
      if (!newValue.IsNull()) {
        return(AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier", newValue.ToString()));
      } else {
        return(null);
      }
    }
  
    /// <summary>
    /// A null value is skipped without notice.
    /// </summary>
    internal void InsertMeasurementDataQualifierAt(MeasurementDataQualifierType newValue, int index) {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier", index, newValue.ToString());
      }
    }
  
    /// <summary>
    /// Replaces without an IsNull check, so whatever ToString returns is written.
    /// </summary>
    internal void ReplaceMeasurementDataQualifierAt(MeasurementDataQualifierType newValue, int index) {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementDataQualifier", index, newValue.ToString());
    }
  
    // SourceCodeList Nodess
    internal static int MeasurementSourceCodeMinCount => 1;

    internal static int MeasurementSourceCodeMaxCount => 1;

    internal int MeasurementSourceCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode");

    internal SourceCodeList MeasurementSourceCode => GetMeasurementSourceCodeAt(0);

    internal static int GetMeasurementSourceCodeMinCount() {
      return(1);
    }
  
    internal static int GetMeasurementSourceCodeMaxCount() {
      return(1);
    }
  
    internal int GetMeasurementSourceCodeCount() {
      return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode"));
    }
  
    internal bool HasMeasurementSourceCode() {
      return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode"));
    }
  
    internal SourceCodeList NewMeasurementSourceCode() {
      return(new SourceCodeList());
    }
  
    /// <summary>
    /// Builds a SourceCodeList from the index-th child's node value; the result is detached from
    /// the XML.
    /// </summary>
    internal SourceCodeList GetMeasurementSourceCodeAt(int index) {
      return(new SourceCodeList(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode", index))));
    }

    internal XmlNode GetStartingMeasurementSourceCodeCursor() {
      return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode"));
    }

    internal XmlNode GetAdvancedMeasurementSourceCodeCursor(XmlNode curNode) {
      return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode", curNode));
    }

    /// <summary>
    /// Null cursor throws XmlException; otherwise the SourceCodeList is built from InnerText.
    /// </summary>
    internal SourceCodeList GetMeasurementSourceCodeValueAtCursor(XmlNode curNode) {
      if (curNode == null) throw new XmlException("Out of range");
        return(new SourceCodeList(curNode.InnerText));
    }
  
    internal SourceCodeList GetMeasurementSourceCode() {
      return(GetMeasurementSourceCodeAt(0));
    }
  
    internal void RemoveMeasurementSourceCodeAt(int index) {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode", index);
    }
  
    internal void RemoveMeasurementSourceCode() {
      RemoveMeasurementSourceCodeAt(0);
    }
  
    /// <summary>
    /// Null values are not appended and yield a null return.
    /// </summary>
    internal XmlNode AddMeasurementSourceCode(SourceCodeList newValue) {
      if (!newValue.IsNull()) {
        return(AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode", newValue.ToString()));
      } else {
        return(null);
      }
    }
  
    /// <summary>
    /// A null value is skipped without notice.
    /// </summary>
    internal void InsertMeasurementSourceCodeAt(SourceCodeList newValue, int index) {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode", index, newValue.ToString());
      }
    }
  
    /// <summary>
    /// No IsNull guard; ToString output goes straight into the existing child.
    /// </summary>
    internal void ReplaceMeasurementSourceCodeAt(SourceCodeList newValue, int index) {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementSourceCode", index, newValue.ToString());
    }
  
    // 15 MeasurementUnitCode Nodess
    internal static int MeasurementUnitCodeMinCount => 1;

    internal static int MeasurementUnitCodeMaxCount => 1;

    internal int MeasurementUnitCodeCount => DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode");

    internal an__15 MeasurementUnitCode => GetMeasurementUnitCodeAt(0);

    internal static int GetMeasurementUnitCodeMinCount() {
      return(1);
    }
  
    internal static int GetMeasurementUnitCodeMaxCount() {
      return(1);
    }
  
    internal int GetMeasurementUnitCodeCount() {
      return(DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode"));
    }
  
    internal bool HasMeasurementUnitCode() {
      return(HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode"));
    }
  
    internal an__15 NewMeasurementUnitCode() {
      return(new an__15());
    }
  
    /// <summary>
    /// Copies the index-th MeasurementUnitCode child's node value into a new an__15.
    /// </summary>
    internal an__15 GetMeasurementUnitCodeAt(int index) {
      return(new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode", index))));
    }

    internal XmlNode GetStartingMeasurementUnitCodeCursor() {
      return(GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode"));
    }

    internal XmlNode GetAdvancedMeasurementUnitCodeCursor(XmlNode curNode) {
      return(GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode", curNode));
    }

    /// <summary>
    /// Null cursor throws XmlException; otherwise the an__15 is built from InnerText.
    /// </summary>
    internal an__15 GetMeasurementUnitCodeValueAtCursor(XmlNode curNode) {
      if (curNode == null) throw new XmlException("Out of range");
        return(new an__15(curNode.InnerText));
    }
  
    internal an__15 GetMeasurementUnitCode() {
      return(GetMeasurementUnitCodeAt(0));
    }
  
    internal void RemoveMeasurementUnitCodeAt(int index) {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode", index);
    }
  
    internal void RemoveMeasurementUnitCode() {
      RemoveMeasurementUnitCodeAt(0);
    }
  
    /// <summary>
    /// When IsNull is true nothing is appended and null is returned; otherwise the new child node
    /// is returned.
    /// </summary>
    internal XmlNode AddMeasurementUnitCode(an__15 newValue) {
      if (!newValue.IsNull()) {
        return(AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode", newValue.ToString()));
      } else {
        return(null);
      }
    }
  
    /// <summary>
    /// Null values are dropped without notice, matching the other text-based inserts.
    /// </summary>
    internal void InsertMeasurementUnitCodeAt(an__15 newValue, int index) {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode", index, newValue.ToString());
      }
    }
  
    /// <summary>
    /// Overwrites the index-th MeasurementUnitCode child with newValue.ToString(), with no IsNull
    /// check.
    /// </summary>
    internal void ReplaceMeasurementUnitCodeAt(an__15 newValue, int index) {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MeasurementUnitCode", index, newValue.ToString());
    }
  }
}
