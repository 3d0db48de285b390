/*
 * Wraps one XML element of a message and gives typed access to its three unprefixed attributes,
 * version, release and HighestVersionSupported, and to its Header and Body child elements in the
 * messaging namespace used throughout this file. Every accessor finds nodes by node kind,
 * namespace and local name and hands the work to the Node base helpers such as DomChildCount,
 * GetDomChildAt and AppendDomChild, so the DOM is the only store and this class caches nothing.
 * Attribute getters return value objects built from the attribute text, while element getters wrap
 * the child element node in HeaderType or BodyType. Each constructor ends by pointing the five
 * collection objects back at this instance, which their enumerators need before use. AdjustPrefix
 * walks the same attributes and children and recurses into Header and Body.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    // Node class to represent 'MessageType'.
    internal class MessageType:Node {
        
        // Construct a node in a new DOM
        internal MessageType(XmlDocument doc):base(doc) {
            // Every constructor ends here so the five collection fields know their owner; a
            // collection whose parent was never set would hand its enumerators a null MessageType,
            // and the first MoveNext would fail when it reads the count.
            SetCollectionParents();
        }
        
        // Construct a node to represent an existing DOM node
        internal MessageType(XmlNode node):base(node) {
            SetCollectionParents();
        }
        
        // Construct a node to represent an existing node
        internal MessageType(Node node):base(node) {
            SetCollectionParents();
        }
        
        // Construct a node in a new DOM
        internal MessageType(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }
        
        // Recursively adjust namespace prefixes
        internal override void AdjustPrefix() {
            // Attributes come first and are passed false, then Header and Body elements are passed
            // true; each loop asks for the next match after the current node until it gets null,
            // so it visits every matching node, not just the first.
            XmlNode curAttr;
            for (curAttr = GetDomFirstChild(NodeType.Attribute, "", "version"); curAttr != null; curAttr = GetDomNextChild(NodeType.Attribute, "", "version", curAttr)) {
                InternalAdjustPrefix(curAttr, false);
            }
            for (curAttr = GetDomFirstChild(NodeType.Attribute, "", "release"); curAttr != null; curAttr = GetDomNextChild(NodeType.Attribute, "", "release", curAttr)) {
                InternalAdjustPrefix(curAttr, false);
            }
            for (curAttr = GetDomFirstChild(NodeType.Attribute, "", "HighestVersionSupported"); curAttr != null; curAttr = GetDomNextChild(NodeType.Attribute, "", "HighestVersionSupported", curAttr)) {
                InternalAdjustPrefix(curAttr, false);
            }
            XmlNode curElement;
            for (curElement = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Header"); curElement != null; curElement = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Header", curElement)) {
                InternalAdjustPrefix(curElement, true);
                // A throwaway HeaderType over the same DOM element lets the Header's own
                // AdjustPrefix walk that subtree; the wrapper is dropped once the call returns.
                HeaderType tempHeaderType = new HeaderType(curElement);
                tempHeaderType.AdjustPrefix();
            }
            for (curElement = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Body"); curElement != null; curElement = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Body", curElement)) {
                InternalAdjustPrefix(curElement, true);
                // Body children get the same treatment, only after every Header child has been
                // processed.
                BodyType tempBodyType = new BodyType(curElement);
                tempBodyType.AdjustPrefix();
            }
        }
        
        // Force the xsi:type attribute to be set
        internal void SetXsiType() {
            // The cast throws InvalidCastException if this wrapper sits on a non-element node such
            // as an attribute or the document itself.
            XmlElement domElement = (XmlElement)domNode;
            // Sets the type attribute in the XML Schema instance namespace to the literal
            // MessageType, overwriting the value if that attribute already exists.
            domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "MessageType");
        }
        
        // Set the parent node of the collection references
        private void SetCollectionParents() {
            // All five collections share this one instance as parent; a new collection field of
            // this kind must be added here too, or its enumerator starts with no parent.
            Myversions.Parent = this;
            Myreleases.Parent = this;
            MyHighestVersionSupporteds.Parent = this;
            MyHeaders.Parent = this;
            MyBodys.Parent = this;
        }

        #region version access methods
        /// <summary>
        /// Holds no items of its own: each GetEnumerator call builds a new enumerator that reads
        /// the parent's DOM, so two loops over Myversions run independently. The field is created
        /// by an initializer, which runs before any constructor body, so SetCollectionParents
        /// always finds it.
        /// </summary>
        internal class versionCollection: System.Collections.IEnumerable {
            internal MessageType Parent
            {
                set {
                    parent = value;
                }
            }
            
            private MessageType parent;
            /// <summary>
            /// Explicit non-generic implementation so foreach and other IEnumerable callers work,
            /// forwarding to the typed GetEnumerator below.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            
            internal versionEnumerator GetEnumerator() {
                return new versionEnumerator(parent);
            }
        }
        
        // Declare the version collection
        internal versionCollection Myversions = new versionCollection();
        
        // Type-safe enumerator for version
        internal class versionEnumerator: System.Collections.IEnumerator {
            /// <summary>
            /// Starts at -1 so the first MoveNext lands on index 0, as IEnumerator requires; Reset
            /// returns to this same state.
            /// </summary>
            internal versionEnumerator(MessageType par) {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                nIndex++;
                // The count is read from the DOM on every step, not captured once, so adding or
                // removing a version attribute during enumeration changes where the loop stops.
                // With one attribute present, MoveNext gives index 0 and true, then index 1 and
                // false.
                return (nIndex < parent.versionCount);
            }
            
            // versionEnumerator typesafe Current
            internal versionType Current {
                get {
                    // Builds a new versionType each time it is read, from the attribute at the
                    // current index.
                    return parent.GetversionAt(nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            
            private readonly MessageType parent;
            private int nIndex;
        }
        
        
        
        // Min and Max count tests for version
        internal static int versionMinCount {
            get {
                return 1;
            }
        }
        
        internal static int versionMaxCount {
            get {
                return 1;
            }
        }
        
        internal int versionCount {
            get {
                // Counts attributes named version in no namespace; an XML element can carry at
                // most one attribute with a given name, so the result is 0 or 1.
                return DomChildCount(NodeType.Attribute, "", "version");
            }
        }
        
        /// <summary>
        /// Same as Getversion and GetversionAt(0); what happens when the attribute is absent is
        /// decided by GetDomChildAt and GetDomNodeValue.
        /// </summary>
        internal versionType version {
            get {
                return GetversionAt(0);
            }
        }

        // Get minimum count of version
        internal static int GetversionMinCount() {
            return 1;
        }
        
        // Get maximum count of version
        internal static int GetversionMaxCount() {
            return 1;
        }
        
        // Get count of version
        internal int GetversionCount() {
            return DomChildCount(NodeType.Attribute, "", "version");
        }
        
        // Does the version exist?
        internal bool Hasversion() {
            return HasDomChild(NodeType.Attribute, "", "version");
        }
        
        // Default create of version
        internal versionType Newversion() {
            // Returns a detached empty value that is not in the DOM; it reaches the document only
            // when passed to Addversion, InsertversionAt or ReplaceversionAt.
            return new versionType();
        }
        
        // Get version
        internal versionType GetversionAt(int index) {
            // Reads the attribute's text and builds a versionType from that string, so changing
            // the returned object leaves the attribute as it was; write it back with
            // ReplaceversionAt.
            return new versionType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "version", index)));
        }
        
        // Value accessor definition for version
        internal XmlNode GetStartingversionCursor() {
            // Cursor methods give node-by-node iteration without indexes: start with
            // GetStartingversionCursor, call GetAdvancedversionCursor with the last node until it
            // yields null, and read each node with GetversionValueAtCursor.
            return GetDomFirstChild(NodeType.Attribute, "", "version");
        }
        
        internal XmlNode GetAdvancedversionCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "version", curNode);
        }
        
        internal versionType GetversionValueAtCursor(XmlNode curNode) {
            // A null cursor means iteration ran past the last attribute, and it is reported as an
            // XmlException rather than returned as a null value.
            if (curNode == null)
                throw new XmlException("Out of range");
            // Reads the node's Value directly instead of going through GetDomNodeValue as
            // GetversionAt does.
            return new versionType(curNode.Value);
        }


        // Get version
        internal versionType Getversion() {
            return GetversionAt(0);
        }

        // Delete version
        internal void RemoveversionAt(int index) {
            // The index counts only version attributes, so 0 is the single one that can exist.
            RemoveDomChildAt(NodeType.Attribute, "", "version", index);
        }
        
        // Default Delete of version
        internal void Removeversion() {
            RemoveversionAt(0);
        }
        
        // Add version
        internal XmlNode Addversion(versionType newValue) {
            // A value whose IsNull is true is skipped and null returned, so nothing is added;
            // otherwise the value's ToString text becomes the attribute.
            if (!newValue.IsNull()) {
                return (AppendDomChild(NodeType.Attribute, "", "version", newValue.ToString()));
            }
            return null;
        }
        
        // Insert version
        internal void InsertversionAt(versionType newValue, int index) {
            // Skips null values the same way as Addversion but returns nothing, so the caller
            // cannot tell whether an attribute was written.
            if (!newValue.IsNull()) {
                InsertDomChildAt(NodeType.Attribute, "", "version", index, newValue.ToString());
            }
        }
        /// <summary>
        /// Unlike add and insert there is no IsNull check; the value's ToString text is written
        /// whatever it is.
        /// </summary>
        internal void ReplaceversionAt(versionType newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "version", index, newValue.ToString());
        }

        #endregion


        #region release access methods
        /// <summary>
        /// Mirrors the version section for the required release attribute: a parent-bound
        /// collection, a live enumerator, cursors and typed accessors over the unprefixed release
        /// attribute.
        /// </summary>
        internal class releaseCollection: System.Collections.IEnumerable {
            internal MessageType Parent
            {
                set {
                    parent = value;
                }
            }
            
            private MessageType parent;
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            
            internal releaseEnumerator GetEnumerator() {
                return new releaseEnumerator(parent);
            }
        }
        
        // Declare the release collection
        internal releaseCollection Myreleases = new releaseCollection();
        
        // Type-safe enumerator for release
        internal class releaseEnumerator: System.Collections.IEnumerator {
            internal releaseEnumerator(MessageType par) {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                nIndex++;
                // The count is re-read each step, so the loop ends after index 0 when the release
                // attribute exists and yields nothing when it doesn't.
                return (nIndex < parent.releaseCount);
            }
            
            // releaseEnumerator typesafe Current
            internal releaseType Current {
                get {
                    return parent.GetreleaseAt(nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            
            private readonly MessageType parent;
            private int nIndex;
        }
        
        
        
        // Min and Max count tests for release
        internal static int releaseMinCount {
            get {
                return 1;
            }
        }
        
        internal static int releaseMaxCount {
            get {
                return 1;
            }
        }
        
        internal int releaseCount {
            get {
                // Like versionCount this is 0 or 1, because an element holds at most one release
                // attribute.
                return DomChildCount(NodeType.Attribute, "", "release");
            }
        }
        
        internal releaseType release {
            get {
                return GetreleaseAt(0);
            }
        }

        // Get minimum count of release
        internal static int GetreleaseMinCount() {
            return 1;
        }
        
        // Get maximum count of release
        internal static int GetreleaseMaxCount() {
            return 1;
        }
        
        // Get count of release
        internal int GetreleaseCount() {
            return DomChildCount(NodeType.Attribute, "", "release");
        }
        
        // Does the release exist?
        internal bool Hasrelease() {
            return HasDomChild(NodeType.Attribute, "", "release");
        }
        
        // Default create of release
        internal releaseType Newrelease() {
            return new releaseType();
        }
        
        // Get release
        internal releaseType GetreleaseAt(int index) {
            // The releaseType is built from the attribute text, so edits to it need
            // ReplacereleaseAt to reach the DOM.
            return new releaseType(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "release", index)));
        }
        
        // Value accessor definition for release
        internal XmlNode GetStartingreleaseCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "release");
        }
        
        internal XmlNode GetAdvancedreleaseCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "release", curNode);
        }
        
        internal releaseType GetreleaseValueAtCursor(XmlNode curNode) {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new releaseType(curNode.Value);
        }


        // Get release
        internal releaseType Getrelease() {
            return GetreleaseAt(0);
        }

        // Delete release
        internal void RemovereleaseAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "release", index);
        }
        
        // Default Delete of release
        internal void Removerelease() {
            RemovereleaseAt(0);
        }
        
        // Add release
        internal XmlNode Addrelease(releaseType newValue) {
            // A value whose IsNull is true adds nothing and returns null.
            if (!newValue.IsNull()) {
                return (AppendDomChild(NodeType.Attribute, "", "release", newValue.ToString()));
            }
            return null;
        }
        
        // Insert release
        internal void InsertreleaseAt(releaseType newValue, int index) {
            if (!newValue.IsNull()) {
                InsertDomChildAt(NodeType.Attribute, "", "release", index, newValue.ToString());
            }
        }
        internal void ReplacereleaseAt(releaseType newValue, int index) {
            // Writes the ToString text without the IsNull check that Addrelease and
            // InsertreleaseAt make.
            ReplaceDomChildAt(NodeType.Attribute, "", "release", index, newValue.ToString());
        }

        #endregion


        #region HighestVersionSupported access methods
        /// <summary>
        /// Same pattern as version and release, for the HighestVersionSupported attribute, whose
        /// values are typed an__6 instead of a type of their own.
        /// </summary>
        internal class HighestVersionSupportedCollection: System.Collections.IEnumerable {
            internal MessageType Parent
            {
                set {
                    parent = value;
                }
            }
            
            private MessageType parent;
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            
            internal HighestVersionSupportedEnumerator GetEnumerator() {
                return new HighestVersionSupportedEnumerator(parent);
            }
        }
        
        // Declare the HighestVersionSupported collection
        internal HighestVersionSupportedCollection MyHighestVersionSupporteds = new HighestVersionSupportedCollection();
        
        // Type-safe enumerator for HighestVersionSupported
        internal class HighestVersionSupportedEnumerator: System.Collections.IEnumerator {
            internal HighestVersionSupportedEnumerator(MessageType par) {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                nIndex++;
                // With the attribute absent the count is 0, so the first MoveNext returns false
                // and Current is never read.
                return (nIndex < parent.HighestVersionSupportedCount);
            }
            
            // HighestVersionSupportedEnumerator typesafe Current
            internal an__6 Current {
                get {
                    return parent.GetHighestVersionSupportedAt(nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            
            private readonly MessageType parent;
            private int nIndex;
        }
        
        
        
        // Min and Max count tests for HighestVersionSupported
        internal static int HighestVersionSupportedMinCount {
            // Min 0 with max 1 makes this attribute optional, unlike version and release; callers
            // should check HasHighestVersionSupported before reading index 0.
            get {
                return 0;
            }
        }
        
        internal static int HighestVersionSupportedMaxCount {
            get {
                return 1;
            }
        }
        
        internal int HighestVersionSupportedCount {
            get {
                return DomChildCount(NodeType.Attribute, "", "HighestVersionSupported");
            }
        }
        
        /// <summary>
        /// Reads index 0 with no presence check, so on a message without the attribute the result
        /// rests on how GetDomChildAt treats a missing index.
        /// </summary>
        internal an__6 HighestVersionSupported {
            get {
                return GetHighestVersionSupportedAt(0);
            }
        }

        // Get minimum count of HighestVersionSupported
        internal static int GetHighestVersionSupportedMinCount() {
            return 0;
        }
        
        // Get maximum count of HighestVersionSupported
        internal static int GetHighestVersionSupportedMaxCount() {
            return 1;
        }
        
        // Get count of HighestVersionSupported
        internal int GetHighestVersionSupportedCount() {
            return DomChildCount(NodeType.Attribute, "", "HighestVersionSupported");
        }
        
        // Does the HighestVersionSupported exist?
        internal bool HasHighestVersionSupported() {
            return HasDomChild(NodeType.Attribute, "", "HighestVersionSupported");
        }
        
        // Default create of HighestVersionSupported
        internal an__6 NewHighestVersionSupported() {
            // A detached an__6 with no value; it reaches the DOM only through the add, insert or
            // replace methods.
            return new an__6();
        }
        
        // Get HighestVersionSupported
        internal an__6 GetHighestVersionSupportedAt(int index) {
            return new an__6(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "HighestVersionSupported", index)));
        }
        
        // Value accessor definition for HighestVersionSupported
        internal XmlNode GetStartingHighestVersionSupportedCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "HighestVersionSupported");
        }
        
        internal XmlNode GetAdvancedHighestVersionSupportedCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "HighestVersionSupported", curNode);
        }
        
        /// <summary>
        /// Throws XmlException on a null cursor, which is what
        /// GetStartingHighestVersionSupportedCursor returns when the optional attribute is absent.
        /// </summary>
        internal an__6 GetHighestVersionSupportedValueAtCursor(XmlNode curNode) {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new an__6(curNode.Value);
        }


        // Get HighestVersionSupported
        internal an__6 GetHighestVersionSupported() {
            return GetHighestVersionSupportedAt(0);
        }

        // Delete HighestVersionSupported
        internal void RemoveHighestVersionSupportedAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "HighestVersionSupported", index);
        }
        
        // Default Delete of HighestVersionSupported
        internal void RemoveHighestVersionSupported() {
            RemoveHighestVersionSupportedAt(0);
        }
        
        // Add HighestVersionSupported
        internal XmlNode AddHighestVersionSupported(an__6 newValue) {
            // IsNull values are skipped and null returned, which leaves the optional attribute
            // absent.
            if (!newValue.IsNull()) {
                return (AppendDomChild(NodeType.Attribute, "", "HighestVersionSupported", newValue.ToString()));
            }
            return null;
        }
        
        // Insert HighestVersionSupported
        internal void InsertHighestVersionSupportedAt(an__6 newValue, int index) {
            if (!newValue.IsNull()) {
                InsertDomChildAt(NodeType.Attribute, "", "HighestVersionSupported", index, newValue.ToString());
            }
        }
        /// <summary>
        /// No IsNull check here, unlike add and insert.
        /// </summary>
        internal void ReplaceHighestVersionSupportedAt(an__6 newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "HighestVersionSupported", index, newValue.ToString());
        }

        #endregion


        #region Header access methods
        /// <summary>
        /// Header and Body differ from the three attribute sections: they are child elements in the
        /// messaging namespace, and their getters wrap the element node itself rather than a value
        /// built from text.
        /// </summary>
        internal class HeaderCollection: System.Collections.IEnumerable {
            internal MessageType Parent
            {
                set {
                    parent = value;
                }
            }
            
            private MessageType parent;
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            
            internal HeaderEnumerator GetEnumerator() {
                return new HeaderEnumerator(parent);
            }
        }
        
        // Declare the Header collection
        internal HeaderCollection MyHeaders = new HeaderCollection();
        
        // Type-safe enumerator for Header
        internal class HeaderEnumerator: System.Collections.IEnumerator {
            internal HeaderEnumerator(MessageType par) {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                nIndex++;
                // HeaderCount counts every matching child element; an input with two Header
                // elements gives 2, and this enumerator visits both even though the maximum is 1.
                return (nIndex < parent.HeaderCount);
            }
            
            // HeaderEnumerator typesafe Current
            internal HeaderType Current {
                get {
                    return parent.GetHeaderAt(nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            
            private readonly MessageType parent;
            private int nIndex;
        }
        
        
        
        // Min and Max count tests for Header
        internal static int HeaderMinCount {
            // Exactly one Header is expected; as with the attributes, these limits are only
            // reported.
            get {
                return 1;
            }
        }
        
        internal static int HeaderMaxCount {
            get {
                return 1;
            }
        }
        
        internal int HeaderCount {
            get {
                // Matches child elements by namespace and local name, so a Header element in
                // another namespace or in none is not counted.
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Header");
            }
        }
        
        internal HeaderType Header {
            get {
                return GetHeaderAt(0);
            }
        }

        // Get minimum count of Header
        internal static int GetHeaderMinCount() {
            return 1;
        }
        
        // Get maximum count of Header
        internal static int GetHeaderMaxCount() {
            return 1;
        }
        
        // Get count of Header
        internal int GetHeaderCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Header");
        }
        
        // Does the Header exist?
        internal bool HasHeader() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Header");
        }
        
        // Default create of Header
        internal HeaderType NewHeader() {
            // Creates a Header element in this node's owner document without attaching it; it must
            // then go through AddHeader, InsertHeaderAt or ReplaceHeaderAt. domNode must belong to
            // a document, since OwnerDocument is null for an XmlDocument itself.
            return new HeaderType(domNode.OwnerDocument.CreateElement("Header", "http://www.surescripts.com/messaging"));
        }
        
        // Get Header
        internal HeaderType GetHeaderAt(int index) {
            // The HeaderType is built over the element node found at that index among Header
            // children, not over its text.
            return new HeaderType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Header", index));
        }
        
        // Value accessor definition for Header
        internal XmlNode GetStartingHeaderCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Header");
        }
        
        internal XmlNode GetAdvancedHeaderCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Header", curNode);
        }
        
        internal HeaderType GetHeaderValueAtCursor(XmlNode curNode) {
            if (curNode == null)
                throw new XmlException("Out of range");
            // Wraps the cursor node directly without checking its name, so it should come from
            // GetStartingHeaderCursor or GetAdvancedHeaderCursor.
            return new HeaderType(curNode);
        }


        // Get Header
        internal HeaderType GetHeader() {
            return GetHeaderAt(0);
        }

        // Delete Header
        internal void RemoveHeaderAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Header", index);
        }
        
        // Default Delete of Header
        internal void RemoveHeader() {
            RemoveHeaderAt(0);
        }
        
        // Add Header
        internal XmlNode AddHeader(HeaderType newValue) {
            // Hands the HeaderType itself to AppendDomElement along with the name and namespace;
            // unlike the attribute adders there is no IsNull check.
            return (AppendDomElement("http://www.surescripts.com/messaging", "Header", newValue));
        }
        
        // Insert Header
        internal void InsertHeaderAt(HeaderType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Header", index, newValue);
        }
        internal void ReplaceHeaderAt(HeaderType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Header", index, newValue);
        }

        #endregion


        #region Body access methods
        /// <summary>
        /// Same pattern as Header, for the Body child element in the messaging namespace.
        /// </summary>
        internal class BodyCollection: System.Collections.IEnumerable {
            internal MessageType Parent
            {
                set {
                    parent = value;
                }
            }
            
            private MessageType parent;
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }
            
            internal BodyEnumerator GetEnumerator() {
                return new BodyEnumerator(parent);
            }
        }
        
        // Declare the Body collection
        internal BodyCollection MyBodys = new BodyCollection();
        
        // Type-safe enumerator for Body
        internal class BodyEnumerator: System.Collections.IEnumerator {
            internal BodyEnumerator(MessageType par) {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset() {
                nIndex = -1;
            }
            
            public bool MoveNext() {
                nIndex++;
                return (nIndex < parent.BodyCount);
            }
            
            // BodyEnumerator typesafe Current
            internal BodyType Current {
                get {
                    return parent.GetBodyAt(nIndex);
                }
            }
            
            object System.Collections.IEnumerator.Current {
                get {
                    return Current;
                }
            }
            
            private readonly MessageType parent;
            private int nIndex;
        }
        
        
        
        // Min and Max count tests for Body
        internal static int BodyMinCount {
            get {
                return 1;
            }
        }
        
        internal static int BodyMaxCount {
            get {
                return 1;
            }
        }
        
        internal int BodyCount {
            get {
                // Counts Body children only; a document with no Body gives 0 even though the
                // minimum is 1.
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Body");
            }
        }
        
        internal BodyType Body {
            get {
                return GetBodyAt(0);
            }
        }

        // Get minimum count of Body
        internal static int GetBodyMinCount() {
            return 1;
        }
        
        // Get maximum count of Body
        internal static int GetBodyMaxCount() {
            return 1;
        }
        
        // Get count of Body
        internal int GetBodyCount() {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Body");
        }
        
        // Does the Body exist?
        internal bool HasBody() {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Body");
        }
        
        // Default create of Body
        internal BodyType NewBody() {
            // Built in the owner document and left detached until passed to AddBody, InsertBodyAt
            // or ReplaceBodyAt; needs domNode to belong to a document.
            return new BodyType(domNode.OwnerDocument.CreateElement("Body", "http://www.surescripts.com/messaging"));
        }
        
        // Get Body
        internal BodyType GetBodyAt(int index) {
            // Wraps the Body element node at that index among Body children.
            return new BodyType(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Body", index));
        }
        
        // Value accessor definition for Body
        internal XmlNode GetStartingBodyCursor() {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Body");
        }
        
        internal XmlNode GetAdvancedBodyCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Body", curNode);
        }
        
        internal BodyType GetBodyValueAtCursor(XmlNode curNode) {
            if (curNode == null)
                throw new XmlException("Out of range");
            // A null cursor raises XmlException; a non-null node is wrapped as BodyType without
            // checking its name.
            return new BodyType(curNode);
        }


        // Get Body
        internal BodyType GetBody() {
            return GetBodyAt(0);
        }

        // Delete Body
        internal void RemoveBodyAt(int index) {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Body", index);
        }
        
        // Default Delete of Body
        internal void RemoveBody() {
            RemoveBodyAt(0);
        }
        
        // Add Body
        internal XmlNode AddBody(BodyType newValue) {
            // AppendDomElement receives the BodyType itself; no IsNull check is made for elements.
            return (AppendDomElement("http://www.surescripts.com/messaging", "Body", newValue));
        }
        
        // Insert Body
        internal void InsertBodyAt(BodyType newValue, int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "Body", index, newValue);
        }
        /// <summary>
        /// Replaces the Body at the index with the given wrapper's element through
        /// ReplaceDomElementAt.
        /// </summary>
        internal void ReplaceBodyAt(BodyType newValue, int index) {
            ReplaceDomElementAt("http://www.surescripts.com/messaging", "Body", index, newValue);
        }

        #endregion

    }
}
