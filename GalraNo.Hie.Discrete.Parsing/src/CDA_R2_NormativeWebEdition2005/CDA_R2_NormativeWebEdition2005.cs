/*
 * Wraps XML nodes so callers can count, read, add, insert, replace and remove their children
 * through typed objects rather than raw DOM calls. IVL_TS handles four element children in the
 * urn:hl7-org:v3 namespace: low, width, high and center. IVXB_INT and IVXB_PQ each handle one
 * unprefixed inclusive attribute, read as a SchemaBoolean. No accessor keeps its own copy of child
 * data: each call goes back to the base class's DOM helpers and builds a new wrapper. Every
 * constructor binds the small collection objects to the instance so foreach can walk the live
 * children. AdjustPrefix visits children before calling the base class's version.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
    /// <summary>
    /// representation of IVL&lt;TS&gt;
    /// </summary>
    internal class IVL_TS : SXCM_TS {

        /// <summary>
        /// Enumerable view over the low children that holds no items of its own, only a back
        /// reference set through Parent; each GetEnumerator call hands out a fresh enumerator
        /// positioned before the first element.
        /// </summary>
        internal class lowCollection : System.Collections.IEnumerable {
            /// <summary>
            /// Set by SetCollectionParents during construction; if it stayed null, MoveNext on an
            /// enumerator from this collection would throw NullReferenceException when it reads
            /// parent.lowCount.
            /// </summary>
            IVL_TS parent;
            internal IVL_TS Parent {
                set { parent = value; }
            }

            /// <summary>
            /// Returns the typed enumerator, which foreach binds to ahead of the interface method,
            /// so a foreach over Mylows gets IVXB_TS items without casts.
            /// </summary>
            internal lowEnumerator GetEnumerator() {
                return new lowEnumerator(parent);
            }

            /// <summary>
            /// Non-generic path for code that treats the collection as a plain IEnumerable; items
            /// then come back typed as object.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
        }

        /// <summary>
        /// Index-based enumerator that keeps only a position and asks the parent again on each
        /// step, so the sequence follows the DOM as it is at that moment.
        /// </summary>
        internal class lowEnumerator : System.Collections.IEnumerator {
            int nIndex;
            IVL_TS parent;
            internal lowEnumerator(IVL_TS par) {
                parent = par;
                // Starting at -1 puts the first MoveNext on index 0, as IEnumerator expects.
                nIndex = -1;
            }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// The count is read again from the DOM on every step. With one low child, the first
            /// call moves to 0 and returns true (0 &lt; 1), and the second moves to 1 and returns
            /// false. Removing low children during the loop ends it earlier.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < parent.lowCount); }
            /// <summary>
            /// Builds a new IVXB_TS wrapper on each read, so two reads of Current at the same
            /// position return different wrapper objects.
            /// </summary>
            internal IVXB_TS Current { get { return (parent.GetlowAt(nIndex)); } }
            object System.Collections.IEnumerator.Current { get { return (Current); } }
        }
        /// <summary>
        /// Created by the field initializer, so it exists before any constructor body runs
        /// SetCollectionParents.
        /// </summary>
        internal lowCollection Mylows = new lowCollection();

        /// <summary>
        /// Same pattern as the low collection, applied to the width children; enumeration yields PQ
        /// wrappers.
        /// </summary>
        internal class widthCollection : System.Collections.IEnumerable {
            IVL_TS parent;
            internal IVL_TS Parent {
                set { parent = value; }
            }

            internal widthEnumerator GetEnumerator() {
                return new widthEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
        }

        internal class widthEnumerator : System.Collections.IEnumerator {
            int nIndex;
            IVL_TS parent;
            internal widthEnumerator(IVL_TS par) {
                parent = par;
                nIndex = -1;
            }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Stops as soon as the index reaches the live width count; with no width element the
            /// first MoveNext already returns false.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < parent.widthCount); }
            /// <summary>
            /// Each read wraps the width node at the current index in a new PQ.
            /// </summary>
            internal PQ Current { get { return (parent.GetwidthAt(nIndex)); } }
            object System.Collections.IEnumerator.Current { get { return (Current); } }
        }
        /// <summary>
        /// Bound to this instance by SetCollectionParents, like the other three collections.
        /// </summary>
        internal widthCollection Mywidths = new widthCollection();

        /// <summary>
        /// Enumerable over the high children; items are IVXB_TS, the same wrapper type used for
        /// low.
        /// </summary>
        internal class highCollection : System.Collections.IEnumerable {
            IVL_TS parent;
            internal IVL_TS Parent {
                set { parent = value; }
            }

            internal highEnumerator GetEnumerator() {
                return new highEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
        }

        internal class highEnumerator : System.Collections.IEnumerator {
            int nIndex;
            IVL_TS parent;
            internal highEnumerator(IVL_TS par) {
                parent = par;
                nIndex = -1;
            }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// Compares against highCount, read fresh on each call, so an element without high ends
            /// the loop at once.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < parent.highCount); }
            internal IVXB_TS Current { get { return (parent.GethighAt(nIndex)); } }
            object System.Collections.IEnumerator.Current { get { return (Current); } }
        }
        internal highCollection Myhighs = new highCollection();

        /// <summary>
        /// Enumerable over the center children, yielding TS2 wrappers rather than the IVXB_TS used
        /// for low and high.
        /// </summary>
        internal class centerCollection : System.Collections.IEnumerable {
            IVL_TS parent;
            internal IVL_TS Parent {
                set { parent = value; }
            }

            internal centerEnumerator GetEnumerator() {
                return new centerEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
        }

        internal class centerEnumerator : System.Collections.IEnumerator {
            int nIndex;
            IVL_TS parent;
            internal centerEnumerator(IVL_TS par) {
                parent = par;
                nIndex = -1;
            }
            public void Reset() { nIndex = -1; }
            /// <summary>
            /// As with the other enumerators, the bound is the live center count, not a count taken
            /// when the enumerator was created.
            /// </summary>
            public bool MoveNext() { nIndex++; return (nIndex < parent.centerCount); }
            internal TS2 Current { get { return (parent.GetcenterAt(nIndex)); } }
            object System.Collections.IEnumerator.Current { get { return (Current); } }
        }
        internal centerCollection Mycenters = new centerCollection();

        /// <summary>
        /// Each constructor forwards to the matching base constructor and then binds the four
        /// collections to this instance. A new constructor must also call SetCollectionParents, or
        /// its collections enumerate with a null parent.
        /// </summary>
        internal IVL_TS(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
        internal IVL_TS(System.Xml.XmlNode node) : base(node) { SetCollectionParents(); }
        internal IVL_TS(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) { SetCollectionParents(); }
        internal IVL_TS(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

        /// <summary>
        /// Visits the element children kind by kind in the order low, width, high, center. Each
        /// node's prefix is adjusted, then the node is wrapped in its typed class and that class's
        /// AdjustPrefix runs, so deeper levels are handled too. The base version runs last.
        /// </summary>
        internal override void AdjustPrefix() {
            {
                System.Xml.XmlNode curNode0;
                // The loop ends when GetDomNextChild returns null, the same end signal the cursor
                // methods below give to callers.
                for (curNode0 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low"); curNode0 != null; curNode0 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low", curNode0)) {
                    // Element nodes pass true here, while the attribute loops in IVXB_INT and
                    // IVXB_PQ pass false.
                    GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode0, true);
                    // Wrapping the node in IVXB_TS selects that type's override, so a low
                    // element's own children and attributes are handled before the loop moves to
                    // the next low sibling.
                    new IVXB_TS(curNode0).AdjustPrefix();
                }
            }
            {
                System.Xml.XmlNode curNode1;
                for (curNode1 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width"); curNode1 != null; curNode1 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width", curNode1)) {
                    GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode1, true);
                    // width children are wrapped as PQ, so PQ's override handles what lies inside
                    // them.
                    new PQ(curNode1).AdjustPrefix();
                }
            }
            {
                System.Xml.XmlNode curNode2;
                for (curNode2 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high"); curNode2 != null; curNode2 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high", curNode2)) {
                    GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode2, true);
                    new IVXB_TS(curNode2).AdjustPrefix();
                }
            }
            {
                System.Xml.XmlNode curNode3;
                for (curNode3 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center"); curNode3 != null; curNode3 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center", curNode3)) {
                    GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode3, true);
                    // center children go through TS2, a different wrapper from the one used for
                    // low and high.
                    new TS2(curNode3).AdjustPrefix();
                }
            }
            // Runs after all four child loops, so the members handled by SXCM_TS and its bases are
            // adjusted last.
            base.AdjustPrefix();
        }

        /// <summary>
        /// Static schema bounds: low is declared exactly once, with min 1 and max 1. The method and
        /// property forms return the same constant. The insert and replace methods do not check
        /// these bounds, so a caller that enforces them compares against lowCount.
        /// </summary>
        internal static int GetlowMinCount() {
            return 1;
        }

        internal static int lowMinCount {
            get {
                return 1;
            }
        }

        internal static int GetlowMaxCount() {
            return 1;
        }

        internal static int lowMaxCount {
            get {
                return 1;
            }
        }

        /// <summary>
        /// Counts low elements in urn:hl7-org:v3 on each call, through the base helper; GetlowCount
        /// and lowCount give the same result.
        /// </summary>
        internal int GetlowCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low");
        }

        internal int lowCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low");
            }
        }

        /// <summary>
        /// Tests for presence without building a wrapper; use it before Getlow or low when the
        /// element may be absent, since both read index 0.
        /// </summary>
        internal bool Haslow() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low");
        }

        /// <summary>
        /// Wraps, in a new IVXB_TS, the node the base lookup returns for the index-th low element.
        /// </summary>
        internal IVXB_TS GetlowAt(int index) {
            return new IVXB_TS(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low", index));
        }

        /// <summary>
        /// Cursor walk over low elements without indexes: start here, move on with
        /// GetAdvancedlowCursor, and stop when the cursor is null.
        /// </summary>
        internal System.Xml.XmlNode GetStartinglowCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low")
;
        }

        /// <summary>
        /// Returns the low sibling that follows curNode. With two low elements, the start gives the
        /// first, one advance gives the second, and a further advance gives null.
        /// </summary>
        internal System.Xml.XmlNode GetAdvancedlowCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException with the message "Out of range", so test the cursor
        /// for null, which marks the end of the walk, before reading it.
        /// </summary>
        internal IVXB_TS GetlowValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new IVXB_TS(curNode);
        }

        /// <summary>
        /// Shortcut for the single declared low element; the same as GetlowAt(0) and the low
        /// property.
        /// </summary>
        internal IVXB_TS Getlow() {
            return GetlowAt(0);
        }

        internal IVXB_TS low { get { return GetlowAt(0); } }

        /// <summary>
        /// Removes the index-th low element through the base helper; Removelow below removes the
        /// first one.
        /// </summary>
        internal void RemovelowAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "low", index);
        }

        internal void Removelow() {
            RemovelowAt(0);
        }

        /// <summary>
        /// Hands the namespace, the low name, the position and the wrapper to the base helper.
        /// Because the declared maximum is one, inserting beside an existing low produces more
        /// children than the bounds allow.
        /// </summary>
        internal void InsertlowAt(IVXB_TS newValue, int index) {
            InsertDomElementAt("urn:hl7-org:v3", "low", index, newValue);
        }

        /// <summary>
        /// Passes newValue to the base helper to take the place of the low element at index.
        /// </summary>
        internal void ReplacelowAt(IVXB_TS newValue, int index) {
            ReplaceDomElementAt("urn:hl7-org:v3", "low", index, newValue);
        }

        /// <summary>
        /// width is optional: min 0, max 1.
        /// </summary>
        internal static int GetwidthMinCount() {
            return 0;
        }

        internal static int widthMinCount {
            get {
                return 0;
            }
        }

        internal static int GetwidthMaxCount() {
            return 1;
        }

        internal static int widthMaxCount {
            get {
                return 1;
            }
        }

        /// <summary>
        /// Counts width elements on each call; 0 and 1 are the counts within the declared bounds.
        /// </summary>
        internal int GetwidthCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width");
        }

        internal int widthCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width");
            }
        }

        internal bool Haswidth() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width");
        }

        /// <summary>
        /// Creates a width element in urn:hl7-org:v3 from the owner document, with no prefix, and
        /// wraps it as PQ. It is not placed in the tree until it is passed to Addwidth,
        /// InsertwidthAt or ReplacewidthAt.
        /// </summary>
        internal PQ Newwidth() {
            return new PQ((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("width", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps, in a new PQ, the node found at that index among the width children.
        /// </summary>
        internal PQ GetwidthAt(int index) {
            return new PQ(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width", index));
        }

        /// <summary>
        /// Start of a cursor walk over width elements; a null result means there is no width.
        /// </summary>
        internal System.Xml.XmlNode GetStartingwidthCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width")
;
        }

        internal System.Xml.XmlNode GetAdvancedwidthCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width", curNode);
        }

        /// <summary>
        /// Throws XmlException "Out of range" when the cursor is null instead of wrapping it.
        /// </summary>
        internal PQ GetwidthValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new PQ(curNode);
        }

        /// <summary>
        /// Same as GetwidthAt(0); check Haswidth first because width may be absent.
        /// </summary>
        internal PQ Getwidth() {
            return GetwidthAt(0);
        }

        internal PQ width { get { return GetwidthAt(0); } }

        /// <summary>
        /// Removes the width element at index through the base helper.
        /// </summary>
        internal void RemovewidthAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "width", index);
        }

        internal void Removewidth() {
            RemovewidthAt(0);
        }

        /// <summary>
        /// Appends newValue under the width name through the base helper. With a declared maximum
        /// of one, check Haswidth or widthCount before adding.
        /// </summary>
        internal void Addwidth(PQ newValue) {
            AppendDomElement("urn:hl7-org:v3", "width", newValue);
        }

        internal void InsertwidthAt(PQ newValue, int index) {
            InsertDomElementAt("urn:hl7-org:v3", "width", index, newValue);
        }

        internal void ReplacewidthAt(PQ newValue, int index) {
            ReplaceDomElementAt("urn:hl7-org:v3", "width", index, newValue);
        }

        /// <summary>
        /// high is optional, 0 to 1, unlike low, which is required.
        /// </summary>
        internal static int GethighMinCount() {
            return 0;
        }

        internal static int highMinCount {
            get {
                return 0;
            }
        }

        internal static int GethighMaxCount() {
            return 1;
        }

        internal static int highMaxCount {
            get {
                return 1;
            }
        }

        /// <summary>
        /// Counts high elements fresh each time, like the other counts.
        /// </summary>
        internal int GethighCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high");
        }

        internal int highCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high");
            }
        }

        internal bool Hashigh() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high");
        }

        /// <summary>
        /// Wraps the index-th high element in a new IVXB_TS.
        /// </summary>
        internal IVXB_TS GethighAt(int index) {
            return new IVXB_TS(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high", index));
        }

        /// <summary>
        /// First high element, or null when there is none; advance with GetAdvancedhighCursor.
        /// </summary>
        internal System.Xml.XmlNode GetStartinghighCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high")
;
        }

        internal System.Xml.XmlNode GetAdvancedhighCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high", curNode);
        }

        /// <summary>
        /// Throws XmlException "Out of range" when the cursor is null.
        /// </summary>
        internal IVXB_TS GethighValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new IVXB_TS(curNode);
        }

        /// <summary>
        /// Reads index 0; call Hashigh first because high may be missing.
        /// </summary>
        internal IVXB_TS Gethigh() {
            return GethighAt(0);
        }

        internal IVXB_TS high { get { return GethighAt(0); } }

        internal void RemovehighAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "high", index);
        }

        internal void Removehigh() {
            RemovehighAt(0);
        }

        /// <summary>
        /// Inserts newValue at index among the high children, with no check against the maximum of
        /// one.
        /// </summary>
        internal void InserthighAt(IVXB_TS newValue, int index) {
            InsertDomElementAt("urn:hl7-org:v3", "high", index, newValue);
        }

        internal void ReplacehighAt(IVXB_TS newValue, int index) {
            ReplaceDomElementAt("urn:hl7-org:v3", "high", index, newValue);
        }

        /// <summary>
        /// center is required exactly once: min 1, max 1, the same bounds as low.
        /// </summary>
        internal static int GetcenterMinCount() {
            return 1;
        }

        internal static int centerMinCount {
            get {
                return 1;
            }
        }

        internal static int GetcenterMaxCount() {
            return 1;
        }

        internal static int centerMaxCount {
            get {
                return 1;
            }
        }

        internal int GetcenterCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center");
        }

        internal int centerCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center");
            }
        }

        internal bool Hascenter() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center");
        }

        /// <summary>
        /// Builds an element named center in the urn:hl7-org:v3 namespace and wraps it as TS2.
        /// Attach it with Addcenter, InsertcenterAt or ReplacecenterAt.
        /// </summary>
        internal TS2 Newcenter() {
            return new TS2((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("center", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the index-th center element in a new TS2.
        /// </summary>
        internal TS2 GetcenterAt(int index) {
            return new TS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center", index));
        }

        internal System.Xml.XmlNode GetStartingcenterCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center")
;
        }

        internal System.Xml.XmlNode GetAdvancedcenterCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center", curNode);
        }

        /// <summary>
        /// Throws XmlException "Out of range" when the cursor is null.
        /// </summary>
        internal TS2 GetcenterValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new TS2(curNode);
        }

        internal TS2 Getcenter() {
            return GetcenterAt(0);
        }

        internal TS2 center { get { return GetcenterAt(0); } }

        /// <summary>
        /// Removing the only center leaves a count of 0, below the declared minimum of 1; nothing
        /// here prevents that.
        /// </summary>
        internal void RemovecenterAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "center", index);
        }

        internal void Removecenter() {
            RemovecenterAt(0);
        }

        /// <summary>
        /// Appends through the base helper; if a center is already present, this gives two, above
        /// the declared maximum.
        /// </summary>
        internal void Addcenter(TS2 newValue) {
            AppendDomElement("urn:hl7-org:v3", "center", newValue);
        }

        internal void InsertcenterAt(TS2 newValue, int index) {
            InsertDomElementAt("urn:hl7-org:v3", "center", index, newValue);
        }

        internal void ReplacecenterAt(TS2 newValue, int index) {
            ReplaceDomElementAt("urn:hl7-org:v3", "center", index, newValue);
        }

        /// <summary>
        /// Binds each collection to this wrapper. Every constructor calls it as its last step,
        /// after the field initializers have created the collections, so foreach over Mylows,
        /// Mywidths, Myhighs or Mycenters reads this instance's children.
        /// </summary>
        void SetCollectionParents() {
            Mylows.Parent = this;
            Mywidths.Parent = this;
            Myhighs.Parent = this;
            Mycenters.Parent = this;
        }
    } /* IVL_TS */
}
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
    /// <summary>
    /// representation of IVXB_INT
    /// </summary>
    internal class IVXB_INT : INT3 {

        /// <summary>
        /// Enumerable over the inclusive attribute, yielding SchemaBoolean values. Because an XML
        /// element can carry only one attribute with a given name, there is at most one item.
        /// </summary>
        internal class inclusiveCollection : System.Collections.IEnumerable {
            IVXB_INT parent;
            internal IVXB_INT Parent {
                set { parent = value; }
            }

            internal inclusiveEnumerator GetEnumerator() {
                return new inclusiveEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
        }

        /// <summary>
        /// Follows the same index-from-minus-one pattern as the IVL_TS enumerators, bounded by the
        /// live inclusiveCount.
        /// </summary>
        internal class inclusiveEnumerator : System.Collections.IEnumerator {
            int nIndex;
            IVXB_INT parent;
            internal inclusiveEnumerator(IVXB_INT par) {
                parent = par;
                nIndex = -1;
            }
            public void Reset() { nIndex = -1; }
            public bool MoveNext() { nIndex++; return (nIndex < parent.inclusiveCount); }
            /// <summary>
            /// Each read parses the attribute text again into a new SchemaBoolean.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Current { get { return (parent.GetinclusiveAt(nIndex)); } }
            object System.Collections.IEnumerator.Current { get { return (Current); } }
        }
        /// <summary>
        /// Bound to this instance by SetCollectionParents in every constructor.
        /// </summary>
        internal inclusiveCollection Myinclusives = new inclusiveCollection();

        /// <summary>
        /// All four constructors forward to INT3 and then bind Myinclusives to this instance.
        /// </summary>
        internal IVXB_INT(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
        internal IVXB_INT(System.Xml.XmlNode node) : base(node) { SetCollectionParents(); }
        internal IVXB_INT(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) { SetCollectionParents(); }
        internal IVXB_INT(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

        /// <summary>
        /// Adjusts the prefix of the inclusive attribute, if present, passing false as attribute
        /// nodes do here, and then calls INT3's version. There is no recursion, because an
        /// attribute has no child elements.
        /// </summary>
        internal override void AdjustPrefix() {
            {
                System.Xml.XmlNode curNode4;
                // The empty namespace URI selects an inclusive attribute in no namespace, not in
                // the urn:hl7-org:v3 namespace that IVL_TS uses for its element children.
                for (curNode4 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive"); curNode4 != null; curNode4 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", curNode4)) {
                    GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode4, false);
                }
            }
            base.AdjustPrefix();
        }

        /// <summary>
        /// Optional attribute: min 0, max 1.
        /// </summary>
        internal static int GetinclusiveMinCount() {
            return 0;
        }

        internal static int inclusiveMinCount {
            get {
                return 0;
            }
        }

        internal static int GetinclusiveMaxCount() {
            return 1;
        }

        internal static int inclusiveMaxCount {
            get {
                return 1;
            }
        }

        /// <summary>
        /// Counts the inclusive attribute through the same helper the element accessors use, with
        /// NodeType.Attribute instead of Element.
        /// </summary>
        internal int GetinclusiveCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive");
        }

        internal int inclusiveCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive");
            }
        }

        /// <summary>
        /// Presence test; use it before Getinclusive when the attribute may be absent.
        /// </summary>
        internal bool Hasinclusive() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive");
        }

        /// <summary>
        /// Returns a new SchemaBoolean not linked to any node; set it and pass it to Addinclusive
        /// or InsertinclusiveAt to write it.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Newinclusive() {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean();
        }

        /// <summary>
        /// Takes the attribute node's text through GetDomNodeValue and parses it into a
        /// SchemaBoolean.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetinclusiveAt(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", index)));
        }

        /// <summary>
        /// Cursor over the attribute; the first advance after the single match returns null.
        /// </summary>
        internal System.Xml.XmlNode GetStartinginclusiveCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive")
