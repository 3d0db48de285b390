/*
 * Gives typed read and write access to the children of one CCR test-result XML element without
 * keeping any copy of the data. Every count, read, add, insert, replace and remove goes straight
 * to the underlying DOM through the Node base-class helpers, matching on element type, the
 * urn:astm-org:CCR namespace and a local name. Six child kinds are handled: Value (exposed as
 * Value2) and ResultSequencePosition are text wrapped in SchemaString and SchemaLong, and Units,
 * Code, Description and VariableResultModifier are element wrappers. Each kind also has a
 * collection whose enumerator walks the children by index. The constructors must set each
 * collection's parent before anything enumerates it.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
  /// <summary>
  /// Wraps one element. All six child kinds share one namespace, so only the local name tells them
  /// apart, and the Value element is reached through members named Value2.
  /// </summary>
  internal class TestResultType : Node
  {
    /// <summary>
    /// Enumerable view over the Value children. It holds only a back-reference to its owner, which
    /// SetCollectionParents fills in. It builds a fresh enumerator on each GetEnumerator call, so
    /// separate foreach loops never share a position.
    /// </summary>
    internal class Value2Collection : IEnumerable
    {
      TestResultType parent;
      /// <summary>
      /// Write-only, and set by the owner's constructors. Until it is set, parent is null and an
      /// enumerator built from it throws NullReferenceException on its first MoveNext.
      /// </summary>
      internal TestResultType Parent{ set { parent = value; } }

      /// <summary>
      /// Non-generic entry point used by foreach over IEnumerable. It forwards to the typed
      /// overload, so both paths yield the same sequence.
      /// </summary>
      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }

      internal Value2Enumerator GetEnumerator()
      {
        return new Value2Enumerator(parent);
      }
    }

    /// <summary>
    /// Index-based cursor over the owner's Value children with no snapshot. MoveNext compares
    /// against the live count and Current re-reads the child at the index, so changes to the
    /// document during a loop are seen at once.
    /// </summary>
    internal class Value2Enumerator : IEnumerator
    {
      private readonly TestResultType parent;
      private int nIndex;
      internal Value2Enumerator(TestResultType par)
      {
        parent = par;
        // Starts before the first item, as IEnumerator requires; the first MoveNext brings it to
        // 0.
        nIndex = -1;
      }

      /// <summary>
      /// Typed Current, so foreach over the typed collection yields SchemaString without a cast.
      /// Each read builds a new SchemaString from the child's value.
      /// </summary>
      internal SchemaString Current
      {
        get { return parent.GetValue2At(nIndex); }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        // Advances, then tests against the live count. With one Value child, the first call moves
        // to 0 and returns true (0 < 1). The second call moves to 1 and returns false (1 < 1
        // fails).
        nIndex++;
        return (nIndex < parent.Value2Count);
      }

      /// <summary>
      /// Explicit implementation for non-generic callers; returns the typed Current as object.
      /// </summary>
      object IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Same pattern as Value2Collection, for Units children wrapped as UnitsType2.
    /// </summary>
    internal class UnitsCollection : IEnumerable
    {
      TestResultType parent;
      internal TestResultType Parent{ set { parent = value; } }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }

      internal UnitsEnumerator GetEnumerator()
      {
        return new UnitsEnumerator(parent);
      }
    }

    /// <summary>
    /// Same index cursor as Value2Enumerator, bounded by UnitsCount. Because UnitsMaxCount is 1, a
    /// conforming element yields at most one item.
    /// </summary>
    internal class UnitsEnumerator : IEnumerator
    {
      private readonly TestResultType parent;
      private int nIndex;
      internal UnitsEnumerator(TestResultType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal UnitsType2 Current
      {
        // Builds a new UnitsType2 over the child node at the current index on every read.
        get { return parent.GetUnitsAt(nIndex); }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex++;
        return (nIndex < parent.UnitsCount);
      }

      object IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Collection over Code children. Unlike Value and Units, Code has no upper bound, so this can
    /// yield many items.
    /// </summary>
    internal class CodeCollection : IEnumerable
    {
      TestResultType parent;
      internal TestResultType Parent{ set { parent = value; } }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }

      internal CodeEnumerator GetEnumerator()
      {
        return new CodeEnumerator(parent);
      }
    }

    /// <summary>
    /// Index cursor over Code children, bounded by the live CodeCount.
    /// </summary>
    internal class CodeEnumerator : IEnumerator
    {
      private readonly TestResultType parent;
      private int nIndex;
      internal CodeEnumerator(TestResultType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal CodeType Current
      {
        get { return parent.GetCodeAt(nIndex); }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex++;
        return (nIndex < parent.CodeCount);
      }

      object IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Collection over Description children, which are also unbounded.
    /// </summary>
    internal class DescriptionCollection : IEnumerable
    {
      TestResultType parent;
      internal TestResultType Parent{ set { parent = value; } }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }

      internal DescriptionEnumerator GetEnumerator()
      {
        return new DescriptionEnumerator(parent);
      }
    }

    /// <summary>
    /// Index cursor over Description children that yields CodedDescriptionType wrappers.
    /// </summary>
    internal class DescriptionEnumerator : IEnumerator
    {
      private readonly TestResultType parent;
      private int nIndex;
      internal DescriptionEnumerator(TestResultType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal CodedDescriptionType Current
      {
        get { return parent.GetDescriptionAt(nIndex); }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex++;
        return (nIndex < parent.DescriptionCount);
      }

      object IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Collection over the ResultSequencePosition children, read as SchemaLong values.
    /// </summary>
    internal class ResultSequencePositionCollection : IEnumerable
    {
      TestResultType parent;
      internal TestResultType Parent{ set { parent = value; } }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }

      internal ResultSequencePositionEnumerator GetEnumerator()
      {
        return new ResultSequencePositionEnumerator(parent);
      }
    }

    /// <summary>
    /// Index cursor over ResultSequencePosition. Each read of Current turns the child's value into
    /// a new SchemaLong.
    /// </summary>
    internal class ResultSequencePositionEnumerator : IEnumerator
    {
      private readonly TestResultType parent;
      private int nIndex;
      internal ResultSequencePositionEnumerator(TestResultType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal SchemaLong Current
      {
        get { return parent.GetResultSequencePositionAt(nIndex); }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex++;
        return (nIndex < parent.ResultSequencePositionCount);
      }

      object IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Collection over VariableResultModifier children. These use the same CodedDescriptionType
    /// wrapper as Description but are matched by a different element name.
    /// </summary>
    internal class VariableResultModifierCollection : IEnumerable
    {
      TestResultType parent;
      internal TestResultType Parent{ set { parent = value; } }

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }

      internal VariableResultModifierEnumerator GetEnumerator()
      {
        return new VariableResultModifierEnumerator(parent);
      }
    }

    /// <summary>
    /// Index cursor over VariableResultModifier children.
    /// </summary>
    internal class VariableResultModifierEnumerator : IEnumerator
    {
      private readonly TestResultType parent;
      private int nIndex;
      internal VariableResultModifierEnumerator(TestResultType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal CodedDescriptionType Current
      {
        get { return parent.GetVariableResultModifierAt(nIndex); }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex++;
        return (nIndex < parent.VariableResultModifierCount);
      }

      object IEnumerator.Current
      {
        get { return Current; }
      }
    }

    /// <summary>
    /// Field initializers run before any constructor body, so every collection object already
    /// exists when SetCollectionParents assigns its owner.
    /// </summary>
    internal ResultSequencePositionCollection MyResultSequencePositions = new ResultSequencePositionCollection();
    /// <summary>
    /// Each constructor passes its argument to the matching Node constructor and then wires the
    /// collections. Any added constructor must also call SetCollectionParents, or enumerating its
    /// collections will throw.
    /// </summary>
    internal TestResultType(XmlDocument doc) : base(doc)
    {
      SetCollectionParents();
    }

    internal TestResultType(XmlNode node) : base(node)
    {
      SetCollectionParents();
    }

    internal TestResultType(Node node) : base(node)
    {
      SetCollectionParents();
    }

    /// <summary>
    /// Passes the document, namespace, prefix and element name to the base constructor, then wires
    /// the collections like the other constructors.
    /// </summary>
    internal TestResultType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// The remaining collection fields. Each is one object for the life of this wrapper, with its
    /// owner set in SetCollectionParents.
    /// </summary>
    internal UnitsCollection MyUnitss = new UnitsCollection();
    internal CodeCollection MyCodes = new CodeCollection();
    internal DescriptionCollection MyDescriptions = new DescriptionCollection();

    internal VariableResultModifierCollection MyVariableResultModifiers = new VariableResultModifierCollection();
    internal Value2Collection MyValue2s = new Value2Collection();

    /// <summary>
    /// Visits every child of each of the six kinds in document order and calls InternalAdjustPrefix
    /// on it with true. For Units, Code, Description and VariableResultModifier, it then wraps the
    /// child and calls that wrapper's AdjustPrefix, so the adjustment reaches nested elements.
    /// Value and ResultSequencePosition are read as text here and get no recursion. Each loop ends
    /// when GetDomNextChild returns null.
    /// </summary>
    internal override void AdjustPrefix()
    {
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode) )
      {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Units"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Units", curNode) )
      {
        InternalAdjustPrefix(curNode, true);
        // Recurses into the Units element's own children. The wrapper is temporary and is dropped
        // after the call.
        new UnitsType2(curNode).AdjustPrefix();
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Code"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Code", curNode) )
      {
        InternalAdjustPrefix(curNode, true);
        new CodeType(curNode).AdjustPrefix();
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode) )
      {
        InternalAdjustPrefix(curNode, true);
        // Description and VariableResultModifier are both wrapped as CodedDescriptionType for the
        // recursion.
        new CodedDescriptionType(curNode).AdjustPrefix();
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition", curNode) )
      {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier", curNode) )
      {
        InternalAdjustPrefix(curNode, true);
        new CodedDescriptionType(curNode).AdjustPrefix();
      }
    }

    /// <summary>
    /// Gives each of the six collections a back-reference to this wrapper. Every constructor calls
    /// it after the field initializers have created the collections.
    /// </summary>
    void SetCollectionParents()
    {
      MyValue2s.Parent = this;
      MyUnitss.Parent = this;
      MyCodes.Parent = this;
      MyDescriptions.Parent = this;
      MyResultSequencePositions.Parent = this;
      MyVariableResultModifiers.Parent = this;
    }


    // MinCount for Value2
    internal static int Value2MinCount
    {
      get
      {
        return (0);
      }
    }


    // MaxCount for Value2
    internal static int Value2MaxCount
    {
      get
      {
        // Value2 is optional and single: zero or one Value child. AddValue2 and InsertValue2At
        // pass straight to the base helpers without reading this limit.
        return (1);
      }
    }


    // Count for Value2
    internal int Value2Count
    {
      get
      {
        // Counts the Value children in the CCR namespace each time it is read.
        // Value2Enumerator.MoveNext depends on this being the live count.
        return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value"));
      }
    }


    // Property: Value2 (start)

    internal SchemaString Value2
    {
      get
      {
        // Reads the first Value child, the same as GetValue2At(0) and GetValue2().
        return (GetValue2At(0));
      }
    }


    /// <summary>
    /// Static method forms of the MinCount and MaxCount properties, with the same values.
    /// </summary>
    internal static int GetValue2MinCount()
    {
      return (0);
    }

    internal static int GetValue2MaxCount()
    {
      return (1);
    }

    internal int GetValue2Count()
    {
      return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Value"));
    }
    /// <summary>
    /// Tests for existence without building a wrapper.
    /// </summary>
    internal bool HasValue2()
    {
      return (HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Value"));
    }
    /// <summary>
    /// Returns a blank SchemaString that is not attached to the document. Nothing is written until
    /// it is passed to AddValue2, InsertValue2At or ReplaceValue2At.
    /// </summary>
    internal SchemaString NewValue2()
    {
      return (new SchemaString());
    }
    /// <summary>
    /// The index is zero-based and counts Value children only. It reads the found node with
    /// GetDomNodeValue and wraps the result.
    /// </summary>
    internal SchemaString GetValue2At(int index)
    {
      return (new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index))));
    }
    /// <summary>
    /// Cursor pair for stepping through Value children without indexes. Start with this, advance
    /// with GetAdvancedValue2Cursor, and stop on null, as AdjustPrefix does.
    /// </summary>
    internal XmlNode GetStartingValue2Cursor()
    {
      return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Value"));
    }
    internal XmlNode GetAdvancedValue2Cursor(XmlNode curNode)
    {
      return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Value", curNode));
    }
    /// <summary>
    /// Reads the cursor node's InnerText, so the text of any nested markup is joined into the
    /// value. A null cursor, which the advance call returns past the last child, raises
    /// XmlException instead of returning a null result.
    /// </summary>
    internal SchemaString GetValue2ValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return (new SchemaString(curNode.InnerText));
    }
    internal SchemaString GetValue2()
    {
      return (GetValue2At(0));
    }

    /// <summary>
    /// The index counts Value children only, not other siblings.
    /// </summary>
    internal void RemoveValue2At(int index)
    {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index);
    }
    /// <summary>
    /// Removes just the first Value. With at most one allowed, that clears a conforming element.
    /// </summary>
    internal void RemoveValue2()
    {
            RemoveValue2At(0);
    }
    /// <summary>
    /// A null SchemaString is ignored without error. Otherwise its string form is passed to
    /// AppendDomChild as the text of a new Value element.
    /// </summary>
    internal void AddValue2(SchemaString newValue)
    {
      if (!newValue.IsNull())
        AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Value", newValue.ToString());
    }
    /// <summary>
    /// Follows the same null rule as AddValue2. The index is a position among Value children.
    /// </summary>
    internal void InsertValue2At(SchemaString newValue, int index)
    {
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
    }
    /// <summary>
    /// Overwrites the Value child at the index with the string form of newValue.
    /// </summary>
    internal void ReplaceValue2At(SchemaString newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Value", index, newValue.ToString());
    }

    // Property: Value2 (end)

    // MinCount for Units
    internal static int UnitsMinCount
    {
      get
      {
        return (0);
      }
    }


    // MaxCount for Units
    internal static int UnitsMaxCount
    {
      get
      {
        return (1);
      }
    }


    // Count for Units
    internal int UnitsCount
    {
      get
      {
        // Live count of Units children, which bounds UnitsEnumerator.
        return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Units"));
      }
    }


    // Property: Units (start)

    internal UnitsType2 Units
    {
      get
      {
        return (GetUnitsAt(0));
      }
    }


    internal static int GetUnitsMinCount()
    {
      return (0);
    }

    internal static int GetUnitsMaxCount()
    {
      return (1);
    }

    internal int GetUnitsCount()
    {
      return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Units"));
    }
    internal bool HasUnits()
    {
      return (HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Units"));
    }
    /// <summary>
    /// Creates a detached Units element in this element's owner document and wraps it. Fill it
    /// through the wrapper, then attach it with AddUnits, InsertUnitsAt or ReplaceUnitsAt. It is
    /// created from the owner document so that it can be inserted into this tree.
    /// </summary>
    internal UnitsType2 NewUnits()
    {
      XmlDocument doc = (XmlDocument) domNode.OwnerDocument;
      XmlNode node = doc.CreateElement("Units", "urn:astm-org:CCR");
      return (new UnitsType2(node));
    }
    /// <summary>
    /// Wraps the Units child at the zero-based index.
    /// </summary>
    internal UnitsType2 GetUnitsAt(int index)
    {
      return (new UnitsType2(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Units", index)));
    }
    internal XmlNode GetStartingUnitsCursor()
    {
      return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Units"));
    }
    internal XmlNode GetAdvancedUnitsCursor(XmlNode curNode)
    {
      return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Units", curNode));
    }
    /// <summary>
    /// A null cursor means the walk has passed the last Units child, and it raises XmlException.
    /// </summary>
    internal UnitsType2 GetUnitsValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return (new UnitsType2(curNode));
    }
    internal UnitsType2 GetUnits()
    {
      return (GetUnitsAt(0));
    }

    internal void RemoveUnitsAt(int index)
    {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Units", index);
    }
    /// <summary>
    /// Removes only the first Units child, which is all of them while the limit of one holds.
    /// </summary>
    internal void RemoveUnits()
    {
            RemoveUnitsAt(0);
    }
    /// <summary>
    /// Hands the wrapper to the base helper under the Units name. The index in InsertUnitsAt and
    /// ReplaceUnitsAt counts Units children only.
    /// </summary>
    internal void AddUnits(UnitsType2 newValue)
    {
      AppendDomElement("urn:astm-org:CCR", "Units", newValue);
    }
    internal void InsertUnitsAt(UnitsType2 newValue, int index)
    {
      InsertDomElementAt("urn:astm-org:CCR", "Units", index, newValue);
    }
    internal void ReplaceUnitsAt(UnitsType2 newValue, int index)
    {
      ReplaceDomElementAt("urn:astm-org:CCR", "Units", index, newValue);
    }

    // Property: Units (end)

    // MinCount for Code
    internal static int CodeMinCount
    {
      get
      {
        return (0);
      }
    }


    // MaxCount for Code
    internal static int CodeMaxCount
    {
      get
      {
        // Unbounded: int.MaxValue marks that there is no limit on Code children.
        return (int.MaxValue);
      }
    }


    // Count for Code
    internal int CodeCount
    {
      get
      {
        return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Code"));
      }
    }


    // Property: Code (start)

    internal CodeType Code
    {
      get
      {
        // Gives only the first Code. Use CodeCount with GetCodeAt, or MyCodes, to reach the rest.
        return (GetCodeAt(0));
      }
    }


    internal static int GetCodeMinCount()
    {
      return (0);
    }

    internal static int GetCodeMaxCount()
    {
      return (int.MaxValue);
    }

    internal int GetCodeCount()
    {
      return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Code"));
    }
    internal bool HasCode()
    {
      return (HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Code"));
    }
    /// <summary>
    /// Creates a detached Code element in the owner document, ready to be filled and then added.
    /// </summary>
    internal CodeType NewCode()
    {
      XmlDocument doc = (XmlDocument) domNode.OwnerDocument;
      XmlNode node = doc.CreateElement("Code", "urn:astm-org:CCR");
      return (new CodeType(node));
    }
    internal CodeType GetCodeAt(int index)
    {
      return (new CodeType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Code", index)));
    }
    internal XmlNode GetStartingCodeCursor()
    {
      return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Code"));
    }
    internal XmlNode GetAdvancedCodeCursor(XmlNode curNode)
    {
      return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Code", curNode));
    }
    internal CodeType GetCodeValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return (new CodeType(curNode));
    }
    internal CodeType GetCode()
    {
      return (GetCodeAt(0));
    }

    internal void RemoveCodeAt(int index)
    {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Code", index);
    }
    /// <summary>
    /// Unlike the single-valued removers, this loops until no Code child remains. It always removes
    /// index 0 because the remaining children shift down after each removal. With three Code
    /// children, it runs three removals.
    /// </summary>
    internal void RemoveCode()
    {
      while(HasCode())
            RemoveCodeAt(0);
    }
    /// <summary>
    /// Code is unbounded, so repeated AddCode calls build a list of Code children.
    /// </summary>
    internal void AddCode(CodeType newValue)
    {
      AppendDomElement("urn:astm-org:CCR", "Code", newValue);
    }
    internal void InsertCodeAt(CodeType newValue, int index)
    {
      InsertDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
    }
    internal void ReplaceCodeAt(CodeType newValue, int index)
    {
      ReplaceDomElementAt("urn:astm-org:CCR", "Code", index, newValue);
    }

    // Property: Code (end)

    // MinCount for Description
    internal static int DescriptionMinCount
    {
      get
      {
        return (0);
      }
    }


    // MaxCount for Description
    internal static int DescriptionMaxCount
    {
      get
      {
        // Description is unbounded as well.
        return (int.MaxValue);
      }
    }


    // Count for Description
    internal int DescriptionCount
    {
      get
      {
        return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description"));
      }
    }


    // Property: Description (start)

    internal CodedDescriptionType Description
    {
      get
      {
        // Gives only the first Description; the others are reached by index or through
        // MyDescriptions.
        return (GetDescriptionAt(0));
      }
    }


    internal static int GetDescriptionMinCount()
    {
      return (0);
    }

    internal static int GetDescriptionMaxCount()
    {
      return (int.MaxValue);
    }

    internal int GetDescriptionCount()
    {
      return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Description"));
    }
    internal bool HasDescription()
    {
      return (HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Description"));
    }
    /// <summary>
    /// Creates a detached Description element in the owner document, ready to be filled and then
    /// added.
    /// </summary>
    internal CodedDescriptionType NewDescription()
    {
      XmlDocument doc = (XmlDocument) domNode.OwnerDocument;
      XmlNode node = doc.CreateElement("Description", "urn:astm-org:CCR");
      return (new CodedDescriptionType(node));
    }
    internal CodedDescriptionType GetDescriptionAt(int index)
    {
      return (new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index)));
    }
    internal XmlNode GetStartingDescriptionCursor()
    {
      return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Description"));
    }
    internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
    {
      return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Description", curNode));
    }
    internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return (new CodedDescriptionType(curNode));
    }
    internal CodedDescriptionType GetDescription()
    {
      return (GetDescriptionAt(0));
    }

    internal void RemoveDescriptionAt(int index)
    {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Description", index);
    }
    /// <summary>
    /// Removes every Description, taking index 0 on each pass until HasDescription returns false.
    /// </summary>
    internal void RemoveDescription()
    {
      while(HasDescription())
            RemoveDescriptionAt(0);
    }
    internal void AddDescription(CodedDescriptionType newValue)
    {
      AppendDomElement("urn:astm-org:CCR", "Description", newValue);
    }
    internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
    {
      InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
    }
    internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
    {
      ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
    }

    // Property: Description (end)

    // MinCount for ResultSequencePosition
    internal static int ResultSequencePositionMinCount
    {
      get
      {
        return (0);
      }
    }


    // MaxCount for ResultSequencePosition
    internal static int ResultSequencePositionMaxCount
    {
      get
      {
        return (1);
      }
    }


    // Count for ResultSequencePosition
    internal int ResultSequencePositionCount
    {
      get
      {
        // Live count of ResultSequencePosition children, which bounds its enumerator.
        return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition"));
      }
    }


    // Property: ResultSequencePosition (start)

    internal SchemaLong ResultSequencePosition
    {
      get
      {
        return (GetResultSequencePositionAt(0));
      }
    }


    internal static int GetResultSequencePositionMinCount()
    {
      return (0);
    }

    internal static int GetResultSequencePositionMaxCount()
    {
      return (1);
    }

    internal int GetResultSequencePositionCount()
    {
      return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition"));
    }
    internal bool HasResultSequencePosition()
    {
      return (HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition"));
    }
    /// <summary>
    /// Returns a blank SchemaLong that is not attached to the document.
    /// </summary>
    internal SchemaLong NewResultSequencePosition()
    {
      return (new SchemaLong());
    }
    /// <summary>
    /// Reads the child's value through GetDomNodeValue and passes the text to the SchemaLong
    /// constructor.
    /// </summary>
    internal SchemaLong GetResultSequencePositionAt(int index)
    {
      return (new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition", index))));
    }
    internal XmlNode GetStartingResultSequencePositionCursor()
    {
      return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition"));
    }
    internal XmlNode GetAdvancedResultSequencePositionCursor(XmlNode curNode)
    {
      return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition", curNode));
    }
    /// <summary>
    /// A null cursor raises XmlException. Otherwise the node's InnerText becomes a SchemaLong.
    /// </summary>
    internal SchemaLong GetResultSequencePositionValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return (new SchemaLong(curNode.InnerText));
    }
    internal SchemaLong GetResultSequencePosition()
    {
      return (GetResultSequencePositionAt(0));
    }

    internal void RemoveResultSequencePositionAt(int index)
    {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition", index);
    }
    /// <summary>
    /// Removes only the first child, which matches the limit of one.
    /// </summary>
    internal void RemoveResultSequencePosition()
    {
            RemoveResultSequencePositionAt(0);
    }
    /// <summary>
    /// A null SchemaLong is skipped. Otherwise its string form is stored as the element text, so a
    /// value of 42 is written as the text 42.
    /// </summary>
    internal void AddResultSequencePosition(SchemaLong newValue)
    {
      if (!newValue.IsNull())
        AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition", newValue.ToString());
    }
    internal void InsertResultSequencePositionAt(SchemaLong newValue, int index)
    {
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition", index, newValue.ToString());
    }
    internal void ReplaceResultSequencePositionAt(SchemaLong newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ResultSequencePosition", index, newValue.ToString());
    }

    // Property: ResultSequencePosition (end)

    // MinCount for VariableResultModifier
    internal static int VariableResultModifierMinCount
    {
      get
      {
        return (0);
      }
    }


    // MaxCount for VariableResultModifier
    internal static int VariableResultModifierMaxCount
    {
      get
      {
        // Single-valued, even though it uses the same CodedDescriptionType wrapper as the
        // unbounded Description.
        return (1);
      }
    }


    // Count for VariableResultModifier
    internal int VariableResultModifierCount
    {
      get
      {
        return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier"));
      }
    }


    // Property: VariableResultModifier (start)

    internal CodedDescriptionType VariableResultModifier
    {
      get
      {
        return (GetVariableResultModifierAt(0));
      }
    }


    internal static int GetVariableResultModifierMinCount()
    {
      return (0);
    }

    internal static int GetVariableResultModifierMaxCount()
    {
      return (1);
    }

    internal int GetVariableResultModifierCount()
    {
      return (DomChildCount(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier"));
    }
    internal bool HasVariableResultModifier()
    {
      return (HasDomChild(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier"));
    }
    /// <summary>
    /// Creates a detached element named VariableResultModifier and wraps it as
    /// CodedDescriptionType.
    /// </summary>
    internal CodedDescriptionType NewVariableResultModifier()
    {
      XmlDocument doc = (XmlDocument) domNode.OwnerDocument;
      XmlNode node = doc.CreateElement("VariableResultModifier", "urn:astm-org:CCR");
      return (new CodedDescriptionType(node));
    }
    internal CodedDescriptionType GetVariableResultModifierAt(int index)
    {
      return (new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier", index)));
    }
    internal XmlNode GetStartingVariableResultModifierCursor()
    {
      return (GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier"));
    }
    internal XmlNode GetAdvancedVariableResultModifierCursor(XmlNode curNode)
    {
      return (GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier", curNode));
    }
    internal CodedDescriptionType GetVariableResultModifierValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return (new CodedDescriptionType(curNode));
    }
    internal CodedDescriptionType GetVariableResultModifier()
    {
      return (GetVariableResultModifierAt(0));
    }

    internal void RemoveVariableResultModifierAt(int index)
    {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "VariableResultModifier", index);
    }
    /// <summary>
    /// Removes just the first child, matching the limit of one.
    /// </summary>
    internal void RemoveVariableResultModifier()
    {
            RemoveVariableResultModifierAt(0);
    }
    /// <summary>
    /// Appends under the VariableResultModifier name. The same CodedDescriptionType value passed to
    /// AddDescription would be stored as a Description element instead.
    /// </summary>
    internal void AddVariableResultModifier(CodedDescriptionType newValue)
    {
      AppendDomElement("urn:astm-org:CCR", "VariableResultModifier", newValue);
    }
    internal void InsertVariableResultModifierAt(CodedDescriptionType newValue, int index)
    {
      InsertDomElementAt("urn:astm-org:CCR", "VariableResultModifier", index, newValue);
    }
    internal void ReplaceVariableResultModifierAt(CodedDescriptionType newValue, int index)
    {
      ReplaceDomElementAt("urn:astm-org:CCR", "VariableResultModifier", index, newValue);
    }
  }
}
