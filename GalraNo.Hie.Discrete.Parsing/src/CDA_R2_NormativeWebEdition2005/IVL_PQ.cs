/*
 * Wraps an XML element in the urn:hl7-org:v3 namespace and exposes four kinds of child element
 * (low, width, high and center) as typed wrappers. low and high come back as IVXB_PQ, and width
 * and center come back as PQ. Every accessor reads and writes the live DOM through the base
 * class's child helpers, so counts, indexes and cursors follow the current tree and nothing is
 * cached here. Each child kind also has a collection object whose enumerator walks those children
 * by index. Every constructor calls SetCollectionParents so the collections know which instance to
 * read. AdjustPrefix descends into every child before handing off to the base class.
 */
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
   internal class IVL_PQ : SXCM_PQ
   {
      /// <summary>
      /// The four collections are built by field initializers, before any constructor body runs and
      /// without a parent; each constructor links them to this instance afterwards.
      /// </summary>
      internal lowCollection Mylows = new lowCollection();
      internal widthCollection Mywidths = new widthCollection();
      internal highCollection Myhighs = new highCollection();
      internal centerCollection Mycenters = new centerCollection();

      /// <summary>
      /// All four constructors pass their argument straight to the base class and then wire the
      /// collections. A new constructor must do the same, or enumerating a collection dereferences
      /// a null parent.
      /// </summary>
      internal IVL_PQ(XmlDocument doc) : base(doc)
      {
        SetCollectionParents();
      }
      internal IVL_PQ(XmlNode node) : base(node)
      {
        SetCollectionParents();
      }
      internal IVL_PQ(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
      {
        SetCollectionParents();
      }
      internal IVL_PQ(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
      {
        SetCollectionParents();
      }

      /// <summary>
      /// Adjusts namespace prefixes on every low, width, high and center child, in that order, and
      /// then on this element via the base class. Each child first gets InternalAdjustPrefix with
      /// true. It is then wrapped in its typed class so that the wrapper's AdjustPrefix can reach
      /// the child's own descendants.
      /// </summary>
      internal override void AdjustPrefix()
      {
         XmlNode curNode;
         
         curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low");
         // Cursor walk: GetDomNextChild returns null after the last matching sibling, which ends
         // the loop; with no low child the loop body never runs.
         while (curNode != null)
         {
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
            // The wrapper exists only to recurse into this node and is discarded right away.
            new IVXB_PQ(curNode).AdjustPrefix();
            curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low", curNode);
         }
         
         curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width");
         while (curNode != null)
         {
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
            new PQ(curNode).AdjustPrefix();
            curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width", curNode);
         }
         
         curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high");
         while (curNode != null)
         {
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
            new IVXB_PQ(curNode).AdjustPrefix();
            curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high", curNode);
         }
         
         curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center");
         while (curNode != null)
         {
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
            new PQ(curNode).AdjustPrefix();
            curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center", curNode);
         }
         
         // The base class runs last, after all four child kinds have been handled.
         base.AdjustPrefix();
      }
      
      
      
//
// low
//
      internal static int GetlowMinCount()
      {
         // Fixed schema limit of one to one low child. Nothing in this class checks counts against
         // these values, so callers must compare lowCount with them themselves.
         return 1;
      }
      internal static int lowMinCount
      {
         get
         {
            return 1;
         }
      }
      
      internal static int GetlowMaxCount()
      {
         return 1;
      }
      internal static int lowMaxCount
      {
         get
         {
            return 1;
         }
      }
      
      /// <summary>
      /// Counts matching children afresh on every call, so the value changes as soon as children
      /// are added or removed; the enumerators depend on this.
      /// </summary>
      internal int GetlowCount()
      {
         return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low");
      }
      internal int lowCount
      {
         get
         {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low");
         }
      }
      
      internal bool Haslow()
      {
         return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low");
      }
      
      /// <summary>
      /// Builds a detached low element in this node's owner document. It joins the tree only when
      /// passed to Addlow, InsertlowAt or ReplacelowAt.
      /// </summary>
      internal IVXB_PQ Newlow()
      {
        return new IVXB_PQ(domNode.OwnerDocument.CreateElement("low", "urn:hl7-org:v3"));
        
      }
      
      /// <summary>
      /// The index counts only low children, not other siblings. With children low, width, low,
      /// GetlowAt(1) returns the third child. Each call returns a new wrapper around the same node.
      /// </summary>
      internal IVXB_PQ GetlowAt(int index)
      {
         return new IVXB_PQ(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low", index));
      }
      
      /// <summary>
      /// Cursor pattern: start here, read with GetlowValueAtCursor, and advance with
      /// GetAdvancedlowCursor until it returns null. This returns null at once when no low child
      /// exists.
      /// </summary>
      internal XmlNode GetStartinglowCursor()
      {
         return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low");
      }
      
      internal XmlNode GetAdvancedlowCursor(XmlNode curNode)
      {
        return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low", curNode);
      }
      
      internal IVXB_PQ GetlowValueAtCursor(XmlNode curNode)
      {
         // A null cursor means the walk ran past the last child or started on an empty list, so an
         // XmlException is thrown instead of wrapping null.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }
         return new IVXB_PQ(curNode);
      }
      
      internal IVXB_PQ Getlow()
      {
         // First low child, by way of GetlowAt with index 0.
         return GetlowAt(0);
      }
      internal IVXB_PQ low
      {
         get
         {
            return GetlowAt(0);
         }
      }
      
      internal void RemovelowAt(int index)
      {
         // The index is counted among low children only, as in GetlowAt.
         RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low", index);
      }
      
      internal void Removelow()
      {
         RemovelowAt(0);
      }
      
      internal void Addlow(IVXB_PQ newValue)
      {
        // The base helper adds the given wrapper's content as a low element after the existing
        // children.
        AppendDomElement("urn:hl7-org:v3", "low", newValue);
      }
      
      internal void InsertlowAt(IVXB_PQ newValue, int index)
      {
        // The position is counted among low children, so index 0 places the new element before the
        // first existing low.
        InsertDomElementAt("urn:hl7-org:v3", "low", index, newValue);
      }
      
      internal void ReplacelowAt(IVXB_PQ newValue, int index)
      {
        ReplaceDomElementAt("urn:hl7-org:v3", "low", index, newValue);
      }
      
//
// width
//
      internal static int GetwidthMinCount()
      {
         // width is optional, with zero to one occurrence; as with low, these limits are only
         // reported.
         return 0;
      }
      internal static int widthMinCount
      {
         get
         {
            return 0;
         }
      }
      
      internal static int GetwidthMaxCount()
      {
         return 1;
      }
      internal static int widthMaxCount
      {
         get
         {
            return 1;
         }
      }
      
      internal int GetwidthCount()
      {
         // Same live count as for low, restricted to width elements.
         return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width");
      }
      internal int widthCount
      {
         get
         {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width");
         }
      }
      
      internal bool Haswidth()
      {
         return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width");
      }
      
      internal PQ Newwidth()
      {
        // Detached width element in the owner document; it must be added or inserted before it
        // appears in the tree.
        return new PQ(domNode.OwnerDocument.CreateElement("width", "urn:hl7-org:v3"));
        
      }
      
      internal PQ GetwidthAt(int index)
      {
         // Index among width children only; each call returns a new PQ wrapper.
         return new PQ(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width", index));
      }
      
      internal XmlNode GetStartingwidthCursor()
      {
         return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width");
      }
      
      internal XmlNode GetAdvancedwidthCursor(XmlNode curNode)
      {
        return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width", curNode);
      }
      
      internal PQ GetwidthValueAtCursor(XmlNode curNode)
      {
         // Throws when the cursor has already run past the last width child.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }
         return new PQ(curNode);
      }
      
      internal PQ Getwidth()
      {
         return GetwidthAt(0);
      }
      internal PQ width
      {
         get
         {
            return GetwidthAt(0);
         }
      }
      
      internal void RemovewidthAt(int index)
      {
         RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width", index);
      }
      
      internal void Removewidth()
      {
         RemovewidthAt(0);
      }
      
      internal void Addwidth(PQ newValue)
      {
        // Appends a width element after the existing children.
        AppendDomElement("urn:hl7-org:v3", "width", newValue);
      }
      
      internal void InsertwidthAt(PQ newValue, int index)
      {
        InsertDomElementAt("urn:hl7-org:v3", "width", index, newValue);
      }
      
      internal void ReplacewidthAt(PQ newValue, int index)
      {
        ReplaceDomElementAt("urn:hl7-org:v3", "width", index, newValue);
      }
      
//
// high
//
      internal static int GethighMinCount()
      {
         // high is optional: zero to one occurrence.
         return 0;
      }
      internal static int highMinCount
      {
         get
         {
            return 0;
         }
      }
      
      internal static int GethighMaxCount()
      {
         return 1;
      }
      internal static int highMaxCount
      {
         get
         {
            return 1;
         }
      }
      
      internal int GethighCount()
      {
         // Live count of high elements, recomputed per call.
         return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high");
      }
      internal int highCount
      {
         get
         {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high");
         }
      }
      
      internal bool Hashigh()
      {
         return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high");
      }
      
      internal IVXB_PQ Newhigh()
      {
        // Creates a detached high element that the caller must attach.
        return new IVXB_PQ(domNode.OwnerDocument.CreateElement("high", "urn:hl7-org:v3"));
        
      }
      
      internal IVXB_PQ GethighAt(int index)
      {
         // Index among high children only, wrapped as IVXB_PQ like low.
         return new IVXB_PQ(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high", index));
      }
      
      internal XmlNode GetStartinghighCursor()
      {
         return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high");
      }
      
      internal XmlNode GetAdvancedhighCursor(XmlNode curNode)
      {
        return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high", curNode);
      }
      
      internal IVXB_PQ GethighValueAtCursor(XmlNode curNode)
      {
         // A null cursor is rejected with XmlException rather than wrapped.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }
         return new IVXB_PQ(curNode);
      }
      
      internal IVXB_PQ Gethigh()
      {
         return GethighAt(0);
      }
      internal IVXB_PQ high
      {
         get
         {
            return GethighAt(0);
         }
      }
      
      internal void RemovehighAt(int index)
      {
         // Removes the high child at this position among high children.
         RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high", index);
      }
      
      internal void Removehigh()
      {
         RemovehighAt(0);
      }
      
      internal void Addhigh(IVXB_PQ newValue)
      {
        AppendDomElement("urn:hl7-org:v3", "high", newValue);
      }
      
      internal void InserthighAt(IVXB_PQ newValue, int index)
      {
        InsertDomElementAt("urn:hl7-org:v3", "high", index, newValue);
      }
      
      internal void ReplacehighAt(IVXB_PQ newValue, int index)
      {
        ReplaceDomElementAt("urn:hl7-org:v3", "high", index, newValue);
      }
      
//
// center
//
      internal static int GetcenterMinCount()
      {
         // center is reported as required and single: one to one occurrence.
         return 1;
      }
      internal static int centerMinCount
      {
         get
         {
            return 1;
         }
      }
      
      internal static int GetcenterMaxCount()
      {
         return 1;
      }
      internal static int centerMaxCount
      {
         get
         {
            return 1;
         }
      }
      
      internal int GetcenterCount()
      {
         // Live count of center elements.
         return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center");
      }
      internal int centerCount
      {
         get
         {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center");
         }
      }
      
      internal bool Hascenter()
      {
         return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center");
      }
      
      internal PQ Newcenter()
      {
        // Detached center element; attach it with Addcenter, InsertcenterAt or ReplacecenterAt.
        return new PQ(domNode.OwnerDocument.CreateElement("center", "urn:hl7-org:v3"));
        
      }
      
      internal PQ GetcenterAt(int index)
      {
         // Index among center children only, wrapped as PQ like width.
         return new PQ(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center", index));
      }
      
      internal XmlNode GetStartingcenterCursor()
      {
         return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center");
      }
      
      internal XmlNode GetAdvancedcenterCursor(XmlNode curNode)
      {
        return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center", curNode);
      }
      
      internal PQ GetcenterValueAtCursor(XmlNode curNode)
      {
         // Throws XmlException once the center cursor is exhausted.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }
         return new PQ(curNode);
      }
      
      internal PQ Getcenter()
      {
         return GetcenterAt(0);
      }
      internal PQ center
      {
         get
         {
            return GetcenterAt(0);
         }
      }
      
      internal void RemovecenterAt(int index)
      {
         RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center", index);
      }
      
      internal void Removecenter()
      {
         RemovecenterAt(0);
      }
      
      internal void Addcenter(PQ newValue)
      {
        // Appends a center element after the existing children.
        AppendDomElement("urn:hl7-org:v3", "center", newValue);
      }
      
      internal void InsertcenterAt(PQ newValue, int index)
      {
        InsertDomElementAt("urn:hl7-org:v3", "center", index, newValue);
      }
      
      internal void ReplacecenterAt(PQ newValue, int index)
      {
        ReplaceDomElementAt("urn:hl7-org:v3", "center", index, newValue);
      }

      /// <summary>
      /// Links every collection back to this instance. Without this link an enumerator would hold a
      /// null parent and throw on its first MoveNext.
      /// </summary>
      private void SetCollectionParents() {
        this.Mylows.Parent = this;
        this.Mywidths.Parent = this;
        this.Myhighs.Parent = this;
        this.Mycenters.Parent = this;
      }

      #region Nested Class lowEnumerator

      /// <summary>
      /// The index starts at -1, so the first MoveNext moves to 0. MoveNext re-reads lowCount each
      /// time: with two low children it returns true at index 0 and 1 and false at 2. Removing
      /// children mid-walk lowers that bound.
      /// </summary>
      internal class lowEnumerator: IEnumerator
      {
         private int nIndex;
         private IVL_PQ parent;

         internal lowEnumerator(IVL_PQ par)
         {
            parent = par;
            nIndex = -1;
         }

         public void Reset()
         {
            nIndex = -1;
         }

         public bool MoveNext()
         {
            nIndex++;
            return (nIndex < parent.lowCount);
         }

         internal IVXB_PQ Current
         {
            get
            {
               // Each read wraps the child at the current index anew through GetlowAt.
               return(parent.GetlowAt(nIndex));
            }
         }

         /// <summary>
         /// The non-generic Current returns the same IVXB_PQ wrapper as an object.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               return(Current);
            }
         }
      }
    
      #endregion

      #region Nested Class lowCollection

      /// <summary>
      /// Holds only a back-reference. Each GetEnumerator call returns a new, independent enumerator
      /// over the parent's current low children.
      /// </summary>
      internal class lowCollection: IEnumerable
      {
         private IVL_PQ parent;
         internal IVL_PQ Parent
         {
            set { parent = value; }
         }

         /// <summary>
         /// foreach binds to this typed method, so loop variables are IVXB_PQ rather than object.
         /// </summary>
         internal lowEnumerator GetEnumerator()
         {
            return new lowEnumerator(parent);
         }

         System.Collections.IEnumerator IEnumerable.GetEnumerator()
         {
             return GetEnumerator();
         }
      }
    
      #endregion


      #region Nested Class widthEnumerator

      /// <summary>
      /// Same index walk as lowEnumerator, bounded by widthCount read on each MoveNext.
      /// </summary>
      internal class widthEnumerator: IEnumerator
      {
         private int nIndex;
         private IVL_PQ parent;

         internal widthEnumerator(IVL_PQ par)
         {
            parent = par;
            nIndex = -1;
         }

         public void Reset()
         {
            nIndex = -1;
         }

         public bool MoveNext()
         {
            nIndex++;
            return (nIndex < parent.widthCount);
         }

         internal PQ Current
         {
            get
            {
               // New PQ wrapper for the width child at the current index.
               return(parent.GetwidthAt(nIndex));
            }
         }

         object IEnumerator.Current
         {
            get
            {
               return(Current);
            }
         }
      }
    
      #endregion

      #region Nested Class widthCollection

      /// <summary>
      /// Back-reference only; each GetEnumerator call yields a fresh width walk.
      /// </summary>
      internal class widthCollection: IEnumerable
      {
         private IVL_PQ parent;
         internal IVL_PQ Parent
         {
            set { parent = value; }
         }

         internal widthEnumerator GetEnumerator()
         {
            return new widthEnumerator(parent);
         }

         System.Collections.IEnumerator IEnumerable.GetEnumerator()
         {
             return GetEnumerator();
         }
      }
    
      #endregion


      #region Nested Class highEnumerator

      /// <summary>
      /// Index walk over high children, bounded by highCount on each MoveNext.
      /// </summary>
      internal class highEnumerator: IEnumerator
      {
         private int nIndex;
         private IVL_PQ parent;

         internal highEnumerator(IVL_PQ par)
         {
            parent = par;
            nIndex = -1;
         }

         public void Reset()
         {
            nIndex = -1;
         }

         public bool MoveNext()
         {
            nIndex++;
            return (nIndex < parent.highCount);
         }

         internal IVXB_PQ Current
         {
            get
            {
               // New IVXB_PQ wrapper for the high child at the current index.
               return(parent.GethighAt(nIndex));
            }
         }

         object IEnumerator.Current
         {
            get
            {
               return(Current);
            }
         }
      }
    
      #endregion

      #region Nested Class highCollection

      /// <summary>
      /// Back-reference only; each GetEnumerator call yields a fresh high walk.
      /// </summary>
      internal class highCollection: IEnumerable
      {
         private IVL_PQ parent;
         internal IVL_PQ Parent
         {
            set { parent = value; }
         }

         internal highEnumerator GetEnumerator()
         {
            return new highEnumerator(parent);
         }

         System.Collections.IEnumerator IEnumerable.GetEnumerator()
         {
             return GetEnumerator();
         }
      }
    
      #endregion


      #region Nested Class centerEnumerator

      /// <summary>
      /// Index walk over center children, bounded by centerCount on each MoveNext.
      /// </summary>
      internal class centerEnumerator: IEnumerator
      {
         private int nIndex;
         private IVL_PQ parent;

         internal centerEnumerator(IVL_PQ par)
         {
            parent = par;
            nIndex = -1;
         }

         public void Reset()
         {
            nIndex = -1;
         }

         public bool MoveNext()
         {
            nIndex++;
            return (nIndex < parent.centerCount);
         }

         internal PQ Current
         {
            get
            {
               // New PQ wrapper for the center child at the current index.
               return(parent.GetcenterAt(nIndex));
            }
         }

         object IEnumerator.Current
         {
            get
            {
               return(Current);
            }
         }
      }
    
      #endregion

      #region Nested Class centerCollection

      /// <summary>
      /// Back-reference only; each GetEnumerator call yields a fresh center walk.
      /// </summary>
      internal class centerCollection: IEnumerable
      {
         private IVL_PQ parent;
         internal IVL_PQ Parent
         {
            set { parent = value; }
         }

         internal centerEnumerator GetEnumerator()
         {
            return new centerEnumerator(parent);
         }

         System.Collections.IEnumerator IEnumerable.GetEnumerator()
         {
             return GetEnumerator();
         }
      }
    
      #endregion

   }
}
