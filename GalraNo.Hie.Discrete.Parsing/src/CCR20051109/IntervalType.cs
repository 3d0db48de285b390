using System.Xml;

using System.Collections;



namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
  /// <summary>
  /// Wraps one interval element in the CCR namespace and exposes each kind of child through counts,
  /// index accessors, cursors and an enumerable collection. Every read and write goes straight to
  /// the underlying DOM, so nothing is cached and two wrappers over the same node always see the
  /// same children.
  /// </summary>
  internal class IntervalType : Utils.Xml.Node
  {
    #region Constructors

    /// <summary>
    /// Constructs an IntervalType on a new XmlDocument.
    /// </summary>
    /// <param name="doc">The document to create a node on</param>
    internal IntervalType (XmlDocument doc) : base (doc) {
      // The collection fields are created before any constructor body runs, but they only learn
      // their owner here. Every constructor has to make this call, or enumerating a collection
      // would start from a null parent and fail on the first MoveNext.
      SetCollectionParents ();
    }
    /// <summary>
    /// Constructs an IntervalType on an existing XmlNode.
    /// </summary>
    /// <param name="node">The node to initialize on</param>
    internal IntervalType (XmlNode node) : base (node) {
      SetCollectionParents ();
    }
    /// <summary>
    /// Constructs an IntervalType on an existing Node.
    /// </summary>
    /// <param name="node">The node to initialize on</param>
    internal IntervalType (Utils.Xml.Node node) : base (node) {
      SetCollectionParents ();
    }
    /// <summary>
    /// Constructs an IntervalType on a new Document.
    /// </summary>
    /// <param name="doc">The document to create a node on</param>
    /// <param name="namespaceURI">The namespace for the node</param>
    /// <param name="prefix">The prefix for the node</param>
    /// <param name="name">The name for the node</param>
    internal IntervalType (Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base (doc, namespaceURI, prefix, name) {
      SetCollectionParents ();
    }
    #endregion

    #region Common methods

    internal override void AdjustPrefix () {
      // Each loop fixes the prefix of the child element itself and then, for children that have
      // structure of their own, hands off to that child's wrapper so the whole subtree ends up
      // aligned. The wrappers are built over the existing nodes, so their changes land in this
      // document.
      for (XmlNode tempNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Description"); tempNode != null; tempNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Description", tempNode)) {
        InternalAdjustPrefix (tempNode, true);
        CodedDescriptionType tempCodedDescriptionType = new CodedDescriptionType (tempNode);
        tempCodedDescriptionType.AdjustPrefix ();
      }
      // Value holds plain text, so only its own prefix is adjusted and there is no subtree to
      // visit.
      for (XmlNode tempNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Value"); tempNode != null; tempNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Value", tempNode)) {
        InternalAdjustPrefix (tempNode, true);
      }
      for (XmlNode tempNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Units"); tempNode != null; tempNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Units", tempNode)) {
        InternalAdjustPrefix (tempNode, true);
        UnitsType2 tempUnitsType2 = new UnitsType2 (tempNode);
        tempUnitsType2.AdjustPrefix ();
      }
      for (XmlNode tempNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Code"); tempNode != null; tempNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Code", tempNode)) {
        InternalAdjustPrefix (tempNode, true);
        CodeType tempCodeType = new CodeType (tempNode);
        tempCodeType.AdjustPrefix ();
      }
      // IntervalSequencePosition is a simple number element, so like Value it has no nested
      // wrapper to descend into.
      for (XmlNode tempNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition"); tempNode != null; tempNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition", tempNode)) {
        InternalAdjustPrefix (tempNode, true);
      }
      // The modifier uses the same coded description type as Description, so it is aligned the
      // same way.
      for (XmlNode tempNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier"); tempNode != null; tempNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier", tempNode)) {
        InternalAdjustPrefix (tempNode, true);
        CodedDescriptionType tempCodedDescriptionType = new CodedDescriptionType (tempNode);
        tempCodedDescriptionType.AdjustPrefix ();
      }
    }
    /// <summary>
    /// Gives every collection a back reference to this node. Without it the enumerators they create
    /// would have no owner to ask for counts or items.
    /// </summary>
    private void SetCollectionParents () {
      MyDescriptions.Parent = this;
      MyValue2s.Parent = this;
      MyUnitss.Parent = this;
      MyCodes.Parent = this;
      MyIntervalSequencePositions.Parent = this;
      MyVariableIntervalModifiers.Parent = this;
    }
    #endregion

    #region Collections

    /// <summary>
    /// A collection keeps no items of its own. Each enumeration asks the parent for its live count
    /// and items, so elements added or removed while looping change what the loop sees.
    /// </summary>
    internal DescriptionCollection MyDescriptions = new DescriptionCollection ();
    internal class DescriptionCollection : IEnumerable {
      private IntervalType parent;
      internal IntervalType Parent {set {parent = value;}}

      System.Collections.IEnumerator IEnumerable.GetEnumerator () {
        return this.GetEnumerator ();
      }

      internal DescriptionEnumerator GetEnumerator () {
        return new DescriptionEnumerator (parent);
      }
    }
    /// <summary>
    /// The index starts at -1 so that the first MoveNext lands on 0. Current reads through the
    /// parent at the current index, so reading it before MoveNext, or after MoveNext has returned
    /// false, passes an index that has no matching child.
    /// </summary>
    internal class DescriptionEnumerator :  System.Collections.IEnumerator {
      private int nIndex;
      private readonly IntervalType parent;
      internal DescriptionEnumerator (IntervalType par) {
        parent = par;
        nIndex = -1;
      }
      internal CodedDescriptionType Current {get {return (parent.GetDescriptionAt (nIndex));}}
      public void Reset () {
        nIndex = -1;
      }
      /// <summary>
      /// The count is checked again on every step rather than fixed at the start. Removing children
      /// while enumerating therefore shortens the loop, and some items can be skipped.
      /// </summary>
      public bool MoveNext () {
        nIndex++;
        return(nIndex < parent.DescriptionCount);
      }
      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }
    }
    /// <summary>
    /// The Value element is exposed under the name Value2. Its collection and enumerator work the
    /// same way as the Description ones.
    /// </summary>
    internal Value2Collection MyValue2s = new Value2Collection ();
    internal class Value2Collection : IEnumerable {
      private IntervalType parent;
      internal IntervalType Parent {set {parent = value;}}

      System.Collections.IEnumerator IEnumerable.GetEnumerator () {
        return this.GetEnumerator ();
      }

      internal Value2Enumerator GetEnumerator () {
        return new Value2Enumerator (parent);
      }
    }
    internal class Value2Enumerator :  System.Collections.IEnumerator {
      private int nIndex;
      private readonly IntervalType parent;
      internal Value2Enumerator (IntervalType par) {
        parent = par;
        nIndex = -1;
      }
      /// <summary>
      /// Each step builds a new string wrapper from the element's text, so changing the returned
      /// object does not write back to the document.
      /// </summary>
      internal Utils.SchemaString Current {get {return (parent.GetValue2At (nIndex));}}
      public void Reset () {
        nIndex = -1;
      }
      public bool MoveNext () {
        nIndex++;
        return(nIndex < parent.Value2Count);
      }
      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }
    }
    internal UnitsCollection MyUnitss = new UnitsCollection ();
    internal class UnitsCollection : IEnumerable {
      private IntervalType parent;
      internal IntervalType Parent {set {parent = value;}}

      System.Collections.IEnumerator IEnumerable.GetEnumerator () {
        return this.GetEnumerator ();
      }

      internal UnitsEnumerator GetEnumerator () {
        return new UnitsEnumerator (parent);
      }
    }
    internal class UnitsEnumerator :  System.Collections.IEnumerator {
      private int nIndex;
      private readonly IntervalType parent;
      internal UnitsEnumerator (IntervalType par) {
        parent = par;
        nIndex = -1;
      }
      /// <summary>
      /// Returns a wrapper over the live Units element, so changes made through it do write to the
      /// document.
      /// </summary>
      internal UnitsType2 Current {get {return (parent.GetUnitsAt (nIndex));}}
      public void Reset () {
        nIndex = -1;
      }
      public bool MoveNext () {
        nIndex++;
        return(nIndex < parent.UnitsCount);
      }
      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }
    }
    /// <summary>
    /// Code is the only child here that may repeat, and this collection is the usual way to visit
    /// all of its occurrences.
    /// </summary>
    internal CodeCollection MyCodes = new CodeCollection ();
    internal class CodeCollection : IEnumerable {
      private IntervalType parent;
      internal IntervalType Parent {set {parent = value;}}

      System.Collections.IEnumerator IEnumerable.GetEnumerator () {
        return this.GetEnumerator ();
      }

      internal CodeEnumerator GetEnumerator () {
        return new CodeEnumerator (parent);
      }
    }
    internal class CodeEnumerator :  System.Collections.IEnumerator {
      private int nIndex;
      private readonly IntervalType parent;
      internal CodeEnumerator (IntervalType par) {
        parent = par;
        nIndex = -1;
      }
      internal CodeType Current {get {return (parent.GetCodeAt (nIndex));}}
      public void Reset () {
        nIndex = -1;
      }
      public bool MoveNext () {
        nIndex++;
        return(nIndex < parent.CodeCount);
      }
      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }
    }
    internal IntervalSequencePositionCollection MyIntervalSequencePositions = new IntervalSequencePositionCollection ();
    internal class IntervalSequencePositionCollection : IEnumerable {
      private IntervalType parent;
      internal IntervalType Parent {set {parent = value;}}

      System.Collections.IEnumerator IEnumerable.GetEnumerator () {
        return this.GetEnumerator ();
      }

      internal IntervalSequencePositionEnumerator GetEnumerator () {
        return new IntervalSequencePositionEnumerator (parent);
      }
    }
    internal class IntervalSequencePositionEnumerator :  System.Collections.IEnumerator {
      private int nIndex;
      private readonly IntervalType parent;
      internal IntervalSequencePositionEnumerator (IntervalType par) {
        parent = par;
        nIndex = -1;
      }
      /// <summary>
      /// Parses the element's text on every access, so the result is a fresh value and not a view
      /// of the node.
      /// </summary>
      internal Utils.SchemaLong Current {get {return (parent.GetIntervalSequencePositionAt (nIndex));}}
      public void Reset () {
        nIndex = -1;
      }
      public bool MoveNext () {
        nIndex++;
        return(nIndex < parent.IntervalSequencePositionCount);
      }
      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }
    }
    internal VariableIntervalModifierCollection MyVariableIntervalModifiers = new VariableIntervalModifierCollection ();
    internal class VariableIntervalModifierCollection : IEnumerable {
      private IntervalType parent;
      internal IntervalType Parent {set {parent = value;}}

      System.Collections.IEnumerator IEnumerable.GetEnumerator () {
        return this.GetEnumerator ();
      }

      internal VariableIntervalModifierEnumerator GetEnumerator () {
        return new VariableIntervalModifierEnumerator (parent);
      }
    }
    internal class VariableIntervalModifierEnumerator :  System.Collections.IEnumerator {
      private int nIndex;
      private readonly IntervalType parent;
      internal VariableIntervalModifierEnumerator (IntervalType par) {
        parent = par;
        nIndex = -1;
      }
      internal CodedDescriptionType Current {get {return (parent.GetVariableIntervalModifierAt (nIndex));}}
      public void Reset () {
        nIndex = -1;
      }
      public bool MoveNext () {
        nIndex++;
        return(nIndex < parent.VariableIntervalModifierCount);
      }
      object System.Collections.IEnumerator.Current {
        get {
          return Current;
        }
      }
    }
    #endregion

    #region Accessor methods for Description (0..1)

    /// <summary>
    /// Minimum occurances for the Description sub-element.
    /// </summary>
    /// <returns>
    internal static int DescriptionMinCount {get {return  (0);}}
    /// <summary>
    /// Maximum occurances for the Description sub-element.
    /// </summary>
    /// <returns>
    internal static int DescriptionMaxCount {get {return  (1);}}
    /// <summary>
    /// Count of the number of Description sub-elements
    /// </summary>
    /// <returns>
    internal int DescriptionCount {get {return (DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Description"));}}
    /// <summary>
    /// Returns the Description sub-element.  No index is needed because only one can exist.
    /// </summary>
    /// <returns>
    internal CodedDescriptionType Description {get {return (GetDescriptionAt (0));}}

    /// <summary>
    /// Minimum occurances for the Description sub-element.
    /// </summary>
    /// <returns>
    internal static int GetDescriptionMinCount () {return (0);}

    /// <summary>
    /// Maximum occurances for the Description sub-element.
    /// </summary>
    /// <returns>
    internal static int GetDescriptionMaxCount () {return (1);}

    /// <summary>
    /// Count of the number of Description sub-elements
    /// </summary>
    /// <returns>
    internal int GetDescriptionCount () {
      // Counts only element children that match both the CCR namespace and this local name.
      // Elements with the same name in another namespace are ignored.
      return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    /// <summary>
    /// Determines if this optional element exists.
    /// </summary>
    /// <returns>
    internal bool HasDescription () {
      return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    /// <summary>
    /// Creates a new Description element.
    /// </summary>
    /// <returns>
    internal CodedDescriptionType NewDescription () {
      // The element is created in this node's document but is not attached to it yet. The caller
      // still has to pass it to AddDescription, InsertDescriptionAt or ReplaceDescriptionAt for it
      // to appear in the record.
      return new CodedDescriptionType ((XmlNode)domNode.OwnerDocument.CreateElement ("Description", "urn:astm-org:CCR"));
    }

    /// <summary>
    /// Returns the Description sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <returns>
    /// <param name="index">the index of the array</param>
    internal CodedDescriptionType GetDescriptionAt (int index) {
      // The index counts only Description elements, not all children. With one Description
      // allowed, 0 is the only index a valid record can use.
      return new CodedDescriptionType (GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Description", index));
    }

    internal XmlNode GetStartingDescriptionCursor () {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Description");
    }

    /// <summary>
    /// Passing in the node that the previous call returned moves to the next sibling with the same
    /// name. Together with the starting cursor this walks the children without indexing again each
    /// time.
    /// </summary>
    internal XmlNode GetAdvancedDescriptionCursor (XmlNode curNode) {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
    }

    internal CodedDescriptionType GetDescriptionValueAtCursor (XmlNode curNode) {
      // A null cursor means the walk has run past the last match. This is reported as an
      // XmlException and not as a null result.
      if (curNode == null)
      throw new XmlException ("Out of range");
      return new CodedDescriptionType (curNode);
    }

    /// <summary>
    /// Returns the Description sub-element.  No index is needed because only one can exist.  If
    /// the item doesn't exist, a null value will be returned.  The <c>HasDescription</c> method
    /// should be used to determine existence first.
    /// </summary>
    /// <returns>
    internal CodedDescriptionType GetDescription () {
      // Index 0 is taken as the only allowed occurrence.
      return GetDescriptionAt (0);
    }

    /// <summary>
    /// Removes the Description sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="index">the index of the sub-element to remove</param>
    internal void RemoveDescriptionAt (int index) {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Description", index);
    }

    /// <summary>
    /// Removes the Description sub-element.
    /// </summary>
    /// <returns>
    internal void RemoveDescription () {
      RemoveDescriptionAt (0);
    }

    /// <summary>
    /// Adds the given Description sub-element.  This method should not be
    /// called directly; use the collection's object for accessing this data.
    /// </summary>
    /// <param name="NewValue">the value to add</param>
    internal void AddDescription (CodedDescriptionType newValue) {
      // The maximum of one is not checked here. Adding when a Description already exists puts a
      // second one into the document.
      AppendDomElement ("urn:astm-org:CCR", "Description", newValue);
    }

    /// <summary>
    /// Inserts the given Description as a sub-element before the given index.
    /// This method should not be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to insert before</param>
    internal void InsertDescriptionAt (CodedDescriptionType newValue, int index) {
      // The index counts Description siblings only, as in GetDescriptionAt.
      InsertDomElementAt ("urn:astm-org:CCR", "Description", index, newValue);
    }

    /// <summary>
    /// Replaces the Description sub-element at the specified index.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to replace</param>
    internal void ReplaceDescriptionAt (CodedDescriptionType newValue, int index) {
      ReplaceDomElementAt ("urn:astm-org:CCR", "Description", index, newValue);
    }
    #endregion

    #region Accessor methods for Value2 (0..1)

    /// <summary>
    /// Minimum occurances for the Value2 sub-element.
    /// </summary>
    /// <returns>
    internal static int Value2MinCount {get {return  (0);}}
    /// <summary>
    /// Maximum occurances for the Value2 sub-element.
    /// </summary>
    /// <returns>
    internal static int Value2MaxCount {get {return  (1);}}
    /// <summary>
    /// Count of the number of Value2 sub-elements
    /// </summary>
    /// <returns>
    internal int Value2Count {get {return (DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Value"));}}
    /// <summary>
    /// Returns the Value2 sub-element.  No index is needed because only one can exist.
    /// </summary>
    /// <returns>
    internal Utils.SchemaString Value2 {get {return (GetValue2At (0));}}

    /// <summary>
    /// Minimum occurances for the Value2 sub-element.
    /// </summary>
    /// <returns>
    internal static int GetValue2MinCount () {return (0);}

    /// <summary>
    /// Maximum occurances for the Value2 sub-element.
    /// </summary>
    /// <returns>
    internal static int GetValue2MaxCount () {return (1);}

    /// <summary>
    /// Count of the number of Value2 sub-elements
    /// </summary>
    /// <returns>
    internal int GetValue2Count () {
      return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Value");
    }

    /// <summary>
    /// Determines if this optional element exists.
    /// </summary>
    /// <returns>
    internal bool HasValue2 () {
      return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "Value");
    }

    /// <summary>
    /// Creates a new Value2 element.
    /// </summary>
    /// <returns>
    internal Utils.SchemaString NewValue2 () {
      // The result is a detached value holding nothing. It becomes part of the document only when
      // it is passed to AddValue2 or InsertValue2At.
      return new Utils.SchemaString ();
    }

    /// <summary>
    /// Returns the Value2 sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <returns>
    /// <param name="index">the index of the array</param>
    internal Utils.SchemaString GetValue2At (int index) {
      // Reads the text of the matching Value element. Index 0 is the first Value child, whatever
      // other children come before it.
      return new Utils.SchemaString (GetDomNodeValue (GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Value", index)));
    }

    internal XmlNode GetStartingValue2Cursor () {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Value");
    }

    internal XmlNode GetAdvancedValue2Cursor (XmlNode curNode) {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Value", curNode);
    }

    internal Utils.SchemaString GetValue2ValueAtCursor (XmlNode curNode) {
      if (curNode == null)
      throw new XmlException ("Out of range");
      // Reads InnerText straight from the cursor node, so any nested markup is flattened into one
      // string.
      return new Utils.SchemaString (curNode.InnerText);
    }

    /// <summary>
    /// Returns the Value2 sub-element.  No index is needed because only one can exist.  If
    /// the item doesn't exist, a null value will be returned.  The <c>HasValue2</c> method
    /// should be used to determine existence first.
    /// </summary>
    /// <returns>
    internal Utils.SchemaString GetValue2 () {
      return GetValue2At (0);
    }

    /// <summary>
    /// Removes the Value2 sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="index">the index of the sub-element to remove</param>
    internal void RemoveValue2At (int index) {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Value", index);
    }

    /// <summary>
    /// Removes the Value2 sub-element.
    /// </summary>
    /// <returns>
    internal void RemoveValue2 () {
      RemoveValue2At (0);
    }

    /// <summary>
    /// Adds the given Value2 sub-element.  This method should not be
    /// called directly; use the collection's object for accessing this data.
    /// </summary>
    /// <param name="NewValue">the value to add</param>
    internal void AddValue2 (Utils.SchemaString newValue) {
      // A null value is dropped without a trace, so adding a null Value2 leaves the document as it
      // was and raises no error.
      if (!newValue.IsNull ())
        AppendDomChild (NodeType.Element, "urn:astm-org:CCR", "Value", newValue.ToString ());
    }

    /// <summary>
    /// Inserts the given Value2 as a sub-element before the given index.
    /// This method should not be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to insert before</param>
    internal void InsertValue2At (Utils.SchemaString newValue, int index) {
      // As with AddValue2, a null value causes no insert, and the following indexes do not move.
      if (!newValue.IsNull ())
        InsertDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString ());
    }

    /// <summary>
    /// Replaces the Value2 sub-element at the specified index.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to replace</param>
    internal void ReplaceValue2At (Utils.SchemaString newValue, int index) {
      // Unlike add and insert there is no null check here. The text from ToString is written
      // whatever the value is.
      ReplaceDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString ());
    }
    #endregion

    #region Accessor methods for Units (0..1)

    /// <summary>
    /// Minimum occurances for the Units sub-element.
    /// </summary>
    /// <returns>
    internal static int UnitsMinCount {get {return  (0);}}
    /// <summary>
    /// Maximum occurances for the Units sub-element.
    /// </summary>
    /// <returns>
    internal static int UnitsMaxCount {get {return  (1);}}
    /// <summary>
    /// Count of the number of Units sub-elements
    /// </summary>
    /// <returns>
    internal int UnitsCount {get {return (DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Units"));}}
    /// <summary>
    /// Returns the Units sub-element.  No index is needed because only one can exist.
    /// </summary>
    /// <returns>
    internal UnitsType2 Units {get {return (GetUnitsAt (0));}}

    /// <summary>
    /// Minimum occurances for the Units sub-element.
    /// </summary>
    /// <returns>
    internal static int GetUnitsMinCount () {return (0);}

    /// <summary>
    /// Maximum occurances for the Units sub-element.
    /// </summary>
    /// <returns>
    internal static int GetUnitsMaxCount () {return (1);}

    /// <summary>
    /// Count of the number of Units sub-elements
    /// </summary>
    /// <returns>
    internal int GetUnitsCount () {
      return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Units");
    }

    /// <summary>
    /// Determines if this optional element exists.
    /// </summary>
    /// <returns>
    internal bool HasUnits () {
      return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "Units");
    }

    /// <summary>
    /// Creates a new Units element.
    /// </summary>
    /// <returns>
    internal UnitsType2 NewUnits () {
      // The new Units element is detached until it is added, inserted or used in a replace.
      return new UnitsType2 ((XmlNode)domNode.OwnerDocument.CreateElement ("Units", "urn:astm-org:CCR"));
    }

    /// <summary>
    /// Returns the Units sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <returns>
    /// <param name="index">the index of the array</param>
    internal UnitsType2 GetUnitsAt (int index) {
      return new UnitsType2 (GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Units", index));
    }

    internal XmlNode GetStartingUnitsCursor () {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Units");
    }

    internal XmlNode GetAdvancedUnitsCursor (XmlNode curNode) {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Units", curNode);
    }

    internal UnitsType2 GetUnitsValueAtCursor (XmlNode curNode) {
      if (curNode == null)
      throw new XmlException ("Out of range");
      return new UnitsType2 (curNode);
    }

    /// <summary>
    /// Returns the Units sub-element.  No index is needed because only one can exist.  If
    /// the item doesn't exist, a null value will be returned.  The <c>HasUnits</c> method
    /// should be used to determine existence first.
    /// </summary>
    /// <returns>
    internal UnitsType2 GetUnits () {
      return GetUnitsAt (0);
    }

    /// <summary>
    /// Removes the Units sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="index">the index of the sub-element to remove</param>
    internal void RemoveUnitsAt (int index) {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Units", index);
    }

    /// <summary>
    /// Removes the Units sub-element.
    /// </summary>
    /// <returns>
    internal void RemoveUnits () {
      RemoveUnitsAt (0);
    }

    /// <summary>
    /// Adds the given Units sub-element.  This method should not be
    /// called directly; use the collection's object for accessing this data.
    /// </summary>
    /// <param name="NewValue">the value to add</param>
    internal void AddUnits (UnitsType2 newValue) {
      // Appends after any existing Units element. The limit of one is not enforced here.
      AppendDomElement ("urn:astm-org:CCR", "Units", newValue);
    }

    /// <summary>
    /// Inserts the given Units as a sub-element before the given index.
    /// This method should not be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to insert before</param>
    internal void InsertUnitsAt (UnitsType2 newValue, int index) {
      InsertDomElementAt ("urn:astm-org:CCR", "Units", index, newValue);
    }

    /// <summary>
    /// Replaces the Units sub-element at the specified index.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to replace</param>
    internal void ReplaceUnitsAt (UnitsType2 newValue, int index) {
      ReplaceDomElementAt ("urn:astm-org:CCR", "Units", index, newValue);
    }
    #endregion

    #region Accessor methods for Code (0..*)

    /// <summary>
    /// Minimum occurances for the Code sub-element.
    /// </summary>
    /// <returns>
    internal static int CodeMinCount {get {return  (0);}}
    /// <summary>
    /// Maximum occurances for the Code sub-element.
    /// </summary>
    /// <returns>
    internal static int CodeMaxCount {get {return  (int.MaxValue);}}
    /// <summary>
    /// Count of the number of Code sub-elements
    /// </summary>
    /// <returns>
    internal int CodeCount {get {return (DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Code"));}}
    /// <summary>
    /// Returns the first Code sub-element.
    /// </summary>
    /// <returns>
    internal CodeType Code {get {return (GetCodeAt (0));}}

    /// <summary>
    /// Minimum occurances for the Code sub-element.
    /// </summary>
    /// <returns>
    internal static int GetCodeMinCount () {return (0);}

    /// <summary>
    /// Maximum occurances for the Code sub-element.
    /// </summary>
    /// <returns>
    internal static int GetCodeMaxCount () {return (int.MaxValue);}

    /// <summary>
    /// Count of the number of Code sub-elements
    /// </summary>
    /// <returns>
    internal int GetCodeCount () {
      return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "Code");
    }

    /// <summary>
    /// Determines if this optional element exists.
    /// </summary>
    /// <returns>
    internal bool HasCode () {
      return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "Code");
    }

    /// <summary>
    /// Creates a new Code element.
    /// </summary>
    /// <returns>
    internal CodeType NewCode () {
      // The new Code element is detached until it is added, inserted or used in a replace.
      return new CodeType ((XmlNode)domNode.OwnerDocument.CreateElement ("Code", "urn:astm-org:CCR"));
    }

    /// <summary>
    /// Returns the Code sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <returns>
    /// <param name="index">the index of the array</param>
    internal CodeType GetCodeAt (int index) {
      return new CodeType (GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Code", index));
    }

    internal XmlNode GetStartingCodeCursor () {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "Code");
    }

    internal XmlNode GetAdvancedCodeCursor (XmlNode curNode) {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "Code", curNode);
    }

    internal CodeType GetCodeValueAtCursor (XmlNode curNode) {
      if (curNode == null)
      throw new XmlException ("Out of range");
      return new CodeType (curNode);
    }

    /// <summary>
    /// Returns the first Code sub-element.  The <c>HasCode</c> method
    /// should be used to determine existence first.
    /// </summary>
    /// <returns>
    internal CodeType GetCode () {
      // Gives the first Code only. Use the collection or the cursor methods to reach the rest.
      return GetCodeAt (0);
    }

    /// <summary>
    /// Removes the Code sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="index">the index of the sub-element to remove</param>
    internal void RemoveCodeAt (int index) {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "Code", index);
    }

    /// <summary>
    /// Removes all Code sub-elements.
    /// </summary>
    /// <returns>
    internal void RemoveCode () {
      // Always removes at index 0 because every removal moves the remaining Code elements down by
      // one. With three codes the loop removes the item at index 0 three times and then stops once
      // HasCode is false. When there are no codes it does nothing.
      while (HasCode ())
        RemoveCodeAt (0);
    }

    /// <summary>
    /// Adds the given Code sub-element.  This method should not be
    /// called directly; use the collection's object for accessing this data.
    /// </summary>
    /// <param name="NewValue">the value to add</param>
    internal void AddCode (CodeType newValue) {
      // Appends after the last Code element. Any number of Code elements may be added.
      AppendDomElement ("urn:astm-org:CCR", "Code", newValue);
    }

    /// <summary>
    /// Inserts the given Code as a sub-element before the given index.
    /// This method should not be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to insert before</param>
    internal void InsertCodeAt (CodeType newValue, int index) {
      // With codes at indexes 0 to 2, inserting at 1 puts the new element before the old index 1,
      // and that one moves to index 2.
      InsertDomElementAt ("urn:astm-org:CCR", "Code", index, newValue);
    }

    /// <summary>
    /// Replaces the Code sub-element at the specified index.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to replace</param>
    internal void ReplaceCodeAt (CodeType newValue, int index) {
      ReplaceDomElementAt ("urn:astm-org:CCR", "Code", index, newValue);
    }
    #endregion

    #region Accessor methods for IntervalSequencePosition (0..1)

    /// <summary>
    /// Minimum occurances for the IntervalSequencePosition sub-element.
    /// </summary>
    /// <returns>
    internal static int IntervalSequencePositionMinCount {get {return  (0);}}
    /// <summary>
    /// Maximum occurances for the IntervalSequencePosition sub-element.
    /// </summary>
    /// <returns>
    internal static int IntervalSequencePositionMaxCount {get {return  (1);}}
    /// <summary>
    /// Count of the number of IntervalSequencePosition sub-elements
    /// </summary>
    /// <returns>
    internal int IntervalSequencePositionCount {get {return (DomChildCount (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition"));}}
    /// <summary>
    /// Returns the IntervalSequencePosition sub-element.  No index is needed because only one can exist.
    /// </summary>
    /// <returns>
    internal Utils.SchemaLong IntervalSequencePosition {get {return (GetIntervalSequencePositionAt (0));}}

    /// <summary>
    /// Minimum occurances for the IntervalSequencePosition sub-element.
    /// </summary>
    /// <returns>
    internal static int GetIntervalSequencePositionMinCount () {return (0);}

    /// <summary>
    /// Maximum occurances for the IntervalSequencePosition sub-element.
    /// </summary>
    /// <returns>
    internal static int GetIntervalSequencePositionMaxCount () {return (1);}

    /// <summary>
    /// Count of the number of IntervalSequencePosition sub-elements
    /// </summary>
    /// <returns>
    internal int GetIntervalSequencePositionCount () {
      return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition");
    }

    /// <summary>
    /// Determines if this optional element exists.
    /// </summary>
    /// <returns>
    internal bool HasIntervalSequencePosition () {
      return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition");
    }

    /// <summary>
    /// Creates a new IntervalSequencePosition element.
    /// </summary>
    /// <returns>
    internal Utils.SchemaLong NewIntervalSequencePosition () {
      // Makes a detached value holding nothing, to be filled in and passed to the add or insert
      // method.
      return new Utils.SchemaLong ();
    }

    /// <summary>
    /// Returns the IntervalSequencePosition sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <returns>
    /// <param name="index">the index of the array</param>
    internal Utils.SchemaLong GetIntervalSequencePositionAt (int index) {
      // The element's text is read and parsed into a long each time this is called.
      return new Utils.SchemaLong (GetDomNodeValue (GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition", index)));
    }

    internal XmlNode GetStartingIntervalSequencePositionCursor () {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition");
    }

    internal XmlNode GetAdvancedIntervalSequencePositionCursor (XmlNode curNode) {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition", curNode);
    }

    internal Utils.SchemaLong GetIntervalSequencePositionValueAtCursor (XmlNode curNode) {
      if (curNode == null)
      throw new XmlException ("Out of range");
      // The cursor node's InnerText is passed unchanged to the long wrapper.
      return new Utils.SchemaLong (curNode.InnerText);
    }

    /// <summary>
    /// Returns the IntervalSequencePosition sub-element.  No index is needed because only one can exist.  If
    /// the item doesn't exist, a null value will be returned.  The <c>HasIntervalSequencePosition</c> method
    /// should be used to determine existence first.
    /// </summary>
    /// <returns>
    internal Utils.SchemaLong GetIntervalSequencePosition () {
      return GetIntervalSequencePositionAt (0);
    }

    /// <summary>
    /// Removes the IntervalSequencePosition sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="index">the index of the sub-element to remove</param>
    internal void RemoveIntervalSequencePositionAt (int index) {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition", index);
    }

    /// <summary>
    /// Removes the IntervalSequencePosition sub-element.
    /// </summary>
    /// <returns>
    internal void RemoveIntervalSequencePosition () {
      RemoveIntervalSequencePositionAt (0);
    }

    /// <summary>
    /// Adds the given IntervalSequencePosition sub-element.  This method should not be
    /// called directly; use the collection's object for accessing this data.
    /// </summary>
    /// <param name="NewValue">the value to add</param>
    internal void AddIntervalSequencePosition (Utils.SchemaLong newValue) {
      // A null position is ignored, so nothing is written and no error is raised.
      if (!newValue.IsNull ())
        AppendDomChild (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition", newValue.ToString ());
    }

    /// <summary>
    /// Inserts the given IntervalSequencePosition as a sub-element before the given index.
    /// This method should not be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to insert before</param>
    internal void InsertIntervalSequencePositionAt (Utils.SchemaLong newValue, int index) {
      // As with add, a null value means nothing is inserted.
      if (!newValue.IsNull ())
        InsertDomChildAt (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition", index, newValue.ToString ());
    }

    /// <summary>
    /// Replaces the IntervalSequencePosition sub-element at the specified index.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to replace</param>
    internal void ReplaceIntervalSequencePositionAt (Utils.SchemaLong newValue, int index) {
      // The value is written with no null check, unlike add and insert.
      ReplaceDomChildAt (NodeType.Element, "urn:astm-org:CCR", "IntervalSequencePosition", index, newValue.ToString ());
    }
    #endregion

    #region Accessor methods for VariableIntervalModifier (0..1)

    /// <summary>
    /// Minimum occurances for the VariableIntervalModifier sub-element.
    /// </summary>
    /// <returns>
    internal static int VariableIntervalModifierMinCount {get {return  (0);}}
    /// <summary>
    /// Maximum occurances for the VariableIntervalModifier sub-element.
    /// </summary>
    /// <returns>
    internal static int VariableIntervalModifierMaxCount {get {return  (1);}}
    /// <summary>
    /// Count of the number of VariableIntervalModifier sub-elements
    /// </summary>
    /// <returns>
    internal int VariableIntervalModifierCount {get {return (DomChildCount (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier"));}}
    /// <summary>
    /// Returns the VariableIntervalModifier sub-element.  No index is needed because only one can exist.
    /// </summary>
    /// <returns>
    internal CodedDescriptionType VariableIntervalModifier {get {return (GetVariableIntervalModifierAt (0));}}

    /// <summary>
    /// Minimum occurances for the VariableIntervalModifier sub-element.
    /// </summary>
    /// <returns>
    internal static int GetVariableIntervalModifierMinCount () {return (0);}

    /// <summary>
    /// Maximum occurances for the VariableIntervalModifier sub-element.
    /// </summary>
    /// <returns>
    internal static int GetVariableIntervalModifierMaxCount () {return (1);}

    /// <summary>
    /// Count of the number of VariableIntervalModifier sub-elements
    /// </summary>
    /// <returns>
    internal int GetVariableIntervalModifierCount () {
      return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier");
    }

    /// <summary>
    /// Determines if this optional element exists.
    /// </summary>
    /// <returns>
    internal bool HasVariableIntervalModifier () {
      return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier");
    }

    /// <summary>
    /// Creates a new VariableIntervalModifier element.
    /// </summary>
    /// <returns>
    internal CodedDescriptionType NewVariableIntervalModifier () {
      // The element is made in this node's document but stays detached until one of the add,
      // insert or replace methods attaches it.
      return new CodedDescriptionType ((XmlNode)domNode.OwnerDocument.CreateElement ("VariableIntervalModifier", "urn:astm-org:CCR"));
    }

    /// <summary>
    /// Returns the VariableIntervalModifier sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <returns>
    /// <param name="index">the index of the array</param>
    internal CodedDescriptionType GetVariableIntervalModifierAt (int index) {
      return new CodedDescriptionType (GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier", index));
    }

    internal XmlNode GetStartingVariableIntervalModifierCursor () {
      return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier");
    }

    internal XmlNode GetAdvancedVariableIntervalModifierCursor (XmlNode curNode) {
      return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier", curNode);
    }

    internal CodedDescriptionType GetVariableIntervalModifierValueAtCursor (XmlNode curNode) {
      if (curNode == null)
      throw new XmlException ("Out of range");
      return new CodedDescriptionType (curNode);
    }

    /// <summary>
    /// Returns the VariableIntervalModifier sub-element.  No index is needed because only one can exist.  If
    /// the item doesn't exist, a null value will be returned.  The <c>HasVariableIntervalModifier</c> method
    /// should be used to determine existence first.
    /// </summary>
    /// <returns>
    internal CodedDescriptionType GetVariableIntervalModifier () {
      return GetVariableIntervalModifierAt (0);
    }

    /// <summary>
    /// Removes the VariableIntervalModifier sub-element at the given index.  This
    /// method shouldn't be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="index">the index of the sub-element to remove</param>
    internal void RemoveVariableIntervalModifierAt (int index) {
      RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "VariableIntervalModifier", index);
    }

    /// <summary>
    /// Removes the VariableIntervalModifier sub-element.
    /// </summary>
    /// <returns>
    internal void RemoveVariableIntervalModifier () {
      // Removes only the first occurrence. If more than one modifier is present, the others stay.
      RemoveVariableIntervalModifierAt (0);
    }

    /// <summary>
    /// Adds the given VariableIntervalModifier sub-element.  This method should not be
    /// called directly; use the collection's object for accessing this data.
    /// </summary>
    /// <param name="NewValue">the value to add</param>
    internal void AddVariableIntervalModifier (CodedDescriptionType newValue) {
      // Appends after any existing modifier. The maximum of one is not checked here.
      AppendDomElement ("urn:astm-org:CCR", "VariableIntervalModifier", newValue);
    }

    /// <summary>
    /// Inserts the given VariableIntervalModifier as a sub-element before the given index.
    /// This method should not be called directly; use the collection's object
    /// for accessing this data.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to insert before</param>
    internal void InsertVariableIntervalModifierAt (CodedDescriptionType newValue, int index) {
      InsertDomElementAt ("urn:astm-org:CCR", "VariableIntervalModifier", index, newValue);
    }

    /// <summary>
    /// Replaces the VariableIntervalModifier sub-element at the specified index.
    /// </summary>
    /// <param name="NewValue">the new value</param>
    /// <param name="index">The index to replace</param>
    internal void ReplaceVariableIntervalModifierAt (CodedDescriptionType newValue, int index) {
      ReplaceDomElementAt ("urn:astm-org:CCR", "VariableIntervalModifier", index, newValue);
    }
    #endregion
  }
}
