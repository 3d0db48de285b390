/*
 * Wraps an XML element in the surescripts messaging namespace that holds a Code child (schema
 * bounds exactly one) and an optional Description child (at most one). Accessors go through the
 * Node base, which looks up children by element name and index on each call. Values can be read in
 * three ways: by index, by a forward cursor over the matching child nodes, or by enumerating
 * MyCodes and MyDescriptions, whose enumerators call back into GetCodeAt and GetDescriptionAt.
 * Writes add, insert, replace or remove children built from the string form of a value.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  using System.Collections;

  /*
   * Generated from xs:complexType "VerifyStatusType"
   */
  internal class VerifyStatusType : Node
  {
    /// <summary>
    /// Each constructor calls SetCollectionParents so that MyCodes and MyDescriptions enumerate
    /// this instance. The field initializers have already created both collections before any
    /// constructor body runs.
    /// </summary>
    internal VerifyStatusType(XmlDocument doc) : base(doc)
    {
      SetCollectionParents();
    }
    internal VerifyStatusType(XmlNode node) : base(node)
    {
      SetCollectionParents();
    }
    internal VerifyStatusType(Node node) : base(node)
    {
      SetCollectionParents();
    }
    internal VerifyStatusType(Document doc, string namespaceURI, string prefix, 
        string name) : base(doc, namespaceURI, prefix, name)
    {
      SetCollectionParents();
    }

    /// <summary>
    /// Walks the Code children and then the Description children, passing each one to
    /// InternalAdjustPrefix. Each next lookup is anchored on the current node, so the walk moves
    /// forward through the matching children.
    /// </summary>
    internal override void AdjustPrefix()
    {
      XmlNode tmpNode;
      
      tmpNode = GetDomFirstChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "Code");
      while (tmpNode != null)
      {
        InternalAdjustPrefix(tmpNode, true);
        tmpNode = GetDomNextChild(NodeType.Element,
            "http://www.surescripts.com/messaging", "Code", tmpNode);
      }
      tmpNode = GetDomFirstChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "Description");
      while (tmpNode != null)
      {
        InternalAdjustPrefix(tmpNode, true);
        tmpNode = GetDomNextChild(NodeType.Element,
            "http://www.surescripts.com/messaging", "Description", tmpNode);
      }
    }

    internal void SetXsiType()
    {
      // The cast throws InvalidCastException if the wrapped node is not an element.
      XmlElement elem = (XmlElement)domNode;
      // Writes an xsi:type attribute with the value VerifyStatus in the XML Schema instance
      // namespace.
      elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "VerifyStatus");
    }
    /// <summary>
    /// These hold no items of their own, only a back reference set by SetCollectionParents.
    /// </summary>
    internal CodeCollection MyCodes = new CodeCollection();
    internal DescriptionCollection MyDescriptions = 
        new DescriptionCollection();
    private void SetCollectionParents()
    {
      MyCodes.Parent = this;
      MyDescriptions.Parent = this;
    }

    /// <summary>
    /// Schema occurrence bounds for Code, with minimum and maximum both one. They are constants,
    /// apart from CodeCount, which counts the children actually present.
    /// </summary>
    internal static int CodeMinCount
    {
      get
      {
        return 1;
      }
    }

    internal static int CodeMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int CodeCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Code");
      }
    }

    /// <summary>
    /// Shorthand for the first Code child, the same as GetCode and GetCodeAt(0).
    /// </summary>
    internal CodeType3 Code
    {
      get
      {
        return GetCodeAt(0);
      }
    }
    /*
     * Generated from xs:complexType/xs:sequence/
     *  xs:element[@name='Code' and @type='CodeType3']
     */
    internal static int GetCodeMinCount()
    {
      return CodeMinCount;
    }

    internal static int GetCodeMaxCount()
    {
      return CodeMaxCount;
    }

    internal int GetCodeCount()
    {
      return CodeCount;
    }

    internal bool HasCode()
    {
      return HasDomChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "Code");
    }

    internal CodeType3 NewCode()
    {
      return new CodeType3();
    }

    /// <summary>
    /// Builds a CodeType3 from the value that GetDomNodeValue returns for the index-th Code child
    /// found by GetDomChildAt.
    /// </summary>
    internal CodeType3 GetCodeAt(int index)
    {
      return new CodeType3(GetDomNodeValue(GetDomChildAt(
          NodeType.Element, "http://www.surescripts.com/messaging", "Code", index)));
    }

    /// <summary>
    /// Cursor pattern: start with this method, read with GetCodeValueAtCursor, and move with
    /// GetAdvancedCodeCursor until it yields null. This walks from node to node instead of looking
    /// each one up again by index.
    /// </summary>
    internal XmlNode GetStartingCodeCursor()
    {
      return GetDomFirstChild(
          NodeType.Element, "http://www.surescripts.com/messaging", "Code");
    }

    internal XmlNode GetAdvancedCodeCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "Code", curNode);
    }

    internal CodeType3 GetCodeValueAtCursor(XmlNode curNode)
    {
      // A null cursor means the walk has passed the last Code, and this is reported as an
      // XmlException.
      if (curNode == null)
        throw new XmlException("Out of range");
      // Reads InnerText directly, whereas GetCodeAt goes through GetDomNodeValue.
      return new CodeType3(curNode.InnerText);
    }

    internal CodeType3 GetCode()
    {
      return GetCodeAt(0);
    }

    internal void RemoveCodeAt(int index)
    {
      RemoveDomChildAt(NodeType.Element,
          "http://www.surescripts.com/messaging", "Code", index);
    }

    internal void RemoveCode()
    {
      RemoveCodeAt(0);
    }

    /// <summary>
    /// A value whose IsNull is true is not written, and null is returned instead of a new node.
    /// InsertCodeAt likewise does nothing for such a value.
    /// </summary>
    internal XmlNode AddCode(CodeType3 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Code",
            newValue.ToString());
      }
      return null;
    }

    internal void InsertCodeAt(CodeType3 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Code", index,
            newValue.ToString());
      }
    }

    /// <summary>
    /// There is no IsNull check here, so the string form of the value is always passed on for the
    /// child at index.
    /// </summary>
    internal void ReplaceCodeAt(CodeType3 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Code", index,
          newValue.ToString());
    }

    /// <summary>
    /// Description is optional, with a minimum of zero and a maximum of one.
    /// </summary>
    internal static int DescriptionMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int DescriptionMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int DescriptionCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Description");
      }
    }

    internal an__70 Description
    {
      get
      {
        return GetDescriptionAt(0);
      }
    }
    /*
     * Generated from xs:complexType/xs:sequence/
     *  xs:element[@name='Description' and @type='an..70']
     */
    internal static int GetDescriptionMinCount()
    {
      return DescriptionMinCount;
    }

    internal static int GetDescriptionMaxCount()
    {
      return DescriptionMaxCount;
    }

    internal int GetDescriptionCount()
    {
      return DescriptionCount;
    }

    internal bool HasDescription()
    {
      return HasDomChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "Description");
    }

    /// <summary>
    /// Returns a standalone an__70 value. It reaches the document only through AddDescription,
    /// InsertDescriptionAt or ReplaceDescriptionAt.
    /// </summary>
    internal an__70 NewDescription()
    {
      return new an__70();
    }

    internal an__70 GetDescriptionAt(int index)
    {
      return new an__70(GetDomNodeValue(GetDomChildAt(
          NodeType.Element, "http://www.surescripts.com/messaging", "Description", index)));
    }

    internal XmlNode GetStartingDescriptionCursor()
    {
      return GetDomFirstChild(
          NodeType.Element, "http://www.surescripts.com/messaging", "Description");
    }

    internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "Description", curNode);
    }

    internal an__70 GetDescriptionValueAtCursor(XmlNode curNode)
    {
      if (curNode == null)
        throw new XmlException("Out of range");
      return new an__70(curNode.InnerText);
    }

    internal an__70 GetDescription()
    {
      return GetDescriptionAt(0);
    }

    internal void RemoveDescriptionAt(int index)
    {
      RemoveDomChildAt(NodeType.Element,
          "http://www.surescripts.com/messaging", "Description", index);
    }

    internal void RemoveDescription()
    {
      RemoveDescriptionAt(0);
    }

    internal XmlNode AddDescription(an__70 newValue)
    {
      if (!newValue.IsNull())
      {
        return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Description",
            newValue.ToString());
      }
      return null;
    }

    internal void InsertDescriptionAt(an__70 newValue, int index)
    {
      if (!newValue.IsNull())
      {
        InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Description", index,
            newValue.ToString());
      }
    }

    internal void ReplaceDescriptionAt(an__70 newValue, int index)
    {
      ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Description", index,
          newValue.ToString());
    }

    /// <summary>
    /// Each GetEnumerator call returns a new CodeEnumerator over the parent, so every foreach over
    /// MyCodes starts from the Code children present at that moment.
    /// </summary>
    internal class CodeCollection : IEnumerable
    {
      VerifyStatusType parent;

      internal VerifyStatusType Parent
      {
        set
        {
          parent = value;
        }
      }

      #region IEnumerable Members

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }

      /// <summary>
      /// foreach binds to this typed overload, so items arrive as CodeType3 without a cast.
      /// </summary>
      internal CodeEnumerator GetEnumerator()
      {
        return new CodeEnumerator(parent);
      }

      #endregion
    }

    internal class CodeEnumerator : IEnumerator
    {
      private readonly VerifyStatusType parent;
      private int nIndex;

      internal CodeEnumerator(VerifyStatusType par)
      {
        parent = par;
        // Starts before the first item, so MoveNext must be called before Current.
        nIndex = -1;
      }

      internal CodeType3 Current
      {
        get
        {
          return parent.GetCodeAt(nIndex);
        }
      }

      #region IEnumerator Members

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex++;
        // Compares against CodeCount, which is read from the DOM on every step. Example with one
        // Code child: the first call sets the index to 0 and returns true, and the second sets it
        // to 1 and returns false.
        return (nIndex < parent.CodeCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return Current;
        }
      }

      #endregion
    }

    /// <summary>
    /// Same shape as CodeCollection, yielding an__70 values taken from the Description children.
    /// </summary>
    internal class DescriptionCollection : IEnumerable
    {
      VerifyStatusType parent;

      internal VerifyStatusType Parent
      {
        set
        {
          parent = value;
        }
      }

      #region IEnumerable Members

      IEnumerator IEnumerable.GetEnumerator()
      {
        return GetEnumerator();
      }

      internal DescriptionEnumerator GetEnumerator()
      {
        return new DescriptionEnumerator(parent);
      }

      #endregion
    }

    internal class DescriptionEnumerator : IEnumerator
    {
      private readonly VerifyStatusType parent;
      private int nIndex;

      internal DescriptionEnumerator(VerifyStatusType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal an__70 Current
      {
        get
        {
          return parent.GetDescriptionAt(nIndex);
        }
      }

      #region IEnumerator Members

      public void Reset()
      {
        nIndex = -1;
      }

      public bool MoveNext()
      {
        nIndex++;
        // With no Description child, DescriptionCount is 0 and the first MoveNext already returns
        // false, so the enumeration yields nothing.
        return (nIndex < parent.DescriptionCount);
      }

      object IEnumerator.Current
      {
        get
        {
          return Current;
        }
      }

      #endregion
    }

  }
}
