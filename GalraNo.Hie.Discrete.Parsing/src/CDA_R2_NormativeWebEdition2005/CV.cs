/*
 * Exposes a CV element of an XML document through typed accessors that read and write the DOM node
 * held by the base Node class, instead of keeping their own copy of the data. Six attributes in
 * the empty namespace (nullFlavor, code, codeSystem, codeSystemName, codeSystemVersion,
 * displayName) and one originalText child element in the urn:hl7-org:v3 namespace each get the
 * same set of members: count bounds, live count and presence checks, indexed get, cursor walking,
 * and add, insert, replace and remove. Attribute values travel as strings wrapped in NullFlavor,
 * SchemaString or st2, while originalText is handed out as an ED built around the child element.
 * Every constructor wires the seven nested collection fields back to the instance so foreach can
 * walk each item, and AdjustPrefix visits all seven items in turn, passing each originalText on to
 * ED.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    using System;
    using System.Collections;
    using System.Xml;

    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    //////////////////////////////////////////////////////////////////////////////
    //
    // Class : CV
    // Generated from local type complexType/CV
    //
    //////////////////////////////////////////////////////////////////////////////
    internal class CV : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        // Constructor
        internal CV(XmlDocument doc) : base(doc) { SetCollectionParents(); return; }
        /// <summary>
        /// All four constructors hand their argument to the base Node and then call
        /// SetCollectionParents. The collection fields are created by their initializers before the
        /// base constructor runs, so they already exist at that point and leave construction
        /// holding a back-reference to this instance.
        /// </summary>
        internal CV(XmlNode node) : base(node) { SetCollectionParents(); return; }
        internal CV(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) { SetCollectionParents(); return; }
        internal CV(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); return; }
        /// <summary>
        /// Visits every attribute and originalText element of this CV with the GetDomFirstChild /
        /// GetDomNextChild pair and passes each one to InternalAdjustPrefix, attributes with false
        /// and elements with true. The seven loops run in declaration order, and each ends when the
        /// next lookup returns null, so an absent item costs one lookup and is skipped.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // One cursor variable serves all seven loops; each for statement resets it with its
            // own GetDomFirstChild call, so no loop depends on where the previous one stopped.
            XmlNode curNode;
            for (curNode = GetDomFirstChild (NodeType.Attribute, "", "nullFlavor" );
                 curNode != null;
                 curNode = GetDomNextChild (NodeType.Attribute, "", "nullFlavor", curNode))
            {
                // Attributes are matched with an empty namespace string, so only unqualified
                // nullFlavor attributes are visited here; false is the flag passed for every
                // attribute in this method.
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            for (curNode = GetDomFirstChild (NodeType.Attribute, "", "code" );
                 curNode != null;
                 curNode = GetDomNextChild (NodeType.Attribute, "", "code", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            for (curNode = GetDomFirstChild (NodeType.Attribute, "", "codeSystem" );
                 curNode != null;
                 curNode = GetDomNextChild (NodeType.Attribute, "", "codeSystem", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            for (curNode = GetDomFirstChild (NodeType.Attribute, "", "codeSystemName" );
                 curNode != null;
                 curNode = GetDomNextChild (NodeType.Attribute, "", "codeSystemName", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            for (curNode = GetDomFirstChild (NodeType.Attribute, "", "codeSystemVersion" );
                 curNode != null;
                 curNode = GetDomNextChild (NodeType.Attribute, "", "codeSystemVersion", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            for (curNode = GetDomFirstChild (NodeType.Attribute, "", "displayName" );
                 curNode != null;
                 curNode = GetDomNextChild (NodeType.Attribute, "", "displayName", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, false);
            }
            // originalText is the only element item, and unlike the six attributes above it is
            // looked up in the urn:hl7-org:v3 namespace.
            for (curNode = GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "originalText" );
                 curNode != null;
                 curNode = GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "originalText", curNode))
            {
                GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
                // After the element node itself is handled, a temporary ED wrapper around the same
                // node runs ED's own AdjustPrefix, so the content inside originalText is handed to
                // ED rather than handled here.
                new ED(curNode).AdjustPrefix();
            }
            return;
        }

        // Begin property - nullFlavor
        internal static int GetnullFlavorMinCount() { return 0; }
        /// <summary>
        /// The bounds are constants: each item of CV may appear zero or one time. They are only
        /// reported; none of the Add or Insert methods in this class reads them before writing.
        /// </summary>
        internal static int nullFlavorMinCount { get { return 0; } }
        internal static int GetnullFlavorMaxCount() { return 1; }
        internal static int nullFlavorMaxCount { get { return 1; } }
        /// <summary>
        /// Each call asks the base class for a fresh count, and no count is stored in CV, so the
        /// number always reflects the node as it is at the moment of the call.
        /// </summary>
        internal int GetnullFlavorCount() { return DomChildCount(NodeType.Attribute, "", "nullFlavor" ); }
        internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor" ); } }
        internal Boolean HasnullFlavor() { return HasDomChild(NodeType.Attribute, "", "nullFlavor" ); }
        /// <summary>
        /// Returns a new NullFlavor built with no argument and not attached to this CV; it reaches
        /// the document only when passed to AddnullFlavor, InsertnullFlavorAt or
        /// ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor() { return new NullFlavor(); }
        internal NullFlavor GetnullFlavorAt(int index) 
        { 
            // Finds the index-th nullFlavor attribute through GetDomChildAt, reads its text with
            // GetDomNodeValue and builds a new NullFlavor from that string, so the result is
            // constructed from the text rather than from the attribute node.
            return new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index))); 
        }
        /// <summary>
        /// The cursor pair supports walking without indices: start with
        /// GetStartingnullFlavorCursor, pass the node back to GetAdvancednullFlavorCursor until it
        /// returns null, and read each position with GetnullFlavorValueAtCursor; AdjustPrefix uses
        /// the same loop shape.
        /// </summary>
        internal XmlNode GetStartingnullFlavorCursor() { return GetDomFirstChild (NodeType.Attribute, "", "nullFlavor" ); }
        internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode) { return GetDomNextChild (NodeType.Attribute, "", "nullFlavor", curNode); }
        internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
        {
            // A null cursor, which is what the walk yields once it runs past the last match, is
            // turned into an XmlException with the message Out of range instead of a
            // NullReferenceException.
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // Unlike GetnullFlavorAt, this reads XmlNode.Value straight from the cursor node
            // rather than going through GetDomNodeValue.
            return new NullFlavor(curNode.Value);
        }
        internal NullFlavor GetnullFlavor()
        {
            // The single-value getter and the nullFlavor property both read index 0, matching the
            // maximum count of one.
            return GetnullFlavorAt(0);
        }
        internal NullFlavor nullFlavor { get { return GetnullFlavorAt(0); } }
        /// <summary>
        /// Removal is by position among the nullFlavor attributes; RemovenullFlavor below is the
        /// same call fixed to index 0.
        /// </summary>
        internal void RemovenullFlavorAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index); return; }
        internal void RemovenullFlavor() { RemovenullFlavorAt(0); return; }
        internal void AddnullFlavor(NullFlavor newValue) 
        { 
            // A value whose IsNull reports true is dropped without notice, so Add and Insert can
            // return without creating any attribute; a caller that needs to know must check
            // HasnullFlavor or the count afterwards.
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString()); 
            return;
        }
        internal void InsertnullFlavorAt(NullFlavor newValue, int index) 
        { 
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); 
            return;
        }
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index) 
        { 
            // Replace has no IsNull check, so whatever newValue.ToString() yields is written in
            // place of the existing attribute value.
            ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString()); 
            return;
        }
        /// <summary>
        /// Makes the nullFlavor attributes usable with foreach; the field holds no items itself,
        /// only the parent set by SetCollectionParents, and each enumeration reads the DOM afresh.
        /// </summary>
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
        internal class nullFlavorCollection : IEnumerable
        {
            private CV parent;
            /// <summary>
            /// Write-only back-reference, assigned by every constructor through
            /// SetCollectionParents; each enumerator this collection creates uses it for every
            /// count and read.
            /// </summary>
            internal CV Parent { set { parent = value; } }
            internal nullFlavorEnumerator GetEnumerator() {return new nullFlavorEnumerator(parent);}
            IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
        }
        internal class nullFlavorEnumerator : IEnumerator
        {
            /// <summary>
            /// Starts at -1, before the first item, as IEnumerator requires; Reset puts it back
            /// there.
            /// </summary>
            private int nIndex;
            private CV parent;
            internal nullFlavorEnumerator(CV par) {parent = par; nIndex=-1;}
            public void Reset() {nIndex = -1;}
            /// <summary>
            /// Advances first and then compares against the live count. With one nullFlavor
            /// attribute, the first call moves nIndex to 0 and returns true (0 &lt; 1); the second
            /// moves it to 1 and returns false (1 &lt; 1 fails). Because the count is re-read on
            /// every call, adding or removing attributes during enumeration changes where the loop
            /// stops.
            /// </summary>
            public bool MoveNext() {nIndex++; return(nIndex < parent.nullFlavorCount);}
            /// <summary>
            /// Current is never stored; each access rereads the attribute at nIndex through
            /// GetnullFlavorAt and builds a new NullFlavor from it.
            /// </summary>
            internal NullFlavor Current { get { return(parent.GetnullFlavorAt(nIndex)); } }
            /// <summary>
            /// The explicit non-generic Current returns the same typed value boxed as object, so
            /// the IEnumerable path and a typed foreach share one implementation.
            /// </summary>
            Object IEnumerator.Current { get {return(Current);} }
        }
        // End property - nullFlavor

        // Begin property - code
        internal static int GetcodeMinCount() { return 0; }
        internal static int codeMinCount { get { return 0; } }
        internal static int GetcodeMaxCount() { return 1; }
        internal static int codeMaxCount { get { return 1; } }
        internal int GetcodeCount() { return DomChildCount(NodeType.Attribute, "", "code" ); }
        internal int codeCount { get { return DomChildCount(NodeType.Attribute, "", "code" ); } }
        internal Boolean Hascode() { return HasDomChild(NodeType.Attribute, "", "code" ); }
        /// <summary>
        /// code values are wrapped in SchemaString, as codeSystem values are; codeSystemName,
        /// codeSystemVersion and displayName use st2 instead.
        /// </summary>
        internal SchemaString Newcode() { return new SchemaString(); }
        internal SchemaString GetcodeAt(int index) 
        { 
            // Same path as GetnullFlavorAt: locate the index-th code attribute, take its text with
            // GetDomNodeValue and build a SchemaString from it.
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "code", index))); 
        }
        internal XmlNode GetStartingcodeCursor() { return GetDomFirstChild (NodeType.Attribute, "", "code" ); }
        internal XmlNode GetAdvancedcodeCursor(XmlNode curNode) { return GetDomNextChild (NodeType.Attribute, "", "code", curNode); }
        internal SchemaString GetcodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // The cursor read takes curNode.Value directly, bypassing GetDomNodeValue as the other
            // cursor readers in this class do.
            return new SchemaString(curNode.Value);
        }
        internal SchemaString Getcode()
        {
            return GetcodeAt(0);
        }
        internal SchemaString code { get { return GetcodeAt(0); } }
        internal void RemovecodeAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "code", index); return; }
        internal void Removecode() { RemovecodeAt(0); return; }
        internal void Addcode(SchemaString newValue) 
        { 
            // An IsNull value creates no code attribute at all, while ReplacecodeAt below writes
            // its value without that check.
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "code", newValue.ToString()); 
            return;
        }
        internal void InsertcodeAt(SchemaString newValue, int index) 
        { 
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "code", index, newValue.ToString()); 
            return;
        }
        internal void ReplacecodeAt(SchemaString newValue, int index) 
        { 
            ReplaceDomChildAt(NodeType.Attribute, "", "code", index, newValue.ToString()); 
            return;
        }
        internal codeCollection Mycodes = new codeCollection();
        internal class codeCollection : IEnumerable
        {
            private CV parent;
            internal CV Parent { set { parent = value; } }
            internal codeEnumerator GetEnumerator() {return new codeEnumerator(parent);}
            IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
        }
        internal class codeEnumerator : IEnumerator
        {
            private int nIndex;
            private CV parent;
            internal codeEnumerator(CV par) {parent = par; nIndex=-1;}
            public void Reset() {nIndex = -1;}
            /// <summary>
            /// Stops once nIndex reaches codeCount; when the node holds a single code attribute the
            /// foreach body runs exactly once, and with none it never runs.
            /// </summary>
            public bool MoveNext() {nIndex++; return(nIndex < parent.codeCount);}
            internal SchemaString Current { get { return(parent.GetcodeAt(nIndex)); } }
            Object IEnumerator.Current { get {return(Current);} }
        }
        // End property - code

        // Begin property - codeSystem
        internal static int GetcodeSystemMinCount() { return 0; }
        internal static int codeSystemMinCount { get { return 0; } }
        internal static int GetcodeSystemMaxCount() { return 1; }
        internal static int codeSystemMaxCount { get { return 1; } }
        /// <summary>
        /// codeSystem repeats the code pattern with SchemaString values, counting only unqualified
        /// codeSystem attributes.
        /// </summary>
        internal int GetcodeSystemCount() { return DomChildCount(NodeType.Attribute, "", "codeSystem" ); }
        internal int codeSystemCount { get { return DomChildCount(NodeType.Attribute, "", "codeSystem" ); } }
        internal Boolean HascodeSystem() { return HasDomChild(NodeType.Attribute, "", "codeSystem" ); }
        internal SchemaString NewcodeSystem() { return new SchemaString(); }
        internal SchemaString GetcodeSystemAt(int index) 
        { 
            // Reads the index-th codeSystem attribute's text and builds a SchemaString from it;
            // index 0 is what GetcodeSystem and the codeSystem property return.
            return new SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "codeSystem", index))); 
        }
        internal XmlNode GetStartingcodeSystemCursor() { return GetDomFirstChild (NodeType.Attribute, "", "codeSystem" ); }
        internal XmlNode GetAdvancedcodeSystemCursor(XmlNode curNode) { return GetDomNextChild (NodeType.Attribute, "", "codeSystem", curNode); }
        internal SchemaString GetcodeSystemValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new SchemaString(curNode.Value);
        }
        internal SchemaString GetcodeSystem()
        {
            return GetcodeSystemAt(0);
        }
        internal SchemaString codeSystem { get { return GetcodeSystemAt(0); } }
        internal void RemovecodeSystemAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "codeSystem", index); return; }
        internal void RemovecodeSystem() { RemovecodeSystemAt(0); return; }
        internal void AddcodeSystem(SchemaString newValue) 
        { 
            // As with the other attributes, an IsNull value leaves the node untouched and nothing
            // signals that no attribute was written.
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "codeSystem", newValue.ToString()); 
            return;
        }
        internal void InsertcodeSystemAt(SchemaString newValue, int index) 
        { 
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "codeSystem", index, newValue.ToString()); 
            return;
        }
        internal void ReplacecodeSystemAt(SchemaString newValue, int index) 
        { 
            // Writes newValue.ToString() over the existing codeSystem attribute at index, with no
            // IsNull check.
            ReplaceDomChildAt(NodeType.Attribute, "", "codeSystem", index, newValue.ToString()); 
            return;
        }
        internal codeSystemCollection MycodeSystems = new codeSystemCollection();
        internal class codeSystemCollection : IEnumerable
        {
            private CV parent;
            internal CV Parent { set { parent = value; } }
            internal codeSystemEnumerator GetEnumerator() {return new codeSystemEnumerator(parent);}
            IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
        }
        internal class codeSystemEnumerator : IEnumerator
        {
            private int nIndex;
            private CV parent;
            internal codeSystemEnumerator(CV par) {parent = par; nIndex=-1;}
            public void Reset() {nIndex = -1;}
            /// <summary>
            /// Rereads codeSystemCount on every step, so the loop bound follows changes made while
            /// enumerating.
            /// </summary>
            public bool MoveNext() {nIndex++; return(nIndex < parent.codeSystemCount);}
            internal SchemaString Current { get { return(parent.GetcodeSystemAt(nIndex)); } }
            Object IEnumerator.Current { get {return(Current);} }
        }
        // End property - codeSystem

        // Begin property - codeSystemName
        internal static int GetcodeSystemNameMinCount() { return 0; }
        internal static int codeSystemNameMinCount { get { return 0; } }
        internal static int GetcodeSystemNameMaxCount() { return 1; }
        internal static int codeSystemNameMaxCount { get { return 1; } }
        internal int GetcodeSystemNameCount() { return DomChildCount(NodeType.Attribute, "", "codeSystemName" ); }
        internal int codeSystemNameCount { get { return DomChildCount(NodeType.Attribute, "", "codeSystemName" ); } }
        internal Boolean HascodeSystemName() { return HasDomChild(NodeType.Attribute, "", "codeSystemName" ); }
        /// <summary>
        /// The st2 returned here is built with no argument and is not attached to the node until
        /// passed to one of the add, insert or replace methods.
        /// </summary>
        internal st2 NewcodeSystemName() { return new st2(); }
        internal st2 GetcodeSystemNameAt(int index) 
        { 
            // Builds an st2 from the text of the index-th codeSystemName attribute, fetched
            // through GetDomChildAt and GetDomNodeValue.
            return new st2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "codeSystemName", index))); 
        }
        internal XmlNode GetStartingcodeSystemNameCursor() { return GetDomFirstChild (NodeType.Attribute, "", "codeSystemName" ); }
        internal XmlNode GetAdvancedcodeSystemNameCursor(XmlNode curNode) { return GetDomNextChild (NodeType.Attribute, "", "codeSystemName", curNode); }
        internal st2 GetcodeSystemNameValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            // Wraps curNode.Value in st2 directly; a null cursor was already rejected above with
            // the Out of range XmlException.
            return new st2(curNode.Value);
        }
        internal st2 GetcodeSystemName()
        {
            return GetcodeSystemNameAt(0);
        }
        internal st2 codeSystemName { get { return GetcodeSystemNameAt(0); } }
        internal void RemovecodeSystemNameAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "codeSystemName", index); return; }
        internal void RemovecodeSystemName() { RemovecodeSystemNameAt(0); return; }
        internal void AddcodeSystemName(st2 newValue) 
        { 
            // An IsNull value adds no codeSystemName attribute.
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "codeSystemName", newValue.ToString()); 
            return;
        }
        internal void InsertcodeSystemNameAt(st2 newValue, int index) 
        { 
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "codeSystemName", index, newValue.ToString()); 
            return;
        }
        internal void ReplacecodeSystemNameAt(st2 newValue, int index) 
        { 
            ReplaceDomChildAt(NodeType.Attribute, "", "codeSystemName", index, newValue.ToString()); 
            return;
        }
        internal codeSystemNameCollection MycodeSystemNames = new codeSystemNameCollection();
        internal class codeSystemNameCollection : IEnumerable
        {
            private CV parent;
            internal CV Parent { set { parent = value; } }
            internal codeSystemNameEnumerator GetEnumerator() {return new codeSystemNameEnumerator(parent);}
            IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
        }
        internal class codeSystemNameEnumerator : IEnumerator
        {
            private int nIndex;
            private CV parent;
            internal codeSystemNameEnumerator(CV par) {parent = par; nIndex=-1;}
            public void Reset() {nIndex = -1;}
            /// <summary>
            /// Compares the advanced index against codeSystemNameCount, read fresh on each call.
            /// </summary>
            public bool MoveNext() {nIndex++; return(nIndex < parent.codeSystemNameCount);}
            internal st2 Current { get { return(parent.GetcodeSystemNameAt(nIndex)); } }
            Object IEnumerator.Current { get {return(Current);} }
        }
        // End property - codeSystemName

        // Begin property - codeSystemVersion
        internal static int GetcodeSystemVersionMinCount() { return 0; }
        internal static int codeSystemVersionMinCount { get { return 0; } }
        internal static int GetcodeSystemVersionMaxCount() { return 1; }
        internal static int codeSystemVersionMaxCount { get { return 1; } }
        /// <summary>
        /// codeSystemVersion has the same shape as codeSystemName: st2 values, zero-to-one bounds,
        /// and counts taken from the DOM on each call.
        /// </summary>
        internal int GetcodeSystemVersionCount() { return DomChildCount(NodeType.Attribute, "", "codeSystemVersion" ); }
        internal int codeSystemVersionCount { get { return DomChildCount(NodeType.Attribute, "", "codeSystemVersion" ); } }
        internal Boolean HascodeSystemVersion() { return HasDomChild(NodeType.Attribute, "", "codeSystemVersion" ); }
        internal st2 NewcodeSystemVersion() { return new st2(); }
        internal st2 GetcodeSystemVersionAt(int index) 
        { 
            // Reads the text of the index-th codeSystemVersion attribute and builds an st2 from
            // it.
            return new st2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index))); 
        }
        internal XmlNode GetStartingcodeSystemVersionCursor() { return GetDomFirstChild (NodeType.Attribute, "", "codeSystemVersion" ); }
        internal XmlNode GetAdvancedcodeSystemVersionCursor(XmlNode curNode) { return GetDomNextChild (NodeType.Attribute, "", "codeSystemVersion", curNode); }
        internal st2 GetcodeSystemVersionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new st2(curNode.Value);
        }
        internal st2 GetcodeSystemVersion()
        {
            return GetcodeSystemVersionAt(0);
        }
        internal st2 codeSystemVersion { get { return GetcodeSystemVersionAt(0); } }
        internal void RemovecodeSystemVersionAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index); return; }
        /// <summary>
        /// Removes the first codeSystemVersion attribute, the one GetcodeSystemVersion and the
        /// property read.
        /// </summary>
        internal void RemovecodeSystemVersion() { RemovecodeSystemVersionAt(0); return; }
        internal void AddcodeSystemVersion(st2 newValue) 
        { 
            // An IsNull value adds no codeSystemVersion attribute and returns without notice.
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "codeSystemVersion", newValue.ToString()); 
            return;
        }
        internal void InsertcodeSystemVersionAt(st2 newValue, int index) 
        { 
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index, newValue.ToString()); 
            return;
        }
        internal void ReplacecodeSystemVersionAt(st2 newValue, int index) 
        { 
            ReplaceDomChildAt(NodeType.Attribute, "", "codeSystemVersion", index, newValue.ToString()); 
            return;
        }
        internal codeSystemVersionCollection MycodeSystemVersions = new codeSystemVersionCollection();
        internal class codeSystemVersionCollection : IEnumerable
        {
            private CV parent;
            internal CV Parent { set { parent = value; } }
            internal codeSystemVersionEnumerator GetEnumerator() {return new codeSystemVersionEnumerator(parent);}
            IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
        }
        internal class codeSystemVersionEnumerator : IEnumerator
        {
            private int nIndex;
            private CV parent;
            internal codeSystemVersionEnumerator(CV par) {parent = par; nIndex=-1;}
            public void Reset() {nIndex = -1;}
            /// <summary>
            /// Advances, then checks the index against the current codeSystemVersionCount.
            /// </summary>
            public bool MoveNext() {nIndex++; return(nIndex < parent.codeSystemVersionCount);}
            internal st2 Current { get { return(parent.GetcodeSystemVersionAt(nIndex)); } }
            Object IEnumerator.Current { get {return(Current);} }
        }
        // End property - codeSystemVersion

        // Begin property - displayName
        internal static int GetdisplayNameMinCount() { return 0; }
        internal static int displayNameMinCount { get { return 0; } }
        internal static int GetdisplayNameMaxCount() { return 1; }
        internal static int displayNameMaxCount { get { return 1; } }
        internal int GetdisplayNameCount() { return DomChildCount(NodeType.Attribute, "", "displayName" ); }
        internal int displayNameCount { get { return DomChildCount(NodeType.Attribute, "", "displayName" ); } }
        /// <summary>
        /// True when at least one unqualified displayName attribute is present; this is the check
        /// to make before reading index 0.
        /// </summary>
        internal Boolean HasdisplayName() { return HasDomChild(NodeType.Attribute, "", "displayName" ); }
        internal st2 NewdisplayName() { return new st2(); }
        internal st2 GetdisplayNameAt(int index) 
        { 
            // Builds an st2 from the text of the index-th displayName attribute.
            return new st2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "displayName", index))); 
        }
        internal XmlNode GetStartingdisplayNameCursor() { return GetDomFirstChild (NodeType.Attribute, "", "displayName" ); }
        internal XmlNode GetAdvanceddisplayNameCursor(XmlNode curNode) { return GetDomNextChild (NodeType.Attribute, "", "displayName", curNode); }
        internal st2 GetdisplayNameValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new st2(curNode.Value);
        }
        internal st2 GetdisplayName()
        {
            return GetdisplayNameAt(0);
        }
        /// <summary>
        /// Reads index 0, the same value GetdisplayName returns.
        /// </summary>
        internal st2 displayName { get { return GetdisplayNameAt(0); } }
        internal void RemovedisplayNameAt(int index) { RemoveDomChildAt(NodeType.Attribute, "", "displayName", index); return; }
        internal void RemovedisplayName() { RemovedisplayNameAt(0); return; }
        internal void AdddisplayName(st2 newValue) 
        { 
            // An IsNull value adds no displayName attribute.
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "displayName", newValue.ToString()); 
            return;
        }
        internal void InsertdisplayNameAt(st2 newValue, int index) 
        { 
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "displayName", index, newValue.ToString()); 
            return;
        }
        internal void ReplacedisplayNameAt(st2 newValue, int index) 
        { 
            // Writes newValue.ToString() in place of the displayName attribute at index, with no
            // IsNull check.
            ReplaceDomChildAt(NodeType.Attribute, "", "displayName", index, newValue.ToString()); 
            return;
        }
        internal displayNameCollection MydisplayNames = new displayNameCollection();
        internal class displayNameCollection : IEnumerable
        {
            private CV parent;
            internal CV Parent { set { parent = value; } }
            internal displayNameEnumerator GetEnumerator() {return new displayNameEnumerator(parent);}
            IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
        }
        internal class displayNameEnumerator : IEnumerator
        {
            private int nIndex;
            private CV parent;
            internal displayNameEnumerator(CV par) {parent = par; nIndex=-1;}
            public void Reset() {nIndex = -1;}
            /// <summary>
            /// Advances, then checks the index against the current displayNameCount; each step
            /// rereads the count.
            /// </summary>
            public bool MoveNext() {nIndex++; return(nIndex < parent.displayNameCount);}
            internal st2 Current { get { return(parent.GetdisplayNameAt(nIndex)); } }
            Object IEnumerator.Current { get {return(Current);} }
        }
        // End property - displayName

        // Begin property - originalText
        internal static int GetoriginalTextMinCount() { return 0; }
        internal static int originalTextMinCount { get { return 0; } }
        internal static int GetoriginalTextMaxCount() { return 1; }
        internal static int originalTextMaxCount { get { return 1; } }
        /// <summary>
        /// Unlike the attribute items, originalText is counted as a child element in the
        /// urn:hl7-org:v3 namespace.
        /// </summary>
        internal int GetoriginalTextCount() { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "originalText" ); }
        internal int originalTextCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "originalText" ); } }
        internal Boolean HasoriginalText() { return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "originalText" ); }
        /// <summary>
        /// Creates an originalText element in the urn:hl7-org:v3 namespace through the owner
        /// document and wraps it in ED, but does not insert it; it becomes part of this CV only
        /// when passed to AddoriginalText, InsertoriginalTextAt or ReplaceoriginalTextAt.
        /// </summary>
        internal ED NeworiginalText() { return new ED(domNode.OwnerDocument.CreateElement("originalText", "urn:hl7-org:v3")); }
        /// <summary>
        /// Passes the child element node itself to ED, where the attribute getters pass only a
        /// string value.
        /// </summary>
        internal ED GetoriginalTextAt(int index) { return new ED(GetDomChildAt (NodeType.Element, "urn:hl7-org:v3", "originalText", index)); }
        internal XmlNode GetStartingoriginalTextCursor() { return GetDomFirstChild (NodeType.Element, "urn:hl7-org:v3", "originalText" ); }
        internal XmlNode GetAdvancedoriginalTextCursor(XmlNode curNode) { return GetDomNextChild (NodeType.Element, "urn:hl7-org:v3", "originalText", curNode); }
        internal ED GetoriginalTextValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException ("Out of range");
            }

            // Hands the cursor node to ED as it is; a null cursor was turned into the Out of range
            // XmlException above.
            return new ED(curNode);
        }
        internal ED GetoriginalText()
        {
            return GetoriginalTextAt(0);
        }
        internal ED originalText { get { return GetoriginalTextAt(0); } }
        /// <summary>
        /// Removes the index-th originalText element; RemoveoriginalText below fixes the index to
        /// 0.
        /// </summary>
        internal void RemoveoriginalTextAt(int index) { RemoveDomChildAt (NodeType.Element, "urn:hl7-org:v3", "originalText", index ); return; }
        internal void RemoveoriginalText() { RemoveoriginalTextAt (0); return; }
        /// <summary>
        /// The element adders take an ED and have no IsNull check, unlike the attribute adders, so
        /// the supplied ED is always handed to AppendDomElement.
        /// </summary>
        internal void AddoriginalText (ED newValue) { AppendDomElement("urn:hl7-org:v3", "originalText", newValue); return; }
        internal void InsertoriginalTextAt (ED newValue, int index) { InsertDomElementAt("urn:hl7-org:v3", "originalText", index, newValue); return; }
        /// <summary>
        /// Hands the supplied ED to ReplaceDomElementAt for the originalText element at index.
        /// </summary>
        internal void ReplaceoriginalTextAt (ED newValue, int index) { ReplaceDomElementAt("urn:hl7-org:v3", "originalText", index, newValue); return; }
        internal originalTextCollection MyoriginalTexts = new originalTextCollection();
        internal class originalTextCollection : IEnumerable
        {
            private CV parent;
            internal CV Parent { set { parent = value; } }
            internal originalTextEnumerator GetEnumerator() {return new originalTextEnumerator(parent);}
            IEnumerator IEnumerable.GetEnumerator() {return GetEnumerator();}
        }
        internal class originalTextEnumerator : IEnumerator
        {
            private int nIndex;
            private CV parent;
            internal originalTextEnumerator(CV par) {parent = par; nIndex=-1;}
            public void Reset() {nIndex = -1;}
            /// <summary>
            /// Advances, then checks the index against originalTextCount, read from the DOM on each
            /// call.
            /// </summary>
            public bool MoveNext() {nIndex++; return(nIndex < parent.originalTextCount);}
            /// <summary>
            /// Each access builds a new ED around the element at nIndex.
            /// </summary>
            internal ED Current { get { return(parent.GetoriginalTextAt(nIndex)); } }
            Object IEnumerator.Current { get {return(Current);} }
        }
        // End property - originalText

        private void SetCollectionParents()
        {
            // Gives each of the seven collections this instance as parent; every constructor calls
            // this, so every collection can enumerate once construction finishes.
            MynullFlavors.Parent = this;
            Mycodes.Parent = this;
            MycodeSystems.Parent = this;
            MycodeSystemNames.Parent = this;
            MycodeSystemVersions.Parent = this;
            MydisplayNames.Parent = this;
            MyoriginalTexts.Parent = this;
        }
    }
}
