/*
 * Wraps one XML element of the reaction-coded kind and gives typed access to its three child
 * elements, ItemDescriptionLong, ItemNumber and CodeListQualifier. All three are looked up by
 * local name in the same messaging namespace URI. Every accessor goes through the inherited Node
 * helpers, so reads and writes act on the live DOM, and counts are recomputed on each call. Each
 * child can be reached three ways: index-based get, insert, replace and remove; a cursor walk over
 * XmlNode siblings; and a nested collection whose enumerator re-reads the count at every step. The
 * constructors link those collections back to this instance before any of them can be enumerated.
 */
using System.Collections;
using System.Xml;
using System.Collections.Generic;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  /// <summary>
  /// Getters return new wrapper objects built only from a child's text, so changing a returned
  /// value does not alter the DOM. Only the Add, Insert, Replace and Remove methods write back to
  /// the element.
  /// </summary>
  internal class ReactionCodedType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
  {

    //
    // Constructors
    //
    internal ReactionCodedType (XmlDocument doc) : base(doc)
    {
      // Each constructor ends with this call. Field initializers have already created the three
      // collections, but until they are linked here their enumerators would receive a null parent
      // and fail on the first MoveNext.
      SetCollectionParents();
    }

    internal ReactionCodedType (XmlNode node) : base(node)
    {
      SetCollectionParents();
    }

    internal ReactionCodedType (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
    {
      SetCollectionParents();
    }

    internal ReactionCodedType (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc,
                                       string namespaceURI,
                                       string prefix,
                                       string name) : base(doc, namespaceURI, prefix, name)
    {
      SetCollectionParents();
    }

    /// <summary>
    /// Visits every child element of the three known names, in the order ItemDescriptionLong,
    /// ItemNumber, CodeListQualifier, and passes each one to InternalAdjustPrefix with true.
    /// Children with other names, or in other namespaces, are not passed on.
    /// </summary>
    internal override void AdjustPrefix()
    {
      {
        // GetDomFirstChild starts the walk and GetDomNextChild continues from the current node.
        // The loop ends when either returns null, so zero matching children means
        // InternalAdjustPrefix is never called for this name.
        XmlNode curNode =
          GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                            "http://www.surescripts.com/messaging",
                            "ItemDescriptionLong");
        for ( ; curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                           "http://www.surescripts.com/messaging",
                                           "ItemDescriptionLong",
                                           curNode))
          InternalAdjustPrefix (curNode, true);
      }
      {
        // Same walk for ItemNumber, which may be absent, in which case the loop body never runs.
        XmlNode curNode =
          GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                            "http://www.surescripts.com/messaging",
                            "ItemNumber");
        for ( ; curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                           "http://www.surescripts.com/messaging",
                                           "ItemNumber",
                                           curNode))
          InternalAdjustPrefix (curNode, true);
      }
      {
        // Same walk for CodeListQualifier, which is also optional.
        XmlNode curNode =
          GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                            "http://www.surescripts.com/messaging",
                            "CodeListQualifier");
        for ( ; curNode != null;
                curNode = GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                           "http://www.surescripts.com/messaging",
                                           "CodeListQualifier",
                                           curNode))
          InternalAdjustPrefix (curNode, true);
      }
    }

    /// <summary>
    /// Sets the attribute by local name and namespace URI, so the DOM chooses or reuses a prefix
    /// bound to the XML Schema instance namespace. Calling this again overwrites the same attribute
    /// rather than adding a second one.
    /// </summary>
    internal void SetXsiType()
    {
      // The cast assumes domNode is an element; a node of any other kind makes it throw
      // InvalidCastException.
      XmlElement el = (XmlElement) domNode;
      el.SetAttribute ("type", "http://www.w3.org/2001/XMLSchema-instance", "ReactionCoded");
    }

    //
    // Instance functions for child element ItemDescriptionLong
    //

    internal static int ItemDescriptionLongMinCount
    {
      // Together with the max count below, this states that exactly one ItemDescriptionLong is
      // expected. Both are constants and are not read from the DOM.
      get { return 1; }
    }

    internal static int ItemDescriptionLongMaxCount
    {
      get { return 1; }
    }

    /// <summary>
    /// Counts matching child elements each time it is read, so it reflects inserts and removals
    /// made by any path. The enumerator's MoveNext relies on this.
    /// </summary>
    internal int ItemDescriptionLongCount
    {
      get {    return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                    "http://www.surescripts.com/messaging",
                                    "ItemDescriptionLong");
      }
    }

    /// <summary>
    /// Shorthand for index 0, the same result as GetItemDescriptionLong().
    /// </summary>
    internal an__255M ItemDescriptionLong
    {
      get { return GetItemDescriptionLongAt (0);}
    }

    internal static int GetItemDescriptionLongMinCount()
    {
      return 1;
    }

    internal static int GetItemDescriptionLongMaxCount()
    {
      return 1;
    }

    internal int GetItemDescriptionLongCount()
    {
      return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                            "http://www.surescripts.com/messaging",
                            "ItemDescriptionLong");
    }

    internal bool HasItemDescriptionLong()
    {
      return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                          "http://www.surescripts.com/messaging",
                          "ItemDescriptionLong");
    }

    /// <summary>
    /// Returns a wrapper that is not attached to anything. Nothing reaches the DOM until the value
    /// is passed to the Add, Insert or Replace method.
    /// </summary>
    internal an__255M NewItemDescriptionLong()
    {
      return new an__255M();
    }

    /// <summary>
    /// Finds the index-th child named ItemDescriptionLong in the messaging namespace, reads its
    /// value through GetDomNodeValue and wraps that text. For example, with one such child, index 0
    /// returns that child's text. What happens for an index past the count is decided by
    /// GetDomChildAt.
    /// </summary>
    internal an__255M GetItemDescriptionLongAt (int index)
    {
      return new an__255M(GetDomNodeValue(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                                         "http://www.surescripts.com/messaging",
                                                         "ItemDescriptionLong",
                                                         index)));
    }

    /// <summary>
    /// Starts a cursor walk. Read the returned node with GetItemDescriptionLongValueAtCursor, then
    /// move on with GetAdvancedItemDescriptionLongCursor until null comes back.
    /// </summary>
    internal XmlNode GetStartingItemDescriptionLongCursor()
    {
      return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                               "http://www.surescripts.com/messaging",
                               "ItemDescriptionLong");
    }

    /// <summary>
    /// Passes curNode to GetDomNextChild as the starting point and returns the next matching
    /// sibling, or null when there are no more.
    /// </summary>
    internal XmlNode GetAdvancedItemDescriptionLongCursor (XmlNode curNode)
    {
      return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                              "http://www.surescripts.com/messaging",
                              "ItemDescriptionLong",
                              curNode);
    }

    internal an__255M GetItemDescriptionLongValueAtCursor (XmlNode curNode)
    {
      // A null cursor means the walk has gone past the last match, so reading it throws
      // XmlException "Out of range" rather than a NullReferenceException.
      if (curNode == null)
        throw new XmlException ("Out of range");
      // Reads the node's InnerText directly instead of going through GetDomNodeValue as the
      // index-based getter does.
      return new an__255M(curNode.InnerText);
    }

    internal an__255M GetItemDescriptionLong ()
    {
      return GetItemDescriptionLongAt (0);
    }

    /// <summary>
    /// The index is passed together with the element name to RemoveDomChildAt. It uses the same
    /// numbering as GetItemDescriptionLongAt.
    /// </summary>
    internal void RemoveItemDescriptionLongAt (int index)
    {
      RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                        "http://www.surescripts.com/messaging",
                        "ItemDescriptionLong",
                        index);
    }

    /// <summary>
    /// Removes index 0, which for this one-only element is the whole value.
    /// </summary>
    internal void RemoveItemDescriptionLong ()
    {
      RemoveItemDescriptionLongAt (0);
    }

    /// <summary>
    /// If IsNull() is true, nothing is added and null is returned, so callers must check the result
    /// before using it. Otherwise the value's ToString() text becomes a new last child and the node
    /// from AppendDomChild is returned.
    /// </summary>
    internal XmlNode AddItemDescriptionLong(an__255M newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                               "http://www.surescripts.com/messaging",
                               "ItemDescriptionLong",
                               newValue.ToString());
      return null;
    }

    /// <summary>
    /// Uses the same IsNull guard as AddItemDescriptionLong. A skipped insert is silent, because
    /// nothing is returned.
    /// </summary>
    internal void InsertItemDescriptionLongAt(an__255M newValue, int index)
    {
      if (!newValue.IsNull())
        InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                          "http://www.surescripts.com/messaging",
                          "ItemDescriptionLong",
                          index,
                          newValue.ToString());
    }

    /// <summary>
    /// Unlike Add and Insert, there is no IsNull check here, so the value's ToString() text is
    /// always written to the child at index.
    /// </summary>
    internal void ReplaceItemDescriptionLongAt(an__255M newValue, int index)
    {
      ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                         "http://www.surescripts.com/messaging",
                         "ItemDescriptionLong",
                         index,
                         newValue.ToString());
    }

    //
    // Collection class for child element ItemDescriptionLong
    //
    internal class ItemDescriptionLongCollection : IEnumerable
    {
      // To follow C# style, this should be called Parent, not parent.
      // But due to an unfortunate conflict between this and an XSD element
      // named Parent, it must be called parent.
      private ReactionCodedType parent;
      
      /// <summary>
      /// This property is write-only. SetCollectionParents sets it from each constructor, and
      /// GetEnumerator hands whatever it holds to each new enumerator.
      /// </summary>
      internal ReactionCodedType Parent
      { set { parent = value; } }

      /// <summary>
      /// The non-generic interface method forwards to the typed GetEnumerator, so both paths yield
      /// the same kind of enumerator.
      /// </summary>
      IEnumerator IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      /// <summary>
      /// A fresh enumerator is created on each call, so separate loops over the same collection
      /// keep independent positions.
      /// </summary>
      internal ItemDescriptionLongEnumerator GetEnumerator()
      {
        return new ItemDescriptionLongEnumerator(parent);
      }
    }

    //
    // Enumerator class for child element ItemDescriptionLong
    //
    internal class ItemDescriptionLongEnumerator : IEnumerator
    {
      /// <summary>
      /// Fixed at construction. Every Current and MoveNext call goes through it to the live DOM.
      /// </summary>
      private readonly ReactionCodedType parent;
      /// <summary>
      /// A value of -1 means the enumerator is positioned before the first element, so MoveNext
      /// must be called before Current.
      /// </summary>
      private int nIndex;

      internal ItemDescriptionLongEnumerator(ReactionCodedType par)
      {
        parent = par;
        nIndex = -1;
      }
    
      /// <summary>
      /// Re-fetches from the DOM on every read using nIndex. Read before the first MoveNext, it
      /// asks for index -1.
      /// </summary>
      internal an__255M Current
      {
        get { return(parent.GetItemDescriptionLongAt(nIndex)); }
      }
      /// <summary>
      /// Returns to the before-first position, so the next MoveNext lands on index 0.
      /// </summary>
      public void Reset()
      {
         nIndex = -1;
      }
      public bool MoveNext()
      {
         nIndex++;
         // Increments first, then compares against the live count. With two children, MoveNext
         // yields 0<2 true, 1<2 true, then 2<2 false. Because the count is re-read on each call,
         // removing children during a loop changes where it stops.
         return(nIndex < parent.ItemDescriptionLongCount);
      }
      /// <summary>
      /// Exposes the typed Current as object for non-generic IEnumerator callers.
      /// </summary>
      object IEnumerator.Current
      {
        get { return(Current); }
      }
    }

    //
    // Instance functions for child element ItemNumber
    //

    internal static int ItemNumberMinCount
    {
      // ItemNumber is optional: the minimum is 0 and the maximum, below, is 1.
      get { return 0; }
    }

    internal static int ItemNumberMaxCount
    {
      get { return 1; }
    }

    internal int ItemNumberCount
    {
      get {    return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                    "http://www.surescripts.com/messaging",
                                    "ItemNumber");
      }
    }

    /// <summary>
    /// Index 0 accessor. Because ItemNumber may be absent, check HasItemNumber or ItemNumberCount
    /// first when absence is possible.
    /// </summary>
    internal an__35 ItemNumber
    {
      get { return GetItemNumberAt (0);}
    }

    internal static int GetItemNumberMinCount()
    {
      return 0;
    }

    internal static int GetItemNumberMaxCount()
    {
      return 1;
    }

    internal int GetItemNumberCount()
    {
      return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                            "http://www.surescripts.com/messaging",
                            "ItemNumber");
    }

    /// <summary>
    /// Tests for presence without building a wrapper or reading any text.
    /// </summary>
    internal bool HasItemNumber()
    {
      return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                          "http://www.surescripts.com/messaging",
                          "ItemNumber");
    }

    internal an__35 NewItemNumber()
    {
      return new an__35();
    }

    /// <summary>
    /// Same lookup as GetItemDescriptionLongAt, but the text is wrapped in an__35.
    /// </summary>
    internal an__35 GetItemNumberAt (int index)
    {
      return new an__35(GetDomNodeValue(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                                       "http://www.surescripts.com/messaging",
                                                       "ItemNumber",
                                                       index)));
    }

    /// <summary>
    /// Starts the ItemNumber cursor walk; it returns null at once when the element has no
    /// ItemNumber child.
    /// </summary>
    internal XmlNode GetStartingItemNumberCursor()
    {
      return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                               "http://www.surescripts.com/messaging",
                               "ItemNumber");
    }

    internal XmlNode GetAdvancedItemNumberCursor (XmlNode curNode)
    {
      return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                              "http://www.surescripts.com/messaging",
                              "ItemNumber",
                              curNode);
    }

    /// <summary>
    /// As with the other cursors, a null node means the walk has ended, and reading it throws
    /// XmlException.
    /// </summary>
    internal an__35 GetItemNumberValueAtCursor (XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException ("Out of range");
      return new an__35(curNode.InnerText);
    }

    internal an__35 GetItemNumber ()
    {
      return GetItemNumberAt (0);
    }

    internal void RemoveItemNumberAt (int index)
    {
      RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                        "http://www.surescripts.com/messaging",
                        "ItemNumber",
                        index);
    }

    internal void RemoveItemNumber ()
    {
      RemoveItemNumberAt (0);
    }

    /// <summary>
    /// Skipped when IsNull() is true, in which case null is returned instead of a node.
    /// </summary>
    internal XmlNode AddItemNumber(an__35 newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                               "http://www.surescripts.com/messaging",
                               "ItemNumber",
                               newValue.ToString());
      return null;
    }

    internal void InsertItemNumberAt(an__35 newValue, int index)
    {
      if (!newValue.IsNull())
        InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                          "http://www.surescripts.com/messaging",
                          "ItemNumber",
                          index,
                          newValue.ToString());
    }

    /// <summary>
    /// Writes ToString() text without an IsNull check, unlike AddItemNumber and InsertItemNumberAt.
    /// </summary>
    internal void ReplaceItemNumberAt(an__35 newValue, int index)
    {
      ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                         "http://www.surescripts.com/messaging",
                         "ItemNumber",
                         index,
                         newValue.ToString());
    }

    //
    // Collection class for child element ItemNumber
    //
    internal class ItemNumberCollection : IEnumerable
    {
      // To follow C# style, this should be called Parent, not parent.
      // But due to an unfortunate conflict between this and an XSD element
      // named Parent, it must be called parent.
      private ReactionCodedType parent;
      
      /// <summary>
      /// Set once from SetCollectionParents; it is the only link between this collection and the
      /// element.
      /// </summary>
      internal ReactionCodedType Parent
      { set { parent = value; } }

      IEnumerator IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      internal ItemNumberEnumerator GetEnumerator()
      {
        return new ItemNumberEnumerator(parent);
      }
    }

    //
    // Enumerator class for child element ItemNumber
    //
    internal class ItemNumberEnumerator : IEnumerator
    {
      private readonly ReactionCodedType parent;
      private int nIndex;

      /// <summary>
      /// Starts at -1, so the first MoveNext moves to index 0.
      /// </summary>
      internal ItemNumberEnumerator(ReactionCodedType par)
      {
        parent = par;
        nIndex = -1;
      }
    
      internal an__35 Current
      {
        get { return(parent.GetItemNumberAt(nIndex)); }
      }
      public void Reset()
      {
         nIndex = -1;
      }
      public bool MoveNext()
      {
         nIndex++;
         // Stops when nIndex reaches the current ItemNumberCount. With no ItemNumber child, the
         // first MoveNext already returns false.
         return(nIndex < parent.ItemNumberCount);
      }
      object IEnumerator.Current
      {
        get { return(Current); }
      }
    }

    //
    // Instance functions for child element CodeListQualifier
    //

    internal static int CodeListQualifierMinCount
    {
      // CodeListQualifier is also optional, with at most one occurrence.
      get { return 0; }
    }

    internal static int CodeListQualifierMaxCount
    {
      get { return 1; }
    }

    internal int CodeListQualifierCount
    {
      get {    return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                    "http://www.surescripts.com/messaging",
                                    "CodeListQualifier");
      }
    }

    /// <summary>
    /// Builds a CodeListQualifierType3 from the first matching child's text on every read.
    /// </summary>
    internal CodeListQualifierType3 CodeListQualifier
    {
      get { return GetCodeListQualifierAt (0);}
    }

    internal static int GetCodeListQualifierMinCount()
    {
      return 0;
    }

    internal static int GetCodeListQualifierMaxCount()
    {
      return 1;
    }

    internal int GetCodeListQualifierCount()
    {
      return DomChildCount (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                            "http://www.surescripts.com/messaging",
                            "CodeListQualifier");
    }

    internal bool HasCodeListQualifier()
    {
      return HasDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                          "http://www.surescripts.com/messaging",
                          "CodeListQualifier");
    }

    internal CodeListQualifierType3 NewCodeListQualifier()
    {
      return new CodeListQualifierType3();
    }

    /// <summary>
    /// Looks up the index-th CodeListQualifier child, reads it through GetDomNodeValue and passes
    /// the text to the CodeListQualifierType3 constructor.
    /// </summary>
    internal CodeListQualifierType3 GetCodeListQualifierAt (int index)
    {
      return new CodeListQualifierType3(GetDomNodeValue(GetDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                                                                       "http://www.surescripts.com/messaging",
                                                                       "CodeListQualifier",
                                                                       index)));
    }

    internal XmlNode GetStartingCodeListQualifierCursor()
    {
      return GetDomFirstChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                               "http://www.surescripts.com/messaging",
                               "CodeListQualifier");
    }

    internal XmlNode GetAdvancedCodeListQualifierCursor (XmlNode curNode)
    {
      return GetDomNextChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                              "http://www.surescripts.com/messaging",
                              "CodeListQualifier",
                              curNode);
    }

    /// <summary>
    /// Throws XmlException when the cursor is null; otherwise wraps the node's InnerText.
    /// </summary>
    internal CodeListQualifierType3 GetCodeListQualifierValueAtCursor (XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException ("Out of range");
      return new CodeListQualifierType3(curNode.InnerText);
    }

    internal CodeListQualifierType3 GetCodeListQualifier ()
    {
      return GetCodeListQualifierAt (0);
    }

    internal void RemoveCodeListQualifierAt (int index)
    {
      RemoveDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                        "http://www.surescripts.com/messaging",
                        "CodeListQualifier",
                        index);
    }

    internal void RemoveCodeListQualifier ()
    {
      RemoveCodeListQualifierAt (0);
    }

    /// <summary>
    /// Appends only when IsNull() is false, returning the new node; otherwise returns null.
    /// </summary>
    internal XmlNode AddCodeListQualifier(CodeListQualifierType3 newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                               "http://www.surescripts.com/messaging",
                               "CodeListQualifier",
                               newValue.ToString());
      return null;
    }

    internal void InsertCodeListQualifierAt(CodeListQualifierType3 newValue, int index)
    {
      if (!newValue.IsNull())
        InsertDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                          "http://www.surescripts.com/messaging",
                          "CodeListQualifier",
                          index,
                          newValue.ToString());
    }

    /// <summary>
    /// No IsNull guard here, so whatever ToString() yields replaces the child at index.
    /// </summary>
    internal void ReplaceCodeListQualifierAt(CodeListQualifierType3 newValue, int index)
    {
      ReplaceDomChildAt (GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element,
                         "http://www.surescripts.com/messaging",
                         "CodeListQualifier",
                         index,
                         newValue.ToString());
    }

    //
    // Collection class for child element CodeListQualifier
    //
    internal class CodeListQualifierCollection : IEnumerable
    {
      // To follow C# style, this should be called Parent, not parent.
      // But due to an unfortunate conflict between this and an XSD element
      // named Parent, it must be called parent.
      private ReactionCodedType parent;
      
      internal ReactionCodedType Parent
      { set { parent = value; } }

      IEnumerator IEnumerable.GetEnumerator() 
      {
        return GetEnumerator();
      }

      /// <summary>
      /// Each call builds a new enumerator on the parent set through the Parent property.
      /// </summary>
      internal CodeListQualifierEnumerator GetEnumerator()
      {
        return new CodeListQualifierEnumerator(parent);
      }
    }

    //
    // Enumerator class for child element CodeListQualifier
    //
    internal class CodeListQualifierEnumerator : IEnumerator
    {
      private readonly ReactionCodedType parent;
      private int nIndex;

      internal CodeListQualifierEnumerator(ReactionCodedType par)
      {
        parent = par;
        nIndex = -1;
      }
    
      internal CodeListQualifierType3 Current
      {
        get { return(parent.GetCodeListQualifierAt(nIndex)); }
      }
      public void Reset()
      {
         nIndex = -1;
      }
      public bool MoveNext()
      {
         nIndex++;
         // Uses the live CodeListQualifierCount, so at most one step succeeds while the DOM holds
         // at most one such child.
         return(nIndex < parent.CodeListQualifierCount);
      }
      object IEnumerator.Current
      {
        get { return(Current); }
      }
    }

    //
    // Collection declarations and accessors for stored arrays
    //
    internal ItemDescriptionLongCollection MyItemDescriptionLongs = new ItemDescriptionLongCollection();

    /// <summary>
    /// The collection fields are created by initializers and hold no data of their own. They only
    /// forward to this instance once SetCollectionParents has run.
    /// </summary>
    internal ItemNumberCollection MyItemNumbers = new ItemNumberCollection();

    internal CodeListQualifierCollection MyCodeListQualifiers = new CodeListQualifierCollection();

        /// <summary>
        /// Must run in every constructor. A collection left without a Parent hands its enumerators
        /// a null parent.
        /// </summary>
        private void SetCollectionParents()
        {
          this.MyItemDescriptionLongs.Parent = this;
          this.MyItemNumbers.Parent = this;
          this.MyCodeListQualifiers.Parent = this;
        }
  }
}
