/*
 * Wraps one element in the messaging namespace and gives typed access to eleven optional child
 * elements, each stored as text. Each accessor passes the namespace and the child's local name to
 * the Node base helpers, which find, count, add, insert, replace or remove the matching DOM
 * children. Nothing is cached, so every call reflects the current DOM. Values go in and out
 * through wrapper types that are built from a string and written back with ToString. Each child
 * name also has a nested collection and enumerator pair that walks the children by index. Every
 * constructor links those pairs to this instance.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  /// <summary>Implementation for DoseCalculationType</summary>
  class DoseCalculationType : Node
  {
    /// <summary>
    /// These are eleven enumerable views, one per child element name. Each starts with no parent,
    /// and SetCollectionParents gives it this instance in every constructor. They hold no elements
    /// themselves: each enumeration step reads the DOM through the parent, so they always show the
    /// children present at that moment.
    /// </summary>
    internal DosingBasisNumericValueCollection MyDosingBasisNumericValues= new DosingBasisNumericValueCollection();
    internal DosingBasisUnitofMeasureTextCollection MyDosingBasisUnitofMeasureTexts= new DosingBasisUnitofMeasureTextCollection();
    internal DosingBasisUnitofMeasureCodeQualifierCollection MyDosingBasisUnitofMeasureCodeQualifiers= new DosingBasisUnitofMeasureCodeQualifierCollection();
    internal DosingBasisUnitofMeasureCodeCollection MyDosingBasisUnitofMeasureCodes= new DosingBasisUnitofMeasureCodeCollection();
    internal BodyMetricQualifierCollection MyBodyMetricQualifiers= new BodyMetricQualifierCollection();
    internal BodyMetricValueCollection MyBodyMetricValues= new BodyMetricValueCollection();
    internal CalculatedDoseNumericCollection MyCalculatedDoseNumerics= new CalculatedDoseNumericCollection();
    internal CalculatedDoseUnitofMeasureTextCollection MyCalculatedDoseUnitofMeasureTexts= new CalculatedDoseUnitofMeasureTextCollection();
    internal CalculatedDoseUnitofMeasureCodeQualifierCollection MyCalculatedDoseUnitofMeasureCodeQualifiers= new CalculatedDoseUnitofMeasureCodeQualifierCollection();
    internal CalculatedDoseUnitofMeasureCodeCollection MyCalculatedDoseUnitofMeasureCodes= new CalculatedDoseUnitofMeasureCodeCollection();
    /// <summary>
    /// This is the last collection field. A further child name needs its own field here, a parent
    /// assignment in SetCollectionParents and a loop in AdjustPrefix, or AdjustPrefix will pass
    /// over its elements.
    /// </summary>
    internal DosingBasisRangeModifierCollection MyDosingBasisRangeModifiers= new DosingBasisRangeModifierCollection();

    /// <summary>Standard Constructor</summary>
    /// <param name="doc">The document to create this instance on.</param>
    internal DoseCalculationType(XmlDocument doc) :
      base(doc)
    {
      // This builds a new element on the given document through the base constructor, then links
      // the collections. Without this call each collection's parent stays null, and the first
      // MoveNext on its enumerator throws NullReferenceException when it reads the count.
      SetCollectionParents();
    }

    /// <summary>Wrap Constructor</summary>
    /// <param name="node">The existing node to be wrapped.</param>
    internal DoseCalculationType(XmlNode node) :
      base(node)
    {
      // This wraps an existing DOM node, so the accessors read whatever children that node already
      // has. That can be more than the declared maximum of one if the input contains them.
      SetCollectionParents();
    }

    /// <summary>Wrap Constructor</summary>
    /// <param name="node">The existing node to be wrapped.</param>
    internal DoseCalculationType(Node node) :
      base(node)
    {
      // This wraps what another Node instance holds, as far as the base constructor provides. The
      // collections are relinked to this new instance, not shared with the source.
      SetCollectionParents();
    }

    /// <summary>Creation Constructor</summary>
    /// <param name="doc">The owner document.</param>
    /// <param name="namespaceURI">The namespace URI.</param>
    /// <param name="prefix">The namespace prefix.</param>
    /// <param name="name">The element name.</param>
    internal DoseCalculationType(Document doc, string namespaceURI, string prefix, string name) :
      base(doc, namespaceURI, prefix, name)
    {
      // This creates the element with an explicit namespace URI, prefix and name. Linking the
      // collections here as well keeps every construction path usable with foreach.
      SetCollectionParents();
    }


    /// <summary>
    /// Hands every child element under each of the eleven names to InternalAdjustPrefix with true.
    /// Children are handled name by name in the order of these loops, not in document order. For
    /// example, all DosingBasisUnitofMeasureText children are handled before any
    /// DosingBasisUnitofMeasureCodeQualifier child, even if one of the latter comes first in the
    /// document. Child elements with other names or namespaces are not visited.
    /// </summary>
    internal override void AdjustPrefix()
    {
      // Each loop starts from the first matching child and moves on from the current node with
      // GetDomNextChild until it gets null. If there is no child of that name, the body never
      // runs.
      for (XmlNode DosingBasisNumericValueCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue"); DosingBasisNumericValueCur!=null; DosingBasisNumericValueCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue", DosingBasisNumericValueCur))
      {
        InternalAdjustPrefix(DosingBasisNumericValueCur, true);
      }
      for (XmlNode DosingBasisUnitofMeasureTextCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText"); DosingBasisUnitofMeasureTextCur!=null; DosingBasisUnitofMeasureTextCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText", DosingBasisUnitofMeasureTextCur))
      {
        InternalAdjustPrefix(DosingBasisUnitofMeasureTextCur, true);
      }
      for (XmlNode DosingBasisUnitofMeasureCodeQualifierCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier"); DosingBasisUnitofMeasureCodeQualifierCur!=null; DosingBasisUnitofMeasureCodeQualifierCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier", DosingBasisUnitofMeasureCodeQualifierCur))
      {
        InternalAdjustPrefix(DosingBasisUnitofMeasureCodeQualifierCur, true);
      }
      for (XmlNode DosingBasisUnitofMeasureCodeCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode"); DosingBasisUnitofMeasureCodeCur!=null; DosingBasisUnitofMeasureCodeCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode", DosingBasisUnitofMeasureCodeCur))
      {
        InternalAdjustPrefix(DosingBasisUnitofMeasureCodeCur, true);
      }
      // The body metric children are visited between the dosing basis groups and the calculated
      // dose groups. This matches the order of the accessor sections below.
      for (XmlNode BodyMetricQualifierCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier"); BodyMetricQualifierCur!=null; BodyMetricQualifierCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier", BodyMetricQualifierCur))
      {
        InternalAdjustPrefix(BodyMetricQualifierCur, true);
      }
      for (XmlNode BodyMetricValueCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue"); BodyMetricValueCur!=null; BodyMetricValueCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue", BodyMetricValueCur))
      {
        InternalAdjustPrefix(BodyMetricValueCur, true);
      }
      for (XmlNode CalculatedDoseNumericCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric"); CalculatedDoseNumericCur!=null; CalculatedDoseNumericCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric", CalculatedDoseNumericCur))
      {
        InternalAdjustPrefix(CalculatedDoseNumericCur, true);
      }
      for (XmlNode CalculatedDoseUnitofMeasureTextCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText"); CalculatedDoseUnitofMeasureTextCur!=null; CalculatedDoseUnitofMeasureTextCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText", CalculatedDoseUnitofMeasureTextCur))
      {
        InternalAdjustPrefix(CalculatedDoseUnitofMeasureTextCur, true);
      }
      for (XmlNode CalculatedDoseUnitofMeasureCodeQualifierCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier"); CalculatedDoseUnitofMeasureCodeQualifierCur!=null; CalculatedDoseUnitofMeasureCodeQualifierCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier", CalculatedDoseUnitofMeasureCodeQualifierCur))
      {
        InternalAdjustPrefix(CalculatedDoseUnitofMeasureCodeQualifierCur, true);
      }
      for (XmlNode CalculatedDoseUnitofMeasureCodeCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode"); CalculatedDoseUnitofMeasureCodeCur!=null; CalculatedDoseUnitofMeasureCodeCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode", CalculatedDoseUnitofMeasureCodeCur))
      {
        InternalAdjustPrefix(CalculatedDoseUnitofMeasureCodeCur, true);
      }
      // The range modifier loop comes last, and it follows the same start, advance and
      // stop-on-null pattern as the ten loops before it.
      for (XmlNode DosingBasisRangeModifierCur= GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier"); DosingBasisRangeModifierCur!=null; DosingBasisRangeModifierCur= GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier", DosingBasisRangeModifierCur))
      {
        InternalAdjustPrefix(DosingBasisRangeModifierCur, true);
      }
    }


    /// <summary>
    /// Sets an attribute with local name type in the XML Schema instance namespace to
    /// DoseCalculation on the wrapped element. XmlElement.SetAttribute replaces an existing
    /// attribute of that name, so calling this twice leaves a single attribute.
    /// </summary>
    internal void SetXsiType()
    {
      // The cast needs domNode to be an element. A wrapped node of any other kind throws
      // InvalidCastException here, before any attribute is set.
      XmlElement elem= (XmlElement)domNode;
      elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DoseCalculation");
    }


    /// <summary>
    /// Gives each collection a back reference to this instance. Each enumerator copies that
    /// reference when GetEnumerator creates it, so a collection enumerated before this ran would
    /// produce an enumerator with a null parent.
    /// </summary>
    void SetCollectionParents()
    {
      MyDosingBasisNumericValues.Parent = this;
      MyDosingBasisUnitofMeasureTexts.Parent = this;
      MyDosingBasisUnitofMeasureCodeQualifiers.Parent = this;
      MyDosingBasisUnitofMeasureCodes.Parent = this;
      MyBodyMetricQualifiers.Parent = this;
      MyBodyMetricValues.Parent = this;
      MyCalculatedDoseNumerics.Parent = this;
      MyCalculatedDoseUnitofMeasureTexts.Parent = this;
      MyCalculatedDoseUnitofMeasureCodeQualifiers.Parent = this;
      MyCalculatedDoseUnitofMeasureCodes.Parent = this;
      MyDosingBasisRangeModifiers.Parent = this;
    }

    /// <summary>
    /// Declared lower bound for DosingBasisNumericValue children. Zero means the element may be
    /// absent, so readers should test HasDosingBasisNumericValue before reading index 0. These
    /// bounds are constants, and the Add and Insert methods here do not consult them.
    /// </summary>
    internal static int DosingBasisNumericValueMinCount
    {
      get
      {
        return 0;
      }
    }

    /// <summary>
    /// Declared upper bound of one. The GetDosingBasisNumericValueMaxCount method returns the same
    /// constant.
    /// </summary>
    internal static int DosingBasisNumericValueMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Counts the direct DosingBasisNumericValue child elements in the messaging namespace on every
    /// read. The enumerator's MoveNext uses this property, so removing a child during a foreach
    /// shortens the walk.
    /// </summary>
    internal int DosingBasisNumericValueCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue");
      }
    }

    /// <summary>
    /// Reads the first occurrence at index 0, the same as GetDosingBasisNumericValue. Since the
    /// minimum count is zero, guard this with HasDosingBasisNumericValue when the element may be
    /// missing.
    /// </summary>
    internal n__18 DosingBasisNumericValue
    {
      get
      {
        return GetDosingBasisNumericValueAt(0);
      }
    }
    /// <summary>
    /// Method form of DosingBasisNumericValueMinCount, returning the same zero.
    /// </summary>
    internal static int GetDosingBasisNumericValueMinCount()
    {
      return 0;
    }

    internal static int GetDosingBasisNumericValueMaxCount()
    {
      return 1;
    }

    /// <summary>
    /// Gives the same count as the DosingBasisNumericValueCount property, through the same base
    /// call with the same name and namespace.
    /// </summary>
    internal int GetDosingBasisNumericValueCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue");
    }

    /// <summary>
    /// True when at least one DosingBasisNumericValue child exists. This is the usual guard before
    /// reading index 0 or before adding, so that the declared maximum of one is kept.
    /// </summary>
    internal bool HasDosingBasisNumericValue()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue");
    }

    /// <summary>
    /// Returns a new wrapper that is not attached to the document. It reaches the DOM only through
    /// Add, Insert or Replace, each of which stores its ToString text.
    /// </summary>
    internal n__18 NewDosingBasisNumericValue()
    {
      return new n__18();
    }

    /// <summary>
    /// Finds the child at this zero-based position, counting only DosingBasisNumericValue elements.
    /// It reads the value through GetDomNodeValue and builds a new n__18 from that text. For
    /// example, with two such children and other elements between them, index 1 still selects the
    /// second DosingBasisNumericValue.
    /// </summary>
    internal n__18 GetDosingBasisNumericValueAt(int index)
    {
      return new n__18(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue", index)));
    }


    /// <summary>
    /// Starts a cursor walk, the node-based alternative to indexed access. Read each node with
    /// GetDosingBasisNumericValueValueAtCursor, move on with
    /// GetAdvancedDosingBasisNumericValueCursor, and stop when the cursor is null. With no matching
    /// child this returns null at once.
    /// </summary>
    internal XmlNode GetStartingDosingBasisNumericValueCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue");
    }


    /// <summary>
    /// Returns the next DosingBasisNumericValue sibling after curNode, or null after the last one,
    /// which ends the cursor walk.
    /// </summary>
    internal XmlNode GetAdvancedDosingBasisNumericValueCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue", curNode);
    }


    /// <summary>
    /// Builds the wrapper from the cursor node's InnerText rather than through GetDomNodeValue.
    /// InnerText joins the text of the node and all its descendants.
    /// </summary>
    internal n__18 GetDosingBasisNumericValueValueAtCursor(XmlNode curNode)
    {
      // A null cursor means the walk has already ended. Reading it throws XmlException with the
      // message Out of range instead of returning an empty wrapper.
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new n__18(curNode.InnerText);
    }


    /// <summary>
    /// Method form of the DosingBasisNumericValue property, reading index 0.
    /// </summary>
    internal n__18 GetDosingBasisNumericValue()
    {
      return GetDosingBasisNumericValueAt(0);
    }

    /// <summary>
    /// Removes the matching child at the given zero-based index. The index counts only
    /// DosingBasisNumericValue elements.
    /// </summary>
    internal void RemoveDosingBasisNumericValueAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue", index);
    }

    /// <summary>
    /// Passes index 0, so it targets the first occurrence, which is the only one when the declared
    /// maximum holds.
    /// </summary>
    internal void RemoveDosingBasisNumericValue()
    {
      RemoveDosingBasisNumericValueAt(0);
    }


    /// <summary>
    /// Appends a child whose text is newValue.ToString() and returns the created node. A wrapper
    /// whose IsNull is true adds nothing and yields null. newValue must not itself be a null
    /// reference, because IsNull is called on it.
    /// </summary>
    internal XmlNode AddDosingBasisNumericValue(n__18 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue", newValue.ToString());
      }
      // A null result signals the skipped add, so callers that keep the returned node must check
      // it.
      return null;
    }

    /// <summary>
    /// Places a new child at the given index among the DosingBasisNumericValue elements. A wrapper
    /// whose IsNull is true is ignored, and unlike Add, nothing tells the caller.
    /// </summary>
    internal void InsertDosingBasisNumericValueAt(n__18 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Overwrites the child at the index with newValue.ToString(). Unlike Add and Insert there is
    /// no IsNull check, so a null-state wrapper is written as whatever its ToString returns.
    /// </summary>
    internal void ReplaceDosingBasisNumericValueAt(n__18 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisNumericValue", index, newValue.ToString());
    }


    /// <summary>
    /// The DosingBasisUnitofMeasureText accessors follow the same pattern as the numeric value
    /// above, with an__50 as the value wrapper. Zero or one occurrence is declared.
    /// </summary>
    internal static int DosingBasisUnitofMeasureTextMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DosingBasisUnitofMeasureTextMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Live count of DosingBasisUnitofMeasureText children, recomputed on every read. The matching
    /// enumerator checks it on each MoveNext.
    /// </summary>
    internal int DosingBasisUnitofMeasureTextCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText");
      }
    }

    internal an__50 DosingBasisUnitofMeasureText
    {
      get
      {
        return GetDosingBasisUnitofMeasureTextAt(0);
      }
    }
    internal static int GetDosingBasisUnitofMeasureTextMinCount()
    {
      return 0;
    }

    internal static int GetDosingBasisUnitofMeasureTextMaxCount()
    {
      return 1;
    }

    internal int GetDosingBasisUnitofMeasureTextCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText");
    }

    /// <summary>
    /// Guard for the reads below, which all target index 0 unless an index is given.
    /// </summary>
    internal bool HasDosingBasisUnitofMeasureText()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText");
    }

    /// <summary>
    /// Returns a detached an__50 that has no effect on the document until it is passed to an Add,
    /// Insert or Replace method.
    /// </summary>
    internal an__50 NewDosingBasisUnitofMeasureText()
    {
      return new an__50();
    }

    /// <summary>
    /// Reads the child at the index through GetDomNodeValue and wraps the text in an__50. Index 0
    /// is the only position present in a document that keeps the declared maximum.
    /// </summary>
    internal an__50 GetDosingBasisUnitofMeasureTextAt(int index)
    {
      return new an__50(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText", index)));
    }


    internal XmlNode GetStartingDosingBasisUnitofMeasureTextCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText");
    }


    /// <summary>
    /// Moves from curNode to the next DosingBasisUnitofMeasureText sibling. A null result means
    /// there are no more.
    /// </summary>
    internal XmlNode GetAdvancedDosingBasisUnitofMeasureTextCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText", curNode);
    }


    /// <summary>
    /// Builds an__50 from the cursor node's InnerText. A null cursor throws XmlException with the
    /// message Out of range.
    /// </summary>
    internal an__50 GetDosingBasisUnitofMeasureTextValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new an__50(curNode.InnerText);
    }


    internal an__50 GetDosingBasisUnitofMeasureText()
    {
      return GetDosingBasisUnitofMeasureTextAt(0);
    }

    internal void RemoveDosingBasisUnitofMeasureTextAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText", index);
    }

    internal void RemoveDosingBasisUnitofMeasureText()
    {
      // Removes the first DosingBasisUnitofMeasureText by passing index 0 to the indexed remove.
      RemoveDosingBasisUnitofMeasureTextAt(0);
    }


    /// <summary>
    /// Appends only when the wrapper is not in its null state. Otherwise it returns null and leaves
    /// the DOM unchanged.
    /// </summary>
    internal XmlNode AddDosingBasisUnitofMeasureText(an__50 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts the text of a wrapper that is not null at the index. A wrapper in its null state is
    /// ignored with no signal.
    /// </summary>
    internal void InsertDosingBasisUnitofMeasureTextAt(an__50 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Writes newValue.ToString() over the indexed child without checking IsNull first.
    /// </summary>
    internal void ReplaceDosingBasisUnitofMeasureTextAt(an__50 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureText", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for DosingBasisUnitofMeasureCodeQualifier children, whose values are read and written
    /// as TerminologyType. The lower bound of zero makes the element optional.
    /// </summary>
    internal static int DosingBasisUnitofMeasureCodeQualifierMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DosingBasisUnitofMeasureCodeQualifierMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Counts DosingBasisUnitofMeasureCodeQualifier children afresh each time, from the DOM rather
    /// than from a stored value.
    /// </summary>
    internal int DosingBasisUnitofMeasureCodeQualifierCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier");
      }
    }

    /// <summary>
    /// Returns a TerminologyType built from the first qualifier's text, the same as
    /// GetDosingBasisUnitofMeasureCodeQualifier.
    /// </summary>
    internal TerminologyType DosingBasisUnitofMeasureCodeQualifier
    {
      get
      {
        return GetDosingBasisUnitofMeasureCodeQualifierAt(0);
      }
    }
    internal static int GetDosingBasisUnitofMeasureCodeQualifierMinCount()
    {
      return 0;
    }

    internal static int GetDosingBasisUnitofMeasureCodeQualifierMaxCount()
    {
      return 1;
    }

    internal int GetDosingBasisUnitofMeasureCodeQualifierCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier");
    }

    internal bool HasDosingBasisUnitofMeasureCodeQualifier()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier");
    }

    /// <summary>
    /// Returns a new TerminologyType that is not part of the DOM until one of the Add, Insert or
    /// Replace methods stores its ToString text.
    /// </summary>
    internal TerminologyType NewDosingBasisUnitofMeasureCodeQualifier()
    {
      return new TerminologyType();
    }

    /// <summary>
    /// Selects the qualifier child at the zero-based index among qualifiers only, reads its value
    /// through GetDomNodeValue, and constructs a TerminologyType from that string.
    /// </summary>
    internal TerminologyType GetDosingBasisUnitofMeasureCodeQualifierAt(int index)
    {
      return new TerminologyType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier", index)));
    }


    /// <summary>
    /// Start of a cursor walk over qualifiers. It returns null when none exist, so a loop that
    /// tests for null runs zero times.
    /// </summary>
    internal XmlNode GetStartingDosingBasisUnitofMeasureCodeQualifierCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier");
    }


    internal XmlNode GetAdvancedDosingBasisUnitofMeasureCodeQualifierCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier", curNode);
    }


    /// <summary>
    /// Wraps the cursor node's InnerText in a TerminologyType. A null cursor is rejected with
    /// XmlException before any text is read.
    /// </summary>
    internal TerminologyType GetDosingBasisUnitofMeasureCodeQualifierValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new TerminologyType(curNode.InnerText);
    }


    internal TerminologyType GetDosingBasisUnitofMeasureCodeQualifier()
    {
      return GetDosingBasisUnitofMeasureCodeQualifierAt(0);
    }

    internal void RemoveDosingBasisUnitofMeasureCodeQualifierAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier", index);
    }

    internal void RemoveDosingBasisUnitofMeasureCodeQualifier()
    {
      // Removes only the first qualifier, at index 0.
      RemoveDosingBasisUnitofMeasureCodeQualifierAt(0);
    }


    /// <summary>
    /// Appends the qualifier text unless IsNull is true, in which case it returns null and appends
    /// nothing.
    /// </summary>
    internal XmlNode AddDosingBasisUnitofMeasureCodeQualifier(TerminologyType newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts at the index when the wrapper is not null. Otherwise the call does nothing.
    /// </summary>
    internal void InsertDosingBasisUnitofMeasureCodeQualifierAt(TerminologyType newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Replaces the text at the index. No IsNull check is made here.
    /// </summary>
    internal void ReplaceDosingBasisUnitofMeasureCodeQualifierAt(TerminologyType newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCodeQualifier", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for DosingBasisUnitofMeasureCode children, carried as an__15: at least zero, at most
    /// one.
    /// </summary>
    internal static int DosingBasisUnitofMeasureCodeMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DosingBasisUnitofMeasureCodeMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Live count of DosingBasisUnitofMeasureCode children, and the limit the matching enumerator
    /// checks on each step.
    /// </summary>
    internal int DosingBasisUnitofMeasureCodeCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode");
      }
    }

    /// <summary>
    /// First DosingBasisUnitofMeasureCode, read through GetDosingBasisUnitofMeasureCodeAt with
    /// index 0.
    /// </summary>
    internal an__15 DosingBasisUnitofMeasureCode
    {
      get
      {
        return GetDosingBasisUnitofMeasureCodeAt(0);
      }
    }
    internal static int GetDosingBasisUnitofMeasureCodeMinCount()
    {
      return 0;
    }

    internal static int GetDosingBasisUnitofMeasureCodeMaxCount()
    {
      return 1;
    }

    internal int GetDosingBasisUnitofMeasureCodeCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode");
    }

    /// <summary>
    /// True when at least one DosingBasisUnitofMeasureCode child is present. Use it before reading
    /// index 0, since zero occurrences are allowed.
    /// </summary>
    internal bool HasDosingBasisUnitofMeasureCode()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode");
    }

    internal an__15 NewDosingBasisUnitofMeasureCode()
    {
      return new an__15();
    }

    /// <summary>
    /// Reads the value of the indexed code child through GetDomNodeValue and wraps it in an__15.
    /// The index counts only DosingBasisUnitofMeasureCode elements.
    /// </summary>
    internal an__15 GetDosingBasisUnitofMeasureCodeAt(int index)
    {
      return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode", index)));
    }


    /// <summary>
    /// Opens a cursor over code children. Pair it with the advance and value-at-cursor methods
    /// below, and stop on null.
    /// </summary>
    internal XmlNode GetStartingDosingBasisUnitofMeasureCodeCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode");
    }


    internal XmlNode GetAdvancedDosingBasisUnitofMeasureCodeCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode", curNode);
    }


    /// <summary>
    /// Reads the cursor node's InnerText into an__15, and throws XmlException for a null cursor.
    /// </summary>
    internal an__15 GetDosingBasisUnitofMeasureCodeValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new an__15(curNode.InnerText);
    }


    internal an__15 GetDosingBasisUnitofMeasureCode()
    {
      return GetDosingBasisUnitofMeasureCodeAt(0);
    }

    internal void RemoveDosingBasisUnitofMeasureCodeAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode", index);
    }

    internal void RemoveDosingBasisUnitofMeasureCode()
    {
      // Index 0 targets the first code child.
      RemoveDosingBasisUnitofMeasureCodeAt(0);
    }


    /// <summary>
    /// Adds the code as its ToString text, or returns null without touching the DOM when IsNull is
    /// true.
    /// </summary>
    internal XmlNode AddDosingBasisUnitofMeasureCode(an__15 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// An IsNull wrapper is ignored. Otherwise the text goes in at the index among code children.
    /// </summary>
    internal void InsertDosingBasisUnitofMeasureCodeAt(an__15 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Replaces the code text at the index with no null-state check.
    /// </summary>
    internal void ReplaceDosingBasisUnitofMeasureCodeAt(an__15 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisUnitofMeasureCode", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for BodyMetricQualifier children, read and written as BodyMetricQualifierType:
    /// optional, at most one.
    /// </summary>
    internal static int BodyMetricQualifierMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int BodyMetricQualifierMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Counts BodyMetricQualifier children on each read, with nothing cached between calls.
    /// </summary>
    internal int BodyMetricQualifierCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier");
      }
    }

    /// <summary>
    /// Returns the first body metric qualifier as a BodyMetricQualifierType. Check
    /// HasBodyMetricQualifier first when it may be missing.
    /// </summary>
    internal BodyMetricQualifierType BodyMetricQualifier
    {
      get
      {
        return GetBodyMetricQualifierAt(0);
      }
    }
    internal static int GetBodyMetricQualifierMinCount()
    {
      return 0;
    }

    internal static int GetBodyMetricQualifierMaxCount()
    {
      return 1;
    }

    internal int GetBodyMetricQualifierCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier");
    }

    internal bool HasBodyMetricQualifier()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier");
    }

    /// <summary>
    /// Creates a detached BodyMetricQualifierType to fill and then store through Add, Insert or
    /// Replace.
    /// </summary>
    internal BodyMetricQualifierType NewBodyMetricQualifier()
    {
      return new BodyMetricQualifierType();
    }

    /// <summary>
    /// Locates the BodyMetricQualifier child at the index, takes its value through GetDomNodeValue,
    /// and constructs the wrapper from it.
    /// </summary>
    internal BodyMetricQualifierType GetBodyMetricQualifierAt(int index)
    {
      return new BodyMetricQualifierType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier", index)));
    }


    internal XmlNode GetStartingBodyMetricQualifierCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier");
    }


    /// <summary>
    /// Advances a body metric qualifier cursor to the next matching sibling, or to null after the
    /// last.
    /// </summary>
    internal XmlNode GetAdvancedBodyMetricQualifierCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier", curNode);
    }


    /// <summary>
    /// Builds BodyMetricQualifierType from the node's InnerText. A null cursor throws XmlException
    /// with the message Out of range.
    /// </summary>
    internal BodyMetricQualifierType GetBodyMetricQualifierValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new BodyMetricQualifierType(curNode.InnerText);
    }


    internal BodyMetricQualifierType GetBodyMetricQualifier()
    {
      return GetBodyMetricQualifierAt(0);
    }

    internal void RemoveBodyMetricQualifierAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier", index);
    }

    internal void RemoveBodyMetricQualifier()
    {
      // Removes the qualifier at index 0, the first and normally only one.
      RemoveBodyMetricQualifierAt(0);
    }


    /// <summary>
    /// Stores the qualifier's ToString text as a new last child of that name. An IsNull wrapper
    /// yields null and no change.
    /// </summary>
    internal XmlNode AddBodyMetricQualifier(BodyMetricQualifierType newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts only a wrapper that is not null, at the given position among BodyMetricQualifier
    /// children.
    /// </summary>
    internal void InsertBodyMetricQualifierAt(BodyMetricQualifierType newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Writes over the indexed qualifier without checking IsNull.
    /// </summary>
    internal void ReplaceBodyMetricQualifierAt(BodyMetricQualifierType newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricQualifier", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for BodyMetricValue children. These use n__18, the same wrapper as
    /// DosingBasisNumericValue and CalculatedDoseNumeric, and allow zero or one occurrence.
    /// </summary>
    internal static int BodyMetricValueMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int BodyMetricValueMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Live count of BodyMetricValue children, re-read by the enumerator on every MoveNext.
    /// </summary>
    internal int BodyMetricValueCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue");
      }
    }

    /// <summary>
    /// First BodyMetricValue, index 0. It is the same call that GetBodyMetricValue makes.
    /// </summary>
    internal n__18 BodyMetricValue
    {
      get
      {
        return GetBodyMetricValueAt(0);
      }
    }
    internal static int GetBodyMetricValueMinCount()
    {
      return 0;
    }

    internal static int GetBodyMetricValueMaxCount()
    {
      return 1;
    }

    internal int GetBodyMetricValueCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue");
    }

    /// <summary>
    /// Presence test for BodyMetricValue, independent of the qualifier. Each of the two children
    /// can exist without the other as far as these accessors go.
    /// </summary>
    internal bool HasBodyMetricValue()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue");
    }

    internal n__18 NewBodyMetricValue()
    {
      return new n__18();
    }

    /// <summary>
    /// Reads the indexed BodyMetricValue through GetDomNodeValue into a new n__18. The index counts
    /// only BodyMetricValue elements.
    /// </summary>
    internal n__18 GetBodyMetricValueAt(int index)
    {
      return new n__18(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue", index)));
    }


    /// <summary>
    /// Starts a cursor over BodyMetricValue children. It is null when there are none.
    /// </summary>
    internal XmlNode GetStartingBodyMetricValueCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue");
    }


    internal XmlNode GetAdvancedBodyMetricValueCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue", curNode);
    }


    /// <summary>
    /// Wraps the cursor node's InnerText in n__18, and rejects a null cursor with XmlException.
    /// </summary>
    internal n__18 GetBodyMetricValueValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new n__18(curNode.InnerText);
    }


    internal n__18 GetBodyMetricValue()
    {
      return GetBodyMetricValueAt(0);
    }

    internal void RemoveBodyMetricValueAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue", index);
    }

    internal void RemoveBodyMetricValue()
    {
      // Removes the BodyMetricValue at index 0.
      RemoveBodyMetricValueAt(0);
    }


    /// <summary>
    /// Appends the value's ToString text unless IsNull is true. In that case it returns null.
    /// </summary>
    internal XmlNode AddBodyMetricValue(n__18 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts at the index only for a wrapper that is not null. A null-state wrapper leaves the
    /// DOM as it was.
    /// </summary>
    internal void InsertBodyMetricValueAt(n__18 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Replaces the indexed BodyMetricValue text with no IsNull check.
    /// </summary>
    internal void ReplaceBodyMetricValueAt(n__18 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BodyMetricValue", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for CalculatedDoseNumeric children, also carried as n__18: optional, at most one.
    /// </summary>
    internal static int CalculatedDoseNumericMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int CalculatedDoseNumericMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Counts CalculatedDoseNumeric children from the DOM on each read.
    /// </summary>
    internal int CalculatedDoseNumericCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric");
      }
    }

    /// <summary>
    /// Reads the first CalculatedDoseNumeric through GetCalculatedDoseNumericAt(0).
    /// </summary>
    internal n__18 CalculatedDoseNumeric
    {
      get
      {
        return GetCalculatedDoseNumericAt(0);
      }
    }
    internal static int GetCalculatedDoseNumericMinCount()
    {
      return 0;
    }

    internal static int GetCalculatedDoseNumericMaxCount()
    {
      return 1;
    }

    internal int GetCalculatedDoseNumericCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric");
    }

    /// <summary>
    /// Guard before reading the calculated dose, since the declared minimum is zero.
    /// </summary>
    internal bool HasCalculatedDoseNumeric()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric");
    }

    internal n__18 NewCalculatedDoseNumeric()
    {
      return new n__18();
    }

    /// <summary>
    /// Finds the CalculatedDoseNumeric child at the index, reads it through GetDomNodeValue and
    /// wraps the text in n__18.
    /// </summary>
    internal n__18 GetCalculatedDoseNumericAt(int index)
    {
      return new n__18(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric", index)));
    }


    internal XmlNode GetStartingCalculatedDoseNumericCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric");
    }


    /// <summary>
    /// Returns the next CalculatedDoseNumeric sibling after curNode, or null to end the walk.
    /// </summary>
    internal XmlNode GetAdvancedCalculatedDoseNumericCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric", curNode);
    }


    /// <summary>
    /// Reads InnerText into n__18. A null cursor is treated as out of range and throws
    /// XmlException.
    /// </summary>
    internal n__18 GetCalculatedDoseNumericValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new n__18(curNode.InnerText);
    }


    internal n__18 GetCalculatedDoseNumeric()
    {
      return GetCalculatedDoseNumericAt(0);
    }

    internal void RemoveCalculatedDoseNumericAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric", index);
    }

    internal void RemoveCalculatedDoseNumeric()
    {
      // Targets index 0, the first calculated dose value.
      RemoveCalculatedDoseNumericAt(0);
    }


    /// <summary>
    /// Appends the value unless it is in its null state. The created node is returned, or null if
    /// nothing was added.
    /// </summary>
    internal XmlNode AddCalculatedDoseNumeric(n__18 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts a value that is not null at the index among CalculatedDoseNumeric children. A
    /// null-state value is dropped without notice.
    /// </summary>
    internal void InsertCalculatedDoseNumericAt(n__18 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Overwrites the indexed calculated dose text, and does not test IsNull.
    /// </summary>
    internal void ReplaceCalculatedDoseNumericAt(n__18 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseNumeric", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for CalculatedDoseUnitofMeasureText children, using an__50 as for the dosing basis
    /// text: zero or one.
    /// </summary>
    internal static int CalculatedDoseUnitofMeasureTextMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int CalculatedDoseUnitofMeasureTextMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Live count of CalculatedDoseUnitofMeasureText children.
    /// </summary>
    internal int CalculatedDoseUnitofMeasureTextCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText");
      }
    }

    /// <summary>
    /// First CalculatedDoseUnitofMeasureText, through the indexed read at position 0.
    /// </summary>
    internal an__50 CalculatedDoseUnitofMeasureText
    {
      get
      {
        return GetCalculatedDoseUnitofMeasureTextAt(0);
      }
    }
    internal static int GetCalculatedDoseUnitofMeasureTextMinCount()
    {
      return 0;
    }

    internal static int GetCalculatedDoseUnitofMeasureTextMaxCount()
    {
      return 1;
    }

    internal int GetCalculatedDoseUnitofMeasureTextCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText");
    }

    /// <summary>
    /// True if any CalculatedDoseUnitofMeasureText child is present.
    /// </summary>
    internal bool HasCalculatedDoseUnitofMeasureText()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText");
    }

    internal an__50 NewCalculatedDoseUnitofMeasureText()
    {
      return new an__50();
    }

    /// <summary>
    /// Reads the indexed child's value through GetDomNodeValue into an__50. Only
    /// CalculatedDoseUnitofMeasureText elements count toward the index.
    /// </summary>
    internal an__50 GetCalculatedDoseUnitofMeasureTextAt(int index)
    {
      return new an__50(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText", index)));
    }


    internal XmlNode GetStartingCalculatedDoseUnitofMeasureTextCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText");
    }


    /// <summary>
    /// Steps a text cursor forward, returning null past the last match.
    /// </summary>
    internal XmlNode GetAdvancedCalculatedDoseUnitofMeasureTextCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText", curNode);
    }


    /// <summary>
    /// Uses the cursor node's InnerText. A null cursor throws XmlException with the message Out of
    /// range.
    /// </summary>
    internal an__50 GetCalculatedDoseUnitofMeasureTextValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new an__50(curNode.InnerText);
    }


    internal an__50 GetCalculatedDoseUnitofMeasureText()
    {
      return GetCalculatedDoseUnitofMeasureTextAt(0);
    }

    internal void RemoveCalculatedDoseUnitofMeasureTextAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText", index);
    }

    internal void RemoveCalculatedDoseUnitofMeasureText()
    {
      // Removes the first CalculatedDoseUnitofMeasureText.
      RemoveCalculatedDoseUnitofMeasureTextAt(0);
    }


    /// <summary>
    /// Appends the text when the wrapper is not null, and returns null otherwise.
    /// </summary>
    internal XmlNode AddCalculatedDoseUnitofMeasureText(an__50 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts a wrapper that is not null at the index. Nothing happens for a null-state wrapper.
    /// </summary>
    internal void InsertCalculatedDoseUnitofMeasureTextAt(an__50 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Replaces the indexed text. Unlike Add and Insert, this does not check IsNull.
    /// </summary>
    internal void ReplaceCalculatedDoseUnitofMeasureTextAt(an__50 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureText", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for CalculatedDoseUnitofMeasureCodeQualifier children, carried as TerminologyType
    /// like the dosing basis qualifier: zero or one.
    /// </summary>
    internal static int CalculatedDoseUnitofMeasureCodeQualifierMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int CalculatedDoseUnitofMeasureCodeQualifierMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Counts CalculatedDoseUnitofMeasureCodeQualifier children on every read.
    /// </summary>
    internal int CalculatedDoseUnitofMeasureCodeQualifierCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier");
      }
    }

    /// <summary>
    /// Returns the first calculated dose qualifier as TerminologyType, read from index 0.
    /// </summary>
    internal TerminologyType CalculatedDoseUnitofMeasureCodeQualifier
    {
      get
      {
        return GetCalculatedDoseUnitofMeasureCodeQualifierAt(0);
      }
    }
    internal static int GetCalculatedDoseUnitofMeasureCodeQualifierMinCount()
    {
      return 0;
    }

    internal static int GetCalculatedDoseUnitofMeasureCodeQualifierMaxCount()
    {
      return 1;
    }

    internal int GetCalculatedDoseUnitofMeasureCodeQualifierCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier");
    }

    /// <summary>
    /// Presence check for the calculated dose qualifier.
    /// </summary>
    internal bool HasCalculatedDoseUnitofMeasureCodeQualifier()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier");
    }

    internal TerminologyType NewCalculatedDoseUnitofMeasureCodeQualifier()
    {
      return new TerminologyType();
    }

    /// <summary>
    /// Selects the qualifier at the index among CalculatedDoseUnitofMeasureCodeQualifier children
    /// only, and wraps its GetDomNodeValue text.
    /// </summary>
    internal TerminologyType GetCalculatedDoseUnitofMeasureCodeQualifierAt(int index)
    {
      return new TerminologyType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier", index)));
    }


    internal XmlNode GetStartingCalculatedDoseUnitofMeasureCodeQualifierCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier");
    }


    /// <summary>
    /// Moves the qualifier cursor to the next match. Null marks the end.
    /// </summary>
    internal XmlNode GetAdvancedCalculatedDoseUnitofMeasureCodeQualifierCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier", curNode);
    }


    /// <summary>
    /// Builds TerminologyType from InnerText, and throws XmlException on a null cursor.
    /// </summary>
    internal TerminologyType GetCalculatedDoseUnitofMeasureCodeQualifierValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new TerminologyType(curNode.InnerText);
    }


    internal TerminologyType GetCalculatedDoseUnitofMeasureCodeQualifier()
    {
      return GetCalculatedDoseUnitofMeasureCodeQualifierAt(0);
    }

    internal void RemoveCalculatedDoseUnitofMeasureCodeQualifierAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier", index);
    }

    internal void RemoveCalculatedDoseUnitofMeasureCodeQualifier()
    {
      // Removes the first calculated dose qualifier, at index 0.
      RemoveCalculatedDoseUnitofMeasureCodeQualifierAt(0);
    }


    /// <summary>
    /// Adds the qualifier text as a new child unless IsNull is true, in which case it returns null.
    /// </summary>
    internal XmlNode AddCalculatedDoseUnitofMeasureCodeQualifier(TerminologyType newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts at the index when the wrapper is not null, and does nothing otherwise.
    /// </summary>
    internal void InsertCalculatedDoseUnitofMeasureCodeQualifierAt(TerminologyType newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Writes over the indexed qualifier without an IsNull test.
    /// </summary>
    internal void ReplaceCalculatedDoseUnitofMeasureCodeQualifierAt(TerminologyType newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCodeQualifier", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for CalculatedDoseUnitofMeasureCode children, carried as an__15: zero or one.
    /// </summary>
    internal static int CalculatedDoseUnitofMeasureCodeMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int CalculatedDoseUnitofMeasureCodeMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Live count of CalculatedDoseUnitofMeasureCode children.
    /// </summary>
    internal int CalculatedDoseUnitofMeasureCodeCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode");
      }
    }

    /// <summary>
    /// First CalculatedDoseUnitofMeasureCode, index 0.
    /// </summary>
    internal an__15 CalculatedDoseUnitofMeasureCode
    {
      get
      {
        return GetCalculatedDoseUnitofMeasureCodeAt(0);
      }
    }
    internal static int GetCalculatedDoseUnitofMeasureCodeMinCount()
    {
      return 0;
    }

    internal static int GetCalculatedDoseUnitofMeasureCodeMaxCount()
    {
      return 1;
    }

    internal int GetCalculatedDoseUnitofMeasureCodeCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode");
    }

    /// <summary>
    /// True when a CalculatedDoseUnitofMeasureCode child exists.
    /// </summary>
    internal bool HasCalculatedDoseUnitofMeasureCode()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode");
    }

    internal an__15 NewCalculatedDoseUnitofMeasureCode()
    {
      return new an__15();
    }

    /// <summary>
    /// Reads the indexed code through GetDomNodeValue and wraps it in an__15. The position counts
    /// only this element name.
    /// </summary>
    internal an__15 GetCalculatedDoseUnitofMeasureCodeAt(int index)
    {
      return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode", index)));
    }


    internal XmlNode GetStartingCalculatedDoseUnitofMeasureCodeCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode");
    }


    /// <summary>
    /// Advances a code cursor to the following match, or to null.
    /// </summary>
    internal XmlNode GetAdvancedCalculatedDoseUnitofMeasureCodeCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode", curNode);
    }


    /// <summary>
    /// Takes InnerText into an__15. A null cursor throws XmlException with the message Out of
    /// range.
    /// </summary>
    internal an__15 GetCalculatedDoseUnitofMeasureCodeValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new an__15(curNode.InnerText);
    }


    internal an__15 GetCalculatedDoseUnitofMeasureCode()
    {
      return GetCalculatedDoseUnitofMeasureCodeAt(0);
    }

    internal void RemoveCalculatedDoseUnitofMeasureCodeAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode", index);
    }

    internal void RemoveCalculatedDoseUnitofMeasureCode()
    {
      // Removes the code at index 0.
      RemoveCalculatedDoseUnitofMeasureCodeAt(0);
    }


    /// <summary>
    /// Appends the code's text, or returns null and skips the DOM when the wrapper is in its null
    /// state.
    /// </summary>
    internal XmlNode AddCalculatedDoseUnitofMeasureCode(an__15 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts a code that is not null at the index. A null-state code is ignored.
    /// </summary>
    internal void InsertCalculatedDoseUnitofMeasureCodeAt(an__15 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Replaces the indexed code text without checking IsNull.
    /// </summary>
    internal void ReplaceCalculatedDoseUnitofMeasureCodeAt(an__15 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CalculatedDoseUnitofMeasureCode", index, newValue.ToString());
    }


    /// <summary>
    /// Bounds for the DosingBasisRangeModifier child, carried as TOOR: optional, at most one.
    /// </summary>
    internal static int DosingBasisRangeModifierMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DosingBasisRangeModifierMaxCount
    {
      get
      {
        return 1;
      }
    }
    /// <summary>
    /// Counts DosingBasisRangeModifier children on each read. The matching enumerator stops when
    /// its index reaches this count.
    /// </summary>
    internal int DosingBasisRangeModifierCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier");
      }
    }

    /// <summary>
    /// First range modifier, read at index 0.
    /// </summary>
    internal TOOR DosingBasisRangeModifier
    {
      get
      {
        return GetDosingBasisRangeModifierAt(0);
      }
    }
    internal static int GetDosingBasisRangeModifierMinCount()
    {
      return 0;
    }

    internal static int GetDosingBasisRangeModifierMaxCount()
    {
      return 1;
    }

    internal int GetDosingBasisRangeModifierCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier");
    }

    /// <summary>
    /// True when a DosingBasisRangeModifier child is present.
    /// </summary>
    internal bool HasDosingBasisRangeModifier()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier");
    }

    internal TOOR NewDosingBasisRangeModifier()
    {
      return new TOOR();
    }

    /// <summary>
    /// Reads the modifier at the index through GetDomNodeValue and constructs a TOOR from the text.
    /// </summary>
    internal TOOR GetDosingBasisRangeModifierAt(int index)
    {
      return new TOOR(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier", index)));
    }


    internal XmlNode GetStartingDosingBasisRangeModifierCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier");
    }


    /// <summary>
    /// Next DosingBasisRangeModifier after curNode, or null once the walk is done.
    /// </summary>
    internal XmlNode GetAdvancedDosingBasisRangeModifierCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier", curNode);
    }


    /// <summary>
    /// Builds TOOR from the cursor node's InnerText. A null cursor throws XmlException.
    /// </summary>
    internal TOOR GetDosingBasisRangeModifierValueAtCursor(XmlNode curNode)
    {
      if (curNode==null) { throw new XmlException("Out of range"); }
      return new TOOR(curNode.InnerText);
    }


    internal TOOR GetDosingBasisRangeModifier()
    {
      return GetDosingBasisRangeModifierAt(0);
    }

    internal void RemoveDosingBasisRangeModifierAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier", index);
    }

    internal void RemoveDosingBasisRangeModifier()
    {
      // Removes the range modifier at index 0.
      RemoveDosingBasisRangeModifierAt(0);
    }


    /// <summary>
    /// Appends the modifier's ToString text unless IsNull is true, in which case it returns null.
    /// </summary>
    internal XmlNode AddDosingBasisRangeModifier(TOOR newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier", newValue.ToString());
      }
      return null;
    }

    /// <summary>
    /// Inserts a modifier that is not null at the index. A null-state modifier is skipped.
    /// </summary>
    internal void InsertDosingBasisRangeModifierAt(TOOR newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier", index, newValue.ToString());
      }
    }

    /// <summary>
    /// Replaces the indexed modifier's text, with no IsNull check.
    /// </summary>
    internal void ReplaceDosingBasisRangeModifierAt(TOOR newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DosingBasisRangeModifier", index, newValue.ToString());
    }



    /// <summary>
    /// Makes the DosingBasisNumericValue children usable in foreach. Each GetEnumerator call builds
    /// a new enumerator, so separate loops do not share a position.
    /// </summary>
    internal class DosingBasisNumericValueCollection : IEnumerable
    {
      /// <summary>
      /// Set once by the owning instance through Parent. It stays null if the owner never called
      /// SetCollectionParents.
      /// </summary>
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      /// <summary>
      /// The non-generic interface path returns the same typed enumerator. A foreach over the typed
      /// collection binds to the internal GetEnumerator instead.
      /// </summary>
      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal DosingBasisNumericValueEnumerator GetEnumerator()
      {
        return new DosingBasisNumericValueEnumerator(parent);
      }
    }

    /// <summary>
    /// Walks DosingBasisNumericValue children by position, asking the parent for the count and the
    /// value on every step rather than keeping a snapshot.
    /// </summary>
    internal class DosingBasisNumericValueEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal DosingBasisNumericValueEnumerator(DoseCalculationType par)
      {
        parent= par;
        // Starting at -1 means the first MoveNext lands on index 0.
        nIndex= -1;
      }

      /// <summary>
      /// Builds a new wrapper from the child at the current index on each read. Reading it twice
      /// performs two DOM lookups.
      /// </summary>
      internal n__18 Current
      {
        get
        {
          return(parent.GetDosingBasisNumericValueAt(nIndex));
        }
      }

      public void Reset()
      {
        // Returns to the state before the first element, so the next MoveNext starts again at
        // index 0.
        nIndex = -1;
      }

      /// <summary>
      /// Advances, then compares against the live count. For example, with one child, the first
      /// call gives index 0 and 0 &lt; 1 is true, and the second gives 1 &lt; 1, which is false.
      /// With no children, the first call already returns false.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.DosingBasisNumericValueCount);
      }

      /// <summary>
      /// The non-generic interface returns the typed Current as an object.
      /// </summary>
      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for DosingBasisUnitofMeasureText children. The parent is supplied by
    /// SetCollectionParents.
    /// </summary>
    internal class DosingBasisUnitofMeasureTextCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal DosingBasisUnitofMeasureTextEnumerator GetEnumerator()
      {
        return new DosingBasisUnitofMeasureTextEnumerator(parent);
      }
    }

    /// <summary>
    /// Index-based walk over DosingBasisUnitofMeasureText children, asking the parent for each
    /// value.
    /// </summary>
    internal class DosingBasisUnitofMeasureTextEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal DosingBasisUnitofMeasureTextEnumerator(DoseCalculationType par)
      {
        parent= par;
        // -1 places the enumerator before the first element.
        nIndex= -1;
      }

      /// <summary>
      /// Current reads through GetDosingBasisUnitofMeasureTextAt at the present index.
      /// </summary>
      internal an__50 Current
      {
        get
        {
          return(parent.GetDosingBasisUnitofMeasureTextAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// Moves one position and reports whether it is still below the current child count.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.DosingBasisUnitofMeasureTextCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for DosingBasisUnitofMeasureCodeQualifier children.
    /// </summary>
    internal class DosingBasisUnitofMeasureCodeQualifierCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal DosingBasisUnitofMeasureCodeQualifierEnumerator GetEnumerator()
      {
        return new DosingBasisUnitofMeasureCodeQualifierEnumerator(parent);
      }
    }

    /// <summary>
    /// Yields each qualifier as TerminologyType by asking the parent for the value at the running
    /// index.
    /// </summary>
    internal class DosingBasisUnitofMeasureCodeQualifierEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal DosingBasisUnitofMeasureCodeQualifierEnumerator(DoseCalculationType par)
      {
        parent= par;
        nIndex= -1;
      }

      internal TerminologyType Current
      {
        get
        {
          return(parent.GetDosingBasisUnitofMeasureCodeQualifierAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// The count is re-read on every step. Inserting a qualifier during the loop lengthens the
      /// walk, and removing one shortens it.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.DosingBasisUnitofMeasureCodeQualifierCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for DosingBasisUnitofMeasureCode children.
    /// </summary>
    internal class DosingBasisUnitofMeasureCodeCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal DosingBasisUnitofMeasureCodeEnumerator GetEnumerator()
      {
        return new DosingBasisUnitofMeasureCodeEnumerator(parent);
      }
    }

    /// <summary>
    /// Walks the code children by index, producing an__15 values.
    /// </summary>
    internal class DosingBasisUnitofMeasureCodeEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal DosingBasisUnitofMeasureCodeEnumerator(DoseCalculationType par)
      {
        parent= par;
        nIndex= -1;
      }

      internal an__15 Current
      {
        get
        {
          return(parent.GetDosingBasisUnitofMeasureCodeAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// Returns false once the index reaches the live count. With no code child, the first call
      /// already returns false.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.DosingBasisUnitofMeasureCodeCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for BodyMetricQualifier children.
    /// </summary>
    internal class BodyMetricQualifierCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal BodyMetricQualifierEnumerator GetEnumerator()
      {
        return new BodyMetricQualifierEnumerator(parent);
      }
    }

    /// <summary>
    /// Produces each BodyMetricQualifierType through GetBodyMetricQualifierAt at the running index.
    /// </summary>
    internal class BodyMetricQualifierEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal BodyMetricQualifierEnumerator(DoseCalculationType par)
      {
        parent= par;
        nIndex= -1;
      }

      internal BodyMetricQualifierType Current
      {
        get
        {
          return(parent.GetBodyMetricQualifierAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// Increments first, then tests, so each index from 0 up to one less than the count is
      /// visited once.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.BodyMetricQualifierCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for BodyMetricValue children.
    /// </summary>
    internal class BodyMetricValueCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal BodyMetricValueEnumerator GetEnumerator()
      {
        return new BodyMetricValueEnumerator(parent);
      }
    }

    /// <summary>
    /// Walks BodyMetricValue children by index, producing n__18 values.
    /// </summary>
    internal class BodyMetricValueEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal BodyMetricValueEnumerator(DoseCalculationType par)
      {
        parent= par;
        nIndex= -1;
      }

      internal n__18 Current
      {
        get
        {
          return(parent.GetBodyMetricValueAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// Compares against BodyMetricValueCount on each call, not a count taken when the enumerator
      /// was created.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.BodyMetricValueCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for CalculatedDoseNumeric children.
    /// </summary>
    internal class CalculatedDoseNumericCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal CalculatedDoseNumericEnumerator GetEnumerator()
      {
        return new CalculatedDoseNumericEnumerator(parent);
      }
    }

    /// <summary>
    /// Yields each calculated dose value as n__18 by index through the parent.
    /// </summary>
    internal class CalculatedDoseNumericEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal CalculatedDoseNumericEnumerator(DoseCalculationType par)
      {
        parent= par;
        nIndex= -1;
      }

      internal n__18 Current
      {
        get
        {
          return(parent.GetCalculatedDoseNumericAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// Advances and checks the live CalculatedDoseNumericCount.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.CalculatedDoseNumericCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for CalculatedDoseUnitofMeasureText children.
    /// </summary>
    internal class CalculatedDoseUnitofMeasureTextCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal CalculatedDoseUnitofMeasureTextEnumerator GetEnumerator()
      {
        return new CalculatedDoseUnitofMeasureTextEnumerator(parent);
      }
    }

    /// <summary>
    /// Index-based enumerator producing an__50 for each calculated dose unit text.
    /// </summary>
    internal class CalculatedDoseUnitofMeasureTextEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal CalculatedDoseUnitofMeasureTextEnumerator(DoseCalculationType par)
      {
        parent= par;
        nIndex= -1;
      }

      internal an__50 Current
      {
        get
        {
          return(parent.GetCalculatedDoseUnitofMeasureTextAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// True while the new index is below the current count of these text children.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.CalculatedDoseUnitofMeasureTextCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for CalculatedDoseUnitofMeasureCodeQualifier children.
    /// </summary>
    internal class CalculatedDoseUnitofMeasureCodeQualifierCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal CalculatedDoseUnitofMeasureCodeQualifierEnumerator GetEnumerator()
      {
        return new CalculatedDoseUnitofMeasureCodeQualifierEnumerator(parent);
      }
    }

    /// <summary>
    /// Produces each calculated dose qualifier as TerminologyType at the running index.
    /// </summary>
    internal class CalculatedDoseUnitofMeasureCodeQualifierEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal CalculatedDoseUnitofMeasureCodeQualifierEnumerator(DoseCalculationType par)
      {
        parent= par;
        nIndex= -1;
      }

      internal TerminologyType Current
      {
        get
        {
          return(parent.GetCalculatedDoseUnitofMeasureCodeQualifierAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// Advances one step and compares against the live qualifier count.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.CalculatedDoseUnitofMeasureCodeQualifierCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for CalculatedDoseUnitofMeasureCode children.
    /// </summary>
    internal class CalculatedDoseUnitofMeasureCodeCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal CalculatedDoseUnitofMeasureCodeEnumerator GetEnumerator()
      {
        return new CalculatedDoseUnitofMeasureCodeEnumerator(parent);
      }
    }

    /// <summary>
    /// Walks calculated dose code children by index, producing an__15.
    /// </summary>
    internal class CalculatedDoseUnitofMeasureCodeEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal CalculatedDoseUnitofMeasureCodeEnumerator(DoseCalculationType par)
      {
        parent= par;
        nIndex= -1;
      }

      internal an__15 Current
      {
        get
        {
          return(parent.GetCalculatedDoseUnitofMeasureCodeAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// Stops once the index reaches CalculatedDoseUnitofMeasureCodeCount.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.CalculatedDoseUnitofMeasureCodeCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    /// <summary>
    /// foreach support for DosingBasisRangeModifier children. Like every collection here, it
    /// depends on SetCollectionParents having set its parent.
    /// </summary>
    internal class DosingBasisRangeModifierCollection : IEnumerable
    {
      DoseCalculationType parent;

      internal DoseCalculationType Parent
      {
        set { parent = value; }
      }

      IEnumerator  IEnumerable.GetEnumerator()
      {
        return (IEnumerator) GetEnumerator();
      }

      internal DosingBasisRangeModifierEnumerator GetEnumerator()
      {
        return new DosingBasisRangeModifierEnumerator(parent);
      }
    }

    /// <summary>
    /// Yields each range modifier as TOOR through GetDosingBasisRangeModifierAt.
    /// </summary>
    internal class DosingBasisRangeModifierEnumerator : IEnumerator
    {
      readonly DoseCalculationType parent;
      int nIndex;

      internal DosingBasisRangeModifierEnumerator(DoseCalculationType par)
      {
        parent= par;
        // The enumerator starts before the first modifier, so the first MoveNext selects index 0.
        nIndex= -1;
      }

      internal TOOR Current
      {
        get
        {
          return(parent.GetDosingBasisRangeModifierAt(nIndex));
        }
      }

      public void Reset()
      {
        nIndex = -1;
      }

      /// <summary>
      /// Increments, then tests against the live modifier count. With one modifier, this returns
      /// true once and then false.
      /// </summary>
      public bool MoveNext()
      {
        nIndex++;
        return(nIndex < parent.DosingBasisRangeModifierCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }
  }
}
