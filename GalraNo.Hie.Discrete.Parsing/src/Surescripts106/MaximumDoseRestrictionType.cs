namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  using System.Xml;
  using System.Xml.XPath;
  using System.Collections;
  using System.Collections.Generic;
  using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
  using GalraNo.Hie.Discrete.Model.ModelUtils;

  //*****************************************************************************
  //
  // A class that represents the MaximumDoseRestrictionType type from the 
  // http://www.surescripts.com/messaging namespace
  //
  //*****************************************************************************
  internal class MaximumDoseRestrictionType : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
{
    /// <summary>
    /// Each of the nine collection fields starts empty and never holds element data. It becomes
    /// usable only after SetCollectionParents gives it this instance as its parent, and all four
    /// constructors below make that call.
    /// </summary>
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionNumericValueCollection MyMaximumDoseRestrictionNumericValues = new MaximumDoseRestrictionType.MaximumDoseRestrictionNumericValueCollection();
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionUnitsTextCollection MyMaximumDoseRestrictionUnitsTexts = new MaximumDoseRestrictionType.MaximumDoseRestrictionUnitsTextCollection();
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionCodeQualifierCollection MyMaximumDoseRestrictionCodeQualifiers = new MaximumDoseRestrictionType.MaximumDoseRestrictionCodeQualifierCollection();
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionUnitsCodeCollection MyMaximumDoseRestrictionUnitsCodes = new MaximumDoseRestrictionType.MaximumDoseRestrictionUnitsCodeCollection();
    /// <summary>
    /// The fields from here on serve the five children whose MinCount is 0; the four above serve
    /// children whose MinCount is 1.
    /// </summary>
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableNumericValueCollection MyMaximumDoseRestrictionVariableNumericValues = new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableNumericValueCollection();
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsTextCollection MyMaximumDoseRestrictionVariableUnitsTexts = new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsTextCollection();
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsCodeQualifierCollection MyMaximumDoseRestrictionVariableUnitsCodeQualifiers = new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsCodeQualifierCollection();
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsCodeCollection MyMaximumDoseRestrictionVariableUnitsCodes = new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsCodeCollection();
    internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableDurationModifierCollection MyMaximumDoseRestrictionVariableDurationModifiers = new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableDurationModifierCollection();
    //*************************************************************************
    //
    // Constructors for the MaximumDoseRestrictionType class
    //
    //*************************************************************************

    // Use this to create a new xml document and a root node set to this type.
    internal MaximumDoseRestrictionType(XmlDocument doc)
    : base(doc)
    {
      // Set the collection parents
      SetCollectionParents();
    }

    // Use this to bind this type to an existing domNode in a dom tree
    internal MaximumDoseRestrictionType(XmlNode node)
    : base(node)
    {
      // Set the collection parents
      SetCollectionParents();
    }

    // Use this to bind this type to an existing node in a parsed tree
    internal MaximumDoseRestrictionType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
    : base(node)
    {
      // Without this call the collection fields keep a null parent. Enumerating any of them would
      // then throw NullReferenceException on the first MoveNext, which reads the child count
      // through that parent.
      SetCollectionParents();
    }

