/*
 * Wraps one XML element of the structured-document narrative so it can be read and edited through
 * typed accessors instead of raw DOM calls. The class keeps no data of its own apart from the
 * inherited domNode. Every count, lookup, insert and removal goes straight to that node's
 * unqualified ID, language and styleCode attributes. The same applies to its caption, content,
 * linkHtml, sub, sup, br, footnote, footnoteRef, renderMultiMedia, paragraph, list and table
 * children in the urn:hl7-org:v3 namespace. Child elements come back as fresh wrapper objects, and
 * each kind has a nested collection whose enumerator indexes back into this item. AdjustPrefix
 * walks the same attributes and elements and recurses into each child wrapper.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Discrete.Parsing.Types.XmlSchema_2001;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
  using System;
  using System.Xml;
  using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
  using GalraNo.Hie.Discrete.Parsing.Utils;
  using GalraNo.Hie.Discrete.Parsing.Types.XmlSchema_2001;
  /// <summary>
  /// Each instance is a thin view over the inherited domNode. The fifteen collection fields further
  /// down are the only per-instance state declared here. Their field initializers run before any
  /// constructor body in C#, which is why SetCollectionParents can reach them from every
  /// constructor.
  /// </summary>
  internal class StrucDoc_Item : Node
  {
    #region Constructors
    /// <summary>
    /// The four constructors differ only in what they pass to the Node base. Each one ends by
    /// calling SetCollectionParents. A new constructor must do the same, or enumerating any
    /// collection on that instance dereferences a null parent inside MoveNext.
    /// </summary>
    internal StrucDoc_Item(XmlDocument doc) : base(doc)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// This XmlNode form is the one the getters in this file use when they build child wrappers,
    /// for example new StrucDoc_Caption(domElem).
    /// </summary>
    internal StrucDoc_Item(XmlNode node) : base(node)
    {
      SetCollectionParents();
    }
    /// <summary>
    /// Built from another Node, the new instance's collections get this new object as their parent,
    /// not the source wrapper.
    /// </summary>
    internal StrucDoc_Item(Node node) : base(node) 
    {
      SetCollectionParents();
    }

    /// <summary>
    /// Namespace URI, prefix and local name are handed unchanged to the Node base; how the
    /// underlying element is made is decided there.
    /// </summary>
    internal StrucDoc_Item(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
    {
      SetCollectionParents();
    }
    #endregion

    #region Base Functions
    /// <summary>
    /// Reads the wrapped node's text through GetDomNodeValue and wraps it in a new SchemaString on
    /// every call. Nothing is cached, so a DOM edit made elsewhere shows up on the next read.
    /// </summary>
    internal SchemaString GetValue() { return new SchemaString(GetDomNodeValue(domNode)); }
    /// <summary>
    /// Writes newValue.ToString(), so the text form of whatever schema type is passed becomes the
    /// node value. A null reference throws before anything is written.
    /// </summary>
    internal void SetValue(ISchemaType newValue) { SetDomNodeValue(domNode, newValue.ToString()); }

    // <summary>
    // Support assignment from this type directly 
    // </summary>
    internal void Assign(ISchemaType newValue) { SetValue(newValue); }
    
    // <summary>
    // Allows the type's value to be set for simpleType
    // </summary>
    internal SchemaString Value { get { return new SchemaString(GetDomNodeValue(domNode)); } set { SetDomNodeValue(domNode, value.ToString()); }}
    #endregion

    #region Access Functions

    // <summary>
    // Adjust prefix of all elements in a sequence
    // </summary>
    internal override void AdjustPrefix()
    {

      // Attributes are handled first, with the flag false, and elements afterwards, with true;
      // what the flag changes is decided in InternalAdjustPrefix. The first/next cursor pair
      // visits every matching attribute, even though IDMaxCount reports 1.
      for (XmlNode domAttr = GetDomFirstChild(NodeType.Attribute, "", "ID"); domAttr != null;
        domAttr = GetDomNextChild(NodeType.Attribute, "", "ID", domAttr))
        InternalAdjustPrefix(domAttr, false);
      // Same cursor walk for the unqualified language attribute, also with the attribute flag
      // false.
      for (XmlNode domAttr = GetDomFirstChild(NodeType.Attribute, "", "language"); domAttr != null;
        domAttr = GetDomNextChild(NodeType.Attribute, "", "language", domAttr))
        InternalAdjustPrefix(domAttr, false);
      // Last attribute pass, for styleCode, before the element loops begin.
      for (XmlNode domAttr = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); domAttr != null;
        domAttr = GetDomNextChild(NodeType.Attribute, "", "styleCode", domAttr))
        InternalAdjustPrefix(domAttr, false);

      // For each child element, its own prefix is adjusted first. Then a wrapper of the matching
      // type is built over the element and asked to adjust its own subtree. The pass therefore
      // descends depth-first through everything below this item.
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "caption"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "caption", domElem))
      {
		  // InternalAdjustPrefix runs on the element before the child's pass starts, so the child
		  // sees the element as already processed.
		  InternalAdjustPrefix(domElem, true);
		  // The wrapper is thrown away after the call. It exists only to reach StrucDoc_Caption's
		  // own list of attributes and children.
		  new StrucDoc_Caption(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  // The content wrapper recurses into whatever that type declares as its own attributes
		  // and children.
		  new StrucDoc_Content(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_LinkHtml(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_Sub(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_Sup(domElem).AdjustPrefix();
	  }
      // br gets the same treatment as every other kind, so even an element with no children is
      // wrapped and its AdjustPrefix called.
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_Br(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_Footnote(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_FootnoteRef(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_RenderMultiMedia(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "paragraph"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "paragraph", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_Paragraph(domElem).AdjustPrefix();
	  }
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "list"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "list", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_List(domElem).AdjustPrefix();
	  }
      // Element kinds are handled one kind at a time in this fixed order, not in document order. A
      // new child kind needs its own loop here; otherwise its subtree is skipped by this pass.
      for (XmlNode domElem = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "table"); domElem != null; domElem = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "table", domElem))
      {
		  InternalAdjustPrefix(domElem, true);
		  new StrucDoc_Table(domElem).AdjustPrefix();
	  }
    }
    #endregion


    #region IDCollection
    /// <summary>
    /// Lets callers write foreach over MyIDs. It holds only a back reference to the owning item and
    /// builds a new IDEnumerator for each enumeration, so separate loops never share a position.
    /// </summary>
    internal class IDCollection : IEnumerable
    {
      /// <summary>
      /// Write-only, and set by SetCollectionParents. Until it is set, parent is null and any
      /// enumerator built from it fails in MoveNext when it reads parent.IDCount.
      /// </summary>
      internal StrucDoc_Item Parent { set { parent = value; }}
      /// <summary>
      /// The typed return lets foreach inside this assembly bind here and receive SchemaString
      /// values rather than object.
      /// </summary>
      internal IDEnumerator GetEnumerator()
      {
        return new IDEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        // Forwards to the typed method, so the non-generic path hands back the same enumerator
        // type.
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// ID is reported as optional and single, with bounds 0 and 1. None of the Add, Insert or
    /// Remove methods below read these values, so a caller that needs the count kept in range must
    /// check it first.
    /// </summary>
    internal static int GetIDMinCount() { return 0; }
    internal static int IDMinCount { get { return 0; }}
    internal static int GetIDMaxCount() { return 1; }
    internal static int IDMaxCount { get { return 1; }}
    /// <summary>
    /// Counted afresh from the DOM on each call, using an empty namespace URI because the attribute
    /// is unqualified. On well-formed XML the result is 0 or 1, since an element cannot carry two
    /// attributes with the same name.
    /// </summary>
    internal int GetIDCount() { return DomChildCount(NodeType.Attribute, "", "ID"); }
    internal int IDCount { get { return DomChildCount(NodeType.Attribute, "", "ID"); }}
    /// <summary>
    /// Presence test through HasDomChild rather than comparing the count with zero.
    /// </summary>
    internal bool HasID() { return HasDomChild(NodeType.Attribute, "", "ID"); }
    /// <summary>
    /// Returns an unattached SchemaString. No attribute appears until a value is passed to AddID,
    /// InsertIDAt or ReplaceIDAt.
    /// </summary>
    internal SchemaString NewID() { return new SchemaString(); }
    /// <summary>
    /// The index counts ID attributes only, so with one present the only meaningful index is 0. The
    /// result for an index past the count depends on GetDomChildAt and GetDomNodeValue.
    /// </summary>
    internal SchemaString GetIDAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index))); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingIDCursor() { return GetDomFirstChild(NodeType.Attribute, "", "ID"); }
    /// <summary>
    /// Cursor walk: start from GetStartingIDCursor, pass each returned node back here, and stop
    /// when null comes back. For a single attribute the loop body runs at most once.
    /// </summary>
    internal XmlNode GetAdvancedIDCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "ID", curNode); }
    /// <summary>
    /// Reads the cursor node's Value directly rather than through GetDomNodeValue. The null that
    /// ends a cursor walk raises XmlException instead of producing an empty value.
    /// </summary>
    internal SchemaString GetIDValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new SchemaString(curNode.Value);}

    /// <summary>
    /// GetID and the ID property both read index 0, the only position the maximum of 1 allows.
    /// </summary>
    internal SchemaString GetID() { return GetIDAt(0); }
    internal SchemaString ID { get { return GetIDAt(0); }}
    /// <summary>
    /// Removal is applied to the DOM at once; RemoveID just calls this with index 0.
    /// </summary>
    internal void RemoveIDAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "ID", index); }
    internal void RemoveID() { RemoveIDAt(0); }
    /// <summary>
    /// A SchemaString whose IsNull is true is ignored, so no attribute is written. Otherwise its
    /// text is appended as the ID attribute.
    /// </summary>
    internal void AddID(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString()); }
    /// <summary>
    /// Same IsNull guard as AddID. Attribute order carries no meaning in XML, so the index matters
    /// only to code that reads attributes by position.
    /// </summary>
    internal void InsertIDAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }
    /// <summary>
    /// Replaces the value at index with newValue's text. Unlike the add and insert paths, this one
    /// does not test IsNull first.
    /// </summary>
    internal void ReplaceIDAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }
    #endregion

    #region languageCollection
    /// <summary>
    /// Same shape as IDCollection, bound to the unqualified language attribute; each step of its
    /// enumerator yields a SchemaString.
    /// </summary>
    internal class languageCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal languageEnumerator GetEnumerator()
      {
        return new languageEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// language is reported with bounds 0 and 1, like ID and styleCode.
    /// </summary>
    internal static int GetlanguageMinCount() { return 0; }
    internal static int languageMinCount { get { return 0; }}
    internal static int GetlanguageMaxCount() { return 1; }
    internal static int languageMaxCount { get { return 1; }}
    /// <summary>
    /// Counted live from the DOM, so adding or removing the attribute is reflected on the next call
    /// without any refresh.
    /// </summary>
    internal int GetlanguageCount() { return DomChildCount(NodeType.Attribute, "", "language"); }
    internal int languageCount { get { return DomChildCount(NodeType.Attribute, "", "language"); }}
    internal bool Haslanguage() { return HasDomChild(NodeType.Attribute, "", "language"); }
    internal SchemaString Newlanguage() { return new SchemaString(); }
    /// <summary>
    /// Builds a new SchemaString from the attribute found at index among language attributes only.
    /// </summary>
    internal SchemaString GetlanguageAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index))); }
    // Cursor based iteration of collection
    internal XmlNode GetStartinglanguageCursor() { return GetDomFirstChild(NodeType.Attribute, "", "language"); }
    internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "language", curNode); }
    /// <summary>
    /// Throws XmlException for the null that ends the cursor walk; otherwise returns the cursor
    /// node's raw Value.
    /// </summary>
    internal SchemaString GetlanguageValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new SchemaString(curNode.Value);}

    internal SchemaString Getlanguage() { return GetlanguageAt(0); }
    /// <summary>
    /// Property form of Getlanguage, reading index 0.
    /// </summary>
    internal SchemaString language { get { return GetlanguageAt(0); }}
    internal void RemovelanguageAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "language", index); }
    internal void Removelanguage() { RemovelanguageAt(0); }
    /// <summary>
    /// Skips null-valued input, so passing the result of Newlanguage unchanged may add nothing,
    /// depending on IsNull for an empty SchemaString.
    /// </summary>
    internal void Addlanguage(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString()); }
    internal void InsertlanguageAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); }
    /// <summary>
    /// Overwrites the value at index without an IsNull check.
    /// </summary>
    internal void ReplacelanguageAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); }
    #endregion

    #region styleCodeCollection
    /// <summary>
    /// Collection for the unqualified styleCode attribute; its enumerator hands out SchemaString
    /// values read by index.
    /// </summary>
    internal class styleCodeCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal styleCodeEnumerator GetEnumerator()
      {
        return new styleCodeEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// styleCode also reports bounds 0 and 1, and nothing in this file enforces them.
    /// </summary>
    internal static int GetstyleCodeMinCount() { return 0; }
    internal static int styleCodeMinCount { get { return 0; }}
    internal static int GetstyleCodeMaxCount() { return 1; }
    internal static int styleCodeMaxCount { get { return 1; }}
    /// <summary>
    /// Live count from the DOM under an empty namespace URI and the name styleCode.
    /// </summary>
    internal int GetstyleCodeCount() { return DomChildCount(NodeType.Attribute, "", "styleCode"); }
    internal int styleCodeCount { get { return DomChildCount(NodeType.Attribute, "", "styleCode"); }}
    internal bool HasstyleCode() { return HasDomChild(NodeType.Attribute, "", "styleCode"); }
    internal SchemaString NewstyleCode() { return new SchemaString(); }
    /// <summary>
    /// Each call builds a new SchemaString, so edits to the returned value do not write back to the
    /// attribute; writing goes through ReplacestyleCodeAt.
    /// </summary>
    internal SchemaString GetstyleCodeAt(int index) { return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index))); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingstyleCodeCursor() { return GetDomFirstChild(NodeType.Attribute, "", "styleCode"); }
    internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode); }
    /// <summary>
    /// Same null-cursor rule as the other attribute cursors: XmlException rather than an empty
    /// string.
    /// </summary>
    internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new SchemaString(curNode.Value);}

    internal SchemaString GetstyleCode() { return GetstyleCodeAt(0); }
    internal SchemaString styleCode { get { return GetstyleCodeAt(0); }}
    internal void RemovestyleCodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index); }
    internal void RemovestyleCode() { RemovestyleCodeAt(0); }
    /// <summary>
    /// Appends the attribute only when newValue is not null-valued.
    /// </summary>
    internal void AddstyleCode(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString()); }
    internal void InsertstyleCodeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }
    internal void ReplacestyleCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }
    #endregion

    #region captionCollection
    /// <summary>
    /// Collection over caption child elements; each enumeration step yields a new StrucDoc_Caption
    /// wrapper over the element at that index.
    /// </summary>
    internal class captionCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal captionEnumerator GetEnumerator()
      {
        return new captionEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// caption is the only child element kind with minimum 0; every other element kind in this
    /// class reports minimum 1 and maximum 1.
    /// </summary>
    internal static int GetcaptionMinCount() { return 0; }
    internal static int captionMinCount { get { return 0; }}
    internal static int GetcaptionMaxCount() { return 1; }
    internal static int captionMaxCount { get { return 1; }}
    /// <summary>
    /// The count asks only for caption elements in urn:hl7-org:v3, with the namespace and local
    /// name passed together.
    /// </summary>
    internal int GetcaptionCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "caption"); }
    internal int captionCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "caption"); }}
    internal bool Hascaption() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "caption"); }
    /// <summary>
    /// Creates the element in this node's owner document with the HL7 namespace and no prefix.
    /// XmlDocument.CreateElement does not insert it, so it stays outside the tree until passed to
    /// Addcaption, InsertcaptionAt or ReplacecaptionAt.
    /// </summary>
    internal StrucDoc_Caption Newcaption() { return new StrucDoc_Caption((XmlNode)domNode.OwnerDocument.CreateElement("caption", "urn:hl7-org:v3")); }
    /// <summary>
    /// A new wrapper is built on every call, so two results can wrap the same element while being
    /// different objects.
    /// </summary>
    internal StrucDoc_Caption GetcaptionAt(int index) { return new StrucDoc_Caption(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "caption", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingcaptionCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "caption"); }
    internal XmlNode GetAdvancedcaptionCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "caption", curNode); }
    /// <summary>
    /// A null cursor throws XmlException. Any other node is wrapped as a caption without checking
    /// its name, so only cursors from the caption walk belong here.
    /// </summary>
    internal StrucDoc_Caption GetcaptionValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Caption(curNode);}

    internal StrucDoc_Caption Getcaption() { return GetcaptionAt(0); }
    internal StrucDoc_Caption caption { get { return GetcaptionAt(0); }}
    internal void RemovecaptionAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "caption", index); }
    internal void Removecaption() { RemovecaptionAt(0); }
    /// <summary>
    /// Appends under the caption name in the HL7 namespace. How the wrapper's node is placed into
    /// the tree is left to AppendDomElement.
    /// </summary>
    internal void Addcaption(StrucDoc_Caption newValue) { AppendDomElement("urn:hl7-org:v3", "caption", newValue); }
    internal void InsertcaptionAt(StrucDoc_Caption newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "caption", index, newValue); }
    /// <summary>
    /// Replaces the caption at index with the element held by newValue.
    /// </summary>
    internal void ReplacecaptionAt(StrucDoc_Caption newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "caption", index, newValue); }
    #endregion

    #region contentCollection
    /// <summary>
    /// Collection over content child elements, enumerated as StrucDoc_Content wrappers.
    /// </summary>
    internal class contentCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal contentEnumerator GetEnumerator()
      {
        return new contentEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// content reports minimum 1 and maximum 1. These are only returned values; nothing here checks
    /// them before RemovecontentAt runs.
    /// </summary>
    internal static int GetcontentMinCount() { return 1; }
    internal static int contentMinCount { get { return 1; }}
    internal static int GetcontentMaxCount() { return 1; }
    internal static int contentMaxCount { get { return 1; }}
    internal int GetcontentCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content"); }
    internal int contentCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content"); }}
    internal bool Hascontent() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "content"); }
    /// <summary>
    /// Detached content element in the owner document, ready to be filled and then attached through
    /// Addcontent or InsertcontentAt.
    /// </summary>
    internal StrucDoc_Content Newcontent() { return new StrucDoc_Content((XmlNode)domNode.OwnerDocument.CreateElement("content", "urn:hl7-org:v3")); }
    /// <summary>
    /// Wraps the content element at index. Index 0 is the element content and Getcontent return.
    /// </summary>
    internal StrucDoc_Content GetcontentAt(int index) { return new StrucDoc_Content(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingcontentCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content"); }
    internal XmlNode GetAdvancedcontentCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", curNode); }
    /// <summary>
    /// Wraps any non-null cursor as StrucDoc_Content; the null that ends the walk raises
    /// XmlException.
    /// </summary>
    internal StrucDoc_Content GetcontentValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Content(curNode);}

    internal StrucDoc_Content Getcontent() { return GetcontentAt(0); }
    internal StrucDoc_Content content { get { return GetcontentAt(0); }}
    internal void RemovecontentAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index); }
    internal void Removecontent() { RemovecontentAt(0); }
    /// <summary>
    /// Element appends go through AppendDomElement with the namespace and name fixed here, so the
    /// caller's wrapper need not carry them.
    /// </summary>
    internal void Addcontent(StrucDoc_Content newValue) { AppendDomElement("urn:hl7-org:v3", "content", newValue); }
    internal void InsertcontentAt(StrucDoc_Content newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "content", index, newValue); }
    internal void ReplacecontentAt(StrucDoc_Content newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "content", index, newValue); }
    #endregion

    #region linkHtmlCollection
    /// <summary>
    /// Collection over linkHtml child elements, yielding StrucDoc_LinkHtml wrappers.
    /// </summary>
    internal class linkHtmlCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal linkHtmlEnumerator GetEnumerator()
      {
        return new linkHtmlEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// linkHtml is reported as required and single, with bounds 1 and 1.
    /// </summary>
    internal static int GetlinkHtmlMinCount() { return 1; }
    internal static int linkHtmlMinCount { get { return 1; }}
    internal static int GetlinkHtmlMaxCount() { return 1; }
    internal static int linkHtmlMaxCount { get { return 1; }}
    internal int GetlinkHtmlCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
    internal int linkHtmlCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }}
    internal bool HaslinkHtml() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
    /// <summary>
    /// Creates an unattached linkHtml element in the HL7 namespace within this node's owner
    /// document.
    /// </summary>
    internal StrucDoc_LinkHtml NewlinkHtml() { return new StrucDoc_LinkHtml((XmlNode)domNode.OwnerDocument.CreateElement("linkHtml", "urn:hl7-org:v3")); }
    internal StrucDoc_LinkHtml GetlinkHtmlAt(int index) { return new StrucDoc_LinkHtml(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartinglinkHtmlCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
    /// <summary>
    /// Advances from curNode to the next linkHtml sibling match. Null means the walk is over, and
    /// that null must not be passed to GetlinkHtmlValueAtCursor.
    /// </summary>
    internal XmlNode GetAdvancedlinkHtmlCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", curNode); }
    internal StrucDoc_LinkHtml GetlinkHtmlValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_LinkHtml(curNode);}

    internal StrucDoc_LinkHtml GetlinkHtml() { return GetlinkHtmlAt(0); }
    internal StrucDoc_LinkHtml linkHtml { get { return GetlinkHtmlAt(0); }}
    internal void RemovelinkHtmlAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index); }
    internal void RemovelinkHtml() { RemovelinkHtmlAt(0); }
    /// <summary>
    /// Appends the linkHtml held by newValue as a child of this item.
    /// </summary>
    internal void AddlinkHtml(StrucDoc_LinkHtml newValue) { AppendDomElement("urn:hl7-org:v3", "linkHtml", newValue); }
    internal void InsertlinkHtmlAt(StrucDoc_LinkHtml newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue); }
    internal void ReplacelinkHtmlAt(StrucDoc_LinkHtml newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue); }
    #endregion

    #region subCollection
    /// <summary>
    /// Collection over sub child elements, yielding StrucDoc_Sub wrappers.
    /// </summary>
    internal class subCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal subEnumerator GetEnumerator()
      {
        return new subEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// sub reports bounds 1 and 1, like every other element kind except caption.
    /// </summary>
    internal static int GetsubMinCount() { return 1; }
    internal static int subMinCount { get { return 1; }}
    internal static int GetsubMaxCount() { return 1; }
    internal static int subMaxCount { get { return 1; }}
    internal int GetsubCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub"); }
    internal int subCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub"); }}
    internal bool Hassub() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sub"); }
    /// <summary>
    /// The new sub element is not in the tree until an add, insert or replace call places it.
    /// </summary>
    internal StrucDoc_Sub Newsub() { return new StrucDoc_Sub((XmlNode)domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3")); }
    internal StrucDoc_Sub GetsubAt(int index) { return new StrucDoc_Sub(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingsubCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub"); }
    internal XmlNode GetAdvancedsubCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", curNode); }
    /// <summary>
    /// Wraps the cursor as StrucDoc_Sub without checking that it really is a sub element.
    /// </summary>
    internal StrucDoc_Sub GetsubValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Sub(curNode);}

    internal StrucDoc_Sub Getsub() { return GetsubAt(0); }
    internal StrucDoc_Sub sub { get { return GetsubAt(0); }}
    internal void RemovesubAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index); }
    internal void Removesub() { RemovesubAt(0); }
    /// <summary>
    /// Appends newValue's element under the sub name in the HL7 namespace.
    /// </summary>
    internal void Addsub(StrucDoc_Sub newValue) { AppendDomElement("urn:hl7-org:v3", "sub", newValue); }
    internal void InsertsubAt(StrucDoc_Sub newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue); }
    internal void ReplacesubAt(StrucDoc_Sub newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue); }
    #endregion

    #region supCollection
    /// <summary>
    /// Collection over sup child elements, yielding StrucDoc_Sup wrappers.
    /// </summary>
    internal class supCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal supEnumerator GetEnumerator()
      {
        return new supEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// sup reports bounds 1 and 1.
    /// </summary>
    internal static int GetsupMinCount() { return 1; }
    internal static int supMinCount { get { return 1; }}
    internal static int GetsupMaxCount() { return 1; }
    internal static int supMaxCount { get { return 1; }}
    internal int GetsupCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup"); }
    internal int supCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup"); }}
    internal bool Hassup() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sup"); }
    /// <summary>
    /// Detached sup element, created the same way as the other New methods: owner document, HL7
    /// namespace, no prefix.
    /// </summary>
    internal StrucDoc_Sup Newsup() { return new StrucDoc_Sup((XmlNode)domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3")); }
    /// <summary>
    /// Reads the sup at index among sup children only, ignoring any other element kinds that sit
    /// between them.
    /// </summary>
    internal StrucDoc_Sup GetsupAt(int index) { return new StrucDoc_Sup(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingsupCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup"); }
    internal XmlNode GetAdvancedsupCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", curNode); }
    internal StrucDoc_Sup GetsupValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Sup(curNode);}

    internal StrucDoc_Sup Getsup() { return GetsupAt(0); }
    internal StrucDoc_Sup sup { get { return GetsupAt(0); }}
    internal void RemovesupAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index); }
    internal void Removesup() { RemovesupAt(0); }
    internal void Addsup(StrucDoc_Sup newValue) { AppendDomElement("urn:hl7-org:v3", "sup", newValue); }
    /// <summary>
    /// Inserts at index counted among sup children; the exact placement relative to other kinds is
    /// decided by InsertDomElementAt.
    /// </summary>
    internal void InsertsupAt(StrucDoc_Sup newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue); }
    internal void ReplacesupAt(StrucDoc_Sup newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue); }
    #endregion

    #region brCollection
    /// <summary>
    /// Collection over br child elements, yielding StrucDoc_Br wrappers.
    /// </summary>
    internal class brCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal brEnumerator GetEnumerator()
      {
        return new brEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// br reports bounds 1 and 1.
    /// </summary>
    internal static int GetbrMinCount() { return 1; }
    internal static int brMinCount { get { return 1; }}
    internal static int GetbrMaxCount() { return 1; }
    internal static int brMaxCount { get { return 1; }}
    internal int GetbrCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br"); }
    internal int brCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br"); }}
    internal bool Hasbr() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "br"); }
    /// <summary>
    /// Creates an unattached br element in the HL7 namespace.
    /// </summary>
    internal StrucDoc_Br Newbr() { return new StrucDoc_Br((XmlNode)domNode.OwnerDocument.CreateElement("br", "urn:hl7-org:v3")); }
    internal StrucDoc_Br GetbrAt(int index) { return new StrucDoc_Br(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingbrCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br"); }
    internal XmlNode GetAdvancedbrCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", curNode); }
    /// <summary>
    /// The null that ends the br cursor walk raises XmlException here.
    /// </summary>
    internal StrucDoc_Br GetbrValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Br(curNode);}

    internal StrucDoc_Br Getbr() { return GetbrAt(0); }
    internal StrucDoc_Br br { get { return GetbrAt(0); }}
    /// <summary>
    /// Removes the br at index immediately. Any later br shifts down by one, so an index taken
    /// earlier may now refer to a different element.
    /// </summary>
    internal void RemovebrAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index); }
    internal void Removebr() { RemovebrAt(0); }
    internal void Addbr(StrucDoc_Br newValue) { AppendDomElement("urn:hl7-org:v3", "br", newValue); }
    internal void InsertbrAt(StrucDoc_Br newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "br", index, newValue); }
    internal void ReplacebrAt(StrucDoc_Br newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "br", index, newValue); }
    #endregion

    #region footnoteCollection
    /// <summary>
    /// Collection over footnote child elements, yielding StrucDoc_Footnote wrappers.
    /// </summary>
    internal class footnoteCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal footnoteEnumerator GetEnumerator()
      {
        return new footnoteEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// footnote reports bounds 1 and 1.
    /// </summary>
    internal static int GetfootnoteMinCount() { return 1; }
    internal static int footnoteMinCount { get { return 1; }}
    internal static int GetfootnoteMaxCount() { return 1; }
    internal static int footnoteMaxCount { get { return 1; }}
    internal int GetfootnoteCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote"); }
    internal int footnoteCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote"); }}
    internal bool Hasfootnote() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); }
    /// <summary>
    /// Detached footnote element, attached later through Addfootnote, InsertfootnoteAt or
    /// ReplacefootnoteAt.
    /// </summary>
    internal StrucDoc_Footnote Newfootnote() { return new StrucDoc_Footnote((XmlNode)domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3")); }
    internal StrucDoc_Footnote GetfootnoteAt(int index) { return new StrucDoc_Footnote(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingfootnoteCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); }
    internal XmlNode GetAdvancedfootnoteCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", curNode); }
    /// <summary>
    /// Wraps a non-null cursor as StrucDoc_Footnote.
    /// </summary>
    internal StrucDoc_Footnote GetfootnoteValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Footnote(curNode);}

    internal StrucDoc_Footnote Getfootnote() { return GetfootnoteAt(0); }
    internal StrucDoc_Footnote footnote { get { return GetfootnoteAt(0); }}
    internal void RemovefootnoteAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index); }
    internal void Removefootnote() { RemovefootnoteAt(0); }
    /// <summary>
    /// Appends newValue's footnote under this item.
    /// </summary>
    internal void Addfootnote(StrucDoc_Footnote newValue) { AppendDomElement("urn:hl7-org:v3", "footnote", newValue); }
    internal void InsertfootnoteAt(StrucDoc_Footnote newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue); }
    internal void ReplacefootnoteAt(StrucDoc_Footnote newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue); }
    #endregion

    #region footnoteRefCollection
    /// <summary>
    /// Collection over footnoteRef child elements, yielding StrucDoc_FootnoteRef wrappers.
    /// </summary>
    internal class footnoteRefCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal footnoteRefEnumerator GetEnumerator()
      {
        return new footnoteRefEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// footnoteRef reports bounds 1 and 1.
    /// </summary>
    internal static int GetfootnoteRefMinCount() { return 1; }
    internal static int footnoteRefMinCount { get { return 1; }}
    internal static int GetfootnoteRefMaxCount() { return 1; }
    internal static int footnoteRefMaxCount { get { return 1; }}
    /// <summary>
    /// Matches the local name footnoteRef exactly, so footnote elements are not counted here and
    /// footnoteRef elements are not counted by GetfootnoteCount.
    /// </summary>
    internal int GetfootnoteRefCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
    internal int footnoteRefCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }}
    internal bool HasfootnoteRef() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
    /// <summary>
    /// Creates an unattached footnoteRef element in the HL7 namespace.
    /// </summary>
    internal StrucDoc_FootnoteRef NewfootnoteRef() { return new StrucDoc_FootnoteRef((XmlNode)domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3")); }
    internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index) { return new StrucDoc_FootnoteRef(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingfootnoteRefCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
    internal XmlNode GetAdvancedfootnoteRefCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode); }
    internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_FootnoteRef(curNode);}

    internal StrucDoc_FootnoteRef GetfootnoteRef() { return GetfootnoteRefAt(0); }
    internal StrucDoc_FootnoteRef footnoteRef { get { return GetfootnoteRefAt(0); }}
    internal void RemovefootnoteRefAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index); }
    internal void RemovefootnoteRef() { RemovefootnoteRefAt(0); }
    /// <summary>
    /// Appends newValue's footnoteRef under this item.
    /// </summary>
    internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue) { AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue); }
    internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue); }
    internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue); }
    #endregion

    #region renderMultiMediaCollection
    /// <summary>
    /// Collection over renderMultiMedia child elements, yielding StrucDoc_RenderMultiMedia
    /// wrappers.
    /// </summary>
    internal class renderMultiMediaCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal renderMultiMediaEnumerator GetEnumerator()
      {
        return new renderMultiMediaEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// renderMultiMedia reports bounds 1 and 1.
    /// </summary>
    internal static int GetrenderMultiMediaMinCount() { return 1; }
    internal static int renderMultiMediaMinCount { get { return 1; }}
    internal static int GetrenderMultiMediaMaxCount() { return 1; }
    internal static int renderMultiMediaMaxCount { get { return 1; }}
    internal int GetrenderMultiMediaCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
    internal int renderMultiMediaCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }}
    internal bool HasrenderMultiMedia() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
    /// <summary>
    /// Detached renderMultiMedia element in this node's owner document.
    /// </summary>
    internal StrucDoc_RenderMultiMedia NewrenderMultiMedia() { return new StrucDoc_RenderMultiMedia((XmlNode)domNode.OwnerDocument.CreateElement("renderMultiMedia", "urn:hl7-org:v3")); }
    internal StrucDoc_RenderMultiMedia GetrenderMultiMediaAt(int index) { return new StrucDoc_RenderMultiMedia(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingrenderMultiMediaCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
    internal XmlNode GetAdvancedrenderMultiMediaCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", curNode); }
    /// <summary>
    /// Null cursor throws XmlException; any other node is wrapped as StrucDoc_RenderMultiMedia.
    /// </summary>
    internal StrucDoc_RenderMultiMedia GetrenderMultiMediaValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_RenderMultiMedia(curNode);}

    internal StrucDoc_RenderMultiMedia GetrenderMultiMedia() { return GetrenderMultiMediaAt(0); }
    internal StrucDoc_RenderMultiMedia renderMultiMedia { get { return GetrenderMultiMediaAt(0); }}
    internal void RemoverenderMultiMediaAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index); }
    internal void RemoverenderMultiMedia() { RemoverenderMultiMediaAt(0); }
    /// <summary>
    /// Appends newValue's renderMultiMedia under this item.
    /// </summary>
    internal void AddrenderMultiMedia(StrucDoc_RenderMultiMedia newValue) { AppendDomElement("urn:hl7-org:v3", "renderMultiMedia", newValue); }
    internal void InsertrenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue); }
    internal void ReplacerenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue); }
    #endregion

    #region paragraphCollection
    /// <summary>
    /// Collection over paragraph child elements, yielding StrucDoc_Paragraph wrappers.
    /// </summary>
    internal class paragraphCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal paragraphEnumerator GetEnumerator()
      {
        return new paragraphEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// paragraph reports bounds 1 and 1.
    /// </summary>
    internal static int GetparagraphMinCount() { return 1; }
    internal static int paragraphMinCount { get { return 1; }}
    internal static int GetparagraphMaxCount() { return 1; }
    internal static int paragraphMaxCount { get { return 1; }}
    internal int GetparagraphCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "paragraph"); }
    internal int paragraphCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "paragraph"); }}
    internal bool Hasparagraph() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "paragraph"); }
    /// <summary>
    /// Creates an unattached paragraph element in the HL7 namespace.
    /// </summary>
    internal StrucDoc_Paragraph Newparagraph() { return new StrucDoc_Paragraph((XmlNode)domNode.OwnerDocument.CreateElement("paragraph", "urn:hl7-org:v3")); }
    /// <summary>
    /// Wraps the paragraph at index. With three paragraphs, valid indexes are 0, 1 and 2.
    /// </summary>
    internal StrucDoc_Paragraph GetparagraphAt(int index) { return new StrucDoc_Paragraph(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "paragraph", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingparagraphCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "paragraph"); }
    internal XmlNode GetAdvancedparagraphCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "paragraph", curNode); }
    internal StrucDoc_Paragraph GetparagraphValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Paragraph(curNode);}

    internal StrucDoc_Paragraph Getparagraph() { return GetparagraphAt(0); }
    internal StrucDoc_Paragraph paragraph { get { return GetparagraphAt(0); }}
    internal void RemoveparagraphAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "paragraph", index); }
    internal void Removeparagraph() { RemoveparagraphAt(0); }
    /// <summary>
    /// Appends newValue's paragraph under this item.
    /// </summary>
    internal void Addparagraph(StrucDoc_Paragraph newValue) { AppendDomElement("urn:hl7-org:v3", "paragraph", newValue); }
    internal void InsertparagraphAt(StrucDoc_Paragraph newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "paragraph", index, newValue); }
    internal void ReplaceparagraphAt(StrucDoc_Paragraph newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "paragraph", index, newValue); }
    #endregion

    #region listCollection
    /// <summary>
    /// Collection over list child elements, yielding StrucDoc_List wrappers.
    /// </summary>
    internal class listCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal listEnumerator GetEnumerator()
      {
        return new listEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// list reports bounds 1 and 1.
    /// </summary>
    internal static int GetlistMinCount() { return 1; }
    internal static int listMinCount { get { return 1; }}
    internal static int GetlistMaxCount() { return 1; }
    internal static int listMaxCount { get { return 1; }}
    internal int GetlistCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "list"); }
    internal int listCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "list"); }}
    internal bool Haslist() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "list"); }
    /// <summary>
    /// Detached list element, created in the owner document like the other kinds.
    /// </summary>
    internal StrucDoc_List Newlist() { return new StrucDoc_List((XmlNode)domNode.OwnerDocument.CreateElement("list", "urn:hl7-org:v3")); }
    internal StrucDoc_List GetlistAt(int index) { return new StrucDoc_List(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "list", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartinglistCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "list"); }
    internal XmlNode GetAdvancedlistCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "list", curNode); }
    /// <summary>
    /// Wraps a non-null cursor as StrucDoc_List.
    /// </summary>
    internal StrucDoc_List GetlistValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_List(curNode);}

    internal StrucDoc_List Getlist() { return GetlistAt(0); }
    internal StrucDoc_List list { get { return GetlistAt(0); }}
    internal void RemovelistAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "list", index); }
    internal void Removelist() { RemovelistAt(0); }
    /// <summary>
    /// Appends newValue's list under this item.
    /// </summary>
    internal void Addlist(StrucDoc_List newValue) { AppendDomElement("urn:hl7-org:v3", "list", newValue); }
    internal void InsertlistAt(StrucDoc_List newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "list", index, newValue); }
    internal void ReplacelistAt(StrucDoc_List newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "list", index, newValue); }
    #endregion

    #region tableCollection
    /// <summary>
    /// Collection over table child elements, yielding StrucDoc_Table wrappers; this is the last
    /// element kind AdjustPrefix visits.
    /// </summary>
    internal class tableCollection : IEnumerable
    {
      internal StrucDoc_Item Parent { set { parent = value; }}
      internal tableEnumerator GetEnumerator()
      {
        return new tableEnumerator(parent);
      }

      // Explicit implementation for the IEnumerable interface requires us to pass back a plain IEnumerator
      System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
      {
        return this.GetEnumerator();
      }

      private StrucDoc_Item parent;
    }
    /// <summary>
    /// table reports bounds 1 and 1.
    /// </summary>
    internal static int GettableMinCount() { return 1; }
    internal static int tableMinCount { get { return 1; }}
    internal static int GettableMaxCount() { return 1; }
    internal static int tableMaxCount { get { return 1; }}
    internal int GettableCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "table"); }
    internal int tableCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "table"); }}
    internal bool Hastable() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "table"); }
    /// <summary>
    /// Creates an unattached table element in the HL7 namespace.
    /// </summary>
    internal StrucDoc_Table Newtable() { return new StrucDoc_Table((XmlNode)domNode.OwnerDocument.CreateElement("table", "urn:hl7-org:v3")); }
    internal StrucDoc_Table GettableAt(int index) { return new StrucDoc_Table(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "table", index)); }
    // Cursor based iteration of collection
    internal XmlNode GetStartingtableCursor() { return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "table"); }
    internal XmlNode GetAdvancedtableCursor(XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "table", curNode); }
    /// <summary>
    /// Null cursor throws XmlException; any other node is wrapped as StrucDoc_Table.
    /// </summary>
    internal StrucDoc_Table GettableValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Table(curNode);}

    internal StrucDoc_Table Gettable() { return GettableAt(0); }
    internal StrucDoc_Table table { get { return GettableAt(0); }}
    internal void RemovetableAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "table", index); }
    internal void Removetable() { RemovetableAt(0); }
    /// <summary>
    /// Appends newValue's table under this item.
    /// </summary>
    internal void Addtable(StrucDoc_Table newValue) { AppendDomElement("urn:hl7-org:v3", "table", newValue); }
    internal void InserttableAt(StrucDoc_Table newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "table", index, newValue); }
    internal void ReplacetableAt(StrucDoc_Table newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "table", index, newValue); }
    #endregion

    /// <summary>
    /// Appends a text node holding newValue's text after the existing children. Text nodes have no
    /// name, so the namespace and name arguments are empty.
    /// </summary>
    internal void AddTextNode(SchemaString newValue) { AppendDomChild(NodeType.Text, "", "", newValue.ToString()); }
    /// <summary>
    /// name supplies the processing instruction's target and newValue its data.
    /// </summary>
    internal void AddProcessingInstruction(SchemaString name, SchemaString newValue) { AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString()); }
    /// <summary>
    /// Appends newValue's text as a CDATA section, which keeps characters such as &lt; from being
    /// read as markup.
    /// </summary>
    internal void AddCDataNode(SchemaString newValue) { AppendDomChild(NodeType.CData, "", "", newValue.ToString()); }
    /// <summary>
    /// Appends newValue's text as an XML comment node under this item.
    /// </summary>
    internal void AddComment(SchemaString newValue) { AppendDomChild(NodeType.Comment, "", "", newValue.ToString()); }

    #region Helper Functions
    /// <summary>
    /// Points each of the fifteen collections at this item. A collection field added later must
    /// also be set here, or its enumerators are built with a null parent.
    /// </summary>
    private void SetCollectionParents()
    {
      MyIDs.Parent = this;
      Mylanguages.Parent = this;
      MystyleCodes.Parent = this;
      Mycaptions.Parent = this;
      Mycontents.Parent = this;
      MylinkHtmls.Parent = this;
      Mysubs.Parent = this;
      Mysups.Parent = this;
      Mybrs.Parent = this;
      Myfootnotes.Parent = this;
      MyfootnoteRefs.Parent = this;
      MyrenderMultiMedias.Parent = this;
      Myparagraphs.Parent = this;
      Mylists.Parent = this;
      Mytables.Parent = this;
    }
    #endregion

    /// <summary>
    /// One collection per attribute or child kind, created with the instance. These are internal
    /// fields, so replacing one from outside leaves the new object without a parent unless Parent
    /// is set again.
    /// </summary>
    internal IDCollection MyIDs = new IDCollection();
    internal languageCollection Mylanguages = new languageCollection();
    internal styleCodeCollection MystyleCodes = new styleCodeCollection();
    internal captionCollection Mycaptions = new captionCollection();
    internal contentCollection Mycontents = new contentCollection();
    internal linkHtmlCollection MylinkHtmls = new linkHtmlCollection();
    internal subCollection Mysubs = new subCollection();
    internal supCollection Mysups = new supCollection();
    internal brCollection Mybrs = new brCollection();
    internal footnoteCollection Myfootnotes = new footnoteCollection();
    internal footnoteRefCollection MyfootnoteRefs = new footnoteRefCollection();
    internal renderMultiMediaCollection MyrenderMultiMedias = new renderMultiMediaCollection();
    internal paragraphCollection Myparagraphs = new paragraphCollection();
    internal listCollection Mylists = new listCollection();
    internal tableCollection Mytables = new tableCollection();

    #region IDEnumerator
    /// <summary>
    /// Index-based enumerator that stores only a position and the owning item. It asks the item for
    /// the count and the value at that position on every step, so changes made to the DOM during a
    /// loop are seen at once.
    /// </summary>
    internal class IDEnumerator : System.Collections.IEnumerator
    {
      /// <summary>
      /// Starts at -1 so that the first MoveNext lands on index 0.
      /// </summary>
      internal IDEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        // Increments, then compares. With IDCount 1, the first call moves from -1 to 0 and returns
        // true, and the second moves to 1 and returns false. With a count of 0, the first call
        // already returns false.
        nIndex++;
        return nIndex < parent.IDCount; 
      }

      /// <summary>
      /// Reads GetIDAt afresh each time the property is accessed, so reading it twice in one step
      /// builds two SchemaString objects.
      /// </summary>
      internal SchemaString   Current
      {
        get { return parent.GetIDAt(nIndex); }
      }
      /// <summary>
      /// Non-generic callers receive the same value, typed as object.
      /// </summary>
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region languageEnumerator
    /// <summary>
    /// Same index walk as IDEnumerator, over the language attribute.
    /// </summary>
    internal class languageEnumerator : System.Collections.IEnumerator
    {
      internal languageEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Re-reads languageCount on each step rather than fixing it when the loop starts.
        return nIndex < parent.languageCount; 
      }

      internal SchemaString   Current
      {
        // Builds a new SchemaString from the language attribute at the current index.
        get { return parent.GetlanguageAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region styleCodeEnumerator
    /// <summary>
    /// Index walk over the styleCode attribute.
    /// </summary>
    internal class styleCodeEnumerator : System.Collections.IEnumerator
    {
      internal styleCodeEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Returns false at once when no styleCode attribute exists, because 0 < 0 fails.
        return nIndex < parent.styleCodeCount; 
      }

      internal SchemaString   Current
      {
        get { return parent.GetstyleCodeAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region captionEnumerator
    /// <summary>
    /// Index walk over caption elements, returning StrucDoc_Caption wrappers.
    /// </summary>
    internal class captionEnumerator : System.Collections.IEnumerator
    {
      internal captionEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // With one caption, MoveNext returns true once, at index 0, and false on the next call.
        return nIndex < parent.captionCount; 
      }

      internal StrucDoc_Caption   Current
      {
        // Each read wraps the caption at the current index in a new StrucDoc_Caption.
        get { return parent.GetcaptionAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region contentEnumerator
    /// <summary>
    /// Index walk over content elements.
    /// </summary>
    internal class contentEnumerator : System.Collections.IEnumerator
    {
      internal contentEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Removing the current element inside a loop shifts the following element down to the
        // current index. For example, if content 0 is removed while nIndex is 0, the next MoveNext
        // moves to 1, and the element that slid into slot 0 is never visited.
        return nIndex < parent.contentCount; 
      }

      internal StrucDoc_Content   Current
      {
        // Wraps the content element at the current index.
        get { return parent.GetcontentAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region linkHtmlEnumerator
    /// <summary>
    /// Index walk over linkHtml elements.
    /// </summary>
    internal class linkHtmlEnumerator : System.Collections.IEnumerator
    {
      internal linkHtmlEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Adding a linkHtml during the loop raises the count, so an element appended at the end is
        // reached in the same pass.
        return nIndex < parent.linkHtmlCount; 
      }

      internal StrucDoc_LinkHtml   Current
      {
        get { return parent.GetlinkHtmlAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region subEnumerator
    /// <summary>
    /// Index walk over sub elements.
    /// </summary>
    internal class subEnumerator : System.Collections.IEnumerator
    {
      internal subEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Compares against the live subCount from the parent item.
        return nIndex < parent.subCount; 
      }

      internal StrucDoc_Sub   Current
      {
        get { return parent.GetsubAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region supEnumerator
    /// <summary>
    /// Index walk over sup elements.
    /// </summary>
    internal class supEnumerator : System.Collections.IEnumerator
    {
      internal supEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Compares against the live supCount.
        return nIndex < parent.supCount; 
      }

      internal StrucDoc_Sup   Current
      {
        get { return parent.GetsupAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region brEnumerator
    /// <summary>
    /// Index walk over br elements.
    /// </summary>
    internal class brEnumerator : System.Collections.IEnumerator
    {
      internal brEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Compares against the live brCount.
        return nIndex < parent.brCount; 
      }

      internal StrucDoc_Br   Current
      {
        get { return parent.GetbrAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region footnoteEnumerator
    /// <summary>
    /// Index walk over footnote elements.
    /// </summary>
    internal class footnoteEnumerator : System.Collections.IEnumerator
    {
      internal footnoteEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Compares against the live footnoteCount.
        return nIndex < parent.footnoteCount; 
      }

      internal StrucDoc_Footnote   Current
      {
        get { return parent.GetfootnoteAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region footnoteRefEnumerator
    /// <summary>
    /// Index walk over footnoteRef elements, kept separate from the footnote walk.
    /// </summary>
    internal class footnoteRefEnumerator : System.Collections.IEnumerator
    {
      internal footnoteRefEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Compares against the live footnoteRefCount.
        return nIndex < parent.footnoteRefCount; 
      }

      internal StrucDoc_FootnoteRef   Current
      {
        get { return parent.GetfootnoteRefAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region renderMultiMediaEnumerator
    /// <summary>
    /// Index walk over renderMultiMedia elements.
    /// </summary>
    internal class renderMultiMediaEnumerator : System.Collections.IEnumerator
    {
      internal renderMultiMediaEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Compares against the live renderMultiMediaCount.
        return nIndex < parent.renderMultiMediaCount; 
      }

      internal StrucDoc_RenderMultiMedia   Current
      {
        get { return parent.GetrenderMultiMediaAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region paragraphEnumerator
    /// <summary>
    /// Index walk over paragraph elements.
    /// </summary>
    internal class paragraphEnumerator : System.Collections.IEnumerator
    {
      internal paragraphEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // With three paragraphs, the calls reach indexes 0, 1 and 2 and return true, then reach 3
        // and return false.
        return nIndex < parent.paragraphCount; 
      }

      internal StrucDoc_Paragraph   Current
      {
        get { return parent.GetparagraphAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region listEnumerator
    /// <summary>
    /// Index walk over list elements.
    /// </summary>
    internal class listEnumerator : System.Collections.IEnumerator
    {
      internal listEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Compares against the live listCount.
        return nIndex < parent.listCount; 
      }

      internal StrucDoc_List   Current
      {
        get { return parent.GetlistAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

    #region tableEnumerator
    /// <summary>
    /// Index walk over table elements.
    /// </summary>
    internal class tableEnumerator : System.Collections.IEnumerator
    {
      internal tableEnumerator(StrucDoc_Item par) { parent = par; nIndex = -1;}

      /// <summary>
      /// Reset moves back to -1, so the next MoveNext starts again at the first table and reads the
      /// count afresh.
      /// </summary>
      public void     Reset()   { nIndex = -1; }
      public bool     MoveNext()    
      { 
        nIndex++;
        // Compares against the live tableCount.
        return nIndex < parent.tableCount; 
      }

      internal StrucDoc_Table   Current
      {
        get { return parent.GettableAt(nIndex); }
      }
      object System.Collections.IEnumerator.Current
      {
        get { return this.Current; }
      }

      private int nIndex;
      private StrucDoc_Item parent;
    }
    #endregion

  }
}
