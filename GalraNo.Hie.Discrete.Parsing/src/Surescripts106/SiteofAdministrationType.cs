/*
 * Wraps one XML element in the Surescripts messaging namespace and exposes four optional children:
 * SiteofAdministrationText, SiteofAdministrationCodeQualifier, SiteofAdministrationCode and
 * MultipleAdministrationTimingModifier. Each child is read and written straight through the DOM
 * helpers inherited from Node. Getters find a child by name and index, take its node value and
 * wrap it in a value type (an__50, TerminologyType, an__15 or ANDORNOT). Setters turn a value into
 * text with ToString and then append, insert or replace the matching child. No child data is
 * cached here, so counts and values are read from the DOM again on every call. Four nested
 * collection classes give foreach access, and each constructor links them to this instance through
 * SetCollectionParents before they can be enumerated.
 */
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using System;
using System.Collections.Generic;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
//
// XML Schema Definition.
//
// Namespace: http://www.surescripts.com/messaging
// Location: .\surescripts_1514_v106\SCRIPTSchema\Surescripts_SCRIPT.xsd
//

#region ....SiteofAdministrationType Element 
//
// The following supports the "SiteofAdministrationType" element 
//
internal class SiteofAdministrationType : Node {
    
    // Constructors
    // ------------
    internal SiteofAdministrationType(XmlDocument doc) : base(doc) {
        // Instance field initializers run before this body, so the four collection fields already
        // exist here. Linking them now lets their enumerators reach this instance. An unlinked
        // collection would hand a null parent to its enumerator, and MoveNext would then fail with
        // a NullReferenceException; every constructor below ends with this same call.
        SetCollectionParents();
    }
    internal SiteofAdministrationType(XmlNode node) : base(node) { 
        SetCollectionParents();
    }
    internal SiteofAdministrationType(Node node) : base(node) {
        SetCollectionParents();
    }
    internal SiteofAdministrationType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) {
        SetCollectionParents();
    }

    // AdjustPrefix
    // ------------
    internal override void AdjustPrefix() {
        // Runs one pass per child name in a fixed order: text, code qualifier, code, then timing
        // modifier. Within a pass, GetDomNextChild receives the current node and yields the next
        // child with the same name and namespace, or null to end the loop. Each matching child
        // reached this way is handed to InternalAdjustPrefix with true. Children with other names
        // or namespaces are not visited.
        for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText"); node != null;
              node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText", node)) {
            InternalAdjustPrefix(node, true);
        }
        for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier"); node != null;
              node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier", node)) {
            InternalAdjustPrefix(node, true);
        }
        for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode"); node != null;
              node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode", node)) {
            InternalAdjustPrefix(node, true);
        }
        for (XmlNode node = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier"); node != null;
              node = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier", node)) {
            InternalAdjustPrefix(node, true);
        }
    }

    // Set xsi:type
    // ------------
    internal void SetXsiType() {
        // The explicit cast means this works only when the wrapped node is an XmlElement; any
        // other node type throws InvalidCastException before an attribute is written.
        XmlElement el = (XmlElement)domNode;
        // Writes the type attribute in the XML Schema instance namespace, so the element carries
        // an explicit xsi:type of SiteofAdministrationType.
        el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "SiteofAdministrationType");
    }

    // Set collection parents
    // ----------------------
    private void SetCollectionParents() {
        // Each collection keeps only a parent reference and its enumerators read everything from
        // this instance, so this must run before any collection is enumerated.
        this.MySiteofAdministrationTexts.Parent = this;
        this.MySiteofAdministrationCodeQualifiers.Parent = this;
        this.MySiteofAdministrationCodes.Parent = this;
        this.MyMultipleAdministrationTimingModifiers.Parent = this;
    }

    #region SiteofAdministrationText Element
    #region Min/Max Occurs
    // SiteofAdministrationText Min/Max Occurs
    // ---------------------
    internal static int SiteofAdministrationTextMinCount {
        // Schema bounds: the element may be absent (min 0) and may appear at most once (max 1).
        // These values are only reported; the add and insert methods below do not consult them, so
        // keeping to a single child is up to the caller.
        get {
            return 0;
        }
    }
    internal static int SiteofAdministrationTextMaxCount {
        get {
            return 1;
        }
    }
    /// <summary>
    /// Counts matching children by scanning the DOM on every read, so the result follows any
    /// earlier add, insert or remove.
    /// </summary>
    internal int SiteofAdministrationTextCount {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText");
        }
    }
    #endregion

    #region Getter/Setter
    /// <summary>
    /// Shorthand for GetSiteofAdministrationTextAt(0), the only position the schema allows.
    /// </summary>
    internal an__50 SiteofAdministrationText { 
        get {
            return GetSiteofAdministrationTextAt(0);
        }
    }

    // Returns the count X of SiteofAdministrationText children.
    // -------------
    internal static int GetSiteofAdministrationTextMinCount() {
        // Method forms of the Min/Max and Count properties above, returning the same values.
        return 0;
    }
    internal static int GetSiteofAdministrationTextMaxCount() {
        return 1;
    }
    internal int GetSiteofAdministrationTextCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText");
    }

    // Returns true if there is at least one instance of child SiteofAdministrationText.
    // ------------
    internal bool HasSiteofAdministrationText() {
        // Checks for presence without reading a value; the indexed getter below makes no such
        // check of its own before calling GetDomChildAt.
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText");
    }

    // Create a new SiteofAdministrationText value
    // -------------------
    internal an__50 NewSiteofAdministrationText() {
        // Builds a value with the parameterless constructor; the DOM is untouched until the value
        // is passed to an add, insert or replace method.
        return new an__50();
    }

    // Returns the value of the Xth child
    // -------------
    internal an__50 GetSiteofAdministrationTextAt(int index) {
        // Looks up the child at a zero-based index that counts only SiteofAdministrationText
        // children, reads its value with GetDomNodeValue and wraps it in a new an__50. Index 0 is
        // the first such child, whatever other siblings come before it.
        return new an__50(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText", index)));
    }

    // Returns the first child (SiteofAdministrationText)
    // ------------
    internal XmlNode GetStartingSiteofAdministrationTextCursor() {
        // Cursor walk: start here, read each node with GetSiteofAdministrationTextValueAtCursor,
        // and advance by passing the current node to the next method until it returns null.
        // AdjustPrefix uses the same loop shape.
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText");
    }

    // Returns the next child (SiteofAdministrationText)
    // -------------
    internal XmlNode GetAdvancedSiteofAdministrationTextCursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText", curNode);
    }
 
    // Returns the value of the child at the cursor
    // -------------
    internal an__50 GetSiteofAdministrationTextValueAtCursor(XmlNode curNode) {
        // A null cursor, such as the one returned after the walk passes the last child, raises an
        // XmlException instead of a NullReferenceException. The value comes from the node's
        // InnerText, while the indexed getter goes through GetDomNodeValue.
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new an__50(curNode.InnerText);
    }

    // Returns the value of the first SiteofAdministrationText child.
    // -------------
    internal an__50 GetSiteofAdministrationText() {
      return GetSiteofAdministrationTextAt(0);
    }

    // Remove Nth instance of child SiteofAdministrationText.
    // -------------
    internal void RemoveSiteofAdministrationTextAt(int index) {
        // The index counts only children named SiteofAdministrationText, as in the getter.
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText", index);
    }

    // Remove first instance of child SiteofAdministrationText.
    // -------------------
    internal void RemoveSiteofAdministrationText() {
        RemoveSiteofAdministrationTextAt(0);
    }

    // Add the value as the last occurrance of the child
    // --------------
    internal XmlNode AddSiteofAdministrationText(an__50 newValue) {
        // A value whose IsNull is true is skipped: nothing is appended and null is returned, so a
        // null result means the DOM did not change. Otherwise the value's ToString text becomes
        // the new child's content and the new node is returned.
        if (!newValue.IsNull()) {
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText", newValue.ToString());
        }
        return null;
    }

    // Add the value as a new Nth instance of the child
    // ------------
    internal void InsertSiteofAdministrationTextAt(an__50 newValue, int index) {
        // Uses the same IsNull guard as Add, but with no return value the caller cannot tell
        // whether anything was inserted.
        if (!newValue.IsNull()) {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText", index, newValue.ToString());
        }
    }

    // Replaces the Nth instance of the child with the given value.
    // -------------
    internal void ReplaceSiteofAdministrationTextAt(an__50 newValue, int index) {
        // Unlike Add and Insert, this method has no IsNull check; the value's ToString text
        // replaces the child at the index as it is.
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationText", index, newValue.ToString());
    }
    #endregion
    #endregion

    #region SiteofAdministrationCodeQualifier Element
    #region Min/Max Occurs
    // SiteofAdministrationCodeQualifier Min/Max Occurs
    // ---------------------
    internal static int SiteofAdministrationCodeQualifierMinCount {
        // Same 0..1 bounds as SiteofAdministrationText, and likewise not consulted by the add and
        // insert methods.
        get {
            return 0;
        }
    }
    internal static int SiteofAdministrationCodeQualifierMaxCount {
        get {
            return 1;
        }
    }
    internal int SiteofAdministrationCodeQualifierCount {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier");
        }
    }
    #endregion

    #region Getter/Setter
    /// <summary>
    /// Reads the first qualifier child and wraps its value in a TerminologyType.
    /// </summary>
    internal TerminologyType SiteofAdministrationCodeQualifier { 
        get {
            return GetSiteofAdministrationCodeQualifierAt(0);
        }
    }

    // Returns the count X of SiteofAdministrationCodeQualifier children.
    // -------------
    internal static int GetSiteofAdministrationCodeQualifierMinCount() {
        return 0;
    }
    internal static int GetSiteofAdministrationCodeQualifierMaxCount() {
        return 1;
    }
    internal int GetSiteofAdministrationCodeQualifierCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier");
    }

    // Returns true if there is at least one instance of child SiteofAdministrationCodeQualifier.
    // ------------
    internal bool HasSiteofAdministrationCodeQualifier() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier");
    }

    // Create a new SiteofAdministrationCodeQualifier value
    // -------------------
    internal TerminologyType NewSiteofAdministrationCodeQualifier() {
        return new TerminologyType();
    }

    // Returns the value of the Xth child
    // -------------
    internal TerminologyType GetSiteofAdministrationCodeQualifierAt(int index) {
        // Same lookup as GetSiteofAdministrationTextAt, but the node value is wrapped in a
        // TerminologyType; the index counts only SiteofAdministrationCodeQualifier children.
        return new TerminologyType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier", index)));
    }

    // Returns the first child (SiteofAdministrationCodeQualifier)
    // ------------
    internal XmlNode GetStartingSiteofAdministrationCodeQualifierCursor() {
        // Starts the same kind of cursor walk as the text child, but it visits qualifier children
        // only.
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier");
    }

    // Returns the next child (SiteofAdministrationCodeQualifier)
    // -------------
    internal XmlNode GetAdvancedSiteofAdministrationCodeQualifierCursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier", curNode);
    }
 
    // Returns the value of the child at the cursor
    // -------------
    internal TerminologyType GetSiteofAdministrationCodeQualifierValueAtCursor(XmlNode curNode) {
        // A null cursor after the last qualifier child raises an XmlException; the value is read
        // from InnerText.
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new TerminologyType(curNode.InnerText);
    }

    // Returns the value of the first SiteofAdministrationCodeQualifier child.
    // -------------
    internal TerminologyType GetSiteofAdministrationCodeQualifier() {
      return GetSiteofAdministrationCodeQualifierAt(0);
    }

    // Remove Nth instance of child SiteofAdministrationCodeQualifier.
    // -------------
    internal void RemoveSiteofAdministrationCodeQualifierAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier", index);
    }

    // Remove first instance of child SiteofAdministrationCodeQualifier.
    // -------------------
    internal void RemoveSiteofAdministrationCodeQualifier() {
        RemoveSiteofAdministrationCodeQualifierAt(0);
    }

    // Add the value as the last occurrance of the child
    // --------------
    internal XmlNode AddSiteofAdministrationCodeQualifier(TerminologyType newValue) {
        // Skips a value whose IsNull is true and returns null; otherwise appends the ToString text
        // and returns the new node.
        if (!newValue.IsNull()) {
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier", newValue.ToString());
        }
        return null;
    }

    // Add the value as a new Nth instance of the child
    // ------------
    internal void InsertSiteofAdministrationCodeQualifierAt(TerminologyType newValue, int index) {
        // With an IsNull value nothing is inserted, and nothing tells the caller so.
        if (!newValue.IsNull()) {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier", index, newValue.ToString());
        }
    }

    // Replaces the Nth instance of the child with the given value.
    // -------------
    internal void ReplaceSiteofAdministrationCodeQualifierAt(TerminologyType newValue, int index) {
        // No IsNull check, as with the other replace methods.
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCodeQualifier", index, newValue.ToString());
    }
    #endregion
    #endregion

    #region SiteofAdministrationCode Element
    #region Min/Max Occurs
    // SiteofAdministrationCode Min/Max Occurs
    // ---------------------
    internal static int SiteofAdministrationCodeMinCount {
        // Optional and single, like the other three children.
        get {
            return 0;
        }
    }
    internal static int SiteofAdministrationCodeMaxCount {
        get {
            return 1;
        }
    }
    internal int SiteofAdministrationCodeCount {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode");
        }
    }
    #endregion

    #region Getter/Setter
    /// <summary>
    /// Reads the first SiteofAdministrationCode child as an an__15.
    /// </summary>
    internal an__15 SiteofAdministrationCode { 
        get {
            return GetSiteofAdministrationCodeAt(0);
        }
    }

    // Returns the count X of SiteofAdministrationCode children.
    // -------------
    internal static int GetSiteofAdministrationCodeMinCount() {
        return 0;
    }
    internal static int GetSiteofAdministrationCodeMaxCount() {
        return 1;
    }
    internal int GetSiteofAdministrationCodeCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode");
    }

    // Returns true if there is at least one instance of child SiteofAdministrationCode.
    // ------------
    internal bool HasSiteofAdministrationCode() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode");
    }

    // Create a new SiteofAdministrationCode value
    // -------------------
    internal an__15 NewSiteofAdministrationCode() {
        return new an__15();
    }

    // Returns the value of the Xth child
    // -------------
    internal an__15 GetSiteofAdministrationCodeAt(int index) {
        // Wraps the value of the indexed SiteofAdministrationCode child in an an__15; the index
        // counts only children with that name.
        return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode", index)));
    }

    // Returns the first child (SiteofAdministrationCode)
    // ------------
    internal XmlNode GetStartingSiteofAdministrationCodeCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode");
    }

    // Returns the next child (SiteofAdministrationCode)
    // -------------
    internal XmlNode GetAdvancedSiteofAdministrationCodeCursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode", curNode);
    }
 
    // Returns the value of the child at the cursor
    // -------------
    internal an__15 GetSiteofAdministrationCodeValueAtCursor(XmlNode curNode) {
        // A null cursor raises an XmlException; otherwise the node's InnerText is wrapped.
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new an__15(curNode.InnerText);
    }

    // Returns the value of the first SiteofAdministrationCode child.
    // -------------
    internal an__15 GetSiteofAdministrationCode() {
      return GetSiteofAdministrationCodeAt(0);
    }

    // Remove Nth instance of child SiteofAdministrationCode.
    // -------------
    internal void RemoveSiteofAdministrationCodeAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode", index);
    }

    // Remove first instance of child SiteofAdministrationCode.
    // -------------------
    internal void RemoveSiteofAdministrationCode() {
        RemoveSiteofAdministrationCodeAt(0);
    }

    // Add the value as the last occurrance of the child
    // --------------
    internal XmlNode AddSiteofAdministrationCode(an__15 newValue) {
        // Appends only when IsNull is false; a null return means nothing was written.
        if (!newValue.IsNull()) {
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode", newValue.ToString());
        }
        return null;
    }

    // Add the value as a new Nth instance of the child
    // ------------
    internal void InsertSiteofAdministrationCodeAt(an__15 newValue, int index) {
        if (!newValue.IsNull()) {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode", index, newValue.ToString());
        }
    }

    // Replaces the Nth instance of the child with the given value.
    // -------------
    internal void ReplaceSiteofAdministrationCodeAt(an__15 newValue, int index) {
        // Writes the ToString text without an IsNull check.
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SiteofAdministrationCode", index, newValue.ToString());
    }
    #endregion
    #endregion

    #region MultipleAdministrationTimingModifier Element
    #region Min/Max Occurs
    // MultipleAdministrationTimingModifier Min/Max Occurs
    // ---------------------
    internal static int MultipleAdministrationTimingModifierMinCount {
        // Optional and at most one, the same as the other children.
        get {
            return 0;
        }
    }
    internal static int MultipleAdministrationTimingModifierMaxCount {
        get {
            return 1;
        }
    }
    internal int MultipleAdministrationTimingModifierCount {
        get {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier");
        }
    }
    #endregion

    #region Getter/Setter
    /// <summary>
    /// Reads the first MultipleAdministrationTimingModifier child as an ANDORNOT value.
    /// </summary>
    internal ANDORNOT MultipleAdministrationTimingModifier { 
        get {
            return GetMultipleAdministrationTimingModifierAt(0);
        }
    }

    // Returns the count X of MultipleAdministrationTimingModifier children.
    // -------------
    internal static int GetMultipleAdministrationTimingModifierMinCount() {
        return 0;
    }
    internal static int GetMultipleAdministrationTimingModifierMaxCount() {
        return 1;
    }
    internal int GetMultipleAdministrationTimingModifierCount() {
        return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier");
    }

    // Returns true if there is at least one instance of child MultipleAdministrationTimingModifier.
    // ------------
    internal bool HasMultipleAdministrationTimingModifier() {
        return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier");
    }

    // Create a new MultipleAdministrationTimingModifier value
    // -------------------
    internal ANDORNOT NewMultipleAdministrationTimingModifier() {
        return new ANDORNOT();
    }

    // Returns the value of the Xth child
    // -------------
    internal ANDORNOT GetMultipleAdministrationTimingModifierAt(int index) {
        // Wraps the indexed child's node value in ANDORNOT; the index counts only
        // MultipleAdministrationTimingModifier children.
        return new ANDORNOT(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier", index)));
    }

    // Returns the first child (MultipleAdministrationTimingModifier)
    // ------------
    internal XmlNode GetStartingMultipleAdministrationTimingModifierCursor() {
        return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier");
    }

    // Returns the next child (MultipleAdministrationTimingModifier)
    // -------------
    internal XmlNode GetAdvancedMultipleAdministrationTimingModifierCursor(XmlNode curNode) {
        return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier", curNode);
    }
 
    // Returns the value of the child at the cursor
    // -------------
    internal ANDORNOT GetMultipleAdministrationTimingModifierValueAtCursor(XmlNode curNode) {
        // A null cursor raises an XmlException; the value comes from InnerText.
        if (curNode == null) {
            throw new XmlException("Out of range");
        }
        return new ANDORNOT(curNode.InnerText);
    }

    // Returns the value of the first MultipleAdministrationTimingModifier child.
    // -------------
    internal ANDORNOT GetMultipleAdministrationTimingModifier() {
      return GetMultipleAdministrationTimingModifierAt(0);
    }

    // Remove Nth instance of child MultipleAdministrationTimingModifier.
    // -------------
    internal void RemoveMultipleAdministrationTimingModifierAt(int index) {
        RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier", index);
    }

    // Remove first instance of child MultipleAdministrationTimingModifier.
    // -------------------
    internal void RemoveMultipleAdministrationTimingModifier() {
        RemoveMultipleAdministrationTimingModifierAt(0);
    }

    // Add the value as the last occurrance of the child
    // --------------
    internal XmlNode AddMultipleAdministrationTimingModifier(ANDORNOT newValue) {
        // Skips IsNull values and returns null; otherwise appends the ToString text and returns
        // the new node.
        if (!newValue.IsNull()) {
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier", newValue.ToString());
        }
        return null;
    }

    // Add the value as a new Nth instance of the child
    // ------------
    internal void InsertMultipleAdministrationTimingModifierAt(ANDORNOT newValue, int index) {
        if (!newValue.IsNull()) {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier", index, newValue.ToString());
        }
    }

    // Replaces the Nth instance of the child with the given value.
    // -------------
    internal void ReplaceMultipleAdministrationTimingModifierAt(ANDORNOT newValue, int index) {
        // Replaces without an IsNull check, matching the other replace methods.
        ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleAdministrationTimingModifier", index, newValue.ToString());
    }
    #endregion
    #endregion

    #region Child Collections
    /// <summary>
    /// Created by the field initializer with no parent; SetCollectionParents fills the parent in
    /// during construction. Use it with foreach to visit each SiteofAdministrationText value.
    /// </summary>
    internal SiteofAdministrationTextCollection MySiteofAdministrationTexts = new SiteofAdministrationTextCollection();
    /// <summary>
    /// Holds no items of its own; each GetEnumerator call starts a fresh enumerator over the
    /// parent's current children, so two foreach loops never share a position.
    /// </summary>
    internal class SiteofAdministrationTextCollection : System.Collections.IEnumerable {
        private SiteofAdministrationType parent;
        internal SiteofAdministrationType Parent {
            set {
                parent = value;
            }
        }

        /// <summary>
        /// The explicit interface member serves non-generic IEnumerable callers. A foreach on the
        /// collection itself binds to the typed GetEnumerator below, so Current comes back as
        /// an__50 without a cast.
        /// </summary>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
        internal SiteofAdministrationTextEnumerator GetEnumerator() {
            return new SiteofAdministrationTextEnumerator(this.parent);
        }
    }

    // Declare the enumerator class:
    internal class SiteofAdministrationTextEnumerator : System.Collections.IEnumerator {
        private readonly SiteofAdministrationType parent;
        /// <summary>
        /// Starts at -1 so that the first MoveNext lands on index 0.
        /// </summary>
        private int nIndex;

        internal SiteofAdministrationTextEnumerator(SiteofAdministrationType par) {
            parent = par;
            nIndex = -1;
        }
        internal an__50 Current {
            get {
                // Reads the DOM at the current index on every access, so inserting or removing
                // children during a loop changes what later positions return.
                return parent.GetSiteofAdministrationTextAt(nIndex);
            }
        }
        public void Reset() {
            // Setting the index back to -1 makes the next MoveNext start again at the first child.
            nIndex = -1;
        }
        public bool MoveNext() {
            nIndex++;
            // The count is read again at each step. Example with one child: the first call makes
            // the index 0, and 0 < 1 gives true; the next call makes it 1, and 1 < 1 gives false.
            return (nIndex < parent.SiteofAdministrationTextCount);
        }
        object System.Collections.IEnumerator.Current {
            get {
                return Current;
            }
        }
    }
    /// <summary>
    /// Linked to this instance by SetCollectionParents; enumerates qualifier values as
    /// TerminologyType.
    /// </summary>
    internal SiteofAdministrationCodeQualifierCollection MySiteofAdministrationCodeQualifiers = new SiteofAdministrationCodeQualifierCollection();
    internal class SiteofAdministrationCodeQualifierCollection : System.Collections.IEnumerable {
        private SiteofAdministrationType parent;
        internal SiteofAdministrationType Parent {
            set {
                parent = value;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
        internal SiteofAdministrationCodeQualifierEnumerator GetEnumerator() {
            // Each call starts a new enumerator at -1 over the parent's live qualifier children.
            return new SiteofAdministrationCodeQualifierEnumerator(this.parent);
        }
    }

    // Declare the enumerator class:
    internal class SiteofAdministrationCodeQualifierEnumerator : System.Collections.IEnumerator {
        private readonly SiteofAdministrationType parent;
        private int nIndex;

        internal SiteofAdministrationCodeQualifierEnumerator(SiteofAdministrationType par) {
            parent = par;
            nIndex = -1;
        }
        internal TerminologyType Current {
            get {
                // Reads the qualifier at the current index from the DOM on each access.
                return parent.GetSiteofAdministrationCodeQualifierAt(nIndex);
            }
        }
        public void Reset() {
            nIndex = -1;
        }
        public bool MoveNext() {
            nIndex++;
            // Same bound check as the text enumerator, using the live qualifier count.
            return (nIndex < parent.SiteofAdministrationCodeQualifierCount);
        }
        object System.Collections.IEnumerator.Current {
            get {
                return Current;
            }
        }
    }
    /// <summary>
    /// Linked to this instance by SetCollectionParents; enumerates SiteofAdministrationCode values
    /// as an__15.
    /// </summary>
    internal SiteofAdministrationCodeCollection MySiteofAdministrationCodes = new SiteofAdministrationCodeCollection();
    internal class SiteofAdministrationCodeCollection : System.Collections.IEnumerable {
        private SiteofAdministrationType parent;
        internal SiteofAdministrationType Parent {
            set {
                parent = value;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
        internal SiteofAdministrationCodeEnumerator GetEnumerator() {
            // Each call starts a new enumerator at -1 over the parent's live code children.
            return new SiteofAdministrationCodeEnumerator(this.parent);
        }
    }

    // Declare the enumerator class:
    internal class SiteofAdministrationCodeEnumerator : System.Collections.IEnumerator {
        private readonly SiteofAdministrationType parent;
        private int nIndex;

        internal SiteofAdministrationCodeEnumerator(SiteofAdministrationType par) {
            parent = par;
            nIndex = -1;
        }
        internal an__15 Current {
            get {
                // Reads the code child at the current index from the DOM on each access.
                return parent.GetSiteofAdministrationCodeAt(nIndex);
            }
        }
        public void Reset() {
            nIndex = -1;
        }
        public bool MoveNext() {
            nIndex++;
            // The live code count bounds the walk; with no code child the first call returns
            // false.
            return (nIndex < parent.SiteofAdministrationCodeCount);
        }
        object System.Collections.IEnumerator.Current {
            get {
                return Current;
            }
        }
    }
    /// <summary>
    /// Linked to this instance by SetCollectionParents; enumerates timing modifier values as
    /// ANDORNOT.
    /// </summary>
    internal MultipleAdministrationTimingModifierCollection MyMultipleAdministrationTimingModifiers = new MultipleAdministrationTimingModifierCollection();
    internal class MultipleAdministrationTimingModifierCollection : System.Collections.IEnumerable {
        private SiteofAdministrationType parent;
        internal SiteofAdministrationType Parent {
            set {
                parent = value;
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
        internal MultipleAdministrationTimingModifierEnumerator GetEnumerator() {
            // Each call starts a new enumerator at -1 over the parent's live timing modifier
            // children.
            return new MultipleAdministrationTimingModifierEnumerator(this.parent);
        }
    }

    // Declare the enumerator class:
    internal class MultipleAdministrationTimingModifierEnumerator : System.Collections.IEnumerator {
        private readonly SiteofAdministrationType parent;
        private int nIndex;

        internal MultipleAdministrationTimingModifierEnumerator(SiteofAdministrationType par) {
            parent = par;
            nIndex = -1;
        }
        internal ANDORNOT Current {
            get {
                // Reads the timing modifier at the current index from the DOM on each access.
                return parent.GetMultipleAdministrationTimingModifierAt(nIndex);
            }
        }
        public void Reset() {
            nIndex = -1;
        }
        public bool MoveNext() {
            nIndex++;
            // The live timing modifier count bounds the walk, so an absent element yields no
            // items.
            return (nIndex < parent.MultipleAdministrationTimingModifierCount);
        }
        object System.Collections.IEnumerator.Current {
            get {
                return Current;
            }
        }
    }
    #endregion
}
#endregion
} // Types
