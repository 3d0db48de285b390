/*
 * Wraps one XML DOM node and gives typed access to its text value, four attributes with no
 * namespace (ID, language, styleCode, mediaType) and six kinds of child element in the
 * urn:hl7-org:v3 namespace (content, sub, sup, br, footnote, footnoteRef). Each accessor passes a
 * node kind, a namespace and a local name to helpers inherited from Node. The class keeps no data
 * fields of its own besides the collection views, so reads and writes go straight to the wrapped
 * DOM. Child elements are returned wrapped in their own types, and AdjustPrefix walks the same
 * attributes and elements, recursing into each child wrapper. Ten nested collection and enumerator
 * pairs let callers foreach over each attribute or element kind, and every constructor must link
 * them to this instance before they are used.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
    using System;
    using System.Xml;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    
    /// <summary>
    /// Derives from Node, which supplies domNode and the lookup, count, append, insert, replace and
    /// remove helpers used below. This class only fixes the kind, namespace and local name for each
    /// call, so a change to how children are stored belongs in Node, not here.
    /// </summary>
    internal class StrucDoc_Title : Node {
        /// <summary>
        /// Each of the four constructors passes its argument to the matching Node constructor and
        /// then calls SetCollectionParents. C# field initializers run before the base constructor,
        /// so the ten collection fields already exist when their Parent is set.
        /// </summary>
        internal StrucDoc_Title(System.Xml.XmlDocument doc) : 
                base(doc) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Wraps an existing XmlNode. This is the form this class uses to wrap its own children in
        /// AdjustPrefix and in the GetXAt and cursor methods.
        /// </summary>
        internal StrucDoc_Title(System.Xml.XmlNode node) : 
                base(node) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Builds a new wrapper from another Node wrapper. SetCollectionParents still has to run,
        /// because the collection fields belong to the new instance and start with no parent.
        /// </summary>
        internal StrucDoc_Title(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : 
                base(node) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Takes a document, a namespace URI, a prefix and a name; Node decides what to build from
        /// them. The collections are linked afterwards, as in the other constructors.
        /// </summary>
        internal StrucDoc_Title(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : 
                base(doc, namespaceURI, prefix, name) {
            this.SetCollectionParents();
        }
        
        /// <summary>
        /// Reads the wrapped node's value through Node.GetDomNodeValue and builds a new
        /// SchemaString on every call. It returns the same result as the Value getter.
        /// </summary>
        internal SchemaString GetValue() {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.domNode));
        }
        
        /// <summary>
        /// Only newValue.ToString() is stored, so any ISchemaType can be passed. A null reference
        /// throws NullReferenceException on that call before the DOM is touched.
        /// </summary>
        internal void SetValue(ISchemaType newValue) {
            GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(this.domNode, newValue.ToString());
        }
        
        /// <summary>
        /// Forwards to SetValue, so both entry points write exactly the same text.
        /// </summary>
        internal void Assign(ISchemaType newValue) {
            this.SetValue(newValue);
        }
        
        /// <summary>
        /// Property form of GetValue and SetValue. The setter converts through ToString just as
        /// SetValue does, so either path leaves the DOM in the same state.
        /// </summary>
        internal SchemaString Value {
            get {
                return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.domNode));
            }
            set {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.SetDomNodeValue(this.domNode, value.ToString());
            }
        }
        
        /// <summary>
        /// Handles the four attributes first, then the element children one name at a time in the
        /// order content, sub, sup, br, footnote, footnoteRef, so children are grouped by name
        /// rather than visited in document order. Attributes are passed false and elements true.
        /// Each element is then wrapped in its type and its own AdjustPrefix is called, which
        /// carries the walk down the whole subtree.
        /// </summary>
        internal override void AdjustPrefix() {
            // Cursor loop: GetDomFirstChild returns the first match and GetDomNextChild steps on
            // from the current one. A null return ends the loop, so an absent attribute takes no
            // iterations.
            for (System.Xml.XmlNode domChild = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID"); (domChild != null); domChild = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", domChild)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild, false);
            }
            // Same loop for the language attribute, with an empty namespace and false passed, like
            // every attribute here.
            for (System.Xml.XmlNode domChild1 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language"); (domChild1 != null); domChild1 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", domChild1)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild1, false);
            }
            for (System.Xml.XmlNode domChild2 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode"); (domChild2 != null); domChild2 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", domChild2)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild2, false);
            }
            for (System.Xml.XmlNode domChild3 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType"); (domChild3 != null); domChild3 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", domChild3)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild3, false);
            }
            // Element loops differ from the attribute loops in two ways: they match in
            // urn:hl7-org:v3 instead of the empty namespace, and each match is wrapped and
            // recursed into after its own prefix has been handled.
            for (System.Xml.XmlNode domChild4 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content"); (domChild4 != null); domChild4 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", domChild4)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild4, true);
                // A new wrapper is built for each child. Without this call the content element
                // itself would be adjusted but its attributes and descendants would be left
                // untouched.
                new StrucDoc_TitleContent(domChild4).AdjustPrefix();
            }
            for (System.Xml.XmlNode domChild5 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub"); (domChild5 != null); domChild5 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", domChild5)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild5, true);
                // sub children recurse through StrucDoc_Sub, the same type that Newsub and
                // GetsubAt return.
                new StrucDoc_Sub(domChild5).AdjustPrefix();
            }
            for (System.Xml.XmlNode domChild6 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup"); (domChild6 != null); domChild6 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", domChild6)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild6, true);
                new StrucDoc_Sup(domChild6).AdjustPrefix();
            }
            for (System.Xml.XmlNode domChild7 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br"); (domChild7 != null); domChild7 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", domChild7)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild7, true);
                new StrucDoc_Br(domChild7).AdjustPrefix();
            }
            // footnote children are wrapped as StrucDoc_TitleFootnote, the same type Newfootnote
            // and GetfootnoteAt produce, so the recursion follows the same type as the accessors.
            for (System.Xml.XmlNode domChild8 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote"); (domChild8 != null); domChild8 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", domChild8)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild8, true);
                new StrucDoc_TitleFootnote(domChild8).AdjustPrefix();
            }
            for (System.Xml.XmlNode domChild9 = this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); (domChild9 != null); domChild9 = this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", domChild9)) {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(domChild9, true);
                // footnoteRef is the last group visited, so its subtree is adjusted after every
                // other child kind of this node.
                new StrucDoc_FootnoteRef(domChild9).AdjustPrefix();
            }
        }
        
        /// <summary>
        /// Static bounds for each attribute or element: ID may occur zero or one time. These values
        /// are only reported; AddID and InsertIDAt do not consult them.
        /// </summary>
        internal static int GetIDMinCount() {
            return 0;
        }
        
        /// <summary>
        /// Property twin of GetIDMinCount that returns the same constant. Change both together if
        /// the bound changes.
        /// </summary>
        internal static int IDMinCount {
            get {
                return 0;
            }
        }
        
        internal static int GetIDMaxCount() {
            return 1;
        }
        
        internal static int IDMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counts ID attributes with an empty namespace on every call, so the result reflects the
        /// DOM at that moment. IDEnumerator.MoveNext relies on this fresh count each step.
        /// </summary>
        internal int GetIDCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID");
        }
        
        internal int IDCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID");
            }
        }
        
        /// <summary>
        /// True when at least one matching attribute exists. Check it before GetID or the ID
        /// property, which read index 0 without checking that it exists.
        /// </summary>
        internal bool HasID() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID");
        }
        
        /// <summary>
        /// Returns a new SchemaString that is not attached to the DOM. It becomes an attribute only
        /// when passed to AddID or InsertIDAt, and both skip any value whose IsNull() is true.
        /// </summary>
        internal SchemaString NewID() {
            return new SchemaString();
        }
        
        /// <summary>
        /// Finds the index-th ID attribute by kind, empty namespace and name, reads its value and
        /// wraps it. With IDMaxCount at 1, index 0 is the one position inside the bound.
        /// </summary>
        internal SchemaString GetIDAt(int index) {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index)));
        }
        
        /// <summary>
        /// Cursor API: start with GetStartingIDCursor, advance with GetAdvancedIDCursor and read
        /// with GetIDValueAtCursor. A null cursor means no further match, the same end condition
        /// the loops in AdjustPrefix use.
        /// </summary>
        internal System.Xml.XmlNode GetStartingIDCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID");
        }
        
        internal System.Xml.XmlNode GetAdvancedIDCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", curNode);
        }
        
        /// <summary>
        /// Passing the null that the starting or advancing call returns at the end throws
        /// XmlException "Out of range" instead of failing on curNode.Value. The value is read
        /// straight from the XmlNode, whereas GetIDAt goes through Node.GetDomNodeValue.
        /// </summary>
        internal SchemaString GetIDValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new SchemaString(curNode.Value);
        }
        
        /// <summary>
        /// Shorthand for GetIDAt(0); the ID property below does the same.
        /// </summary>
        internal SchemaString GetID() {
            return this.GetIDAt(0);
        }
        
        internal SchemaString ID {
            get {
                return this.GetIDAt(0);
            }
        }
        
        /// <summary>
        /// The index counts only ID attributes in the empty namespace, the same filter that the
        /// count, getters and cursors use.
        /// </summary>
        internal void RemoveIDAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index);
        }
        
        /// <summary>
        /// Removes the first match, which under the single-occurrence bound is the whole ID.
        /// </summary>
        internal void RemoveID() {
            RemoveIDAt(0);
        }
        
        /// <summary>
        /// Appends only when IsNull() is false, so a null-valued SchemaString is dropped without an
        /// error and callers can pass an optional value unchecked. A null reference throws on the
        /// IsNull call instead.
        /// </summary>
        internal void AddID(SchemaString newValue) {
            if ((newValue.IsNull() == false)) {
                this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", newValue.ToString());
            }
        }
        
        /// <summary>
        /// Same IsNull rule as AddID, with the position passed on to InsertDomChildAt.
        /// </summary>
        internal void InsertIDAt(SchemaString newValue, int index) {
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Unlike AddID and InsertIDAt, this does not test IsNull(); whatever newValue.ToString()
        /// returns is written at the index.
        /// </summary>
        internal void ReplaceIDAt(SchemaString newValue, int index) {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "ID", index, newValue.ToString());
        }
        
        /// <summary>
        /// language has the same bounds as ID: optional, at most once, and only reported here.
        /// </summary>
        internal static int GetlanguageMinCount() {
            return 0;
        }
        
        internal static int languageMinCount {
            get {
                return 0;
            }
        }
        
        internal static int GetlanguageMaxCount() {
            return 1;
        }
        
        internal static int languageMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of language attributes in the empty namespace. languageEnumerator.MoveNext
        /// reads it through the languageCount property on every step.
        /// </summary>
        internal int GetlanguageCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }
        
        internal int languageCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
            }
        }
        
        /// <summary>
        /// Check it before Getlanguage or the language property, since both read index 0 without
        /// checking that it exists.
        /// </summary>
        internal bool Haslanguage() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }
        
        internal SchemaString Newlanguage() {
            return new SchemaString();
        }
        
        /// <summary>
        /// Read by position among language attributes. Getlanguage and the language property both
        /// call this with index 0.
        /// </summary>
        internal SchemaString GetlanguageAt(int index) {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index)));
        }
        
        /// <summary>
        /// Starting cursor for language. Iterate by passing each result to
        /// GetAdvancedlanguageCursor until it returns null.
        /// </summary>
        internal System.Xml.XmlNode GetStartinglanguageCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language");
        }
        
        internal System.Xml.XmlNode GetAdvancedlanguageCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor, which is the value the cursor calls return once no
        /// language attribute is left.
        /// </summary>
        internal SchemaString GetlanguageValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new SchemaString(curNode.Value);
        }
        
        internal SchemaString Getlanguage() {
            return this.GetlanguageAt(0);
        }
        
        internal SchemaString language {
            get {
                return this.GetlanguageAt(0);
            }
        }
        
        internal void RemovelanguageAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index);
        }
        
        /// <summary>
        /// Removes index 0, the only position allowed by languageMaxCount.
        /// </summary>
        internal void Removelanguage() {
            RemovelanguageAt(0);
        }
        
        /// <summary>
        /// Skips values whose IsNull() is true, so adding a fresh Newlanguage() result that is
        /// still null leaves the DOM unchanged.
        /// </summary>
        internal void Addlanguage(SchemaString newValue) {
            if ((newValue.IsNull() == false)) {
                this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", newValue.ToString());
            }
        }
        
        /// <summary>
        /// Same null rule as Addlanguage, with the index passed through unchanged.
        /// </summary>
        internal void InsertlanguageAt(SchemaString newValue, int index) {
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// No IsNull test here, unlike Addlanguage and InsertlanguageAt.
        /// </summary>
        internal void ReplacelanguageAt(SchemaString newValue, int index) {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "language", index, newValue.ToString());
        }
        
        /// <summary>
        /// styleCode bounds: zero or one, reported only.
        /// </summary>
        internal static int GetstyleCodeMinCount() {
            return 0;
        }
        
        internal static int styleCodeMinCount {
            get {
                return 0;
            }
        }
        
        internal static int GetstyleCodeMaxCount() {
            return 1;
        }
        
        internal static int styleCodeMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Recounted on every call; styleCodeEnumerator uses this through the styleCodeCount
        /// property.
        /// </summary>
        internal int GetstyleCodeCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode");
        }
        
        internal int styleCodeCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode");
            }
        }
        
        /// <summary>
        /// Check it before GetstyleCode or the styleCode property, which read index 0 without
        /// checking that it exists.
        /// </summary>
        internal bool HasstyleCode() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode");
        }
        
        internal SchemaString NewstyleCode() {
            return new SchemaString();
        }
        
        /// <summary>
        /// Read by position among styleCode attributes in the empty namespace, wrapped in a new
        /// SchemaString.
        /// </summary>
        internal SchemaString GetstyleCodeAt(int index) {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index)));
        }
        
        internal System.Xml.XmlNode GetStartingstyleCodeCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode");
        }
        
        internal System.Xml.XmlNode GetAdvancedstyleCodeCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", curNode);
        }
        
        /// <summary>
        /// A null cursor throws XmlException rather than returning an empty value, so stop looping
        /// once the advancing call returns null.
        /// </summary>
        internal SchemaString GetstyleCodeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new SchemaString(curNode.Value);
        }
        
        internal SchemaString GetstyleCode() {
            return this.GetstyleCodeAt(0);
        }
        
        internal SchemaString styleCode {
            get {
                return this.GetstyleCodeAt(0);
            }
        }
        
        /// <summary>
        /// Removes the index-th styleCode attribute; RemovestyleCode calls this with 0.
        /// </summary>
        internal void RemovestyleCodeAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index);
        }
        
        internal void RemovestyleCode() {
            RemovestyleCodeAt(0);
        }
        
        /// <summary>
        /// Appends the string form only when IsNull() is false; otherwise the call does nothing.
        /// </summary>
        internal void AddstyleCode(SchemaString newValue) {
            if ((newValue.IsNull() == false)) {
                this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", newValue.ToString());
            }
        }
        
        /// <summary>
        /// Same null rule as AddstyleCode, inserting at the given index.
        /// </summary>
        internal void InsertstyleCodeAt(SchemaString newValue, int index) {
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// Writes newValue.ToString() with no IsNull check.
        /// </summary>
        internal void ReplacestyleCodeAt(SchemaString newValue, int index) {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }
        
        /// <summary>
        /// mediaType bounds: zero or one, reported only.
        /// </summary>
        internal static int GetmediaTypeMinCount() {
            return 0;
        }
        
        internal static int mediaTypeMinCount {
            get {
                return 0;
            }
        }
        
        internal static int GetmediaTypeMaxCount() {
            return 1;
        }
        
        internal static int mediaTypeMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of mediaType attributes, read again on each mediaTypeEnumerator step.
        /// </summary>
        internal int GetmediaTypeCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }
        
        internal int mediaTypeCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
            }
        }
        
        /// <summary>
        /// Check it before GetmediaType or the mediaType property, which read index 0 without
        /// checking that it exists.
        /// </summary>
        internal bool HasmediaType() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }
        
        internal SchemaString NewmediaType() {
            return new SchemaString();
        }
        
        /// <summary>
        /// Read by position among mediaType attributes; GetmediaType and the mediaType property use
        /// index 0.
        /// </summary>
        internal SchemaString GetmediaTypeAt(int index) {
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index)));
        }
        
        internal System.Xml.XmlNode GetStartingmediaTypeCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType");
        }
        
        internal System.Xml.XmlNode GetAdvancedmediaTypeCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor; otherwise reads curNode.Value directly.
        /// </summary>
        internal SchemaString GetmediaTypeValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new SchemaString(curNode.Value);
        }
        
        internal SchemaString GetmediaType() {
            return this.GetmediaTypeAt(0);
        }
        
        internal SchemaString mediaType {
            get {
                return this.GetmediaTypeAt(0);
            }
        }
        
        internal void RemovemediaTypeAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index);
        }
        
        /// <summary>
        /// Removes index 0 through RemovemediaTypeAt.
        /// </summary>
        internal void RemovemediaType() {
            RemovemediaTypeAt(0);
        }
        
        /// <summary>
        /// Skips null-valued SchemaStrings; any other value is appended as its string form.
        /// </summary>
        internal void AddmediaType(SchemaString newValue) {
            if ((newValue.IsNull() == false)) {
                this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", newValue.ToString());
            }
        }
        
        /// <summary>
        /// Same null rule as AddmediaType, inserting at the given index.
        /// </summary>
        internal void InsertmediaTypeAt(SchemaString newValue, int index) {
            if ((newValue.IsNull() == false)) {
                this.InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
            }
        }
        
        /// <summary>
        /// No IsNull test, unlike the add and insert paths.
        /// </summary>
        internal void ReplacemediaTypeAt(SchemaString newValue, int index) {
            this.ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "mediaType", index, newValue.ToString());
        }
        
        /// <summary>
        /// The element bounds differ from the attribute bounds: minimum 1 and maximum 1. They are
        /// constants only, and Addcontent appends without reading contentCount.
        /// </summary>
        internal static int GetcontentMinCount() {
            return 1;
        }
        
        internal static int contentMinCount {
            get {
                return 1;
            }
        }
        
        internal static int GetcontentMaxCount() {
            return 1;
        }
        
        internal static int contentMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counts content elements in urn:hl7-org:v3 on every call; elements of the same name in
        /// another namespace are not counted.
        /// </summary>
        internal int GetcontentCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content");
        }
        
        internal int contentCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content");
            }
        }
        
        /// <summary>
        /// Check it before Getcontent or the content property, since both read index 0 without
        /// checking that it exists.
        /// </summary>
        internal bool Hascontent() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content");
        }
        
        /// <summary>
        /// Creates a detached content element in urn:hl7-org:v3 through the owner document and
        /// wraps it. XmlDocument.CreateElement with an unqualified name gives it no prefix. It
        /// joins the tree only when passed to Addcontent, InsertcontentAt or ReplacecontentAt.
        /// </summary>
        internal StrucDoc_TitleContent Newcontent() {
            return new StrucDoc_TitleContent(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("content", "urn:hl7-org:v3"))));
        }
        
        /// <summary>
        /// Wraps the index-th content child in a new StrucDoc_TitleContent on every call, so two
        /// calls return two distinct wrapper objects.
        /// </summary>
        internal StrucDoc_TitleContent GetcontentAt(int index) {
            return new StrucDoc_TitleContent(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", index));
        }
        
        internal System.Xml.XmlNode GetStartingcontentCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content");
        }
        
        /// <summary>
        /// Steps from curNode to the next content element in urn:hl7-org:v3 and returns null once
        /// none is left.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedcontentCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps the cursor node as given.
        /// </summary>
        internal StrucDoc_TitleContent GetcontentValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new StrucDoc_TitleContent(curNode);
        }
        
        internal StrucDoc_TitleContent Getcontent() {
            return this.GetcontentAt(0);
        }
        
        internal StrucDoc_TitleContent content {
            get {
                return this.GetcontentAt(0);
            }
        }
        
        internal void RemovecontentAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "content", index);
        }
        
        internal void Removecontent() {
            RemovecontentAt(0);
        }
        
        /// <summary>
        /// Element adds take a wrapper instead of a string and have no IsNull guard.
        /// AppendDomElement receives the namespace, the local name and the wrapper.
        /// </summary>
        internal void Addcontent(StrucDoc_TitleContent newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "content", newValue);
        }
        
        /// <summary>
        /// Inserts the wrapper at the given index among content elements through
        /// InsertDomElementAt.
        /// </summary>
        internal void InsertcontentAt(StrucDoc_TitleContent newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "content", index, newValue);
        }
        
        /// <summary>
        /// Replaces the content element at the given index through ReplaceDomElementAt.
        /// </summary>
        internal void ReplacecontentAt(StrucDoc_TitleContent newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "content", index, newValue);
        }
        
        /// <summary>
        /// sub bounds: minimum 1, maximum 1, reported only.
        /// </summary>
        internal static int GetsubMinCount() {
            return 1;
        }
        
        internal static int subMinCount {
            get {
                return 1;
            }
        }
        
        internal static int GetsubMaxCount() {
            return 1;
        }
        
        internal static int subMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of sub elements in urn:hl7-org:v3; subEnumerator reads it through subCount.
        /// </summary>
        internal int GetsubCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub");
        }
        
        internal int subCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub");
            }
        }
        
        internal bool Hassub() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub");
        }
        
        /// <summary>
        /// Builds a detached sub element with no prefix in urn:hl7-org:v3; pass it to Addsub,
        /// InsertsubAt or ReplacesubAt to place it.
        /// </summary>
        internal StrucDoc_Sub Newsub() {
            return new StrucDoc_Sub(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3"))));
        }
        
        /// <summary>
        /// A new StrucDoc_Sub wrapper is built on every call.
        /// </summary>
        internal StrucDoc_Sub GetsubAt(int index) {
            return new StrucDoc_Sub(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", index));
        }
        
        internal System.Xml.XmlNode GetStartingsubCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub");
        }
        
        internal System.Xml.XmlNode GetAdvancedsubCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor, which is what the cursor calls return once the sub
        /// elements run out.
        /// </summary>
        internal StrucDoc_Sub GetsubValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new StrucDoc_Sub(curNode);
        }
        
        internal StrucDoc_Sub Getsub() {
            return this.GetsubAt(0);
        }
        
        internal StrucDoc_Sub sub {
            get {
                return this.GetsubAt(0);
            }
        }
        
        internal void RemovesubAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sub", index);
        }
        
        internal void Removesub() {
            RemovesubAt(0);
        }
        
        /// <summary>
        /// Appends the wrapper through AppendDomElement with no null guard.
        /// </summary>
        internal void Addsub(StrucDoc_Sub newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "sub", newValue);
        }
        
        internal void InsertsubAt(StrucDoc_Sub newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
        }
        
        internal void ReplacesubAt(StrucDoc_Sub newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
        }
        
        /// <summary>
        /// sup bounds: minimum 1, maximum 1, reported only.
        /// </summary>
        internal static int GetsupMinCount() {
            return 1;
        }
        
        internal static int supMinCount {
            get {
                return 1;
            }
        }
        
        internal static int GetsupMaxCount() {
            return 1;
        }
        
        internal static int supMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of sup elements; supEnumerator reads it on every step.
        /// </summary>
        internal int GetsupCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup");
        }
        
        internal int supCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup");
            }
        }
        
        internal bool Hassup() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup");
        }
        
        /// <summary>
        /// Builds a detached sup element in urn:hl7-org:v3; it stays outside the tree until added,
        /// inserted or used as a replacement.
        /// </summary>
        internal StrucDoc_Sup Newsup() {
            return new StrucDoc_Sup(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3"))));
        }
        
        /// <summary>
        /// A new StrucDoc_Sup wrapper is built on every call.
        /// </summary>
        internal StrucDoc_Sup GetsupAt(int index) {
            return new StrucDoc_Sup(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", index));
        }
        
        internal System.Xml.XmlNode GetStartingsupCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup");
        }
        
        internal System.Xml.XmlNode GetAdvancedsupCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps curNode.
        /// </summary>
        internal StrucDoc_Sup GetsupValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new StrucDoc_Sup(curNode);
        }
        
        internal StrucDoc_Sup Getsup() {
            return this.GetsupAt(0);
        }
        
        internal StrucDoc_Sup sup {
            get {
                return this.GetsupAt(0);
            }
        }
        
        internal void RemovesupAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "sup", index);
        }
        
        internal void Removesup() {
            RemovesupAt(0);
        }
        
        /// <summary>
        /// Appends the wrapper as a sup element in urn:hl7-org:v3.
        /// </summary>
        internal void Addsup(StrucDoc_Sup newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "sup", newValue);
        }
        
        internal void InsertsupAt(StrucDoc_Sup newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
        }
        
        internal void ReplacesupAt(StrucDoc_Sup newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
        }
        
        /// <summary>
        /// br bounds: minimum 1, maximum 1, reported only.
        /// </summary>
        internal static int GetbrMinCount() {
            return 1;
        }
        
        internal static int brMinCount {
            get {
                return 1;
            }
        }
        
        internal static int GetbrMaxCount() {
            return 1;
        }
        
        internal static int brMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of br elements; brEnumerator reads it through brCount.
        /// </summary>
        internal int GetbrCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br");
        }
        
        internal int brCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br");
            }
        }
        
        internal bool Hasbr() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br");
        }
        
        /// <summary>
        /// Builds a detached br element in urn:hl7-org:v3; Addbr, InsertbrAt or ReplacebrAt place
        /// it.
        /// </summary>
        internal StrucDoc_Br Newbr() {
            return new StrucDoc_Br(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("br", "urn:hl7-org:v3"))));
        }
        
        /// <summary>
        /// A new StrucDoc_Br wrapper is built on every call.
        /// </summary>
        internal StrucDoc_Br GetbrAt(int index) {
            return new StrucDoc_Br(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", index));
        }
        
        internal System.Xml.XmlNode GetStartingbrCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br");
        }
        
        internal System.Xml.XmlNode GetAdvancedbrCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps curNode.
        /// </summary>
        internal StrucDoc_Br GetbrValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new StrucDoc_Br(curNode);
        }
        
        internal StrucDoc_Br Getbr() {
            return this.GetbrAt(0);
        }
        
        internal StrucDoc_Br br {
            get {
                return this.GetbrAt(0);
            }
        }
        
        internal void RemovebrAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "br", index);
        }
        
        internal void Removebr() {
            RemovebrAt(0);
        }
        
        /// <summary>
        /// Appends the wrapper as a br element in urn:hl7-org:v3.
        /// </summary>
        internal void Addbr(StrucDoc_Br newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "br", newValue);
        }
        
        internal void InsertbrAt(StrucDoc_Br newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "br", index, newValue);
        }
        
        internal void ReplacebrAt(StrucDoc_Br newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "br", index, newValue);
        }
        
        /// <summary>
        /// footnote bounds: minimum 1, maximum 1, reported only.
        /// </summary>
        internal static int GetfootnoteMinCount() {
            return 1;
        }
        
        internal static int footnoteMinCount {
            get {
                return 1;
            }
        }
        
        internal static int GetfootnoteMaxCount() {
            return 1;
        }
        
        internal static int footnoteMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of footnote elements; footnoteEnumerator reads it on every step.
        /// </summary>
        internal int GetfootnoteCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote");
        }
        
        internal int footnoteCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote");
            }
        }
        
        internal bool Hasfootnote() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote");
        }
        
        /// <summary>
        /// Builds a detached footnote element wrapped as StrucDoc_TitleFootnote, the same type the
        /// getters and AdjustPrefix use.
        /// </summary>
        internal StrucDoc_TitleFootnote Newfootnote() {
            return new StrucDoc_TitleFootnote(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3"))));
        }
        
        /// <summary>
        /// A new StrucDoc_TitleFootnote wrapper is built on every call.
        /// </summary>
        internal StrucDoc_TitleFootnote GetfootnoteAt(int index) {
            return new StrucDoc_TitleFootnote(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", index));
        }
        
        internal System.Xml.XmlNode GetStartingfootnoteCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote");
        }
        
        internal System.Xml.XmlNode GetAdvancedfootnoteCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps curNode.
        /// </summary>
        internal StrucDoc_TitleFootnote GetfootnoteValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new StrucDoc_TitleFootnote(curNode);
        }
        
        internal StrucDoc_TitleFootnote Getfootnote() {
            return this.GetfootnoteAt(0);
        }
        
        internal StrucDoc_TitleFootnote footnote {
            get {
                return this.GetfootnoteAt(0);
            }
        }
        
        internal void RemovefootnoteAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnote", index);
        }
        
        internal void Removefootnote() {
            RemovefootnoteAt(0);
        }
        
        /// <summary>
        /// Appends the wrapper as a footnote element in urn:hl7-org:v3.
        /// </summary>
        internal void Addfootnote(StrucDoc_TitleFootnote newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "footnote", newValue);
        }
        
        internal void InsertfootnoteAt(StrucDoc_TitleFootnote newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
        }
        
        internal void ReplacefootnoteAt(StrucDoc_TitleFootnote newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
        }
        
        /// <summary>
        /// footnoteRef bounds: minimum 1, maximum 1, reported only.
        /// </summary>
        internal static int GetfootnoteRefMinCount() {
            return 1;
        }
        
        internal static int footnoteRefMinCount {
            get {
                return 1;
            }
        }
        
        internal static int GetfootnoteRefMaxCount() {
            return 1;
        }
        
        internal static int footnoteRefMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Live count of footnoteRef elements; the name match is exact, so footnote elements are
        /// not counted here.
        /// </summary>
        internal int GetfootnoteRefCount() {
            return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }
        
        internal int footnoteRefCount {
            get {
                return this.DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
            }
        }
        
        internal bool HasfootnoteRef() {
            return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }
        
        /// <summary>
        /// Builds a detached footnoteRef element in urn:hl7-org:v3 and wraps it as
        /// StrucDoc_FootnoteRef.
        /// </summary>
        internal StrucDoc_FootnoteRef NewfootnoteRef() {
            return new StrucDoc_FootnoteRef(((System.Xml.XmlNode)(this.domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3"))));
        }
        
        /// <summary>
        /// A new StrucDoc_FootnoteRef wrapper is built on every call.
        /// </summary>
        internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index) {
            return new StrucDoc_FootnoteRef(this.GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index));
        }
        
        internal System.Xml.XmlNode GetStartingfootnoteRefCursor() {
            return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }
        
        internal System.Xml.XmlNode GetAdvancedfootnoteRefCursor(System.Xml.XmlNode curNode) {
            return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor; otherwise wraps curNode.
        /// </summary>
        internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(System.Xml.XmlNode curNode) {
            if ((curNode == null)) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new StrucDoc_FootnoteRef(curNode);
        }
        
        internal StrucDoc_FootnoteRef GetfootnoteRef() {
            return this.GetfootnoteRefAt(0);
        }
        
        internal StrucDoc_FootnoteRef footnoteRef {
            get {
                return this.GetfootnoteRefAt(0);
            }
        }
        
        internal void RemovefootnoteRefAt(int index) {
            this.RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index);
        }
        
        internal void RemovefootnoteRef() {
            RemovefootnoteRefAt(0);
        }
        
        /// <summary>
        /// Appends the wrapper as a footnoteRef element in urn:hl7-org:v3.
        /// </summary>
        internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue) {
            this.AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue);
        }
        
        internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index) {
            this.InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
        }
        
        /// <summary>
        /// Replaces the footnoteRef at the given index, with no IsNull guard, like the other
        /// element replace methods.
        /// </summary>
        internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue, int index) {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
        }
        
        /// <summary>
        /// View over the ID attributes. It holds no items and reads through its parent on demand.
        /// Its parent stays null until SetCollectionParents runs, and enumerating before that
        /// throws NullReferenceException in MoveNext.
        /// </summary>
        internal StrucDoc_Title.IDCollection MyIDs = new StrucDoc_Title.IDCollection();
        
        /// <summary>
        /// Same pattern for language, yielding SchemaString values.
        /// </summary>
        internal StrucDoc_Title.languageCollection Mylanguages = new StrucDoc_Title.languageCollection();
        
        internal StrucDoc_Title.styleCodeCollection MystyleCodes = new StrucDoc_Title.styleCodeCollection();
        
        internal StrucDoc_Title.mediaTypeCollection MymediaTypes = new StrucDoc_Title.mediaTypeCollection();
        
        /// <summary>
        /// Element views follow the same pattern; each Current returns a new wrapper such as
        /// StrucDoc_TitleContent.
        /// </summary>
        internal StrucDoc_Title.contentCollection Mycontents = new StrucDoc_Title.contentCollection();
        
        internal StrucDoc_Title.subCollection Mysubs = new StrucDoc_Title.subCollection();
        
        internal StrucDoc_Title.supCollection Mysups = new StrucDoc_Title.supCollection();
        
        internal StrucDoc_Title.brCollection Mybrs = new StrucDoc_Title.brCollection();
        
        internal StrucDoc_Title.footnoteCollection Myfootnotes = new StrucDoc_Title.footnoteCollection();
        
        internal StrucDoc_Title.footnoteRefCollection MyfootnoteRefs = new StrucDoc_Title.footnoteRefCollection();
        
        /// <summary>
        /// Appends a text child: Text kind, empty namespace and empty name, with the string as its
        /// value. There is no IsNull check, unlike AddID.
        /// </summary>
        internal void AddTextNode(SchemaString newValue) {
            this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Text, "", "", newValue.ToString());
        }
        
        /// <summary>
        /// Only this method fills the name slot: under XML, name.ToString() is the processing
        /// instruction's target and newValue.ToString() its data.
        /// </summary>
        internal void AddProcessingInstruction(SchemaString name, SchemaString newValue) {
            this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
        }
        
        /// <summary>
        /// Appends a CDATA section holding the string form of newValue, with empty namespace and
        /// name.
        /// </summary>
        internal void AddCDataNode(SchemaString newValue) {
            this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.CData, "", "", newValue.ToString());
        }
        
        /// <summary>
        /// Appends a comment child holding the string form of newValue.
        /// </summary>
        internal void AddComment(SchemaString newValue) {
            this.AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Comment, "", "", newValue.ToString());
        }
        
        /// <summary>
        /// Points each of the ten collections at this instance. Every constructor calls it last,
        /// and a new constructor must do the same or all ten views keep a null parent.
        /// </summary>
        private void SetCollectionParents() {
            this.MyIDs.Parent = this;
            this.Mylanguages.Parent = this;
            this.MystyleCodes.Parent = this;
            this.MymediaTypes.Parent = this;
            this.Mycontents.Parent = this;
            this.Mysubs.Parent = this;
            this.Mysups.Parent = this;
            this.Mybrs.Parent = this;
            this.Myfootnotes.Parent = this;
            this.MyfootnoteRefs.Parent = this;
        }
        
        /// <summary>
        /// Holds only the parent reference and creates a new IDEnumerator on every GetEnumerator
        /// call, so several loops can run at once, each with its own index.
        /// </summary>
        internal class IDCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            /// <summary>
            /// Write-only; set by SetCollectionParents.
            /// </summary>
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            /// <summary>
            /// The typed GetEnumerator lets foreach over MyIDs yield SchemaString directly. The
            /// explicit interface version below serves non-generic IEnumerable callers and returns
            /// the same enumerator.
            /// </summary>
            internal IDEnumerator GetEnumerator() {
                return new IDEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        /// <summary>
        /// Walks by index rather than by DOM cursor: each step recounts and fetches by position
        /// through the parent.
        /// </summary>
        internal class IDEnumerator : System.Collections.IEnumerator {
            
            /// <summary>
            /// -1 means before the first item; the first MoveNext brings it to 0.
            /// </summary>
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal IDEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Returns to the before-first position, so the next MoveNext starts again at index 0.
            /// </summary>
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Example: with one ID attribute, the first call sets nIndex to 0 and returns 0 &lt;
            /// 1, which is true; the second sets it to 1 and returns false. With none, the first
            /// call returns 0 &lt; 0, which is false. Because the count is read on every call,
            /// adding or removing IDs during a loop shifts the positions that are read.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.IDCount);
            }
            
            /// <summary>
            /// Fetched anew through GetIDAt on every read; nothing is cached between MoveNext and
            /// Current.
            /// </summary>
            internal SchemaString Current {
                get {
                    return this.parent.GetIDAt(this.nIndex);
                }
            }
            
            /// <summary>
            /// Returns the typed Current as object for non-generic callers.
            /// </summary>
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// language view; the typed enumerator yields SchemaString.
        /// </summary>
        internal class languageCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal languageEnumerator GetEnumerator() {
                return new languageEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        /// <summary>
        /// Index-based enumerator over language attributes; it starts at -1.
        /// </summary>
        internal class languageEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal languageEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Recounts language attributes on every step; with none, the first call returns false.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.languageCount);
            }
            
            /// <summary>
            /// Reads GetlanguageAt at the current index each time.
            /// </summary>
            internal SchemaString Current {
                get {
                    return this.parent.GetlanguageAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// styleCode view; Parent is set by SetCollectionParents.
        /// </summary>
        internal class styleCodeCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal styleCodeEnumerator GetEnumerator() {
                return new styleCodeEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        internal class styleCodeEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal styleCodeEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Recounts styleCode attributes on every step through styleCodeCount.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.styleCodeCount);
            }
            
            /// <summary>
            /// Reads GetstyleCodeAt at the current index each time.
            /// </summary>
            internal SchemaString Current {
                get {
                    return this.parent.GetstyleCodeAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// mediaType view; it holds only the parent reference.
        /// </summary>
        internal class mediaTypeCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal mediaTypeEnumerator GetEnumerator() {
                return new mediaTypeEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        internal class mediaTypeEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal mediaTypeEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            /// <summary>
            /// Recounts mediaType attributes on every step.
            /// </summary>
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                return (this.nIndex < this.parent.mediaTypeCount);
            }
            
            /// <summary>
            /// Reads GetmediaTypeAt at the current index each time.
            /// </summary>
            internal SchemaString Current {
                get {
                    return this.parent.GetmediaTypeAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// content view; the typed enumerator yields StrucDoc_TitleContent wrappers.
        /// </summary>
        internal class contentCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal contentEnumerator GetEnumerator() {
                return new contentEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        internal class contentEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal contentEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Recounts content elements on every step; with one element, the loop body runs
                // once.
                return (this.nIndex < this.parent.contentCount);
            }
            
            /// <summary>
            /// Builds a new StrucDoc_TitleContent through GetcontentAt on every read.
            /// </summary>
            internal StrucDoc_TitleContent Current {
                get {
                    return this.parent.GetcontentAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// sub view; the typed enumerator yields StrucDoc_Sub wrappers.
        /// </summary>
        internal class subCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal subEnumerator GetEnumerator() {
                return new subEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        internal class subEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal subEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Recounts sub elements on every step through subCount.
                return (this.nIndex < this.parent.subCount);
            }
            
            /// <summary>
            /// Builds a new StrucDoc_Sub through GetsubAt on every read.
            /// </summary>
            internal StrucDoc_Sub Current {
                get {
                    return this.parent.GetsubAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// sup view; the typed enumerator yields StrucDoc_Sup wrappers.
        /// </summary>
        internal class supCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal supEnumerator GetEnumerator() {
                return new supEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        internal class supEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal supEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Recounts sup elements on every step through supCount.
                return (this.nIndex < this.parent.supCount);
            }
            
            /// <summary>
            /// Builds a new StrucDoc_Sup through GetsupAt on every read.
            /// </summary>
            internal StrucDoc_Sup Current {
                get {
                    return this.parent.GetsupAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// br view; the typed enumerator yields StrucDoc_Br wrappers.
        /// </summary>
        internal class brCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal brEnumerator GetEnumerator() {
                return new brEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        internal class brEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal brEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Recounts br elements on every step through brCount.
                return (this.nIndex < this.parent.brCount);
            }
            
            /// <summary>
            /// Builds a new StrucDoc_Br through GetbrAt on every read.
            /// </summary>
            internal StrucDoc_Br Current {
                get {
                    return this.parent.GetbrAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// footnote view; the typed enumerator yields StrucDoc_TitleFootnote wrappers.
        /// </summary>
        internal class footnoteCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal footnoteEnumerator GetEnumerator() {
                return new footnoteEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        internal class footnoteEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal footnoteEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Recounts footnote elements on every step through footnoteCount.
                return (this.nIndex < this.parent.footnoteCount);
            }
            
            /// <summary>
            /// Builds a new StrucDoc_TitleFootnote through GetfootnoteAt on every read.
            /// </summary>
            internal StrucDoc_TitleFootnote Current {
                get {
                    return this.parent.GetfootnoteAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
        
        /// <summary>
        /// footnoteRef view; the typed enumerator yields StrucDoc_FootnoteRef wrappers.
        /// </summary>
        internal class footnoteRefCollection : System.Collections.IEnumerable {
            
            private StrucDoc_Title parent;
            
            internal StrucDoc_Title Parent {
                set {
                    this.parent = value;
                }
            }
            
            internal footnoteRefEnumerator GetEnumerator() {
                return new footnoteRefEnumerator(this.parent);
            }
            
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return this.GetEnumerator();
            }
        }
        
        internal class footnoteRefEnumerator : System.Collections.IEnumerator {
            
            private int nIndex;
            
            private StrucDoc_Title parent;
            
            internal footnoteRefEnumerator(StrucDoc_Title par) {
                this.parent = par;
                this.nIndex = -1;
            }
            
            public void Reset() {
                this.nIndex = -1;
            }
            
            public bool MoveNext() {
                this.nIndex = (this.nIndex + 1);
                // Recounts footnoteRef elements on every step; with none present, the first call
                // returns 0 < 0, which is false.
                return (this.nIndex < this.parent.footnoteRefCount);
            }
            
            /// <summary>
            /// Builds a new StrucDoc_FootnoteRef through GetfootnoteRefAt on every read.
            /// </summary>
            internal StrucDoc_FootnoteRef Current {
                get {
                    return this.parent.GetfootnoteRefAt(this.nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return this.Current;
                }
            }
        }
    }
}