    // Use this to create a new node and bind this type to it
    internal MaximumDoseRestrictionType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc ,string namespaceURI ,string prefix ,string name)
    : base(doc, namespaceURI, prefix, name)
    {
      // Set the collection parents
      SetCollectionParents();
    }

    // Use this to adjust the prefixes for poorly performing xml tools
    internal override void AdjustPrefix()
    {
      // Each of the nine loops visits every child with one local name, in document order. The
      // cursor starts at the first match and moves past curNode to the next match until
      // GetDomNextChild returns null; when no such child exists, the loop body never runs.
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue", curNode))
      {
        // The true flag goes with every element kind handled here; InternalAdjustPrefix is
        // inherited, and the base class decides what the flag means.
        InternalAdjustPrefix(curNode, true);
      }
      // The same walk for the units text children, which begin only after every numeric value
      // child has been handled.
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText", curNode))
      {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier", curNode))
      {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode", curNode))
      {
        InternalAdjustPrefix(curNode, true);
      }
      // The optional children start here. A missing one leaves GetDomFirstChild with null, so its
      // loop is skipped with no error.
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue", curNode))
      {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText", curNode))
      {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier", curNode))
      {
        InternalAdjustPrefix(curNode, true);
      }
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode", curNode))
      {
        InternalAdjustPrefix(curNode, true);
      }
      // The last loop in the method, for the duration modifier children; children whose names are
      // not listed in these nine loops are not visited by this override.
      for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier", curNode))
      {
        InternalAdjustPrefix(curNode, true);
      }
    }

    //*************************************************************************
    //
    //  This method will set the xsi:type attribute
    //
    //*************************************************************************
    internal void SetXsiType()
    {
      // The cast assumes the bound DOM node is an element. If it is not, the cast throws
      // InvalidCastException before any attribute is written.
      XmlElement el = (XmlElement)domNode;
      // SetAttribute with a namespace URI puts the attribute in the XML Schema instance namespace
      // under the local name "type" and overwrites an existing one, so calling this twice still
      // leaves one attribute holding this type's name.
      el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MaximumDoseRestrictionType");
    }

    //*************************************************************************
    //
    //  This method will set the parents for all the collections in this type
    //
    //*************************************************************************
    private void SetCollectionParents()
    {
      // Every collection gets the same instance, so enumerators made from any of them later read
      // this element's live children rather than a snapshot.
      MyMaximumDoseRestrictionNumericValues.Parent = this;
      MyMaximumDoseRestrictionUnitsTexts.Parent = this;
      MyMaximumDoseRestrictionCodeQualifiers.Parent = this;
      MyMaximumDoseRestrictionUnitsCodes.Parent = this;
      MyMaximumDoseRestrictionVariableNumericValues.Parent = this;
      MyMaximumDoseRestrictionVariableUnitsTexts.Parent = this;
      MyMaximumDoseRestrictionVariableUnitsCodeQualifiers.Parent = this;
      MyMaximumDoseRestrictionVariableUnitsCodes.Parent = this;
      // The list must match the nine fields above. A collection field left out of it keeps a null
      // parent and fails when enumerated.
      MyMaximumDoseRestrictionVariableDurationModifiers.Parent = this;
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionNumericValue
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionNumericValueMinCount
    {
      // MinCount and MaxCount of 1 mark this child as required and single. They are plain
      // constants, and no method in this class compares Count against them.
      get { return 1; }
    }

    internal static int MaximumDoseRestrictionNumericValueMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionNumericValueCount
    {
      // Counts the live DOM children with this namespace and local name. The result can be 2 when
      // a parsed tree repeats the element, or 0 when the tree lacks this required child.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue"); }
    }

    /// <summary>
    /// Shorthand for index 0. Any repeats after the first are reached only through the At methods,
    /// the cursor methods or the enumerator.
    /// </summary>
    internal n__18M MaximumDoseRestrictionNumericValue
    {
      get { return GetMaximumDoseRestrictionNumericValueAt(0); }
    }

    /// <summary>
    /// The static Get methods repeat the constant properties above and give the same 1 and 1 in
    /// method form.
    /// </summary>
    internal static int GetMaximumDoseRestrictionNumericValueMinCount()
    {
      return 1;
    }

    internal static int GetMaximumDoseRestrictionNumericValueMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionNumericValueCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue");
    }

    /// <summary>
    /// Tests for presence without building a value object or reading element text.
    /// </summary>
    internal bool HasMaximumDoseRestrictionNumericValue()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue");
    }

    /// <summary>
    /// Returns a new value object that is not attached to the tree. It reaches the document only
    /// when passed to Add, Insert or Replace.
    /// </summary>
    internal n__18M NewMaximumDoseRestrictionNumericValue()
    {
      return new n__18M();
    }

    /// <summary>
    /// Picks the index-th matching child, reads its value through Node.GetDomNodeValue and wraps it
    /// in a new n__18M. The enumerator calls this with indices 0 to Count-1, so the index is a
    /// position among children of this name.
    /// </summary>
    internal n__18M GetMaximumDoseRestrictionNumericValueAt(int index)
    {
      return new n__18M(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue", index)));
    }

    /// <summary>
    /// Cursors are the alternative to indexing. Keep the returned node and pass it to the Advanced
    /// method to step forward; a null result means no such child exists.
    /// </summary>
    internal XmlNode GetStartingMaximumDoseRestrictionNumericValueCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue");
    }

    /// <summary>
    /// Returns the next child of the same name after curNode. It returns null once curNode was the
    /// last one, and the AdjustPrefix loops rely on that null to stop.
    /// </summary>
    internal XmlNode GetAdvancedMaximumDoseRestrictionNumericValueCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue", curNode);
    }

    /// <summary>
    /// Pairs with the cursor methods. A null cursor, which marks the end of a walk, raises
    /// XmlException with "Out of range" instead of giving back an empty value.
    /// </summary>
    internal n__18M GetMaximumDoseRestrictionNumericValueValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // Reads InnerText of the cursor node directly, while the At method goes through
      // Node.GetDomNodeValue. A change to how values are read has to be made on both paths.
      return new n__18M(curNode.InnerText);
    }

    /// <summary>
    /// The method twin of the property above; both resolve to index 0.
    /// </summary>
    internal n__18M GetMaximumDoseRestrictionNumericValue()
    {
      return GetMaximumDoseRestrictionNumericValueAt(0);
    }

    /// <summary>
    /// Removes one child of this name, chosen by its position among those children. Removing the
    /// only one leaves Count at 0 for a child whose MinCount is 1, and nothing here adds it back.
    /// </summary>
    internal void RemoveMaximumDoseRestrictionNumericValueAt(int index)
    {
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue", index);
    }

    internal void RemoveMaximumDoseRestrictionNumericValue()
    {
      RemoveMaximumDoseRestrictionNumericValueAt(0);
    }

    /// <summary>
    /// Appends after the existing children and returns the created node. If IsNull() is true,
    /// nothing is written and null comes back, so callers can test the result. MaxCount is not
    /// consulted: calling this twice with values that are not null gives Count 2.
    /// </summary>
    internal XmlNode AddMaximumDoseRestrictionNumericValue(n__18M newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue", newValue.ToString());
      else 
        return null;
    }

    /// <summary>
    /// Uses the same IsNull guard as Add, but a skipped insert is silent because the method returns
    /// nothing.
    /// </summary>
    internal void InsertMaximumDoseRestrictionNumericValueAt(n__18M newValue, int index)
    {
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue", index, newValue.ToString());
    }

    /// <summary>
    /// Unlike Add and Insert, this makes no IsNull test, so the value's ToString() text is written
    /// whatever IsNull() would report.
    /// </summary>
    internal void ReplaceMaximumDoseRestrictionNumericValueAt(n__18M newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionNumericValue", index, newValue.ToString());
    }

    /// <summary>
    /// Holds only the parent reference. It can be enumerated many times, because each GetEnumerator
    /// call starts a fresh pass at index -1.
    /// </summary>
    internal class MaximumDoseRestrictionNumericValueCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      /// <summary>
      /// Write-only. SetCollectionParents fills it, and there is no getter to read it back.
      /// </summary>
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      /// <summary>
      /// An explicit non-generic implementation so that foreach and other IEnumerable consumers
      /// work. It forwards to the typed GetEnumerator, whose result implements IEnumerator, so the
      /// cast succeeds.
      /// </summary>
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionNumericValueEnumerator GetEnumerator()
            {
              // Each call builds a new enumerator, so two loops over the same collection do not
              // share a position.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionNumericValueEnumerator(this.parent);
      }
    }

  
    /// <summary>
    /// Steps through the children by index against the live count rather than over a copied list.
    /// </summary>
    internal class MaximumDoseRestrictionNumericValueEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      /// <summary>
      /// Starts at -1 so that the first MoveNext lands on index 0.
      /// </summary>
      private int nIndex;

            internal MaximumDoseRestrictionNumericValueEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        nIndex = -1;
      }

      internal n__18M Current
      {
        get
        {
                  // Every read of Current goes back to the tree and returns a new n__18M for the
                  // current index.
                  return(parent.GetMaximumDoseRestrictionNumericValueAt(nIndex));
        }
      }
      public void Reset()
      {
        // Only the index is reset. Nothing is cached, so the next pass sees whatever the tree
        // holds at that point.
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // The count is read again on each step. With two children the steps are -1 to 0
                // (0<2, true), 0 to 1 (1<2, true) and 1 to 2 (2<2, false), giving exactly two
                // items. Removing a child during the loop lowers the bound at once.
                return(nIndex < parent.MaximumDoseRestrictionNumericValueCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          // Forwards to the typed Current, so loops over the non-generic interface see the same
          // values as typed loops.
          return(Current);
        }
      }
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionUnitsText
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionUnitsTextMinCount
    {
      // The units text child is also required and single: MinCount and MaxCount are both 1.
      get { return 1; }
    }

    internal static int MaximumDoseRestrictionUnitsTextMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionUnitsTextCount
    {
      // A live DOM count like the others; it is 0 on a tree that lacks this required child.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText"); }
    }

    /// <summary>
    /// Reads index 0 without first checking presence; call HasMaximumDoseRestrictionUnitsText when
    /// the input may not contain the element.
    /// </summary>
    internal an__50M MaximumDoseRestrictionUnitsText
    {
      get { return GetMaximumDoseRestrictionUnitsTextAt(0); }
    }

    internal static int GetMaximumDoseRestrictionUnitsTextMinCount()
    {
      return 1;
    }

    internal static int GetMaximumDoseRestrictionUnitsTextMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionUnitsTextCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText");
    }

    internal bool HasMaximumDoseRestrictionUnitsText()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText");
    }

    /// <summary>
    /// A detached an__50M that becomes part of the document only through Add, Insert or Replace.
    /// </summary>
    internal an__50M NewMaximumDoseRestrictionUnitsText()
    {
      return new an__50M();
    }

    internal an__50M GetMaximumDoseRestrictionUnitsTextAt(int index)
    {
      // Builds the an__50M from Node.GetDomNodeValue of the index-th child of this name; the
      // enumerator drives it with indices 0 to Count-1.
      return new an__50M(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText", index)));
    }

    internal XmlNode GetStartingMaximumDoseRestrictionUnitsTextCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText");
    }

    /// <summary>
    /// Returns the following units text sibling or null. Hold the node returned by the Starting
    /// method and feed each result back in to walk all of them.
    /// </summary>
    internal XmlNode GetAdvancedMaximumDoseRestrictionUnitsTextCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText", curNode);
    }

    internal an__50M GetMaximumDoseRestrictionUnitsTextValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // Takes InnerText straight from the cursor node rather than going through GetDomNodeValue as
      // the At method does.
      return new an__50M(curNode.InnerText);
    }

    internal an__50M GetMaximumDoseRestrictionUnitsText()
    {
      return GetMaximumDoseRestrictionUnitsTextAt(0);
    }

    internal void RemoveMaximumDoseRestrictionUnitsTextAt(int index)
    {
      // Only the chosen units text child is removed; children with other names stay where they
      // are.
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText", index);
    }

    internal void RemoveMaximumDoseRestrictionUnitsText()
    {
      RemoveMaximumDoseRestrictionUnitsTextAt(0);
    }

    /// <summary>
    /// Returns the new node when a value is written, or null when IsNull() holds. A second
    /// successful call leaves two units text children, past MaxCount 1.
    /// </summary>
    internal XmlNode AddMaximumDoseRestrictionUnitsText(an__50M newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText", newValue.ToString());
      else 
        return null;
    }

    /// <summary>
    /// A value with IsNull() true is dropped without notice, since there is no return value to
    /// report it.
    /// </summary>
    internal void InsertMaximumDoseRestrictionUnitsTextAt(an__50M newValue, int index)
    {
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText", index, newValue.ToString());
    }

    /// <summary>
    /// Writes newValue.ToString() with no IsNull test, unlike the Add and Insert methods above.
    /// </summary>
    internal void ReplaceMaximumDoseRestrictionUnitsTextAt(an__50M newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsText", index, newValue.ToString());
    }

    /// <summary>
    /// A stateless view apart from its parent reference; each GetEnumerator call starts a new pass
    /// over the units text children.
    /// </summary>
    internal class MaximumDoseRestrictionUnitsTextCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionUnitsTextEnumerator GetEnumerator()
            {
              // The enumerator gets whatever parent was set at that moment, which is null if
              // SetCollectionParents has not run.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionUnitsTextEnumerator(this.parent);
      }
    }

  
    internal class MaximumDoseRestrictionUnitsTextEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      /// <summary>
      /// Position among units text children; -1 means before the first.
      /// </summary>
      private int nIndex;

            internal MaximumDoseRestrictionUnitsTextEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        nIndex = -1;
      }

      internal an__50M Current
      {
        get
        {
                  // Rebuilds an an__50M from the tree on each read, so edits made between reads
                  // show up.
                  return(parent.GetMaximumDoseRestrictionUnitsTextAt(nIndex));
        }
      }
      public void Reset()
      {
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // Example: with one units text child, the first MoveNext gives 0<1, true; the
                // second gives 1<1, false, and the loop ends.
                return(nIndex < parent.MaximumDoseRestrictionUnitsTextCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionCodeQualifier
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionCodeQualifierMinCount
    {
      // The code qualifier child is required and single, like the two children above.
      get { return 1; }
    }

    internal static int MaximumDoseRestrictionCodeQualifierMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionCodeQualifierCount
    {
      // Counts children named MaximumDoseRestrictionCodeQualifier in the messaging namespace;
      // elements with the same local name in another namespace are not matched by the namespace
      // argument.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier"); }
    }

    /// <summary>
    /// Returns a TerminologyType built from the text of the first code qualifier child, through the
    /// At method.
    /// </summary>
    internal TerminologyType MaximumDoseRestrictionCodeQualifier
    {
      get { return GetMaximumDoseRestrictionCodeQualifierAt(0); }
    }

    internal static int GetMaximumDoseRestrictionCodeQualifierMinCount()
    {
      return 1;
    }

    internal static int GetMaximumDoseRestrictionCodeQualifierMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionCodeQualifierCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier");
    }

    /// <summary>
    /// Use this to tell whether a code qualifier child exists; Count gives how many, which can
    /// exceed 1 on parsed input.
    /// </summary>
    internal bool HasMaximumDoseRestrictionCodeQualifier()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier");
    }

    internal TerminologyType NewMaximumDoseRestrictionCodeQualifier()
    {
      return new TerminologyType();
    }

    internal TerminologyType GetMaximumDoseRestrictionCodeQualifierAt(int index)
    {
      // The TerminologyType is built from the child's value read through Node.GetDomNodeValue, not
      // from the node itself, so changing the returned object does not change the tree.
      return new TerminologyType(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier", index)));
    }

    internal XmlNode GetStartingMaximumDoseRestrictionCodeQualifierCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier");
    }

    /// <summary>
    /// Stepping past the last code qualifier yields null, which
    /// GetMaximumDoseRestrictionCodeQualifierValueAtCursor turns into an XmlException.
    /// </summary>
    internal XmlNode GetAdvancedMaximumDoseRestrictionCodeQualifierCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier", curNode);
    }

    internal TerminologyType GetMaximumDoseRestrictionCodeQualifierValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // Builds the value from the cursor node's InnerText.
      return new TerminologyType(curNode.InnerText);
    }

    internal TerminologyType GetMaximumDoseRestrictionCodeQualifier()
    {
      return GetMaximumDoseRestrictionCodeQualifierAt(0);
    }

    internal void RemoveMaximumDoseRestrictionCodeQualifierAt(int index)
    {
      // Index 0 is the first code qualifier child; later ones shift down by one after a removal.
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier", index);
    }

    internal void RemoveMaximumDoseRestrictionCodeQualifier()
    {
      RemoveMaximumDoseRestrictionCodeQualifierAt(0);
    }

    /// <summary>
    /// Only a value whose IsNull() is false is appended, as its ToString() text; otherwise null is
    /// returned and the tree is unchanged.
    /// </summary>
    internal XmlNode AddMaximumDoseRestrictionCodeQualifier(TerminologyType newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier", newValue.ToString());
      else 
        return null;
    }

    internal void InsertMaximumDoseRestrictionCodeQualifierAt(TerminologyType newValue, int index)
    {
      // The index counts code qualifier children only; with IsNull() true the method does nothing.
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier", index, newValue.ToString());
    }

    internal void ReplaceMaximumDoseRestrictionCodeQualifierAt(TerminologyType newValue, int index)
    {
      // Replaces the text at the given position with newValue.ToString(); IsNull() is not
      // consulted.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionCodeQualifier", index, newValue.ToString());
    }

    /// <summary>
    /// Enumerating this yields one TerminologyType per code qualifier child currently in the tree.
    /// </summary>
    internal class MaximumDoseRestrictionCodeQualifierCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionCodeQualifierEnumerator GetEnumerator()
            {
              // A fresh enumerator for each call, starting before the first child.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionCodeQualifierEnumerator(this.parent);
      }
    }

  
    internal class MaximumDoseRestrictionCodeQualifierEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      private int nIndex;

            internal MaximumDoseRestrictionCodeQualifierEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        // Set to -1 so that Current is meant to be read only after MoveNext has returned true.
        nIndex = -1;
      }

      internal TerminologyType Current
      {
        get
        {
                  // Each access builds a new TerminologyType from the tree at index nIndex.
                  return(parent.GetMaximumDoseRestrictionCodeQualifierAt(nIndex));
        }
      }
      public void Reset()
      {
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // The bound is the live code qualifier count, so adding children during the loop
                // extends it.
                return(nIndex < parent.MaximumDoseRestrictionCodeQualifierCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionUnitsCode
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionUnitsCodeMinCount
    {
      // The units code child is the last of the four required children: MinCount and MaxCount are
      // both 1.
      get { return 1; }
    }

    internal static int MaximumDoseRestrictionUnitsCodeMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionUnitsCodeCount
    {
      // Counts only children with this exact local name; children named
      // MaximumDoseRestrictionVariableUnitsCode are counted separately, further down.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode"); }
    }

    /// <summary>
    /// The value type here is an__15M, built from the first units code child.
    /// </summary>
    internal an__15M MaximumDoseRestrictionUnitsCode
    {
      get { return GetMaximumDoseRestrictionUnitsCodeAt(0); }
    }

    internal static int GetMaximumDoseRestrictionUnitsCodeMinCount()
    {
      return 1;
    }

    internal static int GetMaximumDoseRestrictionUnitsCodeMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionUnitsCodeCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode");
    }

    internal bool HasMaximumDoseRestrictionUnitsCode()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode");
    }

    /// <summary>
    /// Returns a new detached an__15M; nothing is written until it is added, inserted or used in a
    /// replace.
    /// </summary>
    internal an__15M NewMaximumDoseRestrictionUnitsCode()
    {
      return new an__15M();
    }

    internal an__15M GetMaximumDoseRestrictionUnitsCodeAt(int index)
    {
      // Reads the index-th units code child through GetDomNodeValue and wraps it in a new an__15M.
      return new an__15M(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode", index)));
    }

    internal XmlNode GetStartingMaximumDoseRestrictionUnitsCodeCursor()
    {
      // The cursor walk starts here and goes on through
      // GetAdvancedMaximumDoseRestrictionUnitsCodeCursor until that returns null.
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode");
    }

    internal XmlNode GetAdvancedMaximumDoseRestrictionUnitsCodeCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode", curNode);
    }

    internal an__15M GetMaximumDoseRestrictionUnitsCodeValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // The cursor must not be null; the check above throws XmlException before InnerText is read.
      return new an__15M(curNode.InnerText);
    }

    internal an__15M GetMaximumDoseRestrictionUnitsCode()
    {
      return GetMaximumDoseRestrictionUnitsCodeAt(0);
    }

    internal void RemoveMaximumDoseRestrictionUnitsCodeAt(int index)
    {
      // Removing the only units code child leaves a required child missing; Count then reports 0.
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode", index);
    }

    internal void RemoveMaximumDoseRestrictionUnitsCode()
    {
      RemoveMaximumDoseRestrictionUnitsCodeAt(0);
    }

    /// <summary>
    /// The node returned for a value that is not null is the new units code element; null means
    /// nothing was appended.
    /// </summary>
    internal XmlNode AddMaximumDoseRestrictionUnitsCode(an__15M newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode", newValue.ToString());
      else 
        return null;
    }

    internal void InsertMaximumDoseRestrictionUnitsCodeAt(an__15M newValue, int index)
    {
      // Silently skips values whose IsNull() is true.
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode", index, newValue.ToString());
    }

    internal void ReplaceMaximumDoseRestrictionUnitsCodeAt(an__15M newValue, int index)
    {
      // Writes newValue.ToString() at the index without an IsNull check.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionUnitsCode", index, newValue.ToString());
    }

    internal class MaximumDoseRestrictionUnitsCodeCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionUnitsCodeEnumerator GetEnumerator()
            {
              // Passes the parent given by SetCollectionParents to a new enumerator.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionUnitsCodeEnumerator(this.parent);
      }
    }

  
    internal class MaximumDoseRestrictionUnitsCodeEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      private int nIndex;

            internal MaximumDoseRestrictionUnitsCodeEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        // -1 places the enumerator before the first units code child.
        nIndex = -1;
      }

      internal an__15M Current
      {
        get
        {
                  // Returns a new an__15M read from the tree for the current index.
                  return(parent.GetMaximumDoseRestrictionUnitsCodeAt(nIndex));
        }
      }
      public void Reset()
      {
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // With no units code child present, the first MoveNext gives 0<0, false, and
                // nothing is enumerated.
                return(nIndex < parent.MaximumDoseRestrictionUnitsCodeCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionVariableNumericValue
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionVariableNumericValueMinCount
    {
      // The variable numeric value child is optional: MinCount 0 and MaxCount 1, so a Count of 0
      // is a valid state.
      get { return 0; }
    }

    internal static int MaximumDoseRestrictionVariableNumericValueMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionVariableNumericValueCount
    {
      // Returns 0 whenever the element is absent, which is valid for this optional child.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue"); }
    }

    /// <summary>
    /// Reads index 0 without checking presence; call HasMaximumDoseRestrictionVariableNumericValue
    /// first, because this child may be absent.
    /// </summary>
    internal n__18 MaximumDoseRestrictionVariableNumericValue
    {
      get { return GetMaximumDoseRestrictionVariableNumericValueAt(0); }
    }

    internal static int GetMaximumDoseRestrictionVariableNumericValueMinCount()
    {
      return 0;
    }

    internal static int GetMaximumDoseRestrictionVariableNumericValueMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionVariableNumericValueCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue");
    }

    internal bool HasMaximumDoseRestrictionVariableNumericValue()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue");
    }

    /// <summary>
    /// Returns a detached n__18, a different type from the n__18M used by the required numeric
    /// value child above.
    /// </summary>
    internal n__18 NewMaximumDoseRestrictionVariableNumericValue()
    {
      return new n__18();
    }

    internal n__18 GetMaximumDoseRestrictionVariableNumericValueAt(int index)
    {
      // Builds an n__18 from the value of the index-th variable numeric value child, read through
      // Node.GetDomNodeValue.
      return new n__18(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue", index)));
    }

    internal XmlNode GetStartingMaximumDoseRestrictionVariableNumericValueCursor()
    {
      // Returns null when the optional child is absent, so a cursor loop over it runs zero times.
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue");
    }

    internal XmlNode GetAdvancedMaximumDoseRestrictionVariableNumericValueCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue", curNode);
    }

    internal n__18 GetMaximumDoseRestrictionVariableNumericValueValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // Builds the value from InnerText once the null check has passed.
      return new n__18(curNode.InnerText);
    }

    internal n__18 GetMaximumDoseRestrictionVariableNumericValue()
    {
      return GetMaximumDoseRestrictionVariableNumericValueAt(0);
    }

    internal void RemoveMaximumDoseRestrictionVariableNumericValueAt(int index)
    {
      // Removing the only variable numeric value child is a valid way to drop this optional part,
      // since its MinCount is 0.
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue", index);
    }

    internal void RemoveMaximumDoseRestrictionVariableNumericValue()
    {
      RemoveMaximumDoseRestrictionVariableNumericValueAt(0);
    }

    /// <summary>
    /// Adding to an empty element gives Count 1, which matches MaxCount. Adding again gives 2, and
    /// nothing here prevents it.
    /// </summary>
    internal XmlNode AddMaximumDoseRestrictionVariableNumericValue(n__18 newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue", newValue.ToString());
      else 
        return null;
    }

    internal void InsertMaximumDoseRestrictionVariableNumericValueAt(n__18 newValue, int index)
    {
      // A value whose IsNull() is true leaves the element unchanged, with no report back.
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue", index, newValue.ToString());
    }

    internal void ReplaceMaximumDoseRestrictionVariableNumericValueAt(n__18 newValue, int index)
    {
      // Replace always writes newValue.ToString(), with no IsNull check first.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableNumericValue", index, newValue.ToString());
    }

    internal class MaximumDoseRestrictionVariableNumericValueCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableNumericValueEnumerator GetEnumerator()
            {
              // Each enumerator starts before the first variable numeric value child and rereads
              // the tree on each step.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableNumericValueEnumerator(this.parent);
      }
    }

  
    internal class MaximumDoseRestrictionVariableNumericValueEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      private int nIndex;

            internal MaximumDoseRestrictionVariableNumericValueEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        nIndex = -1;
      }

      internal n__18 Current
      {
        get
        {
                  // Reads the tree again for every Current access and returns a new n__18.
                  return(parent.GetMaximumDoseRestrictionVariableNumericValueAt(nIndex));
        }
      }
      public void Reset()
      {
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // For the usual case of zero or one child, the loop runs zero or one time, because
                // the live count is the bound.
                return(nIndex < parent.MaximumDoseRestrictionVariableNumericValueCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionVariableUnitsText
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionVariableUnitsTextMinCount
    {
      // Optional: MinCount 0 and MaxCount 1.
      get { return 0; }
    }

    internal static int MaximumDoseRestrictionVariableUnitsTextMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionVariableUnitsTextCount
    {
      // Counts live MaximumDoseRestrictionVariableUnitsText children, which are separate from the
      // required MaximumDoseRestrictionUnitsText count.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText"); }
    }

    /// <summary>
    /// Reads index 0 directly; check presence first, since this child may be absent.
    /// </summary>
    internal an__50 MaximumDoseRestrictionVariableUnitsText
    {
      get { return GetMaximumDoseRestrictionVariableUnitsTextAt(0); }
    }

    internal static int GetMaximumDoseRestrictionVariableUnitsTextMinCount()
    {
      return 0;
    }

    internal static int GetMaximumDoseRestrictionVariableUnitsTextMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionVariableUnitsTextCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText");
    }

    internal bool HasMaximumDoseRestrictionVariableUnitsText()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText");
    }

    /// <summary>
    /// Returns a new detached an__50; the required units text uses an__50M instead.
    /// </summary>
    internal an__50 NewMaximumDoseRestrictionVariableUnitsText()
    {
      return new an__50();
    }

    internal an__50 GetMaximumDoseRestrictionVariableUnitsTextAt(int index)
    {
      // Wraps the value of the index-th variable units text child, read through
      // Node.GetDomNodeValue, in a new an__50.
      return new an__50(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText", index)));
    }

    internal XmlNode GetStartingMaximumDoseRestrictionVariableUnitsTextCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText");
    }

    /// <summary>
    /// Returns null after the last variable units text child, which ends a cursor walk.
    /// </summary>
    internal XmlNode GetAdvancedMaximumDoseRestrictionVariableUnitsTextCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText", curNode);
    }

    internal an__50 GetMaximumDoseRestrictionVariableUnitsTextValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // Uses InnerText of the cursor node, which differs from the GetDomNodeValue path used by the
      // At method.
      return new an__50(curNode.InnerText);
    }

    internal an__50 GetMaximumDoseRestrictionVariableUnitsText()
    {
      return GetMaximumDoseRestrictionVariableUnitsTextAt(0);
    }

    internal void RemoveMaximumDoseRestrictionVariableUnitsTextAt(int index)
    {
      // Only children of this name are counted when the index is matched.
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText", index);
    }

    internal void RemoveMaximumDoseRestrictionVariableUnitsText()
    {
      RemoveMaximumDoseRestrictionVariableUnitsTextAt(0);
    }

    /// <summary>
    /// Appends only when IsNull() is false and returns the new node; otherwise it returns null and
    /// writes nothing.
    /// </summary>
    internal XmlNode AddMaximumDoseRestrictionVariableUnitsText(an__50 newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText", newValue.ToString());
      else 
        return null;
    }

    internal void InsertMaximumDoseRestrictionVariableUnitsTextAt(an__50 newValue, int index)
    {
      // The index is a position among variable units text children; null values are skipped
      // without any signal.
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText", index, newValue.ToString());
    }

    internal void ReplaceMaximumDoseRestrictionVariableUnitsTextAt(an__50 newValue, int index)
    {
      // Writes ToString() output with no IsNull check.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsText", index, newValue.ToString());
    }

    internal class MaximumDoseRestrictionVariableUnitsTextCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsTextEnumerator GetEnumerator()
            {
              // A new enumerator per call, bound to the current parent.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsTextEnumerator(this.parent);
      }
    }

  
    internal class MaximumDoseRestrictionVariableUnitsTextEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      private int nIndex;

            internal MaximumDoseRestrictionVariableUnitsTextEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        nIndex = -1;
      }

      internal an__50 Current
      {
        get
        {
                  // Creates a new an__50 from the tree on each access.
                  return(parent.GetMaximumDoseRestrictionVariableUnitsTextAt(nIndex));
        }
      }
      public void Reset()
      {
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // Example with no child: the first MoveNext compares 0 with 0 and returns false,
                // so foreach yields nothing.
                return(nIndex < parent.MaximumDoseRestrictionVariableUnitsTextCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionVariableUnitsCodeQualifier
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionVariableUnitsCodeQualifierMinCount
    {
      // Optional: MinCount 0 and MaxCount 1, like the other variable children.
      get { return 0; }
    }

    internal static int MaximumDoseRestrictionVariableUnitsCodeQualifierMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionVariableUnitsCodeQualifierCount
    {
      // Counts live MaximumDoseRestrictionVariableUnitsCodeQualifier children; 0 is valid here.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier"); }
    }

    /// <summary>
    /// Returns a TerminologyType for index 0 without checking presence; test with the Has method
    /// first when the child may be missing.
    /// </summary>
    internal TerminologyType MaximumDoseRestrictionVariableUnitsCodeQualifier
    {
      get { return GetMaximumDoseRestrictionVariableUnitsCodeQualifierAt(0); }
    }

    internal static int GetMaximumDoseRestrictionVariableUnitsCodeQualifierMinCount()
    {
      return 0;
    }

    internal static int GetMaximumDoseRestrictionVariableUnitsCodeQualifierMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionVariableUnitsCodeQualifierCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier");
    }

    internal bool HasMaximumDoseRestrictionVariableUnitsCodeQualifier()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier");
    }

    /// <summary>
    /// Returns a detached TerminologyType, the same type the required code qualifier uses.
    /// </summary>
    internal TerminologyType NewMaximumDoseRestrictionVariableUnitsCodeQualifier()
    {
      return new TerminologyType();
    }

    internal TerminologyType GetMaximumDoseRestrictionVariableUnitsCodeQualifierAt(int index)
    {
      // Builds the TerminologyType from the value read through Node.GetDomNodeValue on the
      // index-th child of this name.
      return new TerminologyType(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier", index)));
    }

    internal XmlNode GetStartingMaximumDoseRestrictionVariableUnitsCodeQualifierCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier");
    }

    internal XmlNode GetAdvancedMaximumDoseRestrictionVariableUnitsCodeQualifierCursor(XmlNode curNode)
    {
      // Moves to the next variable units code qualifier child, or returns null after the last one.
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier", curNode);
    }

    internal TerminologyType GetMaximumDoseRestrictionVariableUnitsCodeQualifierValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // Reads the cursor node's InnerText once the null check has passed.
      return new TerminologyType(curNode.InnerText);
    }

    internal TerminologyType GetMaximumDoseRestrictionVariableUnitsCodeQualifier()
    {
      return GetMaximumDoseRestrictionVariableUnitsCodeQualifierAt(0);
    }

    internal void RemoveMaximumDoseRestrictionVariableUnitsCodeQualifierAt(int index)
    {
      // Removing this child is allowed by its MinCount of 0.
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier", index);
    }

    internal void RemoveMaximumDoseRestrictionVariableUnitsCodeQualifier()
    {
      RemoveMaximumDoseRestrictionVariableUnitsCodeQualifierAt(0);
    }

    internal XmlNode AddMaximumDoseRestrictionVariableUnitsCodeQualifier(TerminologyType newValue)
    {
      // Writes nothing and returns null for a value whose IsNull() is true; otherwise it appends
      // and returns the new element.
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier", newValue.ToString());
      else 
        return null;
    }

    internal void InsertMaximumDoseRestrictionVariableUnitsCodeQualifierAt(TerminologyType newValue, int index)
    {
      // Inserts at a position among children of this name, only for a value that is not null.
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier", index, newValue.ToString());
    }

    internal void ReplaceMaximumDoseRestrictionVariableUnitsCodeQualifierAt(TerminologyType newValue, int index)
    {
      // Replaces the text at index with newValue.ToString(); IsNull() is not consulted.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCodeQualifier", index, newValue.ToString());
    }

    internal class MaximumDoseRestrictionVariableUnitsCodeQualifierCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsCodeQualifierEnumerator GetEnumerator()
            {
              // Hands the parent set by SetCollectionParents to a new enumerator.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsCodeQualifierEnumerator(this.parent);
      }
    }

  
    internal class MaximumDoseRestrictionVariableUnitsCodeQualifierEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      private int nIndex;

            internal MaximumDoseRestrictionVariableUnitsCodeQualifierEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        nIndex = -1;
      }

      internal TerminologyType Current
      {
        get
        {
                  // Builds a new TerminologyType from the tree for each read of Current.
                  return(parent.GetMaximumDoseRestrictionVariableUnitsCodeQualifierAt(nIndex));
        }
      }
      public void Reset()
      {
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // The live count bounds the walk, so a child removed during the loop ends it one
                // step sooner.
                return(nIndex < parent.MaximumDoseRestrictionVariableUnitsCodeQualifierCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionVariableUnitsCode
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionVariableUnitsCodeMinCount
    {
      // Optional: MinCount 0 and MaxCount 1.
      get { return 0; }
    }

    internal static int MaximumDoseRestrictionVariableUnitsCodeMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionVariableUnitsCodeCount
    {
      // Counts only MaximumDoseRestrictionVariableUnitsCode children, kept apart from the required
      // units code children.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode"); }
    }

    /// <summary>
    /// The value type is an__15, built from index 0; check presence first for this optional child.
    /// </summary>
    internal an__15 MaximumDoseRestrictionVariableUnitsCode
    {
      get { return GetMaximumDoseRestrictionVariableUnitsCodeAt(0); }
    }

    internal static int GetMaximumDoseRestrictionVariableUnitsCodeMinCount()
    {
      return 0;
    }

    internal static int GetMaximumDoseRestrictionVariableUnitsCodeMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionVariableUnitsCodeCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode");
    }

    internal bool HasMaximumDoseRestrictionVariableUnitsCode()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode");
    }

    /// <summary>
    /// Returns a new detached an__15, the counterpart used here in place of an__15M.
    /// </summary>
    internal an__15 NewMaximumDoseRestrictionVariableUnitsCode()
    {
      return new an__15();
    }

    internal an__15 GetMaximumDoseRestrictionVariableUnitsCodeAt(int index)
    {
      // Wraps the value read through Node.GetDomNodeValue from the index-th child of this name.
      return new an__15(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode", index)));
    }

    internal XmlNode GetStartingMaximumDoseRestrictionVariableUnitsCodeCursor()
    {
      // Null when no variable units code child exists, so a cursor loop runs zero times.
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode");
    }

    internal XmlNode GetAdvancedMaximumDoseRestrictionVariableUnitsCodeCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode", curNode);
    }

    internal an__15 GetMaximumDoseRestrictionVariableUnitsCodeValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // Builds the value from InnerText after the null check.
      return new an__15(curNode.InnerText);
    }

    internal an__15 GetMaximumDoseRestrictionVariableUnitsCode()
    {
      return GetMaximumDoseRestrictionVariableUnitsCodeAt(0);
    }

    internal void RemoveMaximumDoseRestrictionVariableUnitsCodeAt(int index)
    {
      // Removes one variable units code child by its position among children of this name.
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode", index);
    }

    internal void RemoveMaximumDoseRestrictionVariableUnitsCode()
    {
      RemoveMaximumDoseRestrictionVariableUnitsCodeAt(0);
    }

    /// <summary>
    /// Returns the appended node, or null when IsNull() held and nothing was written. MaxCount is
    /// not enforced.
    /// </summary>
    internal XmlNode AddMaximumDoseRestrictionVariableUnitsCode(an__15 newValue)
    {
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode", newValue.ToString());
      else 
        return null;
    }

    internal void InsertMaximumDoseRestrictionVariableUnitsCodeAt(an__15 newValue, int index)
    {
      // A null value leaves the tree unchanged without any signal.
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode", index, newValue.ToString());
    }

    internal void ReplaceMaximumDoseRestrictionVariableUnitsCodeAt(an__15 newValue, int index)
    {
      // Writes newValue.ToString() unconditionally.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableUnitsCode", index, newValue.ToString());
    }

    internal class MaximumDoseRestrictionVariableUnitsCodeCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsCodeEnumerator GetEnumerator()
            {
              // Each call builds a fresh enumerator that starts before the first child.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableUnitsCodeEnumerator(this.parent);
      }
    }

  
    internal class MaximumDoseRestrictionVariableUnitsCodeEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      private int nIndex;

            internal MaximumDoseRestrictionVariableUnitsCodeEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        nIndex = -1;
      }

      internal an__15 Current
      {
        get
        {
                  // Returns a new an__15 read from the tree at nIndex.
                  return(parent.GetMaximumDoseRestrictionVariableUnitsCodeAt(nIndex));
        }
      }
      public void Reset()
      {
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // Example with one child: MoveNext returns true at index 0 and false at index 1.
                return(nIndex < parent.MaximumDoseRestrictionVariableUnitsCodeCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }

    //*************************************************************************
    //
    //  Element Property MaximumDoseRestrictionVariableDurationModifier
    //
    //*************************************************************************
    internal static int MaximumDoseRestrictionVariableDurationModifierMinCount
    {
      // Optional: MinCount 0 and MaxCount 1.
      get { return 0; }
    }

    internal static int MaximumDoseRestrictionVariableDurationModifierMaxCount
    {
      get { return 1; }
    }

    internal int MaximumDoseRestrictionVariableDurationModifierCount
    {
      // Counts live MaximumDoseRestrictionVariableDurationModifier children; 0 is valid.
      get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier"); }
    }

    /// <summary>
    /// The value type is ANDOR, built from index 0 without a presence check.
    /// </summary>
    internal ANDOR MaximumDoseRestrictionVariableDurationModifier
    {
      get { return GetMaximumDoseRestrictionVariableDurationModifierAt(0); }
    }

    internal static int GetMaximumDoseRestrictionVariableDurationModifierMinCount()
    {
      return 0;
    }

    internal static int GetMaximumDoseRestrictionVariableDurationModifierMaxCount()
    {
      return 1;
    }

    internal int GetMaximumDoseRestrictionVariableDurationModifierCount()
    {
      return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier");
    }

    internal bool HasMaximumDoseRestrictionVariableDurationModifier()
    {
      return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier");
    }

    /// <summary>
    /// Returns a detached ANDOR that joins the tree only through Add, Insert or Replace.
    /// </summary>
    internal ANDOR NewMaximumDoseRestrictionVariableDurationModifier()
    {
      return new ANDOR();
    }

    internal ANDOR GetMaximumDoseRestrictionVariableDurationModifierAt(int index)
    {
      // Builds an ANDOR from the value of the index-th child of this name, read through
      // Node.GetDomNodeValue.
      return new ANDOR(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier", index)));
    }

    internal XmlNode GetStartingMaximumDoseRestrictionVariableDurationModifierCursor()
    {
      return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier");
    }

    internal XmlNode GetAdvancedMaximumDoseRestrictionVariableDurationModifierCursor(XmlNode curNode)
    {
      // Returns the next duration modifier sibling, or null when curNode was the last.
      return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier", curNode);
    }

    internal ANDOR GetMaximumDoseRestrictionVariableDurationModifierValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      // Builds the ANDOR from the cursor node's InnerText, the path that differs from the At
      // method.
      return new ANDOR(curNode.InnerText);
    }

    internal ANDOR GetMaximumDoseRestrictionVariableDurationModifier()
    {
      return GetMaximumDoseRestrictionVariableDurationModifierAt(0);
    }

    internal void RemoveMaximumDoseRestrictionVariableDurationModifierAt(int index)
    {
      // Removing the duration modifier child is valid, since its MinCount is 0.
      RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier", index);
    }

    internal void RemoveMaximumDoseRestrictionVariableDurationModifier()
    {
      RemoveMaximumDoseRestrictionVariableDurationModifierAt(0);
    }

    internal XmlNode AddMaximumDoseRestrictionVariableDurationModifier(ANDOR newValue)
    {
      // Appends the ToString() text only when IsNull() is false, returning the new node; otherwise
      // it returns null.
      if (!newValue.IsNull())
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier", newValue.ToString());
      else 
        return null;
    }

    internal void InsertMaximumDoseRestrictionVariableDurationModifierAt(ANDOR newValue, int index)
    {
      // Skips values whose IsNull() is true, with no indication to the caller.
      if (!newValue.IsNull())
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier", index, newValue.ToString());
    }

    internal void ReplaceMaximumDoseRestrictionVariableDurationModifierAt(ANDOR newValue, int index)
    {
      // Writes newValue.ToString() at the index with no IsNull check.
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MaximumDoseRestrictionVariableDurationModifier", index, newValue.ToString());
    }

    internal class MaximumDoseRestrictionVariableDurationModifierCollection : System.Collections.IEnumerable
    {
      private MaximumDoseRestrictionType parent;
            
      internal  MaximumDoseRestrictionType Parent
            {
        set { parent = value; }
      }

      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return (System.Collections.IEnumerator)(this.GetEnumerator());
      }

      internal MaximumDoseRestrictionType.MaximumDoseRestrictionVariableDurationModifierEnumerator GetEnumerator()
            {
              // Builds a new enumerator over the current parent for each loop.
              return new MaximumDoseRestrictionType.MaximumDoseRestrictionVariableDurationModifierEnumerator(this.parent);
      }
    }

  
    internal class MaximumDoseRestrictionVariableDurationModifierEnumerator : System.Collections.IEnumerator
    {
      private readonly MaximumDoseRestrictionType parent;
      private int nIndex;

            internal MaximumDoseRestrictionVariableDurationModifierEnumerator(MaximumDoseRestrictionType par)
            {
        parent = par;
        nIndex = -1;
      }

      internal ANDOR Current
      {
        get
        {
                  // Reads the tree afresh on each access and returns a new ANDOR.
                  return(parent.GetMaximumDoseRestrictionVariableDurationModifierAt(nIndex));
        }
      }
      public void Reset()
      {
        nIndex = -1;
      }

            public bool MoveNext()
            {
        nIndex++;
                // The live duration modifier count bounds the walk; with one child present,
                // MoveNext returns true once, then false.
                return(nIndex < parent.MaximumDoseRestrictionVariableDurationModifierCount);
      }

      object System.Collections.IEnumerator.Current
      {
        get
        {
          return(Current);
        }
      }
    }
  }

}