;
        }

        internal System.Xml.XmlNode GetAdvancedinclusiveCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", curNode);
        }

        /// <summary>
        /// Reads curNode.Value directly, unlike GetinclusiveAt, which goes through GetDomNodeValue;
        /// a null cursor throws XmlException "Out of range".
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetinclusiveValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(curNode.Value);
        }

        /// <summary>
        /// Same as GetinclusiveAt(0) and the inclusive property.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Getinclusive() {
            return GetinclusiveAt(0);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean inclusive { get { return GetinclusiveAt(0); } }

        /// <summary>
        /// Removes the inclusive attribute at index through the base helper.
        /// </summary>
        internal void RemoveinclusiveAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", index);
        }

        internal void Removeinclusive() {
            RemoveinclusiveAt(0);
        }

        /// <summary>
        /// Writes newValue.ToString() as the inclusive attribute, but only when newValue is not in
        /// its null state; a null-state value leaves the element unchanged and raises no error.
        /// </summary>
        internal void Addinclusive(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue) {
            if (!newValue.IsNull()) AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", newValue.ToString());
        }

        /// <summary>
        /// Has the same IsNull guard as Addinclusive, so a null-state value inserts nothing.
        /// </summary>
        internal void InsertinclusiveAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", index, newValue.ToString());
        }

        /// <summary>
        /// Unlike Add and Insert, there is no IsNull check here; the ToString text goes straight to
        /// the replace helper.
        /// </summary>
        internal void ReplaceinclusiveAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index) {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", index, newValue.ToString());
        }

        /// <summary>
        /// Only one collection to bind, since this type adds a single attribute to INT3.
        /// </summary>
        void SetCollectionParents() {
            Myinclusives.Parent = this;
        }
    } /* IVXB_INT */
}
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 {
    /// <summary>
    /// representation of IVXB_PQ
    /// </summary>
    internal class IVXB_PQ : PQ {

        /// <summary>
        /// Same attribute collection as in IVXB_INT, bound to an IVXB_PQ parent instead.
        /// </summary>
        internal class inclusiveCollection : System.Collections.IEnumerable {
            IVXB_PQ parent;
            internal IVXB_PQ Parent {
                set { parent = value; }
            }

            internal inclusiveEnumerator GetEnumerator() {
                return new inclusiveEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return this.GetEnumerator(); }
        }

        /// <summary>
        /// Position starts at -1 and is checked against the live inclusiveCount on each MoveNext.
        /// </summary>
        internal class inclusiveEnumerator : System.Collections.IEnumerator {
            int nIndex;
            IVXB_PQ parent;
            internal inclusiveEnumerator(IVXB_PQ par) {
                parent = par;
                nIndex = -1;
            }
            public void Reset() { nIndex = -1; }
            public bool MoveNext() { nIndex++; return (nIndex < parent.inclusiveCount); }
            /// <summary>
            /// Parses the attribute again into a new SchemaBoolean on every read of Current.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Current { get { return (parent.GetinclusiveAt(nIndex)); } }
            object System.Collections.IEnumerator.Current { get { return (Current); } }
        }
        /// <summary>
        /// Created by the field initializer and bound to this instance in the constructors.
        /// </summary>
        internal inclusiveCollection Myinclusives = new inclusiveCollection();

        /// <summary>
        /// Each constructor forwards to PQ and then sets Myinclusives.Parent.
        /// </summary>
        internal IVXB_PQ(System.Xml.XmlDocument doc) : base(doc) { SetCollectionParents(); }
        internal IVXB_PQ(System.Xml.XmlNode node) : base(node) { SetCollectionParents(); }
        internal IVXB_PQ(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) { SetCollectionParents(); }
        internal IVXB_PQ(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }

        /// <summary>
        /// Adjusts the unprefixed inclusive attribute with false, then runs PQ's override for
        /// everything PQ owns.
        /// </summary>
        internal override void AdjustPrefix() {
            {
                System.Xml.XmlNode curNode5;
                // The namespace is empty because inclusive is matched in no namespace.
                for (curNode5 = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive"); curNode5 != null; curNode5 = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", curNode5)) {
                    GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode5, false);
                }
            }
            base.AdjustPrefix();
        }

        /// <summary>
        /// Declared bounds for inclusive: 0 to 1.
        /// </summary>
        internal static int GetinclusiveMinCount() {
            return 0;
        }

        internal static int inclusiveMinCount {
            get {
                return 0;
            }
        }

        internal static int GetinclusiveMaxCount() {
            return 1;
        }

        internal static int inclusiveMaxCount {
            get {
                return 1;
            }
        }

        /// <summary>
        /// Recounted from the DOM on each call, so it reflects Add or Remove calls made just
        /// before.
        /// </summary>
        internal int GetinclusiveCount() {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive");
        }

        internal int inclusiveCount {
            get {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive");
            }
        }

        /// <summary>
        /// Tests for the attribute without parsing it.
        /// </summary>
        internal bool Hasinclusive() {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive");
        }

        /// <summary>
        /// A new SchemaBoolean not tied to this element; nothing is written until it is passed to
        /// an add or insert method.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Newinclusive() {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean();
        }

        /// <summary>
        /// Parses the text of the index-th matching attribute, found by the base helper.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetinclusiveAt(int index) {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", index)));
        }

        /// <summary>
        /// Returns the inclusive attribute node, or null when there is none.
        /// </summary>
        internal System.Xml.XmlNode GetStartinginclusiveCursor() {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive")
;
        }

        internal System.Xml.XmlNode GetAdvancedinclusiveCursor(System.Xml.XmlNode curNode) {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException "Out of range"; otherwise the attribute's Value text
        /// is parsed.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetinclusiveValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(curNode.Value);
        }

        /// <summary>
        /// Reads index 0; call Hasinclusive first when the attribute is optional.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Getinclusive() {
            return GetinclusiveAt(0);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean inclusive { get { return GetinclusiveAt(0); } }

        /// <summary>
        /// Removes through the base helper with NodeType.Attribute, so only the attribute is
        /// affected, not any element child.
        /// </summary>
        internal void RemoveinclusiveAt(int index) {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", index);
        }

        internal void Removeinclusive() {
            RemoveinclusiveAt(0);
        }

        /// <summary>
        /// Skips the write when newValue is in its null state; otherwise its ToString text becomes
        /// the attribute value.
        /// </summary>
        internal void Addinclusive(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue) {
            if (!newValue.IsNull()) AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", newValue.ToString());
        }

        /// <summary>
        /// Also skips null-state values, like Addinclusive.
        /// </summary>
        internal void InsertinclusiveAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index) {
            if (!newValue.IsNull()) InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", index, newValue.ToString());
        }

        /// <summary>
        /// Writes newValue.ToString() without the IsNull guard used by Add and Insert.
        /// </summary>
        internal void ReplaceinclusiveAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index) {
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "inclusive", index, newValue.ToString());
        }

        /// <summary>
        /// Binds the single inclusive collection to this instance.
        /// </summary>
        void SetCollectionParents() {
            Myinclusives.Parent = this;
        }
    } /* IVXB_PQ */
}
