/*
 * Wraps an XML element for a structured-document list and gives typed access to its four
 * attributes with no namespace (ID, language, styleCode, listType) and to its caption and item
 * child elements in the urn:hl7-org:v3 namespace. Nothing is cached: every count, read, insert,
 * remove and replace goes through the Node base helpers to the underlying DOM, so results track
 * the live tree. Each member gets the same set of accessors: static schema bounds, count, presence
 * test, indexed get, cursor walk, remove, add, insert and replace. Nested collection and
 * enumerator pairs support enumeration, and each constructor calls SetCollectionParents so those
 * collections can reach this instance. AdjustPrefix walks the matched attributes and child
 * elements and recurses into the caption and item wrappers.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// This class represents the following schema fragment:  
    ///  
    /// <code>
    /// <xsd:complexType xmlns:xsd="http://www.w3.org/2001/XMLSchema" name="StrucDoc.List">
    /// <xsd:complexContent>
    /// <xsd:extension base="PQR.Common.ParagraphText">
    /// <xsd:sequence>
    /// <xsd:element xmlns:xsd="http://www.w3.org/2001/XMLSchema" maxOccurs="1" minOccurs="0" name="caption" type="StrucDoc.Caption"/>
    /// <xsd:element xmlns:xsd="http://www.w3.org/2001/XMLSchema" maxOccurs="unbounded" minOccurs="1" name="item" type="StrucDoc.Item"/>
    /// </xsd:sequence>
    /// <xsd:attribute xmlns:xsd="http://www.w3.org/2001/XMLSchema" ref="PQR.Common.ID" use="optional"/>
    /// <xsd:attribute xmlns:xsd="http://www.w3.org/2001/XMLSchema" ref="PQR.Common.language" use="optional"/>
    /// <xsd:attribute xmlns:xsd="http://www.w3.org/2001/XMLSchema" ref="PQR.Common.styleCode" use="optional"/>
    /// <xsd:attribute xmlns:xsd="http://www.w3.org/2001/XMLSchema" name="listType" type="StrucDoc.listType" use="optional" default="ordered"/>
    /// </xsd:extension>
    /// </xsd:complexContent>
    /// </xsd:complexType>  
    /// </code>
    /// </summary>
    internal class StrucDoc_List : Node {
        /// <summary>
        /// One enumerable view per member. None of them holds data; each reads through the parent
        /// that SetCollectionParents assigns.
        /// </summary>
        internal StrucDoc_List.IDCollection MyIDs = new StrucDoc_List.IDCollection();
        internal StrucDoc_List.languageCollection Mylanguages = new StrucDoc_List.languageCollection();
        internal StrucDoc_List.styleCodeCollection MystyleCodes = new StrucDoc_List.styleCodeCollection();
        internal StrucDoc_List.listTypeCollection MylistTypes = new StrucDoc_List.listTypeCollection();
        internal StrucDoc_List.captionCollection Mycaptions = new StrucDoc_List.captionCollection();
        internal StrucDoc_List.itemCollection Myitems = new StrucDoc_List.itemCollection();

        ///<summary>Construct a new document</summary>        
        internal StrucDoc_List(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
        ///<summary>Imbue higher-level functionality onto an existing element</summary>
        internal StrucDoc_List(System.Xml.XmlNode node) : base(node) { SetCollectionParents(); }
        ///<summary>Imbue higher-level functionality onto an existing element</summary>
        internal StrucDoc_List(Node node) : base(node) { SetCollectionParents(); }
        ///<summary>Create a new element within an existing document</summary>
        internal StrucDoc_List(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

        /// <summary>Adjust prefixes of all child nodes that may have been affected by a higher-level node's AdjustPrefix()</summary>
        internal override void AdjustPrefix() {
            // The cursor loop steps from the current node to the next matching one and stops when
            // the helper returns null. Attributes pass false to InternalAdjustPrefix and elements
            // pass true.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "ID");
            curNode != null;
            curNode = this.GetDomNextChild(NodeType.Attribute, "", "ID", curNode))
                InternalAdjustPrefix(curNode, false);
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "language");
            curNode != null;
            curNode = this.GetDomNextChild(NodeType.Attribute, "", "language", curNode))
                InternalAdjustPrefix(curNode, false);
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "styleCode");
            curNode != null;
            curNode = this.GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode))
                InternalAdjustPrefix(curNode, false);
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "listType");
            curNode != null;
            curNode = this.GetDomNextChild(NodeType.Attribute, "", "listType", curNode))
                InternalAdjustPrefix(curNode, false);
            // Each caption element is adjusted, then wrapped so that its own AdjustPrefix handles
            // its descendants. This recursion carries a prefix change down through nested content.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "caption");
            curNode != null;
            curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "caption", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new StrucDoc_Caption(curNode)).AdjustPrefix();
            }
            // Items are handled the same way as captions, so a prefix change also reaches each
            // item's subtree.
            for (System.Xml.XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "item");
            curNode != null;
            curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "item", curNode)) {
                InternalAdjustPrefix(curNode, true);
                (new StrucDoc_Item(curNode)).AdjustPrefix();
            }
        }

        /// <summary>
        /// Static bounds copied from the schema: ID is optional and may appear at most once. AddID
        /// and InsertIDAt do not consult these bounds themselves.
        /// </summary>
        internal static int GetIDMinCount() { return 0; }
        internal static int IDMinCount { get { return 0; } }
        internal static int GetIDMaxCount() { return 1; }
        internal static int IDMaxCount { get { return 1; } }
        /// <summary>
        ///  
        /// <code>
        /// <xsd:attribute xmlns:xsd="http://www.w3.org/2001/XMLSchema" ref="PQR.Common.ID" use="optional"/>
        /// </code>
        /// </summary>
        internal int GetIDCount() { return DomChildCount(NodeType.Attribute, "", "ID"); }
        /// <summary>
        /// Same count as GetIDCount. IDEnumerator.MoveNext reads it to find the end of an
        /// enumeration.
        /// </summary>
        internal int IDCount { get { return DomChildCount(NodeType.Attribute, "", "ID"); } }
        internal bool HasID() { return HasDomChild(NodeType.Attribute, "", "ID"); }
        /// <summary>
        /// Returns a default-constructed SchemaString. AddID and InsertIDAt skip any value whose
        /// IsNull is true.
        /// </summary>
        internal SchemaString NewID() { return new SchemaString(); }
        /// <summary>
        /// Reads the attribute text with GetDomNodeValue and wraps it in a new SchemaString on each
        /// call. Use ReplaceIDAt to write a changed value back.
        /// </summary>
        internal SchemaString GetIDAt(int index) { return new SchemaString(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "ID", index))); }
        /// <summary>
        /// Starts a manual walk. It returns the first ID attribute node, or null when there is
        /// none, which is the same end test AdjustPrefix relies on. Pass the node to
        /// GetAdvancedIDCursor and stop on null.
        /// </summary>
        internal XmlNode GetStartingIDCursor() { return this.GetDomFirstChild(NodeType.Attribute, "", "ID"); }
        internal XmlNode GetAdvancedIDCursor(XmlNode curNode) { return this.GetDomNextChild(NodeType.Attribute, "", "ID", curNode); }
        /// <summary>
        /// A null cursor means the walk has passed the last match, so this throws XmlException
        /// instead of wrapping nothing. The text comes straight from the node's Value, not from
        /// GetDomNodeValue.
        /// </summary>
        internal SchemaString GetIDValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new SchemaString(curNode.Value); }
        /// <summary>
        /// Shorthand for index 0, the only position the schema allows for this attribute.
        /// </summary>
        internal SchemaString GetID() { return GetIDAt(0); }
        internal SchemaString ID { get { return GetIDAt(0); } }
        internal void RemoveIDAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "ID", index); }
        /// <summary>
        /// Removes only the first match. The schema maximum is one, so that normally clears the
        /// attribute.
        /// </summary>
        internal void RemoveID() { RemoveIDAt(0); }
        /// <summary>
        /// If IsNull is true, nothing is written and no exception is raised, so a caller cannot
        /// tell that the call had no effect. Otherwise the value is stored as its ToString text.
        /// </summary>
        internal void AddID(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString()); }
        internal void InsertIDAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }
        /// <summary>
        /// Unlike AddID and InsertIDAt, this makes no IsNull check; the ToString text is passed on
        /// unconditionally.
        /// </summary>
        internal void ReplaceIDAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString()); }

        /// <summary>
        /// The language attribute follows exactly the pattern of ID: optional, at most one, stored
        /// as SchemaString text.
        /// </summary>
        internal static int GetlanguageMinCount() { return 0; }
        internal static int languageMinCount { get { return 0; } }
        internal static int GetlanguageMaxCount() { return 1; }
        internal static int languageMaxCount { get { return 1; } }
        /// <summary>
        ///  
        /// <code>
        /// <xsd:attribute xmlns:xsd="http://www.w3.org/2001/XMLSchema" ref="PQR.Common.language" use="optional"/>
        /// </code>
        /// </summary>
        internal int GetlanguageCount() { return DomChildCount(NodeType.Attribute, "", "language"); }
        internal int languageCount { get { return DomChildCount(NodeType.Attribute, "", "language"); } }
        internal bool Haslanguage() { return HasDomChild(NodeType.Attribute, "", "language"); }
        internal SchemaString Newlanguage() { return new SchemaString(); }
        /// <summary>
        /// Like GetIDAt, this builds a new SchemaString from the attribute's current text on every
        /// call.
        /// </summary>
        internal SchemaString GetlanguageAt(int index) { return new SchemaString(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "language", index))); }
        internal XmlNode GetStartinglanguageCursor() { return this.GetDomFirstChild(NodeType.Attribute, "", "language"); }
        internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode) { return this.GetDomNextChild(NodeType.Attribute, "", "language", curNode); }
        /// <summary>
        /// Throws XmlException on a null cursor, which is what GetAdvancedlanguageCursor returns
        /// after the last match.
        /// </summary>
        internal SchemaString GetlanguageValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new SchemaString(curNode.Value); }
        internal SchemaString Getlanguage() { return GetlanguageAt(0); }
        internal SchemaString language { get { return GetlanguageAt(0); } }
        internal void RemovelanguageAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "language", index); }
        internal void Removelanguage() { RemovelanguageAt(0); }
        /// <summary>
        /// A value whose IsNull is true is skipped silently, the same as in AddID.
        /// </summary>
        internal void Addlanguage(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString()); }
        internal void InsertlanguageAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); }
        /// <summary>
        /// Writes the ToString text without the IsNull check that Addlanguage and InsertlanguageAt
        /// perform.
        /// </summary>
        internal void ReplacelanguageAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); }

        /// <summary>
        /// The styleCode attribute uses the same accessor pattern and the same 0..1 bounds as ID
        /// and language.
        /// </summary>
        internal static int GetstyleCodeMinCount() { return 0; }
        internal static int styleCodeMinCount { get { return 0; } }
        internal static int GetstyleCodeMaxCount() { return 1; }
        internal static int styleCodeMaxCount { get { return 1; } }
        /// <summary>
        ///  
        /// <code>
        /// <xsd:attribute xmlns:xsd="http://www.w3.org/2001/XMLSchema" ref="PQR.Common.styleCode" use="optional"/>
        /// </code>
        /// </summary>
        internal int GetstyleCodeCount() { return DomChildCount(NodeType.Attribute, "", "styleCode"); }
        internal int styleCodeCount { get { return DomChildCount(NodeType.Attribute, "", "styleCode"); } }
        internal bool HasstyleCode() { return HasDomChild(NodeType.Attribute, "", "styleCode"); }
        internal SchemaString NewstyleCode() { return new SchemaString(); }
        /// <summary>
        /// Wraps the current attribute text in a new SchemaString; nothing is parsed or validated
        /// here.
        /// </summary>
        internal SchemaString GetstyleCodeAt(int index) { return new SchemaString(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "styleCode", index))); }
        internal XmlNode GetStartingstyleCodeCursor() { return this.GetDomFirstChild(NodeType.Attribute, "", "styleCode"); }
        internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode) { return this.GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode); }
        internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new SchemaString(curNode.Value); }
        internal SchemaString GetstyleCode() { return GetstyleCodeAt(0); }
        internal SchemaString styleCode { get { return GetstyleCodeAt(0); } }
        internal void RemovestyleCodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index); }
        internal void RemovestyleCode() { RemovestyleCodeAt(0); }
        /// <summary>
        /// Skips values whose IsNull is true, so an empty style code is never appended.
        /// </summary>
        internal void AddstyleCode(SchemaString newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString()); }
        internal void InsertstyleCodeAt(SchemaString newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }
        /// <summary>
        /// No IsNull guard here, unlike AddstyleCode.
        /// </summary>
        internal void ReplacestyleCodeAt(SchemaString newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString()); }

        /// <summary>
        /// The schema declares a default of ordered, but nothing in this class applies it. A caller
        /// that needs the default must test HaslistType and supply the value itself.
        /// </summary>
        internal static int GetlistTypeMinCount() { return 0; }
        internal static int listTypeMinCount { get { return 0; } }
        internal static int GetlistTypeMaxCount() { return 1; }
        internal static int listTypeMaxCount { get { return 1; } }
        /// <summary>
        ///  
        /// <code>
        /// <xsd:attribute xmlns:xsd="http://www.w3.org/2001/XMLSchema" name="listType" type="StrucDoc.listType" use="optional" default="ordered"/>
        /// </code>
        /// </summary>
        internal int GetlistTypeCount() { return DomChildCount(NodeType.Attribute, "", "listType"); }
        internal int listTypeCount { get { return DomChildCount(NodeType.Attribute, "", "listType"); } }
        internal bool HaslistType() { return HasDomChild(NodeType.Attribute, "", "listType"); }
        /// <summary>
        /// Returns a default-constructed listTypeType. AddlistType and InsertlistTypeAt drop any
        /// value whose IsNull is true.
        /// </summary>
        internal listTypeType NewlistType() { return new listTypeType(); }
        /// <summary>
        /// The raw attribute text is handed to the listTypeType constructor; any interpretation of
        /// the text happens in that type.
        /// </summary>
        internal listTypeType GetlistTypeAt(int index) { return new listTypeType(GetDomNodeValue(this.GetDomChildAt(NodeType.Attribute, "", "listType", index))); }
        internal XmlNode GetStartinglistTypeCursor() { return this.GetDomFirstChild(NodeType.Attribute, "", "listType"); }
        internal XmlNode GetAdvancedlistTypeCursor(XmlNode curNode) { return this.GetDomNextChild(NodeType.Attribute, "", "listType", curNode); }
        /// <summary>
        /// Same null-cursor rule as the other attributes: XmlException rather than an empty value.
        /// </summary>
        internal listTypeType GetlistTypeValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new listTypeType(curNode.Value); }
        internal listTypeType GetlistType() { return GetlistTypeAt(0); }
        internal listTypeType listType { get { return GetlistTypeAt(0); } }
        internal void RemovelistTypeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "listType", index); }
        internal void RemovelistType() { RemovelistTypeAt(0); }
        /// <summary>
        /// Like the other attribute adders, this writes the value's ToString text only when IsNull
        /// is false.
        /// </summary>
        internal void AddlistType(listTypeType newValue) { if (!newValue.IsNull()) AppendDomChild(NodeType.Attribute, "", "listType", newValue.ToString()); }
        internal void InsertlistTypeAt(listTypeType newValue, int index) { if (!newValue.IsNull()) InsertDomChildAt(NodeType.Attribute, "", "listType", index, newValue.ToString()); }
        /// <summary>
        /// Replacement writes the ToString text with no IsNull check.
        /// </summary>
        internal void ReplacelistTypeAt(listTypeType newValue, int index) { ReplaceDomChildAt(NodeType.Attribute, "", "listType", index, newValue.ToString()); }

        /// <summary>
        /// The caption element is optional and may appear at most once. Addcaption and
        /// InsertcaptionAt do not consult these bounds themselves.
        /// </summary>
        internal static int GetcaptionMinCount() { return 0; }
        internal static int captionMinCount { get { return 0; } }
        internal static int GetcaptionMaxCount() { return 1; }
        internal static int captionMaxCount { get { return 1; } }
        /// <summary>
        ///  
        /// <code>
        /// <xsd:element xmlns:xsd="http://www.w3.org/2001/XMLSchema" maxOccurs="1" minOccurs="0" name="caption" type="StrucDoc.Caption"/>
        /// </code>
        /// </summary>
        internal int GetcaptionCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "caption"); }
        internal int captionCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "caption"); } }
        internal bool Hascaption() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "caption"); }
        /// <summary>
        /// Creates a caption element in the owning document, in the HL7 v3 namespace and with no
        /// prefix. The node is detached and stays outside the tree until it is passed to
        /// Addcaption, InsertcaptionAt or ReplacecaptionAt.
        /// </summary>
        internal StrucDoc_Caption Newcaption() { return new StrucDoc_Caption((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("caption", "urn:hl7-org:v3")); }
        /// <summary>
        /// Each call builds a new wrapper, so two calls for the same index give two wrapper objects
        /// over one DOM node.
        /// </summary>
        internal StrucDoc_Caption GetcaptionAt(int index) { return new StrucDoc_Caption(this.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "caption", index)); }
        internal XmlNode GetStartingcaptionCursor() { return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "caption"); }
        internal XmlNode GetAdvancedcaptionCursor(XmlNode curNode) { return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "caption", curNode); }
        /// <summary>
        /// Throws XmlException for a null cursor; otherwise it wraps the node as a caption without
        /// checking its name.
        /// </summary>
        internal StrucDoc_Caption GetcaptionValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Caption(curNode); }
        internal StrucDoc_Caption Getcaption() { return GetcaptionAt(0); }
        internal StrucDoc_Caption caption { get { return GetcaptionAt(0); } }
        internal void RemovecaptionAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "caption", index); }
        /// <summary>
        /// Removes only the caption at index 0. Removeitem, by contrast, clears every item.
        /// </summary>
        internal void Removecaption() { RemovecaptionAt(0); }
        /// <summary>
        /// Element adders take a wrapper rather than a string and make no IsNull check. Placement
        /// is left to the base helper AppendDomElement.
        /// </summary>
        internal void Addcaption(StrucDoc_Caption newValue) { this.AppendDomElement("urn:hl7-org:v3", "caption", newValue); }
        internal void InsertcaptionAt(StrucDoc_Caption newValue, int index) { this.InsertDomElementAt("urn:hl7-org:v3", "caption", index, newValue); }
        /// <summary>
        /// Swaps the caption at the given index for the one held by newValue, using the base helper
        /// ReplaceDomElementAt.
        /// </summary>
        internal void ReplacecaptionAt(StrucDoc_Caption newValue, int index) { this.ReplaceDomElementAt("urn:hl7-org:v3", "caption", index, newValue); }

        /// <summary>
        /// At least one item is required. The maximum is reported as int.MaxValue, matching
        /// maxOccurs unbounded. Nothing here enforces the minimum.
        /// </summary>
        internal static int GetitemMinCount() { return 1; }
        internal static int itemMinCount { get { return 1; } }
        internal static int GetitemMaxCount() { return int.MaxValue; }
        internal static int itemMaxCount { get { return int.MaxValue; } }
        /// <summary>
        ///  
        /// <code>
        /// <xsd:element xmlns:xsd="http://www.w3.org/2001/XMLSchema" maxOccurs="unbounded" minOccurs="1" name="item" type="StrucDoc.Item"/>
        /// </code>
        /// </summary>
        internal int GetitemCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "item"); }
        internal int itemCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "item"); } }
        internal bool Hasitem() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "item"); }
        /// <summary>
        /// Like Newcaption, this gives a detached item element in the HL7 v3 namespace. It must be
        /// added to the tree before it counts toward itemCount.
        /// </summary>
        internal StrucDoc_Item Newitem() { return new StrucDoc_Item((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("item", "urn:hl7-org:v3")); }
        /// <summary>
        /// Wraps the item at the given position among item children only; captions and attributes
        /// do not affect the index.
        /// </summary>
        internal StrucDoc_Item GetitemAt(int index) { return new StrucDoc_Item(this.GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "item", index)); }
        internal XmlNode GetStartingitemCursor() { return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "item"); }
        internal XmlNode GetAdvanceditemCursor(XmlNode curNode) { return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "item", curNode); }
        /// <summary>
        /// A null cursor raises XmlException; any non-null node is wrapped as an item.
        /// </summary>
        internal StrucDoc_Item GetitemValueAtCursor(XmlNode curNode) { if (curNode == null) throw new XmlException("Out of range"); return new StrucDoc_Item(curNode); }
        internal StrucDoc_Item Getitem() { return GetitemAt(0); }
        internal StrucDoc_Item item { get { return GetitemAt(0); } }
        internal void RemoveitemAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "item", index); }
        /// <summary>
        /// Clears every item, not just the first: it keeps removing index 0 while Hasitem is true.
        /// With three items the loop runs three times and ends with zero items, which is below
        /// itemMinCount of 1.
        /// </summary>
        internal void Removeitem() { while (Hasitem()) RemoveitemAt(0); }
        /// <summary>
        /// Appends an item using the same base helper pattern as Addcaption, so the new entry
        /// becomes the last item.
        /// </summary>
        internal void Additem(StrucDoc_Item newValue) { this.AppendDomElement("urn:hl7-org:v3", "item", newValue); }
        internal void InsertitemAt(StrucDoc_Item newValue, int index) { this.InsertDomElementAt("urn:hl7-org:v3", "item", index, newValue); }
        internal void ReplaceitemAt(StrucDoc_Item newValue, int index) { this.ReplaceDomElementAt("urn:hl7-org:v3", "item", index, newValue); }

        /// <summary>Ask each collection class to set its parent to be the current instance</summary>
        private void SetCollectionParents() {
            // Must run in every constructor. The collections are created by field initializers
            // with no parent, and their enumerators would dereference null on the first MoveNext
            // without this step.
            MyIDs.Parent = this;
            Mylanguages.Parent = this;
            MystyleCodes.Parent = this;
            MylistTypes.Parent = this;
            Mycaptions.Parent = this;
            Myitems.Parent = this;
        }

        /// <summary>
        /// Lets callers enumerate the ID values of the parent list. The typed GetEnumerator returns
        /// SchemaString values, and the explicit interface version serves non-generic IEnumerable
        /// callers.
        /// </summary>
        internal class IDCollection : IEnumerable {
            private StrucDoc_List parent;
            internal StrucDoc_List Parent { set { parent = value; } }
            /// <summary>
            /// Each call returns a fresh enumerator positioned before the first value, so separate
            /// enumerations never share a position.
            /// </summary>
            internal IDEnumerator GetEnumerator() { return new IDEnumerator(parent); }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
        }
        /// <summary>
        /// Holds only an index and the parent. Values are fetched on demand through GetIDAt, not
        /// taken from a snapshot.
        /// </summary>
        internal class IDEnumerator : IEnumerator {
            int nIndex;
            StrucDoc_List parent;
            /// <summary>
            /// Starting at -1 means Current is invalid until the first MoveNext.
            /// </summary>
            internal IDEnumerator(StrucDoc_List par) { parent = par; nIndex = -1; }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// IDCount is read again on every step, so the end follows the live DOM and removals
            /// during enumeration shift later indices. For example, with one ID the first call
            /// moves to 0 and returns true, and the second moves to 1 and returns false.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < (int)parent.IDCount); }
            /// <summary>
            /// Reads GetIDAt at the current index on every access, so two reads give two separate
            /// SchemaString objects.
            /// </summary>
            internal SchemaString Current { get { return parent.GetIDAt(nIndex); } }
            /// <summary>
            /// The non-generic view returns the same value as the typed Current, boxed as object.
            /// </summary>
            object System.Collections.IEnumerator.Current { get { return (object)(Current); } }
        }
        /// <summary>
        /// Same design as IDCollection, yielding the language attribute values.
        /// </summary>
        internal class languageCollection : IEnumerable {
            private StrucDoc_List parent;
            internal StrucDoc_List Parent { set { parent = value; } }
            internal languageEnumerator GetEnumerator() { return new languageEnumerator(parent); }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
        }
        /// <summary>
        /// Index-based walk over the language attributes, with the same live-count behaviour as
        /// IDEnumerator.
        /// </summary>
        internal class languageEnumerator : IEnumerator {
            int nIndex;
            StrucDoc_List parent;
            internal languageEnumerator(StrucDoc_List par) { parent = par; nIndex = -1; }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops once the index reaches the current languageCount.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < (int)parent.languageCount); }
            internal SchemaString Current { get { return parent.GetlanguageAt(nIndex); } }
            object System.Collections.IEnumerator.Current { get { return (object)(Current); } }
        }
        /// <summary>
        /// Enumerable view over the styleCode values, structured like IDCollection.
        /// </summary>
        internal class styleCodeCollection : IEnumerable {
            private StrucDoc_List parent;
            internal StrucDoc_List Parent { set { parent = value; } }
            internal styleCodeEnumerator GetEnumerator() { return new styleCodeEnumerator(parent); }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
        }
        /// <summary>
        /// Same index-based enumerator as IDEnumerator, reading styleCode values.
        /// </summary>
        internal class styleCodeEnumerator : IEnumerator {
            int nIndex;
            StrucDoc_List parent;
            internal styleCodeEnumerator(StrucDoc_List par) { parent = par; nIndex = -1; }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// The end is re-read from styleCodeCount at each step.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < (int)parent.styleCodeCount); }
            internal SchemaString Current { get { return parent.GetstyleCodeAt(nIndex); } }
            object System.Collections.IEnumerator.Current { get { return (object)(Current); } }
        }
        /// <summary>
        /// Enumerable view yielding listTypeType values instead of SchemaString.
        /// </summary>
        internal class listTypeCollection : IEnumerable {
            private StrucDoc_List parent;
            internal StrucDoc_List Parent { set { parent = value; } }
            internal listTypeEnumerator GetEnumerator() { return new listTypeEnumerator(parent); }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
        }
        /// <summary>
        /// Walks the listType attributes by index. Current builds a new listTypeType from the
        /// attribute text on each access.
        /// </summary>
        internal class listTypeEnumerator : IEnumerator {
            int nIndex;
            StrucDoc_List parent;
            internal listTypeEnumerator(StrucDoc_List par) { parent = par; nIndex = -1; }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// The end is read live from listTypeCount at each step.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < (int)parent.listTypeCount); }
            internal listTypeType Current { get { return parent.GetlistTypeAt(nIndex); } }
            object System.Collections.IEnumerator.Current { get { return (object)(Current); } }
        }
        /// <summary>
        /// Enumerable view over the caption children, which are StrucDoc_Caption wrappers.
        /// </summary>
        internal class captionCollection : IEnumerable {
            private StrucDoc_List parent;
            internal StrucDoc_List Parent { set { parent = value; } }
            internal captionEnumerator GetEnumerator() { return new captionEnumerator(parent); }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
        }
        /// <summary>
        /// Index-based caption walk. The schema allows at most one caption, so there is normally at
        /// most one step.
        /// </summary>
        internal class captionEnumerator : IEnumerator {
            int nIndex;
            StrucDoc_List parent;
            internal captionEnumerator(StrucDoc_List par) { parent = par; nIndex = -1; }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops when the index reaches the current captionCount.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < (int)parent.captionCount); }
            /// <summary>
            /// Creates a new StrucDoc_Caption wrapper on each read of Current.
            /// </summary>
            internal StrucDoc_Caption Current { get { return parent.GetcaptionAt(nIndex); } }
            object System.Collections.IEnumerator.Current { get { return (object)(Current); } }
        }
        /// <summary>
        /// Enumerable view over the item children, in the order the DOM helpers report them.
        /// </summary>
        internal class itemCollection : IEnumerable {
            private StrucDoc_List parent;
            internal StrucDoc_List Parent { set { parent = value; } }
            internal itemEnumerator GetEnumerator() { return new itemEnumerator(parent); }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
        }
        /// <summary>
        /// Walks the item elements by index, with live counting and on-demand wrapping as in the
        /// other enumerators.
        /// </summary>
        internal class itemEnumerator : IEnumerator {
            int nIndex;
            StrucDoc_List parent;
            internal itemEnumerator(StrucDoc_List par) { parent = par; nIndex = -1; }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// itemCount is re-read at each step. If items are removed during the walk, later items
            /// move down and can be skipped.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < (int)parent.itemCount); }
            /// <summary>
            /// Each read builds a new StrucDoc_Item over the node at the current index.
            /// </summary>
            internal StrucDoc_Item Current { get { return parent.GetitemAt(nIndex); } }
            object System.Collections.IEnumerator.Current { get { return (object)(Current); } }
        }

    }
}
