/*
 * Wraps one XML element and exposes its four child elements (Value, CodeListQualifier,
 * UnitSourceCode and PotencyUnitCode in the messaging namespace) as typed values. Every accessor
 * goes back to the live DOM through the inherited Node helpers, so counts, reads and edits always
 * reflect the current children rather than a cached copy. Each child kind has the same set of
 * members: fixed min/max counts, a count, has/get/add/insert/replace/remove by index, a cursor
 * walk over the XmlNodes, and an enumerable collection field. The collections reach the DOM only
 * through their parent, which every constructor sets before the object is used.
 */
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  /// <summary>
  /// Each child is read as element text and wrapped in its value type (n__11M,
  /// CodeListQualifierType7, SourceCodeList, an__15M); writes store that value's ToString() as the
  /// element's text.
  /// </summary>
  internal class QuantityType: GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node 
  {
    /// <summary>
    /// These collection objects hold no items of their own; they only hand out enumerators over the
    /// parent's DOM children, so they are useless until SetCollectionParents has run.
    /// </summary>
    internal Value2Collection MyValue2s = new Value2Collection(); 
    internal CodeListQualifierCollection MyCodeListQualifiers = new CodeListQualifierCollection(); 
    internal UnitSourceCodeCollection MyUnitSourceCodes = new UnitSourceCodeCollection(); 
    internal PotencyUnitCodeCollection MyPotencyUnitCodes = new PotencyUnitCodeCollection(); 


    /// <summary>
    /// All four constructors pass their argument to the base Node and then link the collections;
    /// the field initializers have already created the collections by the time the body runs.
    /// </summary>
    internal QuantityType(System.Xml.XmlDocument doc): base(doc)
    {
      SetCollectionParents(); 
    }

    internal QuantityType(System.Xml.XmlNode node): base(node)
    {
      SetCollectionParents(); 
    }

    internal QuantityType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base(node)
    {
      SetCollectionParents(); 
    }

    internal QuantityType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name)
    {
      SetCollectionParents(); 
    }

    /// <summary>
    /// Calls InternalAdjustPrefix on every child element of the four kinds, grouped by kind in this
    /// order rather than in document order. Each loop fetches the next sibling only after handling
    /// the current node.
    /// </summary>
    internal override void AdjustPrefix()
    {
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","Value"); curNode != null;) {
        InternalAdjustPrefix(curNode, true);
        curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","Value", curNode);
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","CodeListQualifier"); curNode != null;) {
        InternalAdjustPrefix(curNode, true);
        curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","CodeListQualifier", curNode);
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","UnitSourceCode"); curNode != null;) {
        InternalAdjustPrefix(curNode, true);
        curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","UnitSourceCode", curNode);
      }
      for (System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging","PotencyUnitCode"); curNode != null;) {
        InternalAdjustPrefix(curNode, true);
        curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging","PotencyUnitCode", curNode);
      }
    }

    internal void SetXsiType()
    {
      // The cast throws InvalidCastException if the wrapped node is not an element, e.g. when this
      // wraps a document or an attribute.
      System.Xml.XmlElement elem = (System.Xml.XmlElement)this.domNode;
      // Adds a "type" attribute in the XML Schema instance namespace whose value is QuantityType.
      elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance","QuantityType");
    }

    /// <summary>
    /// Without this, each collection's parent stays null and its enumerator fails with
    /// NullReferenceException on the first MoveNext.
    /// </summary>
    private void SetCollectionParents()
    {
      MyValue2s.Parent = this;
      MyCodeListQualifiers.Parent = this;
      MyUnitSourceCodes.Parent = this;
      MyPotencyUnitCodes.Parent = this;
    }

    /// <summary>
    /// Static bounds of exactly 1 for the Value child; nothing in this class checks the DOM against
    /// them, so Add can still create a second Value element.
    /// </summary>
    internal static int Value2MinCount
    {
      get
      {
        return 1;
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
    /// The member is named Value2 but counts child elements named "Value".
    /// </summary>
    internal int Value2Count
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
      }
    }

    /// <summary>
    /// Same as GetValue2(): returns the first Value child, index 0.
    /// </summary>
    internal n__11M Value2
    {
      get
      {
        return GetValue2At(0);
      }
    }

    /// <summary>
    /// Enumerating this yields the parent's Value children through a fresh Value2Enumerator each
    /// time; a foreach gets the typed enumerator through the internal GetEnumerator.
    /// </summary>
    internal class Value2Collection: System.Collections.IEnumerable
    {
      private QuantityType parent;
      internal QuantityType Parent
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

      internal Value2Enumerator GetEnumerator()
      {
        return new Value2Enumerator(parent);
      }
    }

    /// <summary>
    /// Holds only a position, starting at -1 before the first MoveNext, and reads each item from
    /// the parent on demand.
    /// </summary>
    internal class Value2Enumerator: System.Collections.IEnumerator
    {
      private readonly QuantityType parent;
      private int nIndex;
      internal Value2Enumerator(QuantityType par)
      {
        parent = par;
        nIndex = -1;
      }

      /// <summary>
      /// Reads from the DOM on every access; called before the first MoveNext it asks the parent
      /// for index -1.
      /// </summary>
      internal n__11M Current
      {
        get
        {
          return parent.GetValue2At(nIndex);
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        // The count is read again on each call, so children added or removed during a loop change
        // where it stops. With one Value child: -1 becomes 0, 0 < 1 gives true; then 0 becomes 1,
        // 1 < 1 gives false.
        nIndex ++;
        return(nIndex < parent.Value2Count);
      }

      /// <summary>
      /// Non-generic IEnumerator.Current returns the same typed item as the internal Current, as an
      /// object.
      /// </summary>
      object System.Collections.IEnumerator.Current
      {
        get
        {
          return Current;
        }
      }
    }

    /// <summary>
    /// Method forms of the static bounds, returning the same 1 as Value2MinCount and
    /// Value2MaxCount.
    /// </summary>
    internal static int GetValue2MinCount()
    {
      return 1;
    }

    internal static int GetValue2MaxCount()
    {
      return 1;
    }

    internal int GetValue2Count()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
    }

    /// <summary>
    /// Tests only whether at least one Value child exists.
    /// </summary>
    internal bool HasValue2()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
    }

    /// <summary>
    /// Creates a standalone value that is not attached to the DOM; pass it to AddValue2 or
    /// InsertValue2At to store it.
    /// </summary>
    internal n__11M NewValue2()
    {
      return new n__11M();
    }

    internal n__11M GetValue2At(int index)
    {
      // Picks the index-th "Value" element among this node's children, counting only elements of
      // that name, and wraps its node value.
      return new n__11M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index)));
    }

    /// <summary>
    /// Cursor walk: start with this, advance with GetAdvancedValue2Cursor until it returns null,
    /// and read each step with GetValue2ValueAtCursor.
    /// </summary>
    internal System.Xml.XmlNode GetStartingValue2Cursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value");
    }

    internal System.Xml.XmlNode GetAdvancedValue2Cursor(System.Xml.XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", curNode);
    }

    internal n__11M GetValue2ValueAtCursor(System.Xml.XmlNode curNode)
    {
      // A null cursor, which is what the walk yields past the last child, is turned into an
      // XmlException instead of a null dereference.
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      // Reads InnerText of the cursor node, whereas GetValue2At reads through GetDomNodeValue.
      return new n__11M(curNode.InnerText);
    }

    internal n__11M GetValue2()
    {
      return GetValue2At(0);
    }

    /// <summary>
    /// Index counts only Value elements, so RemoveValue2At(0) removes the first Value even if other
    /// children come before it.
    /// </summary>
    internal void RemoveValue2At(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index);
    }

    internal void RemoveValue2()
    {
      RemoveValue2At(0);
    }

    internal System.Xml.XmlNode AddValue2(n__11M newValue)
    {
      // A null value adds nothing and the method returns null instead of a node, so callers cannot
      // treat the return as always set.
      if (!newValue.IsNull()) {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Value", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Like AddValue2, a null value is silently skipped; index is a position among Value elements
    /// only.
    /// </summary>
    internal void InsertValue2At(n__11M newValue, int index)
    {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Unlike Add and Insert, there is no IsNull check here; the value's ToString() is always
    /// written.
    /// </summary>
    internal void ReplaceValue2At(n__11M newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Value", index, newValue.ToString());
    }

    /// <summary>
    /// Static bounds of exactly 1 for CodeListQualifier; they work the same way as the Value bounds
    /// and are not enforced here.
    /// </summary>
    internal static int CodeListQualifierMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int CodeListQualifierMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int CodeListQualifierCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
      }
    }

    /// <summary>
    /// Returns the first CodeListQualifier child, index 0, read from the DOM on every access.
    /// </summary>
    internal CodeListQualifierType7 CodeListQualifier
    {
      get
      {
        return GetCodeListQualifierAt(0);
      }
    }

    internal class CodeListQualifierCollection: System.Collections.IEnumerable
    {
      private QuantityType parent;
      internal QuantityType Parent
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

      internal CodeListQualifierEnumerator GetEnumerator()
      {
        return new CodeListQualifierEnumerator(parent);
      }
    }

    /// <summary>
    /// Works like Value2Enumerator: starts at -1, re-reads the CodeListQualifier count on each
    /// MoveNext and fetches items by index.
    /// </summary>
    internal class CodeListQualifierEnumerator: System.Collections.IEnumerator
    {
      private readonly QuantityType parent;
      private int nIndex;
      internal CodeListQualifierEnumerator(QuantityType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal CodeListQualifierType7 Current
      {
        get
        {
          return parent.GetCodeListQualifierAt(nIndex);
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex ++;
        // With no CodeListQualifier child the first call moves -1 to 0 and returns false, so the
        // loop body never runs.
        return(nIndex < parent.CodeListQualifierCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return Current;
        }
      }
    }

    internal static int GetCodeListQualifierMinCount()
    {
      return 1;
    }

    internal static int GetCodeListQualifierMaxCount()
    {
      return 1;
    }

    internal int GetCodeListQualifierCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
    }

    internal bool HasCodeListQualifier()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
    }

    internal CodeListQualifierType7 NewCodeListQualifier()
    {
      return new CodeListQualifierType7();
    }

    internal CodeListQualifierType7 GetCodeListQualifierAt(int index)
    {
      return new CodeListQualifierType7(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index)));
    }

    internal System.Xml.XmlNode GetStartingCodeListQualifierCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
    }

    internal System.Xml.XmlNode GetAdvancedCodeListQualifierCursor(System.Xml.XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode);
    }

    /// <summary>
    /// Throws XmlException for a null cursor; otherwise wraps the node's InnerText.
    /// </summary>
    internal CodeListQualifierType7 GetCodeListQualifierValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new CodeListQualifierType7(curNode.InnerText);
    }

    internal CodeListQualifierType7 GetCodeListQualifier()
    {
      return GetCodeListQualifierAt(0);
    }

    internal void RemoveCodeListQualifierAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index);
    }

    internal void RemoveCodeListQualifier()
    {
      RemoveCodeListQualifierAt(0);
    }

    internal System.Xml.XmlNode AddCodeListQualifier(CodeListQualifierType7 newValue)
    {
      // A null value is skipped and null is returned, matching AddValue2.
      if (!newValue.IsNull()) {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", newValue.ToString());
      }
      return null;
    }

    internal void InsertCodeListQualifierAt(CodeListQualifierType7 newValue, int index)
    {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
      }
    }

    internal void ReplaceCodeListQualifierAt(CodeListQualifierType7 newValue, int index)
    {
      // Writes newValue.ToString() without checking IsNull.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
    }
    /// <summary>
    /// Static bounds of exactly 1 for UnitSourceCode; they are not enforced here.
    /// </summary>
    internal static int UnitSourceCodeMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int UnitSourceCodeMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int UnitSourceCodeCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode");
      }
    }

    /// <summary>
    /// Returns the first UnitSourceCode child, index 0.
    /// </summary>
    internal SourceCodeList UnitSourceCode
    {
      get
      {
        return GetUnitSourceCodeAt(0);
      }
    }

    /// <summary>
    /// Hands out a new UnitSourceCodeEnumerator bound to the parent set by SetCollectionParents.
    /// </summary>
    internal class UnitSourceCodeCollection: System.Collections.IEnumerable
    {
      private QuantityType parent;
      internal QuantityType Parent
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

      internal UnitSourceCodeEnumerator GetEnumerator()
      {
        return new UnitSourceCodeEnumerator(parent);
      }
    }

    internal class UnitSourceCodeEnumerator: System.Collections.IEnumerator
    {
      private readonly QuantityType parent;
      private int nIndex;
      internal UnitSourceCodeEnumerator(QuantityType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal SourceCodeList Current
      {
        get
        {
          return parent.GetUnitSourceCodeAt(nIndex);
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex ++;
        // The bound is read from the DOM on each step, the same as for the other kinds.
        return(nIndex < parent.UnitSourceCodeCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return Current;
        }
      }
    }

    internal static int GetUnitSourceCodeMinCount()
    {
      return 1;
    }

    internal static int GetUnitSourceCodeMaxCount()
    {
      return 1;
    }

    internal int GetUnitSourceCodeCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode");
    }

    internal bool HasUnitSourceCode()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode");
    }

    internal SourceCodeList NewUnitSourceCode()
    {
      return new SourceCodeList();
    }

    internal SourceCodeList GetUnitSourceCodeAt(int index)
    {
      return new SourceCodeList(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", index)));
    }

    internal System.Xml.XmlNode GetStartingUnitSourceCodeCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode");
    }

    internal System.Xml.XmlNode GetAdvancedUnitSourceCodeCursor(System.Xml.XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", curNode);
    }

    /// <summary>
    /// Same null-cursor rule as the other kinds: a null node raises XmlException "Out of range".
    /// </summary>
    internal SourceCodeList GetUnitSourceCodeValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new SourceCodeList(curNode.InnerText);
    }

    internal SourceCodeList GetUnitSourceCode()
    {
      return GetUnitSourceCodeAt(0);
    }

    internal void RemoveUnitSourceCodeAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", index);
    }

    internal void RemoveUnitSourceCode()
    {
      RemoveUnitSourceCodeAt(0);
    }

    internal System.Xml.XmlNode AddUnitSourceCode(SourceCodeList newValue)
    {
      // Only a non-null SourceCodeList is appended; otherwise the method returns null.
      if (!newValue.IsNull()) {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", newValue.ToString());
      }
      return null;
    }

    internal void InsertUnitSourceCodeAt(SourceCodeList newValue, int index)
    {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", index, newValue.ToString());
      }
    }

    internal void ReplaceUnitSourceCodeAt(SourceCodeList newValue, int index)
    {
      // No IsNull check before writing, unlike Add and Insert.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UnitSourceCode", index, newValue.ToString());
    }
    /// <summary>
    /// Static bounds of exactly 1 for PotencyUnitCode; they are not enforced here.
    /// </summary>
    internal static int PotencyUnitCodeMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int PotencyUnitCodeMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int PotencyUnitCodeCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode");
      }
    }

    /// <summary>
    /// Returns the first PotencyUnitCode child, index 0.
    /// </summary>
    internal an__15M PotencyUnitCode
    {
      get
      {
        return GetPotencyUnitCodeAt(0);
      }
    }

    internal class PotencyUnitCodeCollection: System.Collections.IEnumerable
    {
      private QuantityType parent;
      internal QuantityType Parent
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

      internal PotencyUnitCodeEnumerator GetEnumerator()
      {
        return new PotencyUnitCodeEnumerator(parent);
      }
    }

    /// <summary>
    /// Same index-based scheme as the other enumerators, over PotencyUnitCode children.
    /// </summary>
    internal class PotencyUnitCodeEnumerator: System.Collections.IEnumerator
    {
      private readonly QuantityType parent;
      private int nIndex;
      internal PotencyUnitCodeEnumerator(QuantityType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal an__15M Current
      {
        get
        {
          return parent.GetPotencyUnitCodeAt(nIndex);
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex ++;
        // Re-reads PotencyUnitCodeCount each step; removing children mid-loop can end the walk
        // early.
        return(nIndex < parent.PotencyUnitCodeCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return Current;
        }
      }
    }

    internal static int GetPotencyUnitCodeMinCount()
    {
      return 1;
    }

    internal static int GetPotencyUnitCodeMaxCount()
    {
      return 1;
    }

    internal int GetPotencyUnitCodeCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode");
    }

    internal bool HasPotencyUnitCode()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode");
    }

    internal an__15M NewPotencyUnitCode()
    {
      return new an__15M();
    }

    internal an__15M GetPotencyUnitCodeAt(int index)
    {
      return new an__15M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", index)));
    }

    internal System.Xml.XmlNode GetStartingPotencyUnitCodeCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode");
    }

    internal System.Xml.XmlNode GetAdvancedPotencyUnitCodeCursor(System.Xml.XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", curNode);
    }

    /// <summary>
    /// A null cursor throws XmlException; otherwise the node's InnerText is wrapped in an__15M.
    /// </summary>
    internal an__15M GetPotencyUnitCodeValueAtCursor(System.Xml.XmlNode curNode)
    {
      if (curNode == null) {
        throw new System.Xml.XmlException("Out of range");
      }
      return new an__15M(curNode.InnerText);
    }

    internal an__15M GetPotencyUnitCode()
    {
      return GetPotencyUnitCodeAt(0);
    }

    internal void RemovePotencyUnitCodeAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", index);
    }

    internal void RemovePotencyUnitCode()
    {
      RemovePotencyUnitCodeAt(0);
    }

    internal System.Xml.XmlNode AddPotencyUnitCode(an__15M newValue)
    {
      // A null an__15M is skipped and null is returned instead of a node.
      if (!newValue.IsNull()) {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", newValue.ToString());
      }
      return null;
    }

    internal void InsertPotencyUnitCodeAt(an__15M newValue, int index)
    {
      if (!newValue.IsNull()) {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", index, newValue.ToString());
      }
    }

    internal void ReplacePotencyUnitCodeAt(an__15M newValue, int index)
    {
      // Writes the value's ToString() with no IsNull check, unlike Add and Insert.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PotencyUnitCode", index, newValue.ToString());
    }

  }

}
