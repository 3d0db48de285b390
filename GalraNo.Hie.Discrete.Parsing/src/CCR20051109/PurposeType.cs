/*
 * Wraps a CCR Purpose XML element and gives typed, index-based access to its five repeated child
 * elements: DateTime, Description, Indications, ReferenceID and CommentID, all in the
 * urn:astm-org:CCR namespace. Every accessor reads or edits the underlying DOM through inherited
 * Node helpers, so counts and positions follow the current tree rather than a cached list. Element
 * children come back as new wrapper objects around the found node, while ReferenceID and CommentID
 * come back as SchemaString values built from the element's text. Each child kind also has a
 * collection field whose parent link is set in every constructor, which lets foreach walk those
 * children by index.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {

  // Element Definition
  // Element name: Purpose
  // Element target namespace: urn:astm-org:CCR

  internal class PurposeType:Node {

    /// <summary>
    /// The four constructors differ only in what they hand to the base Node; each then calls
    /// SetCollectionParents, which works because C# runs the collection field initializers before
    /// any constructor body.
    /// </summary>
    internal PurposeType(XmlDocument doc):base(doc) {
      SetCollectionParents();
    }

    /// <summary>
    /// Wraps an existing DOM node; nothing in this body creates or counts children, so a Purpose
    /// element with zero Description children is accepted as it is.
    /// </summary>
    internal PurposeType(XmlNode node):base(node) {
      SetCollectionParents();
    }

    internal PurposeType(Node node):base(node) {
      SetCollectionParents();
    }

    /// <summary>
    /// Builds through the base with a namespace, prefix and name; the same collection wiring
    /// follows, so enumeration also works on a freshly made element.
    /// </summary>
    internal PurposeType(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name) {
      SetCollectionParents();
    }


    /// <summary>
    /// Visits every child of each of the five kinds in turn and calls InternalAdjustPrefix on it;
    /// the three element kinds then recurse by wrapping the node and calling that wrapper's own
    /// AdjustPrefix, so each child's nested content is handled before the loop moves on.
    /// </summary>
    internal override void AdjustPrefix() {
      // The loop ends when GetDomNextChild returns null after the last DateTime sibling; with no
      // DateTime children, the first call already yields null and the body never runs.
      for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateTime"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode)) {
        InternalAdjustPrefix(curNode, true);
        // The wrapper is used only to reach DateTimeType's own AdjustPrefix for the content nested
        // under curNode.
        DateTimeType tmpNode = new DateTimeType(curNode);
        tmpNode.AdjustPrefix();
      }
      for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode)) {
        InternalAdjustPrefix(curNode, true);
        CodedDescriptionType tmpNode = new CodedDescriptionType(curNode);
        tmpNode.AdjustPrefix();
      }
      for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Indications"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Indications", curNode)) {
        InternalAdjustPrefix(curNode, true);
        IndicationsType tmpNode = new IndicationsType(curNode);
        tmpNode.AdjustPrefix();
      }
      // ReferenceID and CommentID have no wrapper type here, so only the element's own prefix is
      // adjusted and nothing below it is visited.
      for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode)) {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentID"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode)) {
        InternalAdjustPrefix(curNode, true);
      }
    }

    /// <summary>
    /// Gives each collection field a back-reference to this instance; without it, a foreach over
    /// MyDateTimes or the others would build an enumerator whose parent is null.
    /// </summary>
    private void SetCollectionParents() {
      MyDateTimes.Parent = this;
      MyDescriptions.Parent = this;
      MyIndicationss.Parent = this;
      MyReferenceIDs.Parent = this;
      MyCommentIDs.Parent = this;
    }

    //--------------------------------
    // DateTime getters
    //--------------------------------

    internal static int DateTimeMinCount {
      // The min and max values state the allowed occurrence range, zero to Int32.MaxValue here, as
      // plain constants; none of the add, insert or remove methods in this class consult them.
      get {
        return 0;
      }
    }

    internal static int DateTimeMaxCount {
      get {
        return Int32.MaxValue;
      }
    }

    /// <summary>
    /// Recounted from the DOM on every read, so it stays current after edits made directly to the
    /// tree.
    /// </summary>
    internal int DateTimeCount {
      get {
        return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime");
      }
    }

    /// <summary>
    /// Shorthand for GetDateTimeAt(0); it returns the first DateTime child and does no check of its
    /// own for an empty list.
    /// </summary>
    internal DateTimeType DateTime {
      get {
        return this.GetDateTimeAt(0);
      }
    }

    /// <summary>
    /// Returns the same constant as DateTimeMinCount, so the property and method forms can be used
    /// interchangeably.
    /// </summary>
    internal static int GetDateTimeMinCount() {
      return 0;
    }

    internal static int GetDateTimeMaxCount() {
      return Int32.MaxValue;
    }

    internal int GetDateTimeCount() {
      return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "DateTime");
    }

    /// <summary>
    /// True when at least one DateTime child exists; RemoveDateTime uses it as its loop test.
    /// </summary>
    internal bool HasDateTime() {
      return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
    }

    /// <summary>
    /// Creates a DateTime element in this node's owner document through XmlDocument.CreateElement;
    /// it is not part of the tree until handed to one of the add, insert or replace methods.
    /// </summary>
    internal DateTimeType NewDateTime() {
      return new DateTimeType((XmlNode) this.domNode.OwnerDocument.CreateElement("DateTime", "urn:astm-org:CCR"));
    }

    /// <summary>
    /// The index is passed down together with the element name, so it selects the nth DateTime
    /// child rather than the nth child overall.
    /// </summary>
    internal DateTimeType GetDateTimeAt(int index) {
      return new DateTimeType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DateTime", index));
    }

    /// <summary>
    /// Cursor pattern: start here, pass each node to GetAdvancedDateTimeCursor to step on, and read
    /// it with GetDateTimeValueAtCursor; a null cursor marks the end.
    /// </summary>
    internal System.Xml.XmlNode GetStartingDateTimeCursor() {
      return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "DateTime");
    }

    internal System.Xml.XmlNode GetAdvancedDateTimeCursor(System.Xml.XmlNode curNode) {
      return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "DateTime", curNode);
    }

    /// <summary>
    /// A null cursor means iteration ran past the last DateTime, so it raises XmlException("Out of
    /// range") instead of wrapping null.
    /// </summary>
    internal DateTimeType GetDateTimeValueAtCursor(System.Xml.XmlNode curNode) {
      if (curNode == null) {
        throw new XmlException("Out of range");
      }
      return new DateTimeType(curNode);
    }

    internal DateTimeType GetDateTime() {
      return this.GetDateTimeAt(0);
    }

    /// <summary>
    /// Removing one DateTime moves the later ones down one position, so a loop that removes by
    /// rising index would skip every other element.
    /// </summary>
    internal void RemoveDateTimeAt(int index) {
      this.RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "DateTime", index);
    }

    /// <summary>
    /// Repeatedly removes index 0 until none remain; with three DateTime children it runs three
    /// times, and with none it does nothing.
    /// </summary>
    internal void RemoveDateTime() {
      while (HasDateTime())
        RemoveDateTimeAt(0);
    }

    internal void AddDateTime(DateTimeType newValue) {
      this.AppendDomElement("urn:astm-org:CCR", "DateTime", newValue);
    }

    internal void InsertDateTimeAt(DateTimeType newValue, int index) {
      this.InsertDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
    }

    internal void ReplaceDateTimeAt(DateTimeType newValue, int index) {
      this.ReplaceDomElementAt("urn:astm-org:CCR", "DateTime", index, newValue);
    }

    /// <summary>
    /// Lets foreach run over the DateTime children; it holds only the parent reference and makes a
    /// fresh enumerator for each loop, so two loops over it never share a position.
    /// </summary>
    internal class DateTimeCollection: System.Collections.IEnumerable {
      private PurposeType parent;

      internal PurposeType Parent {
        set {
          parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return this.GetEnumerator();
      }

      /// <summary>
      /// Returns the typed enumerator, so foreach over MyDateTimes yields DateTimeType without
      /// casts.
      /// </summary>
      internal DateTimeEnumerator GetEnumerator() {
        return new DateTimeEnumerator(parent);
      }

    }

    internal class DateTimeEnumerator: System.Collections.IEnumerator {
      private readonly PurposeType parent;
      /// <summary>
      /// Position starts at -1 so the first MoveNext moves to index 0; Current is only meaningful
      /// after MoveNext has returned true.
      /// </summary>
      private int nIndex;

      internal DateTimeEnumerator(PurposeType par) {
        parent = par;
        nIndex = -1;
      }

      /// <summary>
      /// Builds a new wrapper from the live DOM on each read, so it reflects any change made since
      /// MoveNext.
      /// </summary>
      internal DateTimeType Current {
        get {
          return parent.GetDateTimeAt(nIndex);
        }
      }

      public void Reset() {
        nIndex = -1;
      }

      /// <summary>
      /// Compares against the count read now, not at the start; with two children the calls give
      /// index 0 true, 1 true, 2 false, and children added or removed mid-loop change where it
      /// stops.
      /// </summary>
      public bool MoveNext() {
        nIndex++;
        return (nIndex < parent.DateTimeCount) ;
      }

      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }

    } // end of enumerator class

    /// <summary>
    /// Its parent link is filled in by SetCollectionParents from every constructor.
    /// </summary>
    internal DateTimeCollection MyDateTimes = new DateTimeCollection();


    //--------------------------------
    // Description getters
    //--------------------------------

    internal static int DescriptionMinCount {
      // Description is the one child kind with a minimum of one, so a Purpose element is expected
      // to carry at least one Description; the methods here do not enforce it.
      get {
        return 1;
      }
    }

    internal static int DescriptionMaxCount {
      get {
        return Int32.MaxValue;
      }
    }

    /// <summary>
    /// Counts only Description children, so it can be zero on a wrapped node even though the
    /// minimum is one.
    /// </summary>
    internal int DescriptionCount {
      get {
        return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
      }
    }

    internal CodedDescriptionType Description {
      get {
        return this.GetDescriptionAt(0);
      }
    }

    internal static int GetDescriptionMinCount() {
      return 1;
    }

    internal static int GetDescriptionMaxCount() {
      return Int32.MaxValue;
    }

    internal int GetDescriptionCount() {
      return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    internal bool HasDescription() {
      return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    /// <summary>
    /// Works like NewDateTime but wraps the new element as CodedDescriptionType.
    /// </summary>
    internal CodedDescriptionType NewDescription() {
      return new CodedDescriptionType((XmlNode) this.domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
    }

    /// <summary>
    /// Each call returns a new CodedDescriptionType around the indexed Description node.
    /// </summary>
    internal CodedDescriptionType GetDescriptionAt(int index) {
      return new CodedDescriptionType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index));
    }

    internal System.Xml.XmlNode GetStartingDescriptionCursor() {
      return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    internal System.Xml.XmlNode GetAdvancedDescriptionCursor(System.Xml.XmlNode curNode) {
      return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
    }

    /// <summary>
    /// Same null guard as the DateTime cursor reader: a null cursor throws XmlException rather than
    /// returning an empty wrapper.
    /// </summary>
    internal CodedDescriptionType GetDescriptionValueAtCursor(System.Xml.XmlNode curNode) {
      if (curNode == null) {
        throw new XmlException("Out of range");
      }
      return new CodedDescriptionType(curNode);
    }

    internal CodedDescriptionType GetDescription() {
      return this.GetDescriptionAt(0);
    }

    internal void RemoveDescriptionAt(int index) {
      this.RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index);
    }

    /// <summary>
    /// Clears every Description, leaving the count at zero, below the DescriptionMinCount of one.
    /// </summary>
    internal void RemoveDescription() {
      while (HasDescription())
        RemoveDescriptionAt(0);
    }

    /// <summary>
    /// Appends a Description built from newValue to this element's children.
    /// </summary>
    internal void AddDescription(CodedDescriptionType newValue) {
      this.AppendDomElement("urn:astm-org:CCR", "Description", newValue);
    }

    internal void InsertDescriptionAt(CodedDescriptionType newValue, int index) {
      this.InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
    }

    internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index) {
      this.ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
    }

    /// <summary>
    /// Same shape as DateTimeCollection: a parent reference plus a fresh enumerator for each
    /// foreach.
    /// </summary>
    internal class DescriptionCollection: System.Collections.IEnumerable {
      private PurposeType parent;

      internal PurposeType Parent {
        set {
          parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return this.GetEnumerator();
      }

      internal DescriptionEnumerator GetEnumerator() {
        return new DescriptionEnumerator(parent);
      }

    }

    internal class DescriptionEnumerator: System.Collections.IEnumerator {
      private readonly PurposeType parent;
      private int nIndex;

      internal DescriptionEnumerator(PurposeType par) {
        parent = par;
        nIndex = -1;
      }

      internal CodedDescriptionType Current {
        get {
          return parent.GetDescriptionAt(nIndex);
        }
      }

      public void Reset() {
        nIndex = -1;
      }

      /// <summary>
      /// Re-reads DescriptionCount on each step, with the same stopping rule as the DateTime
      /// enumerator.
      /// </summary>
      public bool MoveNext() {
        nIndex++;
        return (nIndex < parent.DescriptionCount) ;
      }

      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }

    } // end of enumerator class

    internal DescriptionCollection MyDescriptions = new DescriptionCollection();


    //--------------------------------
    // Indications getters
    //--------------------------------

    internal static int IndicationsMinCount {
      // Indications, like DateTime, may be absent entirely.
      get {
        return 0;
      }
    }

    internal static int IndicationsMaxCount {
      get {
        return Int32.MaxValue;
      }
    }

    internal int IndicationsCount {
      get {
        return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Indications");
      }
    }

    /// <summary>
    /// The property named Indications returns only the first such child; the plural name does not
    /// make it a list.
    /// </summary>
    internal IndicationsType Indications {
      get {
        return this.GetIndicationsAt(0);
      }
    }

    internal static int GetIndicationsMinCount() {
      return 0;
    }

    internal static int GetIndicationsMaxCount() {
      return Int32.MaxValue;
    }

    internal int GetIndicationsCount() {
      return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Indications");
    }

    internal bool HasIndications() {
      return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Indications");
    }

    internal IndicationsType NewIndications() {
      return new IndicationsType((XmlNode) this.domNode.OwnerDocument.CreateElement("Indications", "urn:astm-org:CCR"));
    }

    internal IndicationsType GetIndicationsAt(int index) {
      return new IndicationsType(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Indications", index));
    }

    internal System.Xml.XmlNode GetStartingIndicationsCursor() {
      return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Indications");
    }

    internal System.Xml.XmlNode GetAdvancedIndicationsCursor(System.Xml.XmlNode curNode) {
      return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Indications", curNode);
    }

    /// <summary>
    /// Returns an IndicationsType wrapper over the cursor node; a null cursor throws XmlException.
    /// </summary>
    internal IndicationsType GetIndicationsValueAtCursor(System.Xml.XmlNode curNode) {
      if (curNode == null) {
        throw new XmlException("Out of range");
      }
      return new IndicationsType(curNode);
    }

    internal IndicationsType GetIndications() {
      return this.GetIndicationsAt(0);
    }

    internal void RemoveIndicationsAt(int index) {
      this.RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Indications", index);
    }

    /// <summary>
    /// Empties all Indications by repeatedly taking index 0, so later ones never get skipped as
    /// positions shift.
    /// </summary>
    internal void RemoveIndications() {
      while (HasIndications())
        RemoveIndicationsAt(0);
    }

    internal void AddIndications(IndicationsType newValue) {
      this.AppendDomElement("urn:astm-org:CCR", "Indications", newValue);
    }

    internal void InsertIndicationsAt(IndicationsType newValue, int index) {
      this.InsertDomElementAt("urn:astm-org:CCR", "Indications", index, newValue);
    }

    internal void ReplaceIndicationsAt(IndicationsType newValue, int index) {
      this.ReplaceDomElementAt("urn:astm-org:CCR", "Indications", index, newValue);
    }

    /// <summary>
    /// Lets foreach run over the Indications children once SetCollectionParents has linked it.
    /// </summary>
    internal class IndicationsCollection: System.Collections.IEnumerable {
      private PurposeType parent;

      internal PurposeType Parent {
        set {
          parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return this.GetEnumerator();
      }

      internal IndicationsEnumerator GetEnumerator() {
        return new IndicationsEnumerator(parent);
      }

    }

    /// <summary>
    /// The index starts at -1 and is advanced before use, exactly as in the other enumerators.
    /// </summary>
    internal class IndicationsEnumerator: System.Collections.IEnumerator {
      private readonly PurposeType parent;
      private int nIndex;

      internal IndicationsEnumerator(PurposeType par) {
        parent = par;
        nIndex = -1;
      }

      internal IndicationsType Current {
        get {
          return parent.GetIndicationsAt(nIndex);
        }
      }

      public void Reset() {
        nIndex = -1;
      }

      public bool MoveNext() {
        nIndex++;
        return (nIndex < parent.IndicationsCount) ;
      }

      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }

    } // end of enumerator class

    /// <summary>
    /// The field name MyIndicationss is the one SetCollectionParents sets, and callers' foreach
    /// loops go through it.
    /// </summary>
    internal IndicationsCollection MyIndicationss = new IndicationsCollection();


    //--------------------------------
    // ReferenceID getters
    //--------------------------------

    internal static int ReferenceIDMinCount {
      get {
        return 0;
      }
    }

    internal static int ReferenceIDMaxCount {
      get {
        return Int32.MaxValue;
      }
    }

    internal int ReferenceIDCount {
      get {
        return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
      }
    }

    /// <summary>
    /// ReferenceID is a text child, so this returns a SchemaString value instead of a node wrapper;
    /// writing a value back goes through ReplaceReferenceIDAt.
    /// </summary>
    internal SchemaString ReferenceID {
      get {
        return this.GetReferenceIDAt(0);
      }
    }

    internal static int GetReferenceIDMinCount() {
      return 0;
    }

    internal static int GetReferenceIDMaxCount() {
      return Int32.MaxValue;
    }

    internal int GetReferenceIDCount() {
      return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
    }

    internal bool HasReferenceID() {
      return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
    }

    /// <summary>
    /// Returns a fresh SchemaString built with no argument; unlike NewDateTime, it creates and
    /// attaches no element.
    /// </summary>
    internal SchemaString NewReferenceID() {
      return new SchemaString();
    }

    /// <summary>
    /// Reads the element's value through GetDomNodeValue and wraps that text in a SchemaString.
    /// </summary>
    internal SchemaString GetReferenceIDAt(int index) {
      return new SchemaString(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
    }

    internal System.Xml.XmlNode GetStartingReferenceIDCursor() {
      return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
    }

    internal System.Xml.XmlNode GetAdvancedReferenceIDCursor(System.Xml.XmlNode curNode) {
      return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
    }

    /// <summary>
    /// Unlike GetReferenceIDAt, reads curNode.InnerText, which joins all text beneath the element.
    /// </summary>
    internal SchemaString GetReferenceIDValueAtCursor(System.Xml.XmlNode curNode) {
      if (curNode == null) {
        throw new XmlException("Out of range");
      }
      return new SchemaString(curNode.InnerText);
    }

    internal SchemaString GetReferenceID() {
      return this.GetReferenceIDAt(0);
    }

    internal void RemoveReferenceIDAt(int index) {
      this.RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
    }

    internal void RemoveReferenceID() {
      while (HasReferenceID())
        RemoveReferenceIDAt(0);
    }

    /// <summary>
    /// A SchemaString whose IsNull() is true is skipped without error, so the count stays the same;
    /// otherwise its ToString() text becomes the new element's content.
    /// </summary>
    internal void AddReferenceID(SchemaString newValue) {
      if (!(newValue.IsNull())) {
        this.AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString());
      }
    }

    /// <summary>
    /// Same null rule as AddReferenceID: a null value inserts nothing and the later indices stay
    /// where they were.
    /// </summary>
    internal void InsertReferenceIDAt(SchemaString newValue, int index) {
      if (!(newValue.IsNull())) {
        this.InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Unlike add and insert, this applies no IsNull check and writes newValue.ToString() at the
    /// given index.
    /// </summary>
    internal void ReplaceReferenceIDAt(SchemaString newValue, int index) {
      this.ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
    }

    /// <summary>
    /// Enumerates ReferenceID text values; each Current is a SchemaString read fresh from the DOM.
    /// </summary>
    internal class ReferenceIDCollection: System.Collections.IEnumerable {
      private PurposeType parent;

      internal PurposeType Parent {
        set {
          parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return this.GetEnumerator();
      }

      internal ReferenceIDEnumerator GetEnumerator() {
        return new ReferenceIDEnumerator(parent);
      }

    }

    internal class ReferenceIDEnumerator: System.Collections.IEnumerator {
      private readonly PurposeType parent;
      private int nIndex;

      internal ReferenceIDEnumerator(PurposeType par) {
        parent = par;
        nIndex = -1;
      }

      internal SchemaString Current {
        get {
          return parent.GetReferenceIDAt(nIndex);
        }
      }

      public void Reset() {
        nIndex = -1;
      }

      public bool MoveNext() {
        nIndex++;
        return (nIndex < parent.ReferenceIDCount) ;
      }

      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }

    } // end of enumerator class

    internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();


    //--------------------------------
    // CommentID getters
    //--------------------------------

    internal static int CommentIDMinCount {
      get {
        return 0;
      }
    }

    internal static int CommentIDMaxCount {
      get {
        return Int32.MaxValue;
      }
    }

    internal int CommentIDCount {
      get {
        return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
      }
    }

    internal SchemaString CommentID {
      get {
        return this.GetCommentIDAt(0);
      }
    }

    internal static int GetCommentIDMinCount() {
      return 0;
    }

    internal static int GetCommentIDMaxCount() {
      return Int32.MaxValue;
    }

    internal int GetCommentIDCount() {
      return this.DomChildCount(NodeType.Element, "urn:astm-org:CCR", "CommentID");
    }

    internal bool HasCommentID() {
      return this.HasDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
    }

    internal SchemaString NewCommentID() {
      return new SchemaString();
    }

    /// <summary>
    /// Same read path as GetReferenceIDAt, but for CommentID elements.
    /// </summary>
    internal SchemaString GetCommentIDAt(int index) {
      return new SchemaString(GetDomNodeValue(this.GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
    }

    internal System.Xml.XmlNode GetStartingCommentIDCursor() {
      return this.GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "CommentID");
    }

    internal System.Xml.XmlNode GetAdvancedCommentIDCursor(System.Xml.XmlNode curNode) {
      return this.GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
    }

    /// <summary>
    /// A null cursor throws; otherwise the element's InnerText becomes the SchemaString.
    /// </summary>
    internal SchemaString GetCommentIDValueAtCursor(System.Xml.XmlNode curNode) {
      if (curNode == null) {
        throw new XmlException("Out of range");
      }
      return new SchemaString(curNode.InnerText);
    }

    internal SchemaString GetCommentID() {
      return this.GetCommentIDAt(0);
    }

    internal void RemoveCommentIDAt(int index) {
      this.RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
    }

    internal void RemoveCommentID() {
      while (HasCommentID())
        RemoveCommentIDAt(0);
    }

    /// <summary>
    /// Null SchemaString values are dropped without error, mirroring AddReferenceID.
    /// </summary>
    internal void AddCommentID(SchemaString newValue) {
      if (!(newValue.IsNull())) {
        this.AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString());
      }
    }

    internal void InsertCommentIDAt(SchemaString newValue, int index) {
      if (!(newValue.IsNull())) {
        this.InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Writes newValue.ToString() into the CommentID at the index with no IsNull check, as
    /// ReplaceReferenceIDAt does.
    /// </summary>
    internal void ReplaceCommentIDAt(SchemaString newValue, int index) {
      this.ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
    }

    /// <summary>
    /// Collection for CommentID; its parent must be set by SetCollectionParents before a foreach
    /// can run.
    /// </summary>
    internal class CommentIDCollection: System.Collections.IEnumerable {
      private PurposeType parent;

      internal PurposeType Parent {
        set {
          parent = value;
        }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
        return this.GetEnumerator();
      }

      internal CommentIDEnumerator GetEnumerator() {
        return new CommentIDEnumerator(parent);
      }

    }

    internal class CommentIDEnumerator: System.Collections.IEnumerator {
      private readonly PurposeType parent;
      private int nIndex;

      internal CommentIDEnumerator(PurposeType par) {
        parent = par;
        nIndex = -1;
      }

      internal SchemaString Current {
        get {
          return parent.GetCommentIDAt(nIndex);
        }
      }

      public void Reset() {
        nIndex = -1;
      }

      /// <summary>
      /// With zero CommentID children, the first call moves to index 0 and returns false, so a
      /// foreach body never runs.
      /// </summary>
      public bool MoveNext() {
        nIndex++;
        return (nIndex < parent.CommentIDCount) ;
      }

      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }

    } // end of enumerator class

    /// <summary>
    /// Linked to this instance from every constructor through SetCollectionParents.
    /// </summary>
    internal CommentIDCollection MyCommentIDs = new CommentIDCollection();

  }
}
