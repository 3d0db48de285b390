/*
 * Wraps an XML element in the surescripts messaging namespace whose one modeled child is an
 * optional VerifyStatus element (schema bounds zero to one). A VerifyStatus is itself a complex
 * node, unlike the text-valued children of VerifyStatusType. Reads therefore return a
 * VerifyStatusType wrapped around the child node, and writes take such a wrapper. The same index,
 * cursor and enumerator styles of access apply. MyVerifyStatuss enumerates through
 * GetVerifyStatusAt and the live VerifyStatusCount.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
  using System.Collections;

  /*
   * Generated from xs:complexType "VerifyType"
   */
  internal class VerifyType : Node
  {
    internal VerifyType(XmlDocument doc) : base(doc)
    {
      SetCollectionParents();
    }
    internal VerifyType(XmlNode node) : base(node)
    {
      SetCollectionParents();
    }
    internal VerifyType(Node node) : base(node)
    {
      SetCollectionParents();
    }
    internal VerifyType(Document doc, string namespaceURI, string prefix, 
        string name) : base(doc, namespaceURI, prefix, name)
    {
      SetCollectionParents();
    }

    /// <summary>
    /// After passing each VerifyStatus child to InternalAdjustPrefix, wraps it and calls
    /// VerifyStatusType.AdjustPrefix, so its Code and Description children are handled in the same
    /// pass.
    /// </summary>
    internal override void AdjustPrefix()
    {
      XmlNode tmpNode;
      
      tmpNode = GetDomFirstChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "VerifyStatus");
      while (tmpNode != null)
      {
        InternalAdjustPrefix(tmpNode, true);
        new VerifyStatusType(tmpNode).AdjustPrefix();
        tmpNode = GetDomNextChild(NodeType.Element,
            "http://www.surescripts.com/messaging", "VerifyStatus", tmpNode);
      }
    }

    internal void SetXsiType()
    {
      XmlElement elem = (XmlElement)domNode;
      // Sets xsi:type to Verify on this element, and the cast requires the wrapped node to be an
      // element.
      elem.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "Verify");
    }
    /// <summary>
    /// Created by its initializer before any constructor body runs, so SetCollectionParents can
    /// always point it at this instance.
    /// </summary>
    internal VerifyStatusCollection MyVerifyStatuss = 
        new VerifyStatusCollection();
    private void SetCollectionParents()
    {
      MyVerifyStatuss.Parent = this;
    }

    internal static int VerifyStatusMinCount
    {
      get
      {
        return 0;
      }
    }

    internal static int VerifyStatusMaxCount
    {
      get
      {
        return 1;
      }
    }

    internal int VerifyStatusCount
    {
      get
      {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "VerifyStatus");
      }
    }

    internal VerifyStatusType VerifyStatus
    {
      get
      {
        return GetVerifyStatusAt(0);
      }
    }
    /*
     * Generated from xs:complexType/xs:sequence/xs:element[@name='VerifyStatus']
     */
    internal static int GetVerifyStatusMinCount()
    {
      return VerifyStatusMinCount;
    }

    internal static int GetVerifyStatusMaxCount()
    {
      return VerifyStatusMaxCount;
    }

    internal int GetVerifyStatusCount()
    {
      return VerifyStatusCount;
    }

    internal bool HasVerifyStatus()
    {
      return HasDomChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "VerifyStatus");
    }

    /// <summary>
    /// Creates a VerifyStatus element in the owner document of this node and in the messaging
    /// namespace, but does not attach it. Pass the result to AddVerifyStatus, InsertVerifyStatusAt
    /// or ReplaceVerifyStatusAt to place it.
    /// </summary>
    internal VerifyStatusType NewVerifyStatus()
    {
      return new VerifyStatusType(
          (XmlNode)domNode.OwnerDocument.CreateElement("VerifyStatus",
          "http://www.surescripts.com/messaging"));
    }

    /// <summary>
    /// Wraps the index-th VerifyStatus node itself rather than building a value from its text, as
    /// the accessors of VerifyStatusType do.
    /// </summary>
    internal VerifyStatusType GetVerifyStatusAt(int index)
    {
      return new VerifyStatusType(GetDomChildAt(NodeType.Element,
          "http://www.surescripts.com/messaging", "VerifyStatus", index));
    }

    internal XmlNode GetStartingVerifyStatusCursor()
    {
      return GetDomFirstChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "VerifyStatus");
    }

    internal XmlNode GetAdvancedVerifyStatusCursor(XmlNode curNode)
    {
      return GetDomNextChild(NodeType.Element,
          "http://www.surescripts.com/messaging", "VerifyStatus", curNode);
    }

    internal VerifyStatusType GetVerifyStatusValueAtCursor(XmlNode curNode)
    {
      // A null cursor marks the end of a walk started with GetStartingVerifyStatusCursor, and this
      // is reported as an XmlException.
      if (curNode == null)
        throw new XmlException("Out of range");
      return new VerifyStatusType(curNode);
    }

    internal VerifyStatusType GetVerifyStatus()
    {
      return GetVerifyStatusAt(0);
    }

    internal void RemoveVerifyStatusAt(int index)
    {
      RemoveDomChildAt(NodeType.Element,
          "http://www.surescripts.com/messaging", "VerifyStatus", index);
    }

    internal void RemoveVerifyStatus()
    {
      RemoveVerifyStatusAt(0);
    }

    /// <summary>
    /// Hands the wrapper to AppendDomElement under the VerifyStatus name. Unlike AddCode in
    /// VerifyStatusType, there is no IsNull check.
    /// </summary>
    internal XmlNode AddVerifyStatus(VerifyStatusType newValue)
    {
      return AppendDomElement("http://www.surescripts.com/messaging",
          "VerifyStatus", newValue);
    }

    internal void InsertVerifyStatusAt(VerifyStatusType newValue, int index)
    {
      InsertDomElementAt("http://www.surescripts.com/messaging",
          "VerifyStatus", index, newValue);
    }

    internal void ReplaceVerifyStatusAt(VerifyStatusType newValue, int index)
    {
      ReplaceDomElementAt("http://www.surescripts.com/messaging",
          "VerifyStatus", index, newValue);
    }

    internal class VerifyStatusCollection : IEnumerable
    {
      VerifyType parent;

      internal VerifyType Parent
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

      internal VerifyStatusEnumerator GetEnumerator()
      {
        return new VerifyStatusEnumerator(parent);
      }

      #endregion
    }

    internal class VerifyStatusEnumerator : IEnumerator
    {
      private readonly VerifyType parent;
      private int nIndex;

      internal VerifyStatusEnumerator(VerifyType par)
      {
        parent = par;
        nIndex = -1;
      }

      internal VerifyStatusType Current
      {
        get
        {
          return parent.GetVerifyStatusAt(nIndex);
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
        // Reads VerifyStatusCount again on each step, so with no VerifyStatus child the first
        // MoveNext returns false.
        return (nIndex < parent.VerifyStatusCount);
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
