/*
 * Wraps one CCR element in the urn:astm-org:CCR namespace and exposes three child text elements,
 * Name, Type and Version, through parallel groups of members. These members read, count, add,
 * insert, replace and remove the children directly in the underlying DOM. No values are cached:
 * every count and getter queries the DOM again, and every getter returns a new SchemaString built
 * from the element's text. Each constructor links the three nested collection objects back to this
 * instance, so foreach over MyNames, MyType2s or MyVersions walks the current children by index.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
    using System;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Serial;

    /// <summary>
    /// Instances hold no content of their own beyond the three collection helpers. All data lives
    /// in the DOM node handed to the base class by one of the four constructors.
    /// </summary>
    class InformationSystemType : Node {
        /// <summary>
        /// Enumerable view over the Name children. Field initializers create it before the
        /// constructor body runs, but its parent link is only set later, in SetCollectionParents.
        /// </summary>
        public InformationSystemType.NameCollection MyNames = 
            new InformationSystemType.NameCollection();
        /// <summary>
        /// Enumerable view over the children whose XML element name is "Type". Every member named
        /// Type2 targets that element name.
        /// </summary>
        public InformationSystemType.Type2Collection MyType2s = 
            new InformationSystemType.Type2Collection();
        public InformationSystemType.VersionCollection MyVersions = 
            new InformationSystemType.VersionCollection();
        
        /// <summary>
        /// Every constructor ends by calling SetCollectionParents. A new constructor must do the
        /// same, or the collections would hand their enumerators a null parent.
        /// </summary>
        internal InformationSystemType(XmlDocument doc): 
        base(doc) {SetCollectionParents();}
        
        internal InformationSystemType(XmlNode node): 
        base(node) {SetCollectionParents();}
        
        internal InformationSystemType(Node node) : 
        base(node) {SetCollectionParents();}
        
        internal InformationSystemType(Document doc, string namespaceURI, string prefix, string name) : 
        base(doc, namespaceURI, prefix, name) {SetCollectionParents();}
        
        /// <summary>
        /// Passes each Name, Type and Version child element in turn to InternalAdjustPrefix with
        /// true. These children are read as plain text, so no nested wrapper is asked to adjust
        /// descendants.
        /// </summary>
        internal override void AdjustPrefix() {
            
            {
                // Cursor loop: GetDomNextChild is given the previous node, and the loop stops when
                // it yields null. The public GetStarting/GetAdvanced cursor methods follow the
                // same protocol.
                for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Name");
                        curNode != null;
                        curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Name", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            
            {
                for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type");
                        curNode != null;
                        curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
            
            {
                for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Version");
                        curNode != null;
                        curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Version", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                }
            }
        }
        /// <summary>
        /// Gives each collection the back reference its enumerators read from. It is called from
        /// every constructor.
        /// </summary>
        private void SetCollectionParents() {
            MyNames.Parent = this;
            MyType2s.Parent = this;
            MyVersions.Parent = this;
        }
        /// <summary>
        /// Schema bounds for Name are exactly one. They are only reported: AddName and InsertNameAt
        /// do not consult them, so the DOM can end up with more or fewer Name children.
        /// </summary>
        internal static int NameMinCount {
            get {
                return 1;
            }
        }
        
        internal static int NameMaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counted from the DOM on each call, so the result reflects additions and removals made
        /// through any member.
        /// </summary>
        internal int NameCount {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Name");
            }
        }
        
        /// <summary>
        /// Shortcut for the first Name child, the same as GetName and GetNameAt(0).
        /// </summary>
        internal SchemaString  Name {
            get {
                return GetNameAt(0);
            }
        }
        
        internal static int GetNameMinCount() {
            return 1;
        }
        
        internal static int GetNameMaxCount() {
            return 1;
        }
        
        internal int GetNameCount() {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Name");
        }
        
        /// <summary>
        /// True when at least one Name child element exists. Callers can test this before reading
        /// Name.
        /// </summary>
        internal Boolean HasName() {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Name");
        }
        
        /// <summary>
        /// Returns a new SchemaString that is not connected to the DOM. It appears in the document
        /// only after being passed to AddName, InsertNameAt or ReplaceNameAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewName() {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        
        /// <summary>
        /// Locates the index-th Name child through the base-class helper and takes its value with
        /// Node.GetDomNodeValue. That value is then wrapped in a new SchemaString on every call.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetNameAt(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index)));
        }
        
        /// <summary>
        /// Starting point for a cursor walk. Pass the result to GetAdvancedNameCursor repeatedly
        /// until it returns null, and read each step with GetNameValueAtCursor; this avoids
        /// locating children by index.
        /// </summary>
        internal XmlNode GetStartingNameCursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Name");
        }
        
        internal XmlNode GetAdvancedNameCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Name", curNode);
        }
        
        /// <summary>
        /// A null cursor means the walk has run past the last Name child. It is rejected with an
        /// XmlException instead of being read.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetNameValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new System.Xml.XmlException("Out of range");
            }
            // Reads the cursor node's InnerText directly, whereas GetNameAt goes through
            // Node.GetDomNodeValue.
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetName() {
            return GetNameAt(0);
        }
        
        internal void RemoveNameAt(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index);
        }
        
        /// <summary>
        /// Removes only the child at index 0. If the DOM holds several Name children, the rest
        /// stay.
        /// </summary>
        internal void RemoveName() {
            RemoveNameAt(0);
        }
        
        /// <summary>
        /// Values for which IsNull() is true are skipped silently, so no element is appended for
        /// them. Otherwise ToString() becomes the new element's text.
        /// </summary>
        internal void AddName(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString  newValue) {
            if (!newValue.IsNull())
                this.AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Name", newValue.ToString());
        }
        
        /// <summary>
        /// Follows the same IsNull rule as AddName. The index is the position among Name children,
        /// passed on to InsertDomChildAt.
        /// </summary>
        internal void InsertNameAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            if (!newValue.IsNull())
                this.InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index, newValue.ToString());
        }
        
        /// <summary>
        /// No IsNull test is made here, unlike in AddName and InsertNameAt. The value's ToString()
        /// is handed straight to ReplaceDomChildAt.
        /// </summary>
        internal void ReplaceNameAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Name", index, newValue.ToString());
        }
        /// <summary>
        /// Type is optional: zero or one occurrence, reported but not enforced by AddType2.
        /// </summary>
        internal static int Type2MinCount {
            get {
                return 0;
            }
        }
        
        internal static int Type2MaxCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Counts children named "Type", the element behind every Type2 member.
        /// </summary>
        internal int Type2Count {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type");
            }
        }
        
        /// <summary>
        /// Reads the first "Type" child. Since the element is optional, callers can check HasType2
        /// first.
        /// </summary>
        internal SchemaString  Type2 {
            get {
                return GetType2At(0);
            }
        }
        
        internal static int GetType2MinCount() {
            return 0;
        }
        
        internal static int GetType2MaxCount() {
            return 1;
        }
        
        internal int GetType2Count() {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Type");
        }
        
        internal Boolean HasType2() {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Type");
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewType2() {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        
        /// <summary>
        /// Same lookup as GetNameAt, against the element name "Type".
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetType2At(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index)));
        }
        
        internal XmlNode GetStartingType2Cursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Type");
        }
        
        internal XmlNode GetAdvancedType2Cursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Type", curNode);
        }
        
        /// <summary>
        /// Same null-cursor rule as GetNameValueAtCursor.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetType2ValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetType2() {
            return GetType2At(0);
        }
        
        internal void RemoveType2At(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index);
        }
        
        /// <summary>
        /// Removes only the first Type child.
        /// </summary>
        internal void RemoveType2() {
            RemoveType2At(0);
        }
        
        /// <summary>
        /// Values for which IsNull() is true are skipped. Otherwise a "Type" element holding
        /// ToString() is appended.
        /// </summary>
        internal void AddType2(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString  newValue) {
            if (!newValue.IsNull())
                this.AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Type", newValue.ToString());
        }
        
        internal void InsertType2At(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            if (!newValue.IsNull())
                this.InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index, newValue.ToString());
        }
        
        /// <summary>
        /// Replaces without an IsNull test, like ReplaceNameAt.
        /// </summary>
        internal void ReplaceType2At(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Type", index, newValue.ToString());
        }
        /// <summary>
        /// Version is optional: zero or one occurrence, reported but not enforced by AddVersion.
        /// </summary>
        internal static int VersionMinCount {
            get {
                return 0;
            }
        }
        
        internal static int VersionMaxCount {
            get {
                return 1;
            }
        }
        
        internal int VersionCount {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Version");
            }
        }
        
        /// <summary>
        /// Reads the first Version child. Since the element is optional, callers can check
        /// HasVersion first.
        /// </summary>
        internal SchemaString  Version {
            get {
                return GetVersionAt(0);
            }
        }
        
        internal static int GetVersionMinCount() {
            return 0;
        }
        
        internal static int GetVersionMaxCount() {
            return 1;
        }
        
        internal int GetVersionCount() {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Version");
        }
        
        internal Boolean HasVersion() {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Version");
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewVersion() {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetVersionAt(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Version", index)));
        }
        
        internal XmlNode GetStartingVersionCursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Version");
        }
        
        internal XmlNode GetAdvancedVersionCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Version", curNode);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetVersionValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetVersion() {
            return GetVersionAt(0);
        }
        
        internal void RemoveVersionAt(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Version", index);
        }
        
        internal void RemoveVersion() {
            RemoveVersionAt(0);
        }
        
        /// <summary>
        /// Same IsNull skip as AddName; otherwise a "Version" element is appended.
        /// </summary>
        internal void AddVersion(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString  newValue) {
            if (!newValue.IsNull())
                this.AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "Version", newValue.ToString());
        }
        
        internal void InsertVersionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            if (!newValue.IsNull())
                this.InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Version", index, newValue.ToString());
        }
        
        /// <summary>
        /// Replaces without an IsNull test, like ReplaceNameAt.
        /// </summary>
        internal void ReplaceVersionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index) {
            ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Version", index, newValue.ToString());
        }
    
        /// <summary>
        /// Foreach support for Name children. It holds only the parent link and creates a new
        /// NameEnumerator on each GetEnumerator call, so separate loops keep separate positions.
        /// </summary>
        public class NameCollection : IEnumerable {
            InformationSystemType parent;

            internal InformationSystemType Parent {
                set {
                    parent = value;
                }
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }

            /// <summary>
            /// The typed GetEnumerator lets foreach yield SchemaString without a cast. The explicit
            /// IEnumerable version above forwards here.
            /// </summary>
            public NameEnumerator GetEnumerator()
            {
                return new NameEnumerator((InformationSystemType) parent);
            }
        }
        
        /// <summary>
        /// Index-based enumerator that reads the parent's DOM again on every step instead of taking
        /// a snapshot.
        /// </summary>
        public class NameEnumerator : IEnumerator
        {
            private readonly InformationSystemType parent;
            private int nIndex;
            
            public NameEnumerator(InformationSystemType par) 
            {
                parent = par;
                // Starts before the first element, as IEnumerator expects. Current is meaningful
                // only after MoveNext has returned true.
                nIndex = -1;
            }
            
            /// <summary>
            /// Builds a new SchemaString from the child at the current index on each access.
            /// </summary>
            public GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current 
            {
                get 
                {
                    return parent.GetNameAt(nIndex);
                }
            }
            
            public void Reset() 
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Advances first, then compares with NameCount. With one Name child, -1 becomes 0 and
            /// 0 &lt; 1 returns true; the next call gives 1 &lt; 1, which is false and ends the
            /// loop. Removing children mid-loop lowers the count seen on the next call.
            /// </summary>
            public bool MoveNext() 
            {
                nIndex++;
                return (nIndex < parent.NameCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }

        }
        
        /// <summary>
        /// Same pattern as NameCollection, for the "Type" children.
        /// </summary>
        public class Type2Collection : IEnumerable {
            InformationSystemType parent;

            internal InformationSystemType Parent {
                set {
                    parent = value;
                }
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }

            public Type2Enumerator GetEnumerator()
            {
                return new Type2Enumerator((InformationSystemType) parent);
            }
        }
        
        /// <summary>
        /// Same stepping as NameEnumerator, reading through GetType2At.
        /// </summary>
        public class Type2Enumerator : IEnumerator
        {
            private readonly InformationSystemType parent;
            private int nIndex;
            
            public Type2Enumerator(InformationSystemType par) 
            {
                parent = par;
                nIndex = -1;
            }
            
            public GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current 
            {
                get 
                {
                    return parent.GetType2At(nIndex);
                }
            }
            
            public void Reset() 
            {
                nIndex = -1;
            }
            
            public bool MoveNext() 
            {
                nIndex++;
                // The bound is Type2Count, which counts "Type" elements, so this yields at most
                // one value when the schema bound holds.
                return (nIndex < parent.Type2Count);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }

        }
        
        /// <summary>
        /// Same pattern as NameCollection, for the "Version" children.
        /// </summary>
        public class VersionCollection : IEnumerable {
            InformationSystemType parent;

            internal InformationSystemType Parent {
                set {
                    parent = value;
                }
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }

            public VersionEnumerator GetEnumerator()
            {
                return new VersionEnumerator((InformationSystemType) parent);
            }
        }
        
        /// <summary>
        /// Same stepping as NameEnumerator, reading through GetVersionAt.
        /// </summary>
        public class VersionEnumerator : IEnumerator
        {
            private readonly InformationSystemType parent;
            private int nIndex;
            
            public VersionEnumerator(InformationSystemType par) 
            {
                parent = par;
                nIndex = -1;
            }
            
            public GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current 
            {
                get 
                {
                    return parent.GetVersionAt(nIndex);
                }
            }
            
            public void Reset() 
            {
                nIndex = -1;
            }
            
            public bool MoveNext() 
            {
                nIndex++;
                // The bound is re-read from the DOM through VersionCount on every call.
                return (nIndex < parent.VersionCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }

        }
    }
}
