/*
 * Wraps one XML node as a string-valued element and exposes seven optional attributes through the
 * same set of accessors: nullFlavor, representation, mediaType, language, compression,
 * integrityCheck and integrityCheckAlgorithm. The node's own text is read and written through the
 * inherited DOM helpers. Every attribute accessor goes to the DOM on each call, so counts, values
 * and enumerators reflect the current tree rather than cached copies. Each attribute also has a
 * small collection class whose only state is a back-reference to this node, which is why every
 * constructor calls SetCollectionParents. AdjustPrefix walks the same seven attribute names, and
 * the methods at the end append text, CDATA, comment and processing-instruction children.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /** --------------------------------------------<br/>
     *  Meaning:<br/>
     *  Character data that should be displayed to the human reader as part of the narrative<br/>
     *                  part of a CDA document and generally follows similar narrative formatting<br/>
     *                  and styling rules as the CDA Narrative Text model<br/>
     *   --------------------------------------------<br/> */
    internal class ST : Node
    {
        /// <summary>
        /// Builds the wrapper from an XmlDocument. C# runs the collection field initializers before
        /// any constructor body, so all seven collection objects already exist when the body wires
        /// them.
        /// </summary>
        internal ST(XmlDocument doc)
            : base(doc)
        {
            // Without this call each collection's parent would stay null. The first MoveNext on
            // any enumerator it hands out would then throw a NullReferenceException while reading
            // the count.
            SetCollectionParents();
        }
        /// <summary>
        /// Wraps an existing DOM node, so the accessors below read and change that node's
        /// attributes and children in place.
        /// </summary>
        internal ST(XmlNode node)
            : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Built from another Node wrapper by the base constructor. The new ST still gets its own
        /// seven collection objects, pointed at itself and not at the source wrapper.
        /// </summary>
        internal ST(Node node)
            : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Asks the base to create a node with the given namespace URI, prefix and local name in
        /// the given Document, then wires the collections the same way as the other constructors.
        /// </summary>
        internal ST(Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Reads the node's own value, not any attribute, and wraps it in a new SchemaString on
        /// every call. To change the text, use SetValue, Assign or the Value setter.
        /// </summary>
        internal SchemaString GetValue()
        {
            return new SchemaString(GetDomNodeValue(domNode));
        }
        /// <summary>
        /// Accepts any ISchemaType and stores its ToString() text as the node value. A null
        /// reference argument throws NullReferenceException at ToString before the DOM is touched.
        /// </summary>
        internal void SetValue(ISchemaType newValue)
        {
            SetDomNodeValue(domNode, newValue.ToString());
        }
        /**
         * Assigns the specified value to the value of this node.
         * @param newValue the actual value to set
         */
        internal void Assign(ISchemaType newValue)
        {
            // Pass-through to SetValue, so both write exactly the same text.
            SetValue(newValue);
        }
        /// <summary>
        /// Property form of GetValue and SetValue. The setter is typed to SchemaString, while
        /// SetValue takes any ISchemaType.
        /// </summary>
        internal SchemaString Value
        {
            set { SetDomNodeValue(domNode, value.ToString()); }
            get { return new SchemaString(GetDomNodeValue(domNode)); }
        }
        /// <summary>
        /// Visits every attribute with each of the seven names this type declares and passes each
        /// one to InternalAdjustPrefix with false. Attributes with other names are not visited
        /// here, and neither are element children.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Each loop uses the cursor pattern that the Get...Cursor methods also use: start from
            // the first match, advance from the node just handled, stop when null comes back. The
            // namespace argument is the empty string for all seven names.
            for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); child != null;
                 child = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", child))
            {
                InternalAdjustPrefix(child, false);
            }
            for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "representation"); child != null;
                 child = GetDomNextChild(NodeType.Attribute, "", "representation", child))
            {
                InternalAdjustPrefix(child, false);
            }
            for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "mediaType"); child != null;
                 child = GetDomNextChild(NodeType.Attribute, "", "mediaType", child))
            {
                InternalAdjustPrefix(child, false);
            }
            for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "language"); child != null;
                 child = GetDomNextChild(NodeType.Attribute, "", "language", child))
            {
                InternalAdjustPrefix(child, false);
            }
            for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "compression"); child != null;
                 child = GetDomNextChild(NodeType.Attribute, "", "compression", child))
            {
                InternalAdjustPrefix(child, false);
            }
            for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "integrityCheck"); child != null;
                 child = GetDomNextChild(NodeType.Attribute, "", "integrityCheck", child))
            {
                InternalAdjustPrefix(child, false);
            }
            // Last of the seven names. An attribute added to this type needs both its own accessor
            // section below and a matching loop here to be handled by AdjustPrefix.
            for (XmlNode child = GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm"); child != null;
                 child = GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", child))
            {
                InternalAdjustPrefix(child, false);
            }
        }

        /** --------<br/>
         *  Collection "nullFlavor".<br/>
         *  Meaning: <br/>
         *  If a value is missing, then a reason or rationale may be given<br/>
         *   --------<br/>*/
        internal class nullFlavorCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Holds only a back-reference to the owning ST, while the attribute values stay in the
            /// DOM. This object can therefore be enumerated any number of times, and each pass
            /// reads the current attribute.
            /// </summary>
            private ST parent;
            internal ST Parent
            {
                // Set-only. SetCollectionParents assigns it from every ST constructor, and nothing
                // can read it back.
                set { parent = value; }
            }
            /// <summary>
            /// Each call hands out a fresh enumerator positioned before the first item, so separate
            /// loops over the same collection never share a position.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(parent);
            }
            /// <summary>
            /// Explicit IEnumerable implementation returning the same typed enumerator. Code that
            /// goes through the interface sees the same sequence, with Current typed as object.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Schema bounds reported as constants: nullFlavor may be absent (0) and may appear at most
        /// once (1).
        /// </summary>
        internal static int GetnullFlavorMinCount() {
            return 0;
        }

        /// <summary>
        /// Property mirror of GetnullFlavorMinCount, with the same constant.
        /// </summary>
        internal static int nullFlavorMinCount {
            get { return 0; }
        }
        /// <summary>
        /// Upper bound of one. It is reported only: the add and insert methods below do not consult
        /// it.
        /// </summary>
        internal static int GetnullFlavorMaxCount() {
            return 1;
        }

        internal static int nullFlavorMaxCount {
            get { return 1; }
        }

        /// <summary>
        /// Counted from the DOM on each call. This live count, not the maximum above, is what the
        /// enumerator compares against.
        /// </summary>
        internal int GetnullFlavorCount() {
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }

        internal int nullFlavorCount {
            get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); }
        }

        /// <summary>
        /// Presence test. Use it before GetnullFlavor or the nullFlavor property, since those read
        /// index 0 without checking that an attribute is there.
        /// </summary>
        internal bool HasnullFlavor() {
            return HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }
        /// <summary>
        /// Returns a new default-constructed NullFlavor with no link to this node. It reaches the
        /// document only when passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor() {
            return new NullFlavor();
        }
        /// <summary>
        /// Locates the index-th nullFlavor attribute, reads its text through GetDomNodeValue and
        /// wraps that text in a new NullFlavor. Index 0 is the first match.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index) {
            return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }
        /// <summary>
        /// Start of a cursor traversal. Read each node with GetnullFlavorValueAtCursor, then pass
        /// it to GetAdvancednullFlavorCursor, and stop when a cursor comes back null.
        /// </summary>
        internal XmlNode GetStartingnullFlavorCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
        }
        internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
        }
        /// <summary>
        /// A null cursor, which is how the traversal signals its end, is rejected with an
        /// XmlException rather than turned into an empty value.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode) {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            // Reads curNode.Value directly, whereas GetnullFlavorAt goes through GetDomNodeValue.
            return new NullFlavor(curNode.Value);
        }
        /// <summary>
        /// Shortcut for index 0, the only position the schema maximum of one allows.
        /// </summary>
        internal NullFlavor GetnullFlavor() {
            return GetnullFlavorAt(0);
        }

        internal NullFlavor nullFlavor {
            get { return GetnullFlavorAt(0); }
        }

        /// <summary>
        /// The index counts only nullFlavor attributes, the same way GetnullFlavorAt counts them.
        /// </summary>
        internal void RemovenullFlavorAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }
        /// <summary>
        /// Removes the first nullFlavor attribute; under the schema maximum that is also the only
        /// one.
        /// </summary>
        internal void RemovenullFlavor() {
            RemovenullFlavorAt(0);
        }
        /// <summary>
        /// A value whose IsNull() is true is skipped silently: the node is left unchanged and no
        /// exception is raised. A null reference instead throws when IsNull is called on it.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue) {
            if (!newValue.IsNull())
            {
                // The attribute text is newValue.ToString(). Nothing here checks whether a
                // nullFlavor is already present.
                AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString()); 
            }
        }
        /// <summary>
        /// Same IsNull guard as AddnullFlavor. The index gives the position among the existing
        /// nullFlavor attributes where the new one goes.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index) {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); 
            }
        }
        /// <summary>
        /// Unlike Add and Insert there is no IsNull check here, so a null-valued NullFlavor is
        /// written using whatever text its ToString() returns.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); 
        }
        /** --------<br/>
         *  Enumerator for collection "nullFlavor".<br/>
         *  Meaning: <br/>
         *  If a value is missing, then a reason or rationale may be given<br/>
         *   --------<br/>*/
        internal class nullFlavorEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Position passed to GetnullFlavorAt, where -1 means before the first item. Example
            /// with one nullFlavor attribute: the first MoveNext makes it 0 and returns true (0
            /// &lt; 1), and Current reads index 0. The second MoveNext makes it 1 and returns false
            /// (1 &lt; 1 fails).
            /// </summary>
            private int      nIndex;
            /// <summary>
            /// Each step reads through this parent, so the enumerator works on the live ST
            /// instance, not on a snapshot.
            /// </summary>
            private ST parent;

            internal nullFlavorEnumerator(ST par)
            {
                parent = par;
                nIndex = -1;
            }

            /// <summary>
            /// Returns the enumerator to the constructor's state, before the first item.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The count is re-read on every step. Adding or removing a nullFlavor inside the loop
            /// therefore changes where the loop stops, and no exception is raised.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.nullFlavorCount);
            }

            /// <summary>
            /// Reads the DOM at nIndex on every access. Reading it before the first MoveNext, or
            /// after MoveNext has returned false, passes -1 or the count to GetnullFlavorAt.
            /// </summary>
            internal NullFlavor Current
            {
                get { return parent.GetnullFlavorAt(nIndex); }
            }

            /// <summary>
            /// Non-generic IEnumerator view of the same value, typed as object.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        /** --------<br/>
         *  Collection "representation".<br/>
         *  Meaning: <br/>
         *  The encoding used for the character data<br/>
         *   --------<br/>*/
        internal class representationCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Same parent-only design as the nullFlavor collection, here for the representation
            /// attribute.
            /// </summary>
            private ST parent;
            internal ST Parent
            {
                set { parent = value; }
            }
            internal representationEnumerator GetEnumerator()
            {
                return new representationEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Bounds 0 and 1: representation is optional and occurs at most once.
        /// </summary>
        internal static int GetrepresentationMinCount() {
            return 0;
        }

        internal static int representationMinCount {
            get { return 0; }
        }
        internal static int GetrepresentationMaxCount() {
            return 1;
        }

        internal static int representationMaxCount {
            get { return 1; }
        }

        /// <summary>
        /// Live count read from the DOM on each call. Both the representationCount property and the
        /// enumerator use the same DomChildCount query.
        /// </summary>
        internal int GetrepresentationCount() {
            return DomChildCount(NodeType.Attribute, "", "representation");
        }

        internal int representationCount {
            get { return DomChildCount(NodeType.Attribute, "", "representation"); }
        }

        internal bool Hasrepresentation() {
            return HasDomChild(NodeType.Attribute, "", "representation");
        }
        /// <summary>
        /// New BinaryDataEncoding with no link to this node. Attach it through Addrepresentation,
        /// InsertrepresentationAt or ReplacerepresentationAt.
        /// </summary>
        internal BinaryDataEncoding Newrepresentation() {
            return new BinaryDataEncoding();
        }
        /// <summary>
        /// The attribute's text is handed to the BinaryDataEncoding constructor. How text outside
        /// the expected values is treated is decided in that type, not here.
        /// </summary>
        internal BinaryDataEncoding GetrepresentationAt(int index) {
            return new BinaryDataEncoding(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "representation", index)));
        }
        internal XmlNode GetStartingrepresentationCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "representation");
        }
        internal XmlNode GetAdvancedrepresentationCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "representation", curNode);
        }
        /// <summary>
        /// Throws XmlException on a null cursor, like every ValueAtCursor method in this type.
        /// </summary>
        internal BinaryDataEncoding GetrepresentationValueAtCursor(XmlNode curNode) {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new BinaryDataEncoding(curNode.Value);
        }
        /// <summary>
        /// Index 0 shortcut. Call Hasrepresentation first when the attribute may be absent.
        /// </summary>
        internal BinaryDataEncoding Getrepresentation() {
            return GetrepresentationAt(0);
        }

        internal BinaryDataEncoding representation {
            get { return GetrepresentationAt(0); }
        }

        internal void RemoverepresentationAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "representation", index);
        }
        internal void Removerepresentation() {
            RemoverepresentationAt(0);
        }
        /// <summary>
        /// Silently ignored when the value reports IsNull().
        /// </summary>
        internal void Addrepresentation(BinaryDataEncoding newValue) {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "representation", newValue.ToString()); 
            }
        }
        internal void InsertrepresentationAt(BinaryDataEncoding newValue, int index) {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString()); 
            }
        }
        /// <summary>
        /// Writes ToString() with no IsNull guard, unlike Addrepresentation and
        /// InsertrepresentationAt.
        /// </summary>
        internal void ReplacerepresentationAt(BinaryDataEncoding newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "representation", index, newValue.ToString()); 
        }
        /** --------<br/>
         *  Enumerator for collection "representation".<br/>
         *  Meaning: <br/>
         *  The encoding used for the character data<br/>
         *   --------<br/>*/
        internal class representationEnumerator : System.Collections.IEnumerator
        {
            /// <summary>
            /// Starts at -1 until the first MoveNext, the same convention as the other enumerators
            /// here.
            /// </summary>
            private int      nIndex;
            private ST parent;

            internal representationEnumerator(ST par)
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
                // Bounded by the live representationCount. On a node without the attribute the
                // loop body never runs, because the first MoveNext compares 0 < 0.
                return (nIndex < parent.representationCount);
            }

            internal BinaryDataEncoding Current
            {
                get { return parent.GetrepresentationAt(nIndex); }
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        /** --------<br/>
         *  Collection "mediaType".<br/>
         *  Meaning: <br/>
         *  Internet Media Type (aka MIME type, content type) representing the format of the<br/>
         *  content stored in CDA.data<br/>
         *   --------<br/>*/
        internal class mediaTypeCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent-only wrapper for the mediaType attribute. Values come back as plain
            /// SchemaString, so no set of allowed media types is applied on read or write here.
            /// </summary>
            private ST parent;
            internal ST Parent
            {
                set { parent = value; }
            }
            internal mediaTypeEnumerator GetEnumerator()
            {
                return new mediaTypeEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Schema bounds for mediaType: minimum 0, maximum 1.
        /// </summary>
        internal static int GetmediaTypeMinCount() {
            return 0;
        }

        internal static int mediaTypeMinCount {
            get { return 0; }
        }
        internal static int GetmediaTypeMaxCount() {
            return 1;
        }

        internal static int mediaTypeMaxCount {
            get { return 1; }
        }

        /// <summary>
        /// Live count of mediaType attributes from the DOM.
        /// </summary>
        internal int GetmediaTypeCount() {
            return DomChildCount(NodeType.Attribute, "", "mediaType");
        }

        internal int mediaTypeCount {
            get { return DomChildCount(NodeType.Attribute, "", "mediaType"); }
        }

        internal bool HasmediaType() {
            return HasDomChild(NodeType.Attribute, "", "mediaType");
        }
        /// <summary>
        /// New SchemaString with no link to this node.
        /// </summary>
        internal SchemaString NewmediaType() {
            return new SchemaString();
        }
        /// <summary>
        /// Text of the index-th mediaType attribute, read through GetDomNodeValue and wrapped in
        /// SchemaString.
        /// </summary>
        internal SchemaString GetmediaTypeAt(int index) {
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "mediaType", index)));
        }
        internal XmlNode GetStartingmediaTypeCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "mediaType");
        }
        internal XmlNode GetAdvancedmediaTypeCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "mediaType", curNode);
        }
        /// <summary>
        /// A null cursor raises XmlException instead of yielding an empty string.
        /// </summary>
        internal SchemaString GetmediaTypeValueAtCursor(XmlNode curNode) {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new SchemaString(curNode.Value);
        }
        internal SchemaString GetmediaType() {
            return GetmediaTypeAt(0);
        }

        internal SchemaString mediaType {
            get { return GetmediaTypeAt(0); }
        }

        internal void RemovemediaTypeAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "mediaType", index);
        }
        internal void RemovemediaType() {
            RemovemediaTypeAt(0);
        }
        /// <summary>
        /// A SchemaString that reports IsNull() adds nothing. Any other value is appended as its
        /// ToString() text.
        /// </summary>
        internal void AddmediaType(SchemaString newValue) {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "mediaType", newValue.ToString()); 
            }
        }
        internal void InsertmediaTypeAt(SchemaString newValue, int index) {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString()); 
            }
        }
        /// <summary>
        /// No IsNull guard, so the replacement text is whatever ToString() returns.
        /// </summary>
        internal void ReplacemediaTypeAt(SchemaString newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "mediaType", index, newValue.ToString()); 
        }
        /** --------<br/>
         *  Enumerator for collection "mediaType".<br/>
         *  Meaning: <br/>
         *  Internet Media Type (aka MIME type, content type) representing the format of the<br/>
         *  content stored in CDA.data<br/>
         *   --------<br/>*/
        internal class mediaTypeEnumerator : System.Collections.IEnumerator
        {
            private int      nIndex;
            private ST parent;

            internal mediaTypeEnumerator(ST par)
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
                // Re-reads mediaTypeCount on each step. If the loop body removes the attribute,
                // the next MoveNext returns false.
                return (nIndex < parent.mediaTypeCount);
            }

            internal SchemaString Current
            {
                get { return parent.GetmediaTypeAt(nIndex); }
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        /** --------<br/>
         *  Collection "language".<br/>
         *  Meaning: <br/>
         *  Specifies a human language that the content is intended for<br/>
         *   --------<br/>*/
        internal class languageCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent-only wrapper for the language attribute; values stay in the DOM.
            /// </summary>
            private ST parent;
            internal ST Parent
            {
                set { parent = value; }
            }
            internal languageEnumerator GetEnumerator()
            {
                return new languageEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Bounds 0 and 1: language is optional and single.
        /// </summary>
        internal static int GetlanguageMinCount() {
            return 0;
        }

        internal static int languageMinCount {
            get { return 0; }
        }
        internal static int GetlanguageMaxCount() {
            return 1;
        }

        internal static int languageMaxCount {
            get { return 1; }
        }

        /// <summary>
        /// Live count of language attributes from the DOM.
        /// </summary>
        internal int GetlanguageCount() {
            return DomChildCount(NodeType.Attribute, "", "language");
        }

        internal int languageCount {
            get { return DomChildCount(NodeType.Attribute, "", "language"); }
        }

        internal bool Haslanguage() {
            return HasDomChild(NodeType.Attribute, "", "language");
        }
        internal SchemaString Newlanguage() {
            return new SchemaString();
        }
        /// <summary>
        /// Text of the index-th language attribute wrapped in SchemaString. No check of the
        /// language code's format is made here.
        /// </summary>
        internal SchemaString GetlanguageAt(int index) {
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
        }
        internal XmlNode GetStartinglanguageCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "language");
        }
        internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
        }
        /// <summary>
        /// Null cursor raises XmlException.
        /// </summary>
        internal SchemaString GetlanguageValueAtCursor(XmlNode curNode) {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new SchemaString(curNode.Value);
        }
        internal SchemaString Getlanguage() {
            return GetlanguageAt(0);
        }

        internal SchemaString language {
            get { return GetlanguageAt(0); }
        }

        internal void RemovelanguageAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "language", index);
        }
        internal void Removelanguage() {
            RemovelanguageAt(0);
        }
        /// <summary>
        /// Skips values that report IsNull(). Otherwise appends the ToString() text.
        /// </summary>
        internal void Addlanguage(SchemaString newValue) {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString()); 
            }
        }
        internal void InsertlanguageAt(SchemaString newValue, int index) {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); 
            }
        }
        /// <summary>
        /// Replaces without an IsNull check.
        /// </summary>
        internal void ReplacelanguageAt(SchemaString newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString()); 
        }
        /** --------<br/>
         *  Enumerator for collection "language".<br/>
         *  Meaning: <br/>
         *  Specifies a human language that the content is intended for<br/>
         *   --------<br/>*/
        internal class languageEnumerator : System.Collections.IEnumerator
        {
            private int      nIndex;
            private ST parent;

            internal languageEnumerator(ST par)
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
                // Compares against the current languageCount on each step.
                return (nIndex < parent.languageCount);
            }

            internal SchemaString Current
            {
                get { return parent.GetlanguageAt(nIndex); }
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        /** --------<br/>
         *  Collection "compression".<br/>
         *  Meaning: <br/>
         *  Used to compress content<br/>
         *   --------<br/>*/
        internal class compressionCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent-only wrapper for the compression attribute.
            /// </summary>
            private ST parent;
            internal ST Parent
            {
                set { parent = value; }
            }
            internal compressionEnumerator GetEnumerator()
            {
                return new compressionEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Bounds 0 and 1: compression is optional and single.
        /// </summary>
        internal static int GetcompressionMinCount() {
            return 0;
        }

        internal static int compressionMinCount {
            get { return 0; }
        }
        internal static int GetcompressionMaxCount() {
            return 1;
        }

        internal static int compressionMaxCount {
            get { return 1; }
        }

        /// <summary>
        /// Live count of compression attributes from the DOM.
        /// </summary>
        internal int GetcompressionCount() {
            return DomChildCount(NodeType.Attribute, "", "compression");
        }

        internal int compressionCount {
            get { return DomChildCount(NodeType.Attribute, "", "compression"); }
        }

        internal bool Hascompression() {
            return HasDomChild(NodeType.Attribute, "", "compression");
        }
        /// <summary>
        /// New CompressionAlgorithm with no link to this node.
        /// </summary>
        internal CompressionAlgorithm Newcompression() {
            return new CompressionAlgorithm();
        }
        /// <summary>
        /// The attribute text is wrapped in CompressionAlgorithm. Interpreting that text is left to
        /// that type.
        /// </summary>
        internal CompressionAlgorithm GetcompressionAt(int index) {
            return new CompressionAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "compression", index)));
        }
        internal XmlNode GetStartingcompressionCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "compression");
        }
        internal XmlNode GetAdvancedcompressionCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "compression", curNode);
        }
        /// <summary>
        /// Null cursor raises XmlException.
        /// </summary>
        internal CompressionAlgorithm GetcompressionValueAtCursor(XmlNode curNode) {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new CompressionAlgorithm(curNode.Value);
        }
        internal CompressionAlgorithm Getcompression() {
            return GetcompressionAt(0);
        }

        internal CompressionAlgorithm compression {
            get { return GetcompressionAt(0); }
        }

        internal void RemovecompressionAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "compression", index);
        }
        internal void Removecompression() {
            RemovecompressionAt(0);
        }
        /// <summary>
        /// Skips values that report IsNull().
        /// </summary>
        internal void Addcompression(CompressionAlgorithm newValue) {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "compression", newValue.ToString()); 
            }
        }
        internal void InsertcompressionAt(CompressionAlgorithm newValue, int index) {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString()); 
            }
        }
        /// <summary>
        /// Replaces without an IsNull check.
        /// </summary>
        internal void ReplacecompressionAt(CompressionAlgorithm newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "compression", index, newValue.ToString()); 
        }
        /** --------<br/>
         *  Enumerator for collection "compression".<br/>
         *  Meaning: <br/>
         *  Used to compress content<br/>
         *   --------<br/>*/
        internal class compressionEnumerator : System.Collections.IEnumerator
        {
            private int      nIndex;
            private ST parent;

            internal compressionEnumerator(ST par)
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
                // Stops once nIndex reaches the live compressionCount.
                return (nIndex < parent.compressionCount);
            }

            internal CompressionAlgorithm Current
            {
                get { return parent.GetcompressionAt(nIndex); }
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        /** --------<br/>
         *  Collection "integrityCheck".<br/>
         *  Meaning: <br/>
         *  Used to ensure calculating an apples-to-apples integrity check on a raw data<br/>
         *  stream<br/>
         *   --------<br/>*/
        internal class integrityCheckCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent-only wrapper for the integrityCheck attribute.
            /// </summary>
            private ST parent;
            internal ST Parent
            {
                set { parent = value; }
            }
            internal integrityCheckEnumerator GetEnumerator()
            {
                return new integrityCheckEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Bounds 0 and 1: integrityCheck is optional and single.
        /// </summary>
        internal static int GetintegrityCheckMinCount() {
            return 0;
        }

        internal static int integrityCheckMinCount {
            get { return 0; }
        }
        internal static int GetintegrityCheckMaxCount() {
            return 1;
        }

        internal static int integrityCheckMaxCount {
            get { return 1; }
        }

        /// <summary>
        /// Live count of integrityCheck attributes from the DOM.
        /// </summary>
        internal int GetintegrityCheckCount() {
            return DomChildCount(NodeType.Attribute, "", "integrityCheck");
        }

        internal int integrityCheckCount {
            get { return DomChildCount(NodeType.Attribute, "", "integrityCheck"); }
        }

        internal bool HasintegrityCheck() {
            return HasDomChild(NodeType.Attribute, "", "integrityCheck");
        }
        /// <summary>
        /// New SchemaBase64Binary with no link to this node.
        /// </summary>
        internal SchemaBase64Binary NewintegrityCheck() {
            return new SchemaBase64Binary();
        }
        /// <summary>
        /// The text returned by GetDomNodeValue goes straight to the SchemaBase64Binary
        /// constructor. Any decoding of it happens in that type, not here.
        /// </summary>
        internal SchemaBase64Binary GetintegrityCheckAt(int index) {
            return new SchemaBase64Binary(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheck", index)));
        }
        internal XmlNode GetStartingintegrityCheckCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "integrityCheck");
        }
        internal XmlNode GetAdvancedintegrityCheckCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "integrityCheck", curNode);
        }
        /// <summary>
        /// Null cursor raises XmlException.
        /// </summary>
        internal SchemaBase64Binary GetintegrityCheckValueAtCursor(XmlNode curNode) {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new SchemaBase64Binary(curNode.Value);
        }
        internal SchemaBase64Binary GetintegrityCheck() {
            return GetintegrityCheckAt(0);
        }

        internal SchemaBase64Binary integrityCheck {
            get { return GetintegrityCheckAt(0); }
        }

        internal void RemoveintegrityCheckAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "integrityCheck", index);
        }
        internal void RemoveintegrityCheck() {
            RemoveintegrityCheckAt(0);
        }
        /// <summary>
        /// The attribute is stored as newValue.ToString(), so it holds whatever text form
        /// SchemaBase64Binary produces. Values reporting IsNull() are skipped.
        /// </summary>
        internal void AddintegrityCheck(SchemaBase64Binary newValue) {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "integrityCheck", newValue.ToString()); 
            }
        }
        internal void InsertintegrityCheckAt(SchemaBase64Binary newValue, int index) {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString()); 
            }
        }
        /// <summary>
        /// Replaces without an IsNull check.
        /// </summary>
        internal void ReplaceintegrityCheckAt(SchemaBase64Binary newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheck", index, newValue.ToString()); 
        }
        /** --------<br/>
         *  Enumerator for collection "integrityCheck".<br/>
         *  Meaning: <br/>
         *  Used to ensure calculating an apples-to-apples integrity check on a raw data<br/>
         *  stream<br/>
         *   --------<br/>*/
        internal class integrityCheckEnumerator : System.Collections.IEnumerator
        {
            private int      nIndex;
            private ST parent;

            internal integrityCheckEnumerator(ST par)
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
                // Stops once nIndex reaches the live integrityCheckCount.
                return (nIndex < parent.integrityCheckCount);
            }

            internal SchemaBase64Binary Current
            {
                get { return parent.GetintegrityCheckAt(nIndex); }
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        /** --------<br/>
         *  Collection "integrityCheckAlgorithm".<br/>
         *  Meaning: <br/>
         *  Defines the algorithm used to compute the integrity check.<br/>
         *   --------<br/>*/
        internal class integrityCheckAlgorithmCollection : System.Collections.IEnumerable
        {
            /// <summary>
            /// Parent-only wrapper for the integrityCheckAlgorithm attribute.
            /// </summary>
            private ST parent;
            internal ST Parent
            {
                set { parent = value; }
            }
            internal integrityCheckAlgorithmEnumerator GetEnumerator()
            {
                return new integrityCheckAlgorithmEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Bounds 0 and 1: integrityCheckAlgorithm is optional and single.
        /// </summary>
        internal static int GetintegrityCheckAlgorithmMinCount() {
            return 0;
        }

        internal static int integrityCheckAlgorithmMinCount {
            get { return 0; }
        }
        internal static int GetintegrityCheckAlgorithmMaxCount() {
            return 1;
        }

        internal static int integrityCheckAlgorithmMaxCount {
            get { return 1; }
        }

        /// <summary>
        /// Live count of integrityCheckAlgorithm attributes from the DOM.
        /// </summary>
        internal int GetintegrityCheckAlgorithmCount() {
            return DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm");
        }

        internal int integrityCheckAlgorithmCount {
            get { return DomChildCount(NodeType.Attribute, "", "integrityCheckAlgorithm"); }
        }

        internal bool HasintegrityCheckAlgorithm() {
            return HasDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm");
        }
        internal IntegrityCheckAlgorithm NewintegrityCheckAlgorithm() {
            return new IntegrityCheckAlgorithm();
        }
        /// <summary>
        /// The attribute text is wrapped in IntegrityCheckAlgorithm. Nothing here ties it to the
        /// integrityCheck attribute: each is read and written on its own.
        /// </summary>
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmAt(int index) {
            return new IntegrityCheckAlgorithm(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index)));
        }
        internal XmlNode GetStartingintegrityCheckAlgorithmCursor() {
            return GetDomFirstChild(NodeType.Attribute, "", "integrityCheckAlgorithm");
        }
        internal XmlNode GetAdvancedintegrityCheckAlgorithmCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Attribute, "", "integrityCheckAlgorithm", curNode);
        }
        /// <summary>
        /// Null cursor raises XmlException.
        /// </summary>
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithmValueAtCursor(XmlNode curNode) {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new IntegrityCheckAlgorithm(curNode.Value);
        }
        internal IntegrityCheckAlgorithm GetintegrityCheckAlgorithm() {
            return GetintegrityCheckAlgorithmAt(0);
        }

        internal IntegrityCheckAlgorithm integrityCheckAlgorithm {
            get { return GetintegrityCheckAlgorithmAt(0); }
        }

        internal void RemoveintegrityCheckAlgorithmAt(int index) {
            RemoveDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index);
        }
        internal void RemoveintegrityCheckAlgorithm() {
            RemoveintegrityCheckAlgorithmAt(0);
        }
        /// <summary>
        /// Skips values that report IsNull().
        /// </summary>
        internal void AddintegrityCheckAlgorithm(IntegrityCheckAlgorithm newValue) {
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "integrityCheckAlgorithm", newValue.ToString()); 
            }
        }
        internal void InsertintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index) {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString()); 
            }
        }
        /// <summary>
        /// Replaces without an IsNull check.
        /// </summary>
        internal void ReplaceintegrityCheckAlgorithmAt(IntegrityCheckAlgorithm newValue, int index) {
            ReplaceDomChildAt(NodeType.Attribute, "", "integrityCheckAlgorithm", index, newValue.ToString()); 
        }
        /** --------<br/>
         *  Enumerator for collection "integrityCheckAlgorithm".<br/>
         *  Meaning: <br/>
         *  Defines the algorithm used to compute the integrity check.<br/>
         *   --------<br/>*/
        internal class integrityCheckAlgorithmEnumerator : System.Collections.IEnumerator
        {
            private int      nIndex;
            private ST parent;

            internal integrityCheckAlgorithmEnumerator(ST par)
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
                // Stops once nIndex reaches the live integrityCheckAlgorithmCount.
                return (nIndex < parent.integrityCheckAlgorithmCount);
            }

            internal IntegrityCheckAlgorithm Current
            {
                get { return parent.GetintegrityCheckAlgorithmAt(nIndex); }
            }

            object System.Collections.IEnumerator.Current
            {
                get { return (Current); }
            }
        }

        /// <summary>
        /// Appends a text child holding newValue.ToString(). Unlike the attribute adders, there is
        /// no IsNull check.
        /// </summary>
        internal void AddTextNode(SchemaString newValue) {
            AppendDomChild(NodeType.Text, "", "", newValue.ToString());
        }
        /// <summary>
        /// The first argument's text becomes the processing instruction's name, which XML calls its
        /// target, and the second argument's text becomes its data. The namespace argument is
        /// empty.
        /// </summary>
        internal void AddProcessingInstruction(SchemaString name, SchemaString newValue) {
            AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
        }
        /// <summary>
        /// Appends a CDATA section child holding newValue.ToString(). As with AddTextNode, there is
        /// no IsNull check.
        /// </summary>
        internal void AddCDataNode(SchemaString newValue) {
            AppendDomChild(NodeType.CData, "", "", newValue.ToString());
        }
        /// <summary>
        /// Appends an XML comment child holding newValue.ToString().
        /// </summary>
        internal void AddComment(SchemaString newValue) {
            AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
        }

        //internal members
        /** Collection member variable. Do not access it directly.<br/>
         * Use the appropriate accessor methods instead. */
        internal nullFlavorCollection           MynullFlavors = new nullFlavorCollection();
        /** Collection member variable. Do not access it directly.<br/>
         * Use the appropriate accessor methods instead. */
        internal representationCollection           Myrepresentations = new representationCollection();
        /** Collection member variable. Do not access it directly.<br/>
         * Use the appropriate accessor methods instead. */
        internal mediaTypeCollection           MymediaTypes = new mediaTypeCollection();
        /** Collection member variable. Do not access it directly.<br/>
         * Use the appropriate accessor methods instead. */
        internal languageCollection           Mylanguages = new languageCollection();
        /** Collection member variable. Do not access it directly.<br/>
         * Use the appropriate accessor methods instead. */
        internal compressionCollection           Mycompressions = new compressionCollection();
        /** Collection member variable. Do not access it directly.<br/>
         * Use the appropriate accessor methods instead. */
        internal integrityCheckCollection           MyintegrityChecks = new integrityCheckCollection();
        /** Collection member variable. Do not access it directly.<br/>
         * Use the appropriate accessor methods instead. */
        internal integrityCheckAlgorithmCollection           MyintegrityCheckAlgorithms = new integrityCheckAlgorithmCollection();
        //private members
        private void SetCollectionParents()
        {
            // Points each of the seven collections at this instance. The field initializers have
            // already created them, so none is null here. A new attribute collection also needs a
            // line in this method.
            MynullFlavors.Parent = this;
            Myrepresentations.Parent = this;
            MymediaTypes.Parent = this;
            Mylanguages.Parent = this;
            Mycompressions.Parent = this;
            MyintegrityChecks.Parent = this;
            MyintegrityCheckAlgorithms.Parent = this;
        }
    }
}
