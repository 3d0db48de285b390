/*
 * Wraps one XML node as a typed data-enterer element, exposing three unqualified attributes
 * (nullFlavor, typeCode, contextControlCode) and five child element kinds in the urn:hl7-org:v3
 * namespace (realmCode, typeId, templateId, time, assignedEntity). Getters cache nothing: they
 * read the DOM through the inherited Dom helpers on each call, passing the node kind, namespace
 * and local name. Every member kind has the same set of members: static min/max bounds, count and
 * presence checks, and indexed get, remove, add, insert and replace, plus a cursor API for forward
 * walks. The eight nested collection fields hand out enumerators that index back into this
 * object's count and GetXAt members, so every constructor must call SetCollectionParents.
 * AdjustPrefix walks the same members in order and recurses into each child element's wrapper.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 { 

using System;
using System.Collections;
using System.Xml.Schema;
using System.Xml;
using Types = GalraNo.Hie.Discrete.Parsing.Utils.Xml;

/// <summary>
/// All DOM access goes through helpers and the domNode field inherited from the Xml Node base
/// class; this class adds only per-member naming and typing.
/// </summary>
internal class POCD_MT000040_DataEnterer : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node 
{

/// <summary>
/// One collection per member kind, created by field initializers. C# runs these before the base
/// constructor, so they exist by the time SetCollectionParents runs in each constructor body. They
/// hold no items of their own, only a back-reference to this object.
/// </summary>
internal POCD_MT000040_DataEnterer.nullFlavorCollection MynullFlavors = new POCD_MT000040_DataEnterer.nullFlavorCollection();
internal POCD_MT000040_DataEnterer.typeCodeCollection MytypeCodes = new POCD_MT000040_DataEnterer.typeCodeCollection();
internal POCD_MT000040_DataEnterer.contextControlCodeCollection MycontextControlCodes = new POCD_MT000040_DataEnterer.contextControlCodeCollection();
internal POCD_MT000040_DataEnterer.realmCodeCollection MyrealmCodes = new POCD_MT000040_DataEnterer.realmCodeCollection();
internal POCD_MT000040_DataEnterer.typeIdCollection MytypeIds = new POCD_MT000040_DataEnterer.typeIdCollection();
internal POCD_MT000040_DataEnterer.templateIdCollection MytemplateIds = new POCD_MT000040_DataEnterer.templateIdCollection();
internal POCD_MT000040_DataEnterer.timeCollection Mytimes = new POCD_MT000040_DataEnterer.timeCollection();
internal POCD_MT000040_DataEnterer.assignedEntityCollection MyassignedEntitys = new POCD_MT000040_DataEnterer.assignedEntityCollection();

    /// <summary>
    /// The constructors differ only in what they hand to the base class: a document, a raw XmlNode,
    /// another wrapper, or a document plus namespace, prefix and name. Each then wires the
    /// collections to this instance. A new constructor must also call SetCollectionParents, or the
    /// first MoveNext on a collection's enumerator would dereference a null parent.
    /// </summary>
    internal POCD_MT000040_DataEnterer(XmlDocument doc) : base (doc)
    {
        SetCollectionParents();
    }
    internal POCD_MT000040_DataEnterer(XmlNode node) : base(node)
    {
        SetCollectionParents();
    }
    internal POCD_MT000040_DataEnterer(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
    {
        SetCollectionParents();
    }
    internal POCD_MT000040_DataEnterer(Types.Document doc, string namespaceURI, String prefix, string name) : base(doc, namespaceURI, prefix, name)
    {
        SetCollectionParents();
    }


    /// <summary>
    /// Walks the attributes first, then the child elements in the order realmCode, typeId,
    /// templateId, time, assignedEntity, and calls InternalAdjustPrefix on each matched node.
    /// Attributes are passed false and elements true. Only elements are also wrapped in their own
    /// type and sent AdjustPrefix, so the call recurses through the nested content of each child.
    /// </summary>
    internal override void AdjustPrefix() {
        XmlNode aDomchild;
        // Each loop is the walk the public Starting/Advanced cursor methods expose: take the first
        // match, then step to the next match after the current node until the result is null.
        aDomchild = GetDomFirstChild(Types.Node.NodeType.Attribute, "", "nullFlavor");
        while (aDomchild != null) {
            Types.Node.InternalAdjustPrefix(aDomchild, false);
            aDomchild = GetDomNextChild(Types.Node.NodeType.Attribute, "", "nullFlavor", aDomchild);
        }
        aDomchild = GetDomFirstChild(Types.Node.NodeType.Attribute, "", "typeCode");
        while (aDomchild != null) {
            Types.Node.InternalAdjustPrefix(aDomchild, false);
            aDomchild = GetDomNextChild(Types.Node.NodeType.Attribute, "", "typeCode", aDomchild);
        }
        aDomchild = GetDomFirstChild(Types.Node.NodeType.Attribute, "", "contextControlCode");
        while (aDomchild != null) {
            Types.Node.InternalAdjustPrefix(aDomchild, false);
            aDomchild = GetDomNextChild(Types.Node.NodeType.Attribute, "", "contextControlCode", aDomchild);
        }
        // Elements are matched in the urn:hl7-org:v3 namespace, whereas the attribute loops above
        // pass an empty namespace string.
        aDomchild = GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        while (aDomchild != null) {
            Types.Node.InternalAdjustPrefix(aDomchild, true);
            (new CS2(aDomchild)).AdjustPrefix();
            aDomchild = GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", aDomchild);
        }
        aDomchild = GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        while (aDomchild != null) {
            Types.Node.InternalAdjustPrefix(aDomchild, true);
            (new POCD_MT000040_InfrastructureRoot_typeId(aDomchild)).AdjustPrefix();
            aDomchild = GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", aDomchild);
        }
        aDomchild = GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        while (aDomchild != null) {
            Types.Node.InternalAdjustPrefix(aDomchild, true);
            (new II(aDomchild)).AdjustPrefix();
            aDomchild = GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", aDomchild);
        }
        aDomchild = GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time");
        while (aDomchild != null) {
            Types.Node.InternalAdjustPrefix(aDomchild, true);
            (new TS2(aDomchild)).AdjustPrefix();
            aDomchild = GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time", aDomchild);
        }
        aDomchild = GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
        while (aDomchild != null) {
            Types.Node.InternalAdjustPrefix(aDomchild, true);
            (new POCD_MT000040_AssignedEntity(aDomchild)).AdjustPrefix();
            aDomchild = GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity", aDomchild);
        }
    }

    /// <summary>
    /// Static bounds for nullFlavor: optional (0) and at most 1. Nothing in this class reads these
    /// values, and Add and Insert do not compare the current count against them. The method and
    /// property forms return the same constant.
    /// </summary>
    internal static int GetnullFlavorMinCount() {
        return 0;
    }

    internal static int nullFlavorMinCount {
        get {
            return 0;
        }
    }

    internal static int GetnullFlavorMaxCount() {
        return 1;
    }

    internal static int nullFlavorMaxCount {
        get {
            return 1;
        }
    }

    /// <summary>
    /// Counts matching DOM nodes on every call, so the result reflects any change made to the
    /// document, whether through this object or not.
    /// </summary>
    internal int GetnullFlavorCount() {
        return DomChildCount(Types.Node.NodeType.Attribute, "", "nullFlavor");
    }

    internal int nullFlavorCount {
        get {
            return DomChildCount(Types.Node.NodeType.Attribute, "", "nullFlavor");
        }
    }

    /// <summary>
    /// Presence test for the attribute. GetnullFlavor reads index 0 whether or not the attribute
    /// exists, so check here first when it may be absent.
    /// </summary>
    internal bool HasnullFlavor() {
        return HasDomChild(Types.Node.NodeType.Attribute, "", "nullFlavor");
    }

    internal NullFlavor NewnullFlavor() {
        return new NullFlavor();
    }

    /// <summary>
    /// Reads the attribute text with GetDomNodeValue and builds a NullFlavor from that string
    /// alone. The returned value has no link to the node, so use ReplacenullFlavorAt to change the
    /// document.
    /// </summary>
    internal NullFlavor GetnullFlavorAt(int index) {
        return new NullFlavor(GetDomNodeValue(GetDomChildAt(Types.Node.NodeType.Attribute, "", "nullFlavor", index)));
    }

    /// <summary>
    /// Cursor pair for a forward walk without indexes: start here, read each node with
    /// GetnullFlavorValueAtCursor, advance with GetAdvancednullFlavorCursor, and stop when the
    /// cursor is null.
    /// </summary>
    internal XmlNode GetStartingnullFlavorCursor() {
        return GetDomFirstChild(Types.Node.NodeType.Attribute, "", "nullFlavor");
    }

    internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) {
        return GetDomNextChild(Types.Node.NodeType.Attribute, "", "nullFlavor", curNode);
    }

    /// <summary>
    /// A null cursor, which is what the walk yields past the last match, raises an XmlException
    /// with "Out of range" instead of a NullReferenceException. Unlike GetnullFlavorAt, the text
    /// comes straight from curNode.Value.
    /// </summary>
    internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new NullFlavor(curNode.Value);
    }

    /// <summary>
    /// Shortcut for index 0, the usual read because the maximum is 1.
    /// </summary>
    internal NullFlavor GetnullFlavor() {
        return GetnullFlavorAt(0);
    }

    internal NullFlavor nullFlavor {
        get {
            return GetnullFlavorAt(0);
        }
    }

    /// <summary>
    /// The index counts only nullFlavor matches, not all attributes of the node.
    /// </summary>
    internal void RemovenullFlavorAt(int index) {
        RemoveDomChildAt(Types.Node.NodeType.Attribute, "", "nullFlavor", index);
    }

    /// <summary>
    /// Removes index 0 only, unlike RemoverealmCode and RemovetemplateId, which loop.
    /// </summary>
    internal void RemovenullFlavor() {
        RemovenullFlavorAt(0);
    }

    /// <summary>
    /// A value whose IsNull() is true is skipped without error and no attribute is written.
    /// Otherwise its ToString() text becomes the attribute value.
    /// </summary>
    internal void AddnullFlavor(NullFlavor newValue) {
        if (!newValue.IsNull()) {
            AppendDomChild(Types.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
        }
    }

    /// <summary>
    /// Applies the same IsNull skip as AddnullFlavor, and the index again counts only nullFlavor
    /// matches.
    /// </summary>
    internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
        if (!newValue.IsNull()) {
            InsertDomChildAt(Types.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }
    }

    /// <summary>
    /// Writes newValue.ToString() at the index with no IsNull check, unlike Add and Insert.
    /// </summary>
    internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
        ReplaceDomChildAt(Types.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
    }

    /// <summary>
    /// typeCode has the same optional 0..1 attribute shape as nullFlavor, but its values are
    /// carried as SchemaString rather than NullFlavor.
    /// </summary>
    internal static int GettypeCodeMinCount() {
        return 0;
    }

    internal static int typeCodeMinCount {
        get {
            return 0;
        }
    }

    internal static int GettypeCodeMaxCount() {
        return 1;
    }

    internal static int typeCodeMaxCount {
        get {
            return 1;
        }
    }

    internal int GettypeCodeCount() {
        return DomChildCount(Types.Node.NodeType.Attribute, "", "typeCode");
    }

    internal int typeCodeCount {
        get {
            return DomChildCount(Types.Node.NodeType.Attribute, "", "typeCode");
        }
    }

    internal bool HastypeCode() {
        return HasDomChild(Types.Node.NodeType.Attribute, "", "typeCode");
    }

    /// <summary>
    /// Returns a standalone SchemaString that touches no DOM until it is passed to AddtypeCode,
    /// InserttypeCodeAt or ReplacetypeCodeAt.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewtypeCode() {
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
    }

    /// <summary>
    /// Builds the SchemaString from the attribute text at the index, so, as with nullFlavor, the
    /// result holds only that text.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCodeAt(int index) {
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(Types.Node.NodeType.Attribute, "", "typeCode", index)));
    }

    internal XmlNode GetStartingtypeCodeCursor() {
        return GetDomFirstChild(Types.Node.NodeType.Attribute, "", "typeCode");
    }

    internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode) {
        return GetDomNextChild(Types.Node.NodeType.Attribute, "", "typeCode", curNode);
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCodeValueAtCursor(XmlNode curNode) {
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GettypeCode() {
        return GettypeCodeAt(0);
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString typeCode {
        get {
            return GettypeCodeAt(0);
        }
    }

    internal void RemovetypeCodeAt(int index) {
        RemoveDomChildAt(Types.Node.NodeType.Attribute, "", "typeCode", index);
    }

    internal void RemovetypeCode() {
        RemovetypeCodeAt(0);
    }

    /// <summary>
    /// Skips values whose IsNull() is true. Otherwise the SchemaString's ToString() becomes the
    /// typeCode attribute text.
    /// </summary>
    internal void AddtypeCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) {
        if (!newValue.IsNull()) {
            AppendDomChild(Types.Node.NodeType.Attribute, "", "typeCode", newValue.ToString());
        }
    }

    internal void InserttypeCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
        if (!newValue.IsNull()) {
            InsertDomChildAt(Types.Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
        }
    }

    internal void ReplacetypeCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
        ReplaceDomChildAt(Types.Node.NodeType.Attribute, "", "typeCode", index, newValue.ToString());
    }

    /// <summary>
    /// contextControlCode repeats the typeCode shape exactly (optional attribute, SchemaString
    /// values); only the local name passed to the Dom helpers differs.
    /// </summary>
    internal static int GetcontextControlCodeMinCount() {
        return 0;
    }

    internal static int contextControlCodeMinCount {
        get {
            return 0;
        }
    }

    internal static int GetcontextControlCodeMaxCount() {
        return 1;
    }

    internal static int contextControlCodeMaxCount {
        get {
            return 1;
        }
    }

    internal int GetcontextControlCodeCount() {
        return DomChildCount(Types.Node.NodeType.Attribute, "", "contextControlCode");
    }

    internal int contextControlCodeCount {
        get {
            return DomChildCount(Types.Node.NodeType.Attribute, "", "contextControlCode");
        }
    }

    internal bool HascontextControlCode() {
        return HasDomChild(Types.Node.NodeType.Attribute, "", "contextControlCode");
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewcontextControlCode() {
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCodeAt(int index) {
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(Types.Node.NodeType.Attribute, "", "contextControlCode", index)));
    }

    internal XmlNode GetStartingcontextControlCodeCursor() {
        return GetDomFirstChild(Types.Node.NodeType.Attribute, "", "contextControlCode");
    }

    internal XmlNode GetAdvancedcontextControlCodeCursor(XmlNode curNode) {
        return GetDomNextChild(Types.Node.NodeType.Attribute, "", "contextControlCode", curNode);
    }

    /// <summary>
    /// Same null guard and direct curNode.Value read as the other attribute cursor readers.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCodeValueAtCursor(XmlNode curNode) {
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetcontextControlCode() {
        return GetcontextControlCodeAt(0);
    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString contextControlCode {
        get {
            return GetcontextControlCodeAt(0);
        }
    }

    internal void RemovecontextControlCodeAt(int index) {
        RemoveDomChildAt(Types.Node.NodeType.Attribute, "", "contextControlCode", index);
    }

    internal void RemovecontextControlCode() {
        RemovecontextControlCodeAt(0);
    }

    internal void AddcontextControlCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue) {
        if (!newValue.IsNull()) {
            AppendDomChild(Types.Node.NodeType.Attribute, "", "contextControlCode", newValue.ToString());
        }
    }

    internal void InsertcontextControlCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
        if (!newValue.IsNull()) {
            InsertDomChildAt(Types.Node.NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
        }
    }

    /// <summary>
    /// As with the other attribute Replace methods, there is no IsNull check here.
    /// </summary>
    internal void ReplacecontextControlCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
        ReplaceDomChildAt(Types.Node.NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
    }

    /// <summary>
    /// realmCode is the first child element kind: optional and unbounded, which is why its maximum
    /// below is int.MaxValue rather than 1.
    /// </summary>
    internal static int GetrealmCodeMinCount() {
        return 0;
    }

    internal static int realmCodeMinCount {
        get {
            return 0;
        }
    }

    internal static int GetrealmCodeMaxCount() {
        return int.MaxValue;
    }

    internal static int realmCodeMaxCount {
        get {
            return int.MaxValue;
        }
    }

    internal int GetrealmCodeCount() {
        return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
    }

    internal int realmCodeCount {
        get {
            return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
    }

    internal bool HasrealmCode() {
        return HasDomChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
    }

    /// <summary>
    /// Creates a realmCode element in this node's owner document, in the v3 namespace and with no
    /// prefix, but does not insert it. Fill in the returned CS2, then pass it to AddrealmCode,
    /// InsertrealmCodeAt or ReplacerealmCodeAt. Creating it from OwnerDocument gives it the same
    /// document as this node.
    /// </summary>
    internal CS2 NewrealmCode() {
        return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
    }

    /// <summary>
    /// Element getters wrap the matched XmlNode itself rather than its text, unlike the attribute
    /// getters.
    /// </summary>
    internal CS2 GetrealmCodeAt(int index) {
        return new CS2(GetDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
    }

    internal XmlNode GetStartingrealmCodeCursor() {
        return GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
    }

    internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode) {
        return GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
    }

    /// <summary>
    /// Same null guard as the attribute cursor readers, but wraps curNode directly instead of
    /// reading its value.
    /// </summary>
    internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode) {
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new CS2(curNode);
    }

    internal CS2 GetrealmCode() {
        return GetrealmCodeAt(0);
    }

    internal CS2 realmCode {
        get {
            return GetrealmCodeAt(0);
        }
    }

    internal void RemoverealmCodeAt(int index) {
        RemoveDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
    }

    /// <summary>
    /// Loops until HasrealmCode is false, so every realmCode child is removed, not just the first.
    /// Example: with three realmCode children, index 0 is removed three times and the fourth check
    /// returns false.
    /// </summary>
    internal void RemoverealmCode() {
        while (HasrealmCode()) {
        RemoverealmCodeAt(0);
        }
    }

    /// <summary>
    /// Passes the CS2 wrapper to AppendDomElement under the v3 namespace and the realmCode name.
    /// There is no IsNull filter here, unlike the attribute Add methods.
    /// </summary>
    internal void AddrealmCode(CS2 newValue) {
        AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
    }

    /// <summary>
    /// The index counts only realmCode siblings, not all child elements.
    /// </summary>
    internal void InsertrealmCodeAt(CS2 newValue, int index) {
        InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
    }

    /// <summary>
    /// Replaces the realmCode found at that index among realmCode siblings with the given wrapper.
    /// </summary>
    internal void ReplacerealmCodeAt(CS2 newValue, int index) {
        ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
    }

    /// <summary>
    /// typeId is an optional element that occurs at most once, wrapped as
    /// POCD_MT000040_InfrastructureRoot_typeId.
    /// </summary>
    internal static int GettypeIdMinCount() {
        return 0;
    }

    internal static int typeIdMinCount {
        get {
            return 0;
        }
    }

    internal static int GettypeIdMaxCount() {
        return 1;
    }

    internal static int typeIdMaxCount {
        get {
            return 1;
        }
    }

    internal int GettypeIdCount() {
        return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
    }

    internal int typeIdCount {
        get {
            return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
    }

    internal bool HastypeId() {
        return HasDomChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
    }

    /// <summary>
    /// Same detached-element pattern as NewrealmCode: the node is created in this document but not
    /// attached until Add, Insert or Replace.
    /// </summary>
    internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId() {
        return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
    }

    internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index) {
        return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
    }

    internal XmlNode GetStartingtypeIdCursor() {
        return GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
    }

    internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode) {
        return GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
    }

    internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode) {
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
    }

    internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() {
        return GettypeIdAt(0);
    }

    internal POCD_MT000040_InfrastructureRoot_typeId typeId {
        get {
            return GettypeIdAt(0);
        }
    }

    internal void RemovetypeIdAt(int index) {
        RemoveDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
    }

    /// <summary>
    /// Removes only the first typeId; with a maximum of 1, that normally leaves none.
    /// </summary>
    internal void RemovetypeId() {
        RemovetypeIdAt(0);
    }

    internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue) {
        AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
    }

    internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
        InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
    }

    internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index) {
        ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
    }

    /// <summary>
    /// templateId, like realmCode, is unbounded (int.MaxValue), with II values.
    /// </summary>
    internal static int GettemplateIdMinCount() {
        return 0;
    }

    internal static int templateIdMinCount {
        get {
            return 0;
        }
    }

    internal static int GettemplateIdMaxCount() {
        return int.MaxValue;
    }

    internal static int templateIdMaxCount {
        get {
            return int.MaxValue;
        }
    }

    internal int GettemplateIdCount() {
        return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
    }

    internal int templateIdCount {
        get {
            return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
    }

    internal bool HastemplateId() {
        return HasDomChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
    }

    /// <summary>
    /// The new II element is detached until passed to AddtemplateId, InserttemplateIdAt or
    /// ReplacetemplateIdAt.
    /// </summary>
    internal II NewtemplateId() {
        return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
    }

    internal II GettemplateIdAt(int index) {
        return new II(GetDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
    }

    internal XmlNode GetStartingtemplateIdCursor() {
        return GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
    }

    internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode) {
        return GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
    }

    internal II GettemplateIdValueAtCursor(XmlNode curNode) {
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new II(curNode);
    }

    internal II GettemplateId() {
        return GettemplateIdAt(0);
    }

    internal II templateId {
        get {
            return GettemplateIdAt(0);
        }
    }

    internal void RemovetemplateIdAt(int index) {
        RemoveDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
    }

    /// <summary>
    /// Loops like RemoverealmCode, so every templateId is removed rather than only the first.
    /// </summary>
    internal void RemovetemplateId() {
        while (HastemplateId()) {
        RemovetemplateIdAt(0);
        }
    }

    /// <summary>
    /// Appends through AppendDomElement. Repeated calls add further templateId children because the
    /// kind has no upper bound.
    /// </summary>
    internal void AddtemplateId(II newValue) {
        AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
    }

    internal void InserttemplateIdAt(II newValue, int index) {
        InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
    }

    internal void ReplacetemplateIdAt(II newValue, int index) {
        ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
    }

    /// <summary>
    /// time is optional, occurs at most once, and is wrapped as TS2.
    /// </summary>
    internal static int GettimeMinCount() {
        return 0;
    }

    internal static int timeMinCount {
        get {
            return 0;
        }
    }

    internal static int GettimeMaxCount() {
        return 1;
    }

    internal static int timeMaxCount {
        get {
            return 1;
        }
    }

    internal int GettimeCount() {
        return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time");
    }

    internal int timeCount {
        get {
            return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time");
        }
    }

    internal bool Hastime() {
        return HasDomChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time");
    }

    /// <summary>
    /// Creates a detached time element in the v3 namespace for the caller to fill in and then
    /// attach.
    /// </summary>
    internal TS2 Newtime() {
        return new TS2((XmlNode)domNode.OwnerDocument.CreateElement("time", "urn:hl7-org:v3"));
    }

    internal TS2 GettimeAt(int index) {
        return new TS2(GetDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time", index));
    }

    internal XmlNode GetStartingtimeCursor() {
        return GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time");
    }

    internal XmlNode GetAdvancedtimeCursor(XmlNode curNode) {
        return GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time", curNode);
    }

    internal TS2 GettimeValueAtCursor(XmlNode curNode) {
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new TS2(curNode);
    }

    internal TS2 Gettime() {
        return GettimeAt(0);
    }

    internal TS2 time {
        get {
            return GettimeAt(0);
        }
    }

    internal void RemovetimeAt(int index) {
        RemoveDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "time", index);
    }

    /// <summary>
    /// Removes index 0 only, which clears the single allowed time element.
    /// </summary>
    internal void Removetime() {
        RemovetimeAt(0);
    }

    /// <summary>
    /// Nothing here checks that a time element is already present, so a second call leaves two time
    /// children, above the maximum of 1.
    /// </summary>
    internal void Addtime(TS2 newValue) {
        AppendDomElement("urn:hl7-org:v3", "time", newValue);
    }

    internal void InserttimeAt(TS2 newValue, int index) {
        InsertDomElementAt("urn:hl7-org:v3", "time", index, newValue);
    }

    internal void ReplacetimeAt(TS2 newValue, int index) {
        ReplaceDomElementAt("urn:hl7-org:v3", "time", index, newValue);
    }

    /// <summary>
    /// assignedEntity is the only member with a minimum of 1; with a maximum of 1 it is a single
    /// required child. Nothing in this class creates it or checks the count, so callers must add it
    /// themselves.
    /// </summary>
    internal static int GetassignedEntityMinCount() {
        return 1;
    }

    internal static int assignedEntityMinCount {
        get {
            return 1;
        }
    }

    internal static int GetassignedEntityMaxCount() {
        return 1;
    }

    internal static int assignedEntityMaxCount {
        get {
            return 1;
        }
    }

    internal int GetassignedEntityCount() {
        return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
    }

    internal int assignedEntityCount {
        get {
            return DomChildCount(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
        }
    }

    internal bool HasassignedEntity() {
        return HasDomChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
    }

    /// <summary>
    /// Same detached-element pattern: build the POCD_MT000040_AssignedEntity here, fill it in, then
    /// add it.
    /// </summary>
    internal POCD_MT000040_AssignedEntity NewassignedEntity() {
        return new POCD_MT000040_AssignedEntity((XmlNode)domNode.OwnerDocument.CreateElement("assignedEntity", "urn:hl7-org:v3"));
    }

    internal POCD_MT000040_AssignedEntity GetassignedEntityAt(int index) {
        return new POCD_MT000040_AssignedEntity(GetDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index));
    }

    internal XmlNode GetStartingassignedEntityCursor() {
        return GetDomFirstChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
    }

    internal XmlNode GetAdvancedassignedEntityCursor(XmlNode curNode) {
        return GetDomNextChild(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity", curNode);
    }

    internal POCD_MT000040_AssignedEntity GetassignedEntityValueAtCursor(XmlNode curNode) {
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new POCD_MT000040_AssignedEntity(curNode);
    }

    /// <summary>
    /// Reads index 0 without checking HasassignedEntity first.
    /// </summary>
    internal POCD_MT000040_AssignedEntity GetassignedEntity() {
        return GetassignedEntityAt(0);
    }

    internal POCD_MT000040_AssignedEntity assignedEntity {
        get {
            return GetassignedEntityAt(0);
        }
    }

    internal void RemoveassignedEntityAt(int index) {
        RemoveDomChildAt(Types.Node.NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index);
    }

    /// <summary>
    /// Removes index 0 only, which drops the required child, so the node then holds fewer than the
    /// minimum count.
    /// </summary>
    internal void RemoveassignedEntity() {
        RemoveassignedEntityAt(0);
    }

    internal void AddassignedEntity(POCD_MT000040_AssignedEntity newValue) {
        AppendDomElement("urn:hl7-org:v3", "assignedEntity", newValue);
    }

    internal void InsertassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index) {
        InsertDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
    }

    internal void ReplaceassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index) {
        ReplaceDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
    }

    /// <summary>
    /// Gives each collection its back-reference. The collections are unusable before this runs,
    /// because their enumerators dereference parent.
    /// </summary>
    void SetCollectionParents()
    {
        MynullFlavors.Parent = this;
        MytypeCodes.Parent = this;
        MycontextControlCodes.Parent = this;
        MyrealmCodes.Parent = this;
        MytypeIds.Parent = this;
        MytemplateIds.Parent = this;
        Mytimes.Parent = this;
        MyassignedEntitys.Parent = this;
    }

/// <summary>
/// A view over the parent's nullFlavor attribute that stores only the parent. Each GetEnumerator
/// call returns a new enumerator positioned before the first item, so each foreach starts over. The
/// typed GetEnumerator lets foreach yield NullFlavor without casts, and the explicit interface
/// version serves non-generic IEnumerable callers.
/// </summary>
internal class nullFlavorCollection : System.Collections.IEnumerable {
    POCD_MT000040_DataEnterer parent;
    internal POCD_MT000040_DataEnterer Parent { set { parent = value; }}
    internal POCD_MT000040_DataEnterer.nullFlavorEnumerator GetEnumerator() {
    return new POCD_MT000040_DataEnterer.nullFlavorEnumerator(parent);
    }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
    return GetEnumerator();
    }
}

/// <summary>
/// Index-based enumerator over the parent's live nullFlavor matches; it keeps no snapshot of them.
/// </summary>
internal class nullFlavorEnumerator : System.Collections.IEnumerator {
    public void Reset() { nIndex = -1; }
    internal nullFlavorEnumerator(POCD_MT000040_DataEnterer par) { parent = par; nIndex = -1; }

    /// <summary>
    /// Increments first, then compares against the count, which is re-read from the DOM on every
    /// call. Example: with one nullFlavor, the first call sets nIndex to 0 and returns true, and
    /// the second sets it to 1 and returns false. If items are removed during a loop, the later
    /// ones shift down and the walk passes over some of them.
    /// </summary>
    public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.nullFlavorCount);
    }
    /// <summary>
    /// Re-fetches through GetnullFlavorAt(nIndex) on every read, so reading Current twice builds
    /// two values. Reading it before MoveNext or after Reset passes index -1.
    /// </summary>
    internal NullFlavor Current { get { return(parent.GetnullFlavorAt(nIndex)); }}
    object System.Collections.IEnumerator.Current { get { return(Current); }}

    private int nIndex;
    private POCD_MT000040_DataEnterer parent;
}

/// <summary>
/// The collection and enumerator pairs below repeat the nullFlavor shape; only the count property
/// and the GetXAt method they call differ.
/// </summary>
internal class typeCodeCollection : System.Collections.IEnumerable {
    POCD_MT000040_DataEnterer parent;
    internal POCD_MT000040_DataEnterer Parent { set { parent = value; }}
    internal POCD_MT000040_DataEnterer.typeCodeEnumerator GetEnumerator() {
    return new POCD_MT000040_DataEnterer.typeCodeEnumerator(parent);
    }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
    return GetEnumerator();
    }
}

internal class typeCodeEnumerator : System.Collections.IEnumerator {
    public void Reset() { nIndex = -1; }
    internal typeCodeEnumerator(POCD_MT000040_DataEnterer par) { parent = par; nIndex = -1; }

    public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.typeCodeCount);
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current { get { return(parent.GettypeCodeAt(nIndex)); }}
    object System.Collections.IEnumerator.Current { get { return(Current); }}

    private int nIndex;
    private POCD_MT000040_DataEnterer parent;
}

internal class contextControlCodeCollection : System.Collections.IEnumerable {
    POCD_MT000040_DataEnterer parent;
    internal POCD_MT000040_DataEnterer Parent { set { parent = value; }}
    internal POCD_MT000040_DataEnterer.contextControlCodeEnumerator GetEnumerator() {
    return new POCD_MT000040_DataEnterer.contextControlCodeEnumerator(parent);
    }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
    return GetEnumerator();
    }
}

internal class contextControlCodeEnumerator : System.Collections.IEnumerator {
    public void Reset() { nIndex = -1; }
    internal contextControlCodeEnumerator(POCD_MT000040_DataEnterer par) { parent = par; nIndex = -1; }

    public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.contextControlCodeCount);
    }
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current { get { return(parent.GetcontextControlCodeAt(nIndex)); }}
    object System.Collections.IEnumerator.Current { get { return(Current); }}

    private int nIndex;
    private POCD_MT000040_DataEnterer parent;
}

/// <summary>
/// For element kinds, each Current is a new wrapper around the live child node rather than a copy
/// of its text.
/// </summary>
internal class realmCodeCollection : System.Collections.IEnumerable {
    POCD_MT000040_DataEnterer parent;
    internal POCD_MT000040_DataEnterer Parent { set { parent = value; }}
    internal POCD_MT000040_DataEnterer.realmCodeEnumerator GetEnumerator() {
    return new POCD_MT000040_DataEnterer.realmCodeEnumerator(parent);
    }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
    return GetEnumerator();
    }
}

internal class realmCodeEnumerator : System.Collections.IEnumerator {
    public void Reset() { nIndex = -1; }
    internal realmCodeEnumerator(POCD_MT000040_DataEnterer par) { parent = par; nIndex = -1; }

    /// <summary>
    /// Because the count is re-read on each step, realmCode elements added during a foreach raise
    /// the count and extend the walk.
    /// </summary>
    public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.realmCodeCount);
    }
    internal CS2 Current { get { return(parent.GetrealmCodeAt(nIndex)); }}
    object System.Collections.IEnumerator.Current { get { return(Current); }}

    private int nIndex;
    private POCD_MT000040_DataEnterer parent;
}

internal class typeIdCollection : System.Collections.IEnumerable {
    POCD_MT000040_DataEnterer parent;
    internal POCD_MT000040_DataEnterer Parent { set { parent = value; }}
    internal POCD_MT000040_DataEnterer.typeIdEnumerator GetEnumerator() {
    return new POCD_MT000040_DataEnterer.typeIdEnumerator(parent);
    }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
    return GetEnumerator();
    }
}

internal class typeIdEnumerator : System.Collections.IEnumerator {
    public void Reset() { nIndex = -1; }
    internal typeIdEnumerator(POCD_MT000040_DataEnterer par) { parent = par; nIndex = -1; }

    public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.typeIdCount);
    }
    internal POCD_MT000040_InfrastructureRoot_typeId Current { get { return(parent.GettypeIdAt(nIndex)); }}
    object System.Collections.IEnumerator.Current { get { return(Current); }}

    private int nIndex;
    private POCD_MT000040_DataEnterer parent;
}

/// <summary>
/// Iterates the unbounded templateId children in document order of the Dom helper's indexing.
/// </summary>
internal class templateIdCollection : System.Collections.IEnumerable {
    POCD_MT000040_DataEnterer parent;
    internal POCD_MT000040_DataEnterer Parent { set { parent = value; }}
    internal POCD_MT000040_DataEnterer.templateIdEnumerator GetEnumerator() {
    return new POCD_MT000040_DataEnterer.templateIdEnumerator(parent);
    }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
    return GetEnumerator();
    }
}

internal class templateIdEnumerator : System.Collections.IEnumerator {
    public void Reset() { nIndex = -1; }
    internal templateIdEnumerator(POCD_MT000040_DataEnterer par) { parent = par; nIndex = -1; }

    public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.templateIdCount);
    }
    /// <summary>
    /// Each read builds a fresh II around the node at nIndex.
    /// </summary>
    internal II Current { get { return(parent.GettemplateIdAt(nIndex)); }}
    object System.Collections.IEnumerator.Current { get { return(Current); }}

    private int nIndex;
    private POCD_MT000040_DataEnterer parent;
}

internal class timeCollection : System.Collections.IEnumerable {
    POCD_MT000040_DataEnterer parent;
    internal POCD_MT000040_DataEnterer Parent { set { parent = value; }}
    internal POCD_MT000040_DataEnterer.timeEnumerator GetEnumerator() {
    return new POCD_MT000040_DataEnterer.timeEnumerator(parent);
    }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
    return GetEnumerator();
    }
}

internal class timeEnumerator : System.Collections.IEnumerator {
    public void Reset() { nIndex = -1; }
    internal timeEnumerator(POCD_MT000040_DataEnterer par) { parent = par; nIndex = -1; }

    public bool MoveNext() {
        nIndex++;
        return(nIndex < parent.timeCount);
    }
    internal TS2 Current { get { return(parent.GettimeAt(nIndex)); }}
    object System.Collections.IEnumerator.Current { get { return(Current); }}

    private int nIndex;
    private POCD_MT000040_DataEnterer parent;
}

/// <summary>
/// Iterates the single required assignedEntity child when one is present.
/// </summary>
internal class assignedEntityCollection : System.Collections.IEnumerable {
    POCD_MT000040_DataEnterer parent;
    internal POCD_MT000040_DataEnterer Parent { set { parent = value; }}
    internal POCD_MT000040_DataEnterer.assignedEntityEnumerator GetEnumerator() {
    return new POCD_MT000040_DataEnterer.assignedEntityEnumerator(parent);
    }
    System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
    return GetEnumerator();
    }
}

internal class assignedEntityEnumerator : System.Collections.IEnumerator {
    public void Reset() { nIndex = -1; }
    internal assignedEntityEnumerator(POCD_MT000040_DataEnterer par) { parent = par; nIndex = -1; }

    public bool MoveNext() {
        nIndex++;
        // When the required child is missing, the count is 0 and the first call returns false, so
        // a foreach yields nothing.
        return(nIndex < parent.assignedEntityCount);
    }
    /// <summary>
    /// Builds a new POCD_MT000040_AssignedEntity wrapper on each read through
    /// GetassignedEntityAt(nIndex).
    /// </summary>
    internal POCD_MT000040_AssignedEntity Current { get { return(parent.GetassignedEntityAt(nIndex)); }}
    object System.Collections.IEnumerator.Current { get { return(Current); }}

    private int nIndex;
    private POCD_MT000040_DataEnterer parent;
}


}
}
