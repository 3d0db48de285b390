/*
 * Gives typed access to one XML DOM node through the Node base class, and keeps no attribute or
 * child values of its own. It covers thirteen attributes with no namespace (ID, language,
 * styleCode, abbr, axis, headers, scope, rowspan, colspan, align, char, charoff and valign) and
 * eight child element kinds in the urn:hl7-org:v3 namespace. Each of the twenty-one offers the
 * same members: fixed bounds, a live count, indexed access, a cursor walk and an enumerable
 * collection. AdjustPrefix walks the attributes and then the elements, recursing into child
 * wrappers. Every constructor must call SetCollectionParents before any collection is enumerated.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    internal class StrucDoc_Th : Node
    {

        /// <summary>
        /// Enumerable view over the ID attribute. It holds no values, only a back reference that
        /// SetCollectionParents fills in, and each step of a foreach reads the DOM again through
        /// GetIDAt.
        /// </summary>
        internal StrucDoc_Th.IDCollection MyIDs = new IDCollection();
        /// <summary>
        /// foreach source for the language attribute. Field initializers run before any constructor
        /// body, so this object exists by the time SetCollectionParents assigns its parent.
        /// </summary>
        internal StrucDoc_Th.languageCollection Mylanguages = new languageCollection();
        /// <summary>
        /// Enumerates styleCode values. Like the other attribute collections, it has a maximum of
        /// one entry under the reported bounds.
        /// </summary>
        internal StrucDoc_Th.styleCodeCollection MystyleCodes = new styleCodeCollection();
        internal StrucDoc_Th.abbrCollection Myabbrs = new abbrCollection();
        /// <summary>
        /// Enumerates axis values. The doubled s in the field name comes from appending an s to the
        /// attribute name; it is the same pattern as the other fields.
        /// </summary>
        internal StrucDoc_Th.axisCollection Myaxiss = new axisCollection();
        /// <summary>
        /// Enumerates the headers attribute. The field name adds an s to the attribute name, which
        /// already ends in s.
        /// </summary>
        internal StrucDoc_Th.headersCollection Myheaderss = new headersCollection();
        /// <summary>
        /// Yields scopeType rather than SchemaString. scope, align and valign are the three
        /// attributes whose items come back in their own value types.
        /// </summary>
        internal StrucDoc_Th.scopeCollection Myscopes = new scopeCollection();
        internal StrucDoc_Th.rowspanCollection Myrowspans = new rowspanCollection();
        internal StrucDoc_Th.colspanCollection Mycolspans = new colspanCollection();
        internal StrucDoc_Th.alignCollection Myaligns = new alignCollection();
        /// <summary>
        /// Enumerates the attribute literally named char. Every member with char2 in its name reads
        /// or writes that attribute name.
        /// </summary>
        internal StrucDoc_Th.char2Collection Mychar2s = new char2Collection();
        internal StrucDoc_Th.charoffCollection Mycharoffs = new charoffCollection();
        internal StrucDoc_Th.valignCollection Myvaligns = new valignCollection();
        /// <summary>
        /// First of the eight element collections. It walks children named content in the
        /// urn:hl7-org:v3 namespace and yields a new StrucDoc_Content wrapper for each.
        /// </summary>
        internal StrucDoc_Th.contentCollection Mycontents = new contentCollection();
        /// <summary>
        /// Yields StrucDoc_LinkHtml wrappers for linkHtml children in the urn:hl7-org:v3 namespace.
        /// </summary>
        internal StrucDoc_Th.linkHtmlCollection MylinkHtmls = new linkHtmlCollection();
        internal StrucDoc_Th.subCollection Mysubs = new subCollection();
        internal StrucDoc_Th.supCollection Mysups = new supCollection();
        /// <summary>
        /// Walks br children. Each item is a fresh StrucDoc_Br built over the found node.
        /// </summary>
        internal StrucDoc_Th.brCollection Mybrs = new brCollection();
        internal StrucDoc_Th.footnoteCollection Myfootnotes = new footnoteCollection();
        internal StrucDoc_Th.footnoteRefCollection MyfootnoteRefs = new footnoteRefCollection();
        /// <summary>
        /// Last collection field. SetCollectionParents also sets its parent last, and the count of
        /// fields it wires, twenty-one, must match this list.
        /// </summary>
        internal StrucDoc_Th.renderMultiMediaCollection MyrenderMultiMedias = new renderMultiMediaCollection();
		
        /// <summary>
        /// Builds the wrapper from a whole XmlDocument through the base constructor.
        /// SetCollectionParents runs only after the base constructor has finished, so every
        /// collection points back to this instance.
        /// </summary>
        internal StrucDoc_Th(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing DOM node, such as one that a parent wrapper's getter hands over.
        /// Without the parent wiring below, the first MoveNext on any collection's enumerator would
        /// dereference a null parent.
        /// </summary>
        internal StrucDoc_Th(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds from another Node wrapper through the base constructor. The collection wiring is
        /// repeated here because each constructor is a separate entry path.
        /// </summary>
        internal StrucDoc_Th(Node node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Creates the wrapper from a Document plus a namespace URI, prefix and name, all passed
        /// unchanged to the base constructor; the collections are then wired as in the other
        /// constructors.
        /// </summary>
        internal StrucDoc_Th(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Reads this node's own value through Node.GetDomNodeValue on every call and wraps it in a
        /// new SchemaString. The Value getter does the same.
        /// </summary>
        internal SchemaString GetValue()
        {
            return new SchemaString(Node.GetDomNodeValue(domNode));
        }

        /// <summary>
        /// Stores only newValue.ToString(), so any ISchemaType can be written as text. A null
        /// argument throws NullReferenceException at the ToString call.
        /// </summary>
        internal void SetValue(ISchemaType newValue)
        {
            Node.SetDomNodeValue(domNode, newValue.ToString());
        }

        /// <summary>
        /// Makes the same write as SetValue under a different name.
        /// </summary>
        internal void Assign(ISchemaType newValue)
        {
            SetValue(newValue);
        }

        /// <summary>
        /// Property form of GetValue and SetValue. The setter stores the SchemaString's ToString
        /// result, and the getter builds a new SchemaString from whatever the DOM then holds.
        /// </summary>
        internal SchemaString Value
        {
            get { return new SchemaString(Node.GetDomNodeValue(this.domNode)); }
            set { Node.SetDomNodeValue(domNode, value.ToString()); }
        }

        /// <summary>
        /// Visits every matching attribute and child element of this node in a fixed order: the
        /// thirteen attributes first, then the eight element kinds, each kind finished before the
        /// next starts. Attributes go to InternalAdjustPrefix with false and elements with true.
        /// Each element is then wrapped in its own typed class, whose AdjustPrefix carries the walk
        /// into that element's subtree.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Loop shape shared by all the attribute passes. It starts at the first match for
            // empty namespace and local name ID, then steps from the current node with
            // GetDomNextChild until null. With no ID attribute the body never runs.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "ID"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "ID", aPtr))
            {
                // false tells InternalAdjustPrefix that this node is an attribute, and attributes
                // have no subtree to recurse into.
                InternalAdjustPrefix(aPtr, false);
            }
            // Same walk for language. The passes are independent, so reordering them changes only
            // the order in which nodes are visited.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "language"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "language", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "styleCode", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "abbr"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "abbr", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "axis"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "axis", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "headers"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "headers", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "scope"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "scope", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            // rowspan pass. Its value is handled as a plain attribute here; no numeric parsing
            // takes place during prefix adjustment.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "rowspan"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "rowspan", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "colspan"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "colspan", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "align"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "align", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            // The attribute matched here is named char, the one read by the char2 members further
            // down.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "char"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "char", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "charoff"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "charoff", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            // Last attribute pass. After it, only element children in the urn:hl7-org:v3 namespace
            // are visited.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Attribute, "", "valign"); aPtr != null; aPtr = GetDomNextChild(NodeType.Attribute, "", "valign", aPtr))
            {
                InternalAdjustPrefix(aPtr, false);
            }
            // Element passes begin here. Only content children in the urn:hl7-org:v3 namespace
            // match, so an element named content in any other namespace is not visited by this
            // loop.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content"); aPtr != null; aPtr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", aPtr))
            {
                // true marks an element. The prefix on the child itself is adjusted before its
                // subtree is processed on the next line.
                InternalAdjustPrefix(aPtr, true);
                // A temporary StrucDoc_Content is built around the child only to run its
                // AdjustPrefix, which carries the walk down into that element's own attributes and
                // children.
                new StrucDoc_Content(aPtr).AdjustPrefix();
            }
            // linkHtml children get the same two steps: adjust the element, then recurse through a
            // StrucDoc_LinkHtml wrapper.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); aPtr != null; aPtr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", aPtr))
            {
                InternalAdjustPrefix(aPtr, true);
                new StrucDoc_LinkHtml(aPtr).AdjustPrefix();
            }
            // Recursion for sub goes through StrucDoc_Sub, so how deep this walk goes depends on
            // what that class's AdjustPrefix visits in turn.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub"); aPtr != null; aPtr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", aPtr))
            {
                InternalAdjustPrefix(aPtr, true);
                new StrucDoc_Sub(aPtr).AdjustPrefix();
            }
            // sup children, recursed into through StrucDoc_Sup.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup"); aPtr != null; aPtr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", aPtr))
            {
                InternalAdjustPrefix(aPtr, true);
                new StrucDoc_Sup(aPtr).AdjustPrefix();
            }
            // br children are also recursed into through StrucDoc_Br, even though they are handled
            // like any other element here.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br"); aPtr != null; aPtr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", aPtr))
            {
                InternalAdjustPrefix(aPtr, true);
                new StrucDoc_Br(aPtr).AdjustPrefix();
            }
            // footnote children, recursed into through StrucDoc_Footnote.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); aPtr != null; aPtr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", aPtr))
            {
                InternalAdjustPrefix(aPtr, true);
                new StrucDoc_Footnote(aPtr).AdjustPrefix();
            }
            // footnoteRef children, recursed into through StrucDoc_FootnoteRef.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); aPtr != null; aPtr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", aPtr))
            {
                InternalAdjustPrefix(aPtr, true);
                new StrucDoc_FootnoteRef(aPtr).AdjustPrefix();
            }
            // Final pass over renderMultiMedia children. Together the passes touch only the
            // twenty-one names listed, so text, comments and any other children keep their
            // prefixes.
            for (XmlNode aPtr = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); aPtr != null; aPtr = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", aPtr))
            {
                InternalAdjustPrefix(aPtr, true);
                new StrucDoc_RenderMultiMedia(aPtr).AdjustPrefix();
            }
        }

        /// <summary>
        /// Lower bound reported for the ID attribute: 0 means it may be absent. Nothing in this
        /// class reads the value; it is there for callers that inspect the schema shape.
        /// </summary>
        internal static int GetIDMinCount()
        {
            return 0;
        }

        /// <summary>
        /// Property twin of GetIDMinCount, returning the same constant.
        /// </summary>
        internal static int IDMinCount
        {
            get { return 0; }
        }

        /// <summary>
        /// Upper bound of 1 for ID. AddID and InsertIDAt do not compare against it, so callers who
        /// want to stay within one ID should check HasID first.
        /// </summary>
        internal static int GetIDMaxCount()
        {
            return 1;
        }

        internal static int IDMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Asks the base helper for the number of ID attributes, passing an empty namespace URI.
        /// IDEnumerator.MoveNext compares against the IDCount property, which calls the same
        /// helper.
        /// </summary>
        internal int GetIDCount()
        {
            return DomChildCount(NodeType.Attribute, "", "ID");
        }

        internal int IDCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "ID"); }
        }

        /// <summary>
        /// Presence test for the ID attribute. Use it before GetID or the ID property when the
        /// attribute may be absent, since those go straight to index 0.
        /// </summary>
        internal bool HasID()
        {
            return HasDomChild(NodeType.Attribute, "", "ID");
        }

        /// <summary>
        /// Returns a SchemaString built with the default constructor. It does not touch the DOM; it
        /// only gives a caller a value of the right type to fill in and pass to AddID.
        /// </summary>
        internal SchemaString NewID()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Finds the index-th ID attribute through GetDomChildAt and reads its value through
        /// Node.GetDomNodeValue, wrapping it in a new SchemaString. Index 0 is the first match in
        /// the order the base helper searches.
        /// </summary>
        internal SchemaString GetIDAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
        }

        /// <summary>
        /// Cursor walk, step one: returns the first ID attribute node, or null when there is none.
        /// The usual loop starts here, reads values with GetIDValueAtCursor and advances with
        /// GetAdvancedIDCursor.
        /// </summary>
        internal XmlNode GetStartingIDCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "ID");
        }

        /// <summary>
        /// Cursor walk, step two: returns the next ID attribute after curNode. A null result ends
        /// the walk.
        /// </summary>
        internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "ID", curNode);
        }

        /// <summary>
        /// Cursor walk, step three. A null cursor means the walk has run past its end, which is
        /// reported as XmlException "Out of range". Otherwise the node's Value is read directly
        /// rather than through Node.GetDomNodeValue.
        /// </summary>
        internal SchemaString GetIDValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        /// <summary>
        /// Shorthand for index 0. Because the upper bound is one, this is the only slot the bounds
        /// allow.
        /// </summary>
        internal SchemaString GetID()
        {
            return GetIDAt(0);
        }

        internal SchemaString ID
        {
            get { return GetIDAt(0); }
        }

        /// <summary>
        /// Removes the index-th ID attribute through the base helper. RemoveID passes 0.
        /// </summary>
        internal void RemoveIDAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
        }

        internal void RemoveID()
        {
            RemoveIDAt(0);
        }

        /// <summary>
        /// Appends an ID attribute only when newValue does not report IsNull. A value that does is
        /// skipped without any write and without an error.
        /// </summary>
        internal void AddID(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "ID", newValue.ToString());
        }

        /// <summary>
        /// Applies the same IsNull guard as AddID, then inserts at the given position among the ID
        /// matches. What the index means for attributes is decided by InsertDomChildAt.
        /// </summary>
        internal void InsertIDAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
        }

        /// <summary>
        /// Has no IsNull guard: whatever newValue.ToString returns is written over the index-th ID
        /// value.
        /// </summary>
        internal void ReplaceIDAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "ID", index, newValue.ToString());
        }

        /// <summary>
        /// The bounds for language are 0 to 1, the same as ID. Both are constants returned without
        /// looking at the DOM.
        /// </summary>
        internal static int GetlanguageMinCount()
        {
            return 0;
        }

        internal static int languageMinCount
        {
            get { return 0; }
        }

        internal static int GetlanguageMaxCount()
        {
            return 1;
        }

        internal static int languageMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts through the base helper with an empty namespace URI and the local name language.
        /// languageEnumerator stops when its index reaches the languageCount property, which calls
        /// the same helper.
        /// </summary>
        internal int GetlanguageCount()
        {
            return DomChildCount(NodeType.Attribute, "", "language");
        }

        internal int languageCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "language"); }
        }

        /// <summary>
        /// True when at least one language attribute is found. This is the check to make before
        /// Getlanguage on a node that may lack one.
        /// </summary>
        internal bool Haslanguage()
        {
            return HasDomChild(NodeType.Attribute, "", "language");
        }

        internal SchemaString Newlanguage()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Reads the index-th language value and wraps it. Getlanguage and the language property
        /// both call this with 0.
        /// </summary>
        internal SchemaString GetlanguageAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
        }

        /// <summary>
        /// Starting point of a language cursor walk. A null result means there is nothing to walk,
        /// and passing that null to GetlanguageValueAtCursor throws.
        /// </summary>
        internal XmlNode GetStartinglanguageCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "language");
        }

        internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
        }

        /// <summary>
        /// Reads curNode.Value straight from the cursor, where GetlanguageAt goes through
        /// Node.GetDomNodeValue. A null cursor raises XmlException.
        /// </summary>
        internal SchemaString GetlanguageValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getlanguage()
        {
            return GetlanguageAt(0);
        }

        internal SchemaString language
        {
            get { return GetlanguageAt(0); }
        }

        /// <summary>
        /// Removes the language attribute at the index. Removelanguage takes away the first, and
        /// with at most one present that clears it.
        /// </summary>
        internal void RemovelanguageAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "language", index);
        }

        internal void Removelanguage()
        {
            RemovelanguageAt(0);
        }

        /// <summary>
        /// Skips the write when newValue reports IsNull, so nothing is appended for such a value.
        /// </summary>
        internal void Addlanguage(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "language", newValue.ToString());
        }

        internal void InsertlanguageAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites the index-th language value without the IsNull test that Addlanguage and
        /// InsertlanguageAt apply.
        /// </summary>
        internal void ReplacelanguageAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "language", index, newValue.ToString());
        }

        /// <summary>
        /// styleCode is optional (minimum 0). Callers comparing styleCodeCount with these bounds
        /// get 0 to 1.
        /// </summary>
        internal static int GetstyleCodeMinCount()
        {
            return 0;
        }

        internal static int styleCodeMinCount
        {
            get { return 0; }
        }

        internal static int GetstyleCodeMaxCount()
        {
            return 1;
        }

        internal static int styleCodeMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Live count of styleCode attributes. It is read again on every MoveNext of
        /// styleCodeEnumerator, so removing the attribute mid-loop ends the loop early.
        /// </summary>
        internal int GetstyleCodeCount()
        {
            return DomChildCount(NodeType.Attribute, "", "styleCode");
        }

        internal int styleCodeCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "styleCode"); }
        }

        internal bool HasstyleCode()
        {
            return HasDomChild(NodeType.Attribute, "", "styleCode");
        }

        /// <summary>
        /// Fresh default SchemaString for styleCode. It is not tied to any node until passed to
        /// AddstyleCode or a sibling.
        /// </summary>
        internal SchemaString NewstyleCode()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Finds the styleCode attribute at the index and wraps its value. GetstyleCode, the
        /// styleCode property and the enumerator's Current all come through here.
        /// </summary>
        internal SchemaString GetstyleCodeAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));
        }

        internal XmlNode GetStartingstyleCodeCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "styleCode");
        }

        /// <summary>
        /// Advances a styleCode cursor. The next node is found relative to curNode, so the walk
        /// depends on the caller passing back the node it was last given.
        /// </summary>
        internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode);
        }

        internal SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString GetstyleCode()
        {
            return GetstyleCodeAt(0);
        }

        internal SchemaString styleCode
        {
            get { return GetstyleCodeAt(0); }
        }

        internal void RemovestyleCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);
        }

        internal void RemovestyleCode()
        {
            RemovestyleCodeAt(0);
        }

        /// <summary>
        /// Appends a styleCode attribute unless newValue reports IsNull.
        /// </summary>
        internal void AddstyleCode(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "styleCode", newValue.ToString());
        }

        internal void InsertstyleCodeAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the styleCode value at the index. No IsNull check is made, unlike in the adder
        /// and inserter above.
        /// </summary>
        internal void ReplacestyleCodeAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "styleCode", index, newValue.ToString());
        }

        /// <summary>
        /// abbr bounds: optional, at most one. The Add and Insert members below do not check these
        /// bounds.
        /// </summary>
        internal static int GetabbrMinCount()
        {
            return 0;
        }

        internal static int abbrMinCount
        {
            get { return 0; }
        }

        internal static int GetabbrMaxCount()
        {
            return 1;
        }

        internal static int abbrMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Number of abbr attributes found by the base helper with an empty namespace URI.
        /// </summary>
        internal int GetabbrCount()
        {
            return DomChildCount(NodeType.Attribute, "", "abbr");
        }

        internal int abbrCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "abbr"); }
        }

        internal bool Hasabbr()
        {
            return HasDomChild(NodeType.Attribute, "", "abbr");
        }

        internal SchemaString Newabbr()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Builds a SchemaString from the index-th abbr value. Index 0 is what Getabbr and the abbr
        /// property request.
        /// </summary>
        internal SchemaString GetabbrAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "abbr", index)));
        }

        internal XmlNode GetStartingabbrCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "abbr");
        }

        internal XmlNode GetAdvancedabbrCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "abbr", curNode);
        }

        /// <summary>
        /// Cursor reader for abbr. It throws XmlException "Out of range" on a null cursor and
        /// otherwise wraps curNode.Value.
        /// </summary>
        internal SchemaString GetabbrValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getabbr()
        {
            return GetabbrAt(0);
        }

        internal SchemaString abbr
        {
            get { return GetabbrAt(0); }
        }

        /// <summary>
        /// Removes the index-th abbr attribute. Removeabbr always passes 0.
        /// </summary>
        internal void RemoveabbrAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "abbr", index);
        }

        internal void Removeabbr()
        {
            RemoveabbrAt(0);
        }

        /// <summary>
        /// Append guarded by IsNull, as for the other SchemaString attributes.
        /// </summary>
        internal void Addabbr(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "abbr", newValue.ToString());
        }

        /// <summary>
        /// Inserts an abbr value at the index, again skipping values that report IsNull.
        /// </summary>
        internal void InsertabbrAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "abbr", index, newValue.ToString());
        }

        internal void ReplaceabbrAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "abbr", index, newValue.ToString());
        }

        /// <summary>
        /// axis bounds are constants 0 and 1, shared in shape with every other attribute in this
        /// class.
        /// </summary>
        internal static int GetaxisMinCount()
        {
            return 0;
        }

        internal static int axisMinCount
        {
            get { return 0; }
        }

        internal static int GetaxisMaxCount()
        {
            return 1;
        }

        internal static int axisMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts axis attributes. axisEnumerator compares its index against the axisCount
        /// property, which calls the same helper.
        /// </summary>
        internal int GetaxisCount()
        {
            return DomChildCount(NodeType.Attribute, "", "axis");
        }

        internal int axisCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "axis"); }
        }

        /// <summary>
        /// Presence test for axis, the guard to use before Getaxis.
        /// </summary>
        internal bool Hasaxis()
        {
            return HasDomChild(NodeType.Attribute, "", "axis");
        }

        internal SchemaString Newaxis()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Returns the index-th axis value as a new SchemaString read through Node.GetDomNodeValue.
        /// </summary>
        internal SchemaString GetaxisAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "axis", index)));
        }

        /// <summary>
        /// First axis cursor, or null when the node has no axis attribute.
        /// </summary>
        internal XmlNode GetStartingaxisCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "axis");
        }

        internal XmlNode GetAdvancedaxisCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "axis", curNode);
        }

        internal SchemaString GetaxisValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getaxis()
        {
            return GetaxisAt(0);
        }

        internal SchemaString axis
        {
            get { return GetaxisAt(0); }
        }

        internal void RemoveaxisAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "axis", index);
        }

        internal void Removeaxis()
        {
            RemoveaxisAt(0);
        }

        /// <summary>
        /// Adds an axis attribute unless the value reports IsNull.
        /// </summary>
        internal void Addaxis(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "axis", newValue.ToString());
        }

        internal void InsertaxisAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "axis", index, newValue.ToString());
        }

        /// <summary>
        /// Unguarded overwrite of the axis value at the index.
        /// </summary>
        internal void ReplaceaxisAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "axis", index, newValue.ToString());
        }

        /// <summary>
        /// headers bounds: 0 to 1, reported only.
        /// </summary>
        internal static int GetheadersMinCount()
        {
            return 0;
        }

        internal static int headersMinCount
        {
            get { return 0; }
        }

        internal static int GetheadersMaxCount()
        {
            return 1;
        }

        internal static int headersMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts headers attributes by their local name with an empty namespace URI.
        /// </summary>
        internal int GetheadersCount()
        {
            return DomChildCount(NodeType.Attribute, "", "headers");
        }

        internal int headersCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "headers"); }
        }

        internal bool Hasheaders()
        {
            return HasDomChild(NodeType.Attribute, "", "headers");
        }

        /// <summary>
        /// Empty SchemaString for building a headers value. It does not touch the DOM.
        /// </summary>
        internal SchemaString Newheaders()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Reads the index-th headers value. The attribute's text is passed through unchanged into
        /// the SchemaString constructor.
        /// </summary>
        internal SchemaString GetheadersAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "headers", index)));
        }

        internal XmlNode GetStartingheadersCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "headers");
        }

        internal XmlNode GetAdvancedheadersCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "headers", curNode);
        }

        /// <summary>
        /// Cursor reader for headers. The null check turns running off the end into XmlException.
        /// </summary>
        internal SchemaString GetheadersValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getheaders()
        {
            return GetheadersAt(0);
        }

        internal SchemaString headers
        {
            get { return GetheadersAt(0); }
        }

        internal void RemoveheadersAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "headers", index);
        }

        internal void Removeheaders()
        {
            RemoveheadersAt(0);
        }

        /// <summary>
        /// Appends headers only for values that do not report IsNull.
        /// </summary>
        internal void Addheaders(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "headers", newValue.ToString());
        }

        internal void InsertheadersAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "headers", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the headers value at the index without the IsNull guard.
        /// </summary>
        internal void ReplaceheadersAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "headers", index, newValue.ToString());
        }

        /// <summary>
        /// scope is optional with at most one occurrence. Unlike the attributes above, its values
        /// travel as scopeType.
        /// </summary>
        internal static int GetscopeMinCount()
        {
            return 0;
        }

        internal static int scopeMinCount
        {
            get { return 0; }
        }

        internal static int GetscopeMaxCount()
        {
            return 1;
        }

        internal static int scopeMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts scope attributes. The type of the value does not matter for counting.
        /// </summary>
        internal int GetscopeCount()
        {
            return DomChildCount(NodeType.Attribute, "", "scope");
        }

        internal int scopeCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "scope"); }
        }

        internal bool Hasscope()
        {
            return HasDomChild(NodeType.Attribute, "", "scope");
        }

        /// <summary>
        /// Returns a default scopeType instead of a SchemaString, so callers build scope values in
        /// that type before adding them.
        /// </summary>
        internal scopeType Newscope()
        {
            return new scopeType();
        }

        /// <summary>
        /// Wraps the raw attribute string in a scopeType. Any checking that scopeType does would
        /// happen in its constructor, not here.
        /// </summary>
        internal scopeType GetscopeAt(int index)
        {
            return new scopeType(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "scope", index)));
        }

        internal XmlNode GetStartingscopeCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "scope");
        }

        internal XmlNode GetAdvancedscopeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "scope", curNode);
        }

        /// <summary>
        /// Builds a scopeType from curNode.Value after rejecting a null cursor with XmlException.
        /// </summary>
        internal scopeType GetscopeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new scopeType(curNode.Value);
        }

        /// <summary>
        /// First scope value as a scopeType. The scope property returns the same thing.
        /// </summary>
        internal scopeType Getscope()
        {
            return GetscopeAt(0);
        }

        internal scopeType scope
        {
            get { return GetscopeAt(0); }
        }

        internal void RemovescopeAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "scope", index);
        }

        internal void Removescope()
        {
            RemovescopeAt(0);
        }

        /// <summary>
        /// IsNull is asked of the scopeType, and its ToString result is the text written to the
        /// attribute.
        /// </summary>
        internal void Addscope(scopeType newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "scope", newValue.ToString());
        }

        /// <summary>
        /// Inserts a scope value at the index when it does not report IsNull; the stored form is
        /// again ToString.
        /// </summary>
        internal void InsertscopeAt(scopeType newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "scope", index, newValue.ToString());
        }

        /// <summary>
        /// Writes scopeType.ToString over the index-th scope attribute without checking IsNull.
        /// </summary>
        internal void ReplacescopeAt(scopeType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "scope", index, newValue.ToString());
        }

        /// <summary>
        /// rowspan bounds are 0 and 1. The value itself is handled as a SchemaString, not a number.
        /// </summary>
        internal static int GetrowspanMinCount()
        {
            return 0;
        }

        internal static int rowspanMinCount
        {
            get { return 0; }
        }

        internal static int GetrowspanMaxCount()
        {
            return 1;
        }

        internal static int rowspanMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts rowspan attributes with an empty namespace URI and the local name rowspan.
        /// </summary>
        internal int GetrowspanCount()
        {
            return DomChildCount(NodeType.Attribute, "", "rowspan");
        }

        internal int rowspanCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "rowspan"); }
        }

        internal bool Hasrowspan()
        {
            return HasDomChild(NodeType.Attribute, "", "rowspan");
        }

        internal SchemaString Newrowspan()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Returns the rowspan text wrapped in SchemaString. Any numeric meaning is left to the
        /// caller.
        /// </summary>
        internal SchemaString GetrowspanAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "rowspan", index)));
        }

        internal XmlNode GetStartingrowspanCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "rowspan");
        }

        internal XmlNode GetAdvancedrowspanCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "rowspan", curNode);
        }

        /// <summary>
        /// Reads a rowspan value at a cursor. A null cursor throws XmlException "Out of range".
        /// </summary>
        internal SchemaString GetrowspanValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getrowspan()
        {
            return GetrowspanAt(0);
        }

        internal SchemaString rowspan
        {
            get { return GetrowspanAt(0); }
        }

        internal void RemoverowspanAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "rowspan", index);
        }

        internal void Removerowspan()
        {
            RemoverowspanAt(0);
        }

        /// <summary>
        /// Appends rowspan text unless the value reports IsNull.
        /// </summary>
        internal void Addrowspan(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "rowspan", newValue.ToString());
        }

        internal void InsertrowspanAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "rowspan", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the rowspan text at the index. No IsNull check is made here.
        /// </summary>
        internal void ReplacerowspanAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "rowspan", index, newValue.ToString());
        }

        /// <summary>
        /// colspan bounds: optional, at most one.
        /// </summary>
        internal static int GetcolspanMinCount()
        {
            return 0;
        }

        internal static int colspanMinCount
        {
            get { return 0; }
        }

        internal static int GetcolspanMaxCount()
        {
            return 1;
        }

        internal static int colspanMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Number of colspan attributes. colspanEnumerator stops when its index reaches the
        /// colspanCount property, which calls the same helper.
        /// </summary>
        internal int GetcolspanCount()
        {
            return DomChildCount(NodeType.Attribute, "", "colspan");
        }

        internal int colspanCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "colspan"); }
        }

        internal bool Hascolspan()
        {
            return HasDomChild(NodeType.Attribute, "", "colspan");
        }

        internal SchemaString Newcolspan()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Reads the index-th colspan value as SchemaString text.
        /// </summary>
        internal SchemaString GetcolspanAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "colspan", index)));
        }

        /// <summary>
        /// First colspan cursor, or null if none exists.
        /// </summary>
        internal XmlNode GetStartingcolspanCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "colspan");
        }

        internal XmlNode GetAdvancedcolspanCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "colspan", curNode);
        }

        internal SchemaString GetcolspanValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getcolspan()
        {
            return GetcolspanAt(0);
        }

        internal SchemaString colspan
        {
            get { return GetcolspanAt(0); }
        }

        internal void RemovecolspanAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "colspan", index);
        }

        internal void Removecolspan()
        {
            RemovecolspanAt(0);
        }

        /// <summary>
        /// Guarded append of colspan. A value that reports IsNull leaves the node unchanged.
        /// </summary>
        internal void Addcolspan(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "colspan", newValue.ToString());
        }

        internal void InsertcolspanAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "colspan", index, newValue.ToString());
        }

        /// <summary>
        /// Overwrites colspan at the index with newValue.ToString, without the IsNull test.
        /// </summary>
        internal void ReplacecolspanAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "colspan", index, newValue.ToString());
        }

        /// <summary>
        /// align bounds, 0 to 1. Its values travel as alignType.
        /// </summary>
        internal static int GetalignMinCount()
        {
            return 0;
        }

        internal static int alignMinCount
        {
            get { return 0; }
        }

        internal static int GetalignMaxCount()
        {
            return 1;
        }

        internal static int alignMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts align attributes.
        /// </summary>
        internal int GetalignCount()
        {
            return DomChildCount(NodeType.Attribute, "", "align");
        }

        internal int alignCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "align"); }
        }

        internal bool Hasalign()
        {
            return HasDomChild(NodeType.Attribute, "", "align");
        }

        /// <summary>
        /// Default alignType for building a new align value; no node is touched.
        /// </summary>
        internal alignType Newalign()
        {
            return new alignType();
        }

        /// <summary>
        /// Wraps the raw align text in an alignType built from the string.
        /// </summary>
        internal alignType GetalignAt(int index)
        {
            return new alignType(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "align", index)));
        }

        internal XmlNode GetStartingalignCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "align");
        }

        internal XmlNode GetAdvancedalignCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "align", curNode);
        }

        /// <summary>
        /// Cursor reader for align. It returns a new alignType from curNode.Value, or throws
        /// XmlException on null.
        /// </summary>
        internal alignType GetalignValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new alignType(curNode.Value);
        }

        internal alignType Getalign()
        {
            return GetalignAt(0);
        }

        internal alignType align
        {
            get { return GetalignAt(0); }
        }

        internal void RemovealignAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "align", index);
        }

        internal void Removealign()
        {
            RemovealignAt(0);
        }

        /// <summary>
        /// Checks IsNull on the alignType before appending its string form.
        /// </summary>
        internal void Addalign(alignType newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "align", newValue.ToString());
        }

        internal void InsertalignAt(alignType newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
        }

        /// <summary>
        /// Writes alignType.ToString over the index-th align attribute without the IsNull guard.
        /// </summary>
        internal void ReplacealignAt(alignType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "align", index, newValue.ToString());
        }

        /// <summary>
        /// Bounds for the char attribute, exposed under the name char2.
        /// </summary>
        internal static int Getchar2MinCount()
        {
            return 0;
        }

        internal static int char2MinCount
        {
            get { return 0; }
        }

        internal static int Getchar2MaxCount()
        {
            return 1;
        }

        internal static int char2MaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts attributes named char, not char2. The C# member name and the XML attribute name
        /// differ here only.
        /// </summary>
        internal int Getchar2Count()
        {
            return DomChildCount(NodeType.Attribute, "", "char");
        }

        internal int char2Count
        {
            get { return DomChildCount(NodeType.Attribute, "", "char"); }
        }

        /// <summary>
        /// Presence test for the char attribute.
        /// </summary>
        internal bool Haschar2()
        {
            return HasDomChild(NodeType.Attribute, "", "char");
        }

        internal SchemaString Newchar2()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Reads the index-th char attribute and wraps it in a SchemaString.
        /// </summary>
        internal SchemaString Getchar2At(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "char", index)));
        }

        /// <summary>
        /// Cursor start for the char attribute. As with the other char2 members, the string passed
        /// to the base helper is "char".
        /// </summary>
        internal XmlNode GetStartingchar2Cursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "char");
        }

        internal XmlNode GetAdvancedchar2Cursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "char", curNode);
        }

        internal SchemaString Getchar2ValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getchar2()
        {
            return Getchar2At(0);
        }

        internal SchemaString char2
        {
            get { return Getchar2At(0); }
        }

        internal void Removechar2At(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "char", index);
        }

        internal void Removechar2()
        {
            Removechar2At(0);
        }

        /// <summary>
        /// Appends an attribute named char unless the value reports IsNull.
        /// </summary>
        internal void Addchar2(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "char", newValue.ToString());
        }

        internal void Insertchar2At(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
        }

        /// <summary>
        /// Replaces the char attribute value at the index without an IsNull check.
        /// </summary>
        internal void Replacechar2At(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "char", index, newValue.ToString());
        }

        /// <summary>
        /// charoff bounds: optional, single.
        /// </summary>
        internal static int GetcharoffMinCount()
        {
            return 0;
        }

        internal static int charoffMinCount
        {
            get { return 0; }
        }

        internal static int GetcharoffMaxCount()
        {
            return 1;
        }

        internal static int charoffMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts charoff attributes. This is a different name from char, so the two are counted
        /// separately.
        /// </summary>
        internal int GetcharoffCount()
        {
            return DomChildCount(NodeType.Attribute, "", "charoff");
        }

        internal int charoffCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "charoff"); }
        }

        internal bool Hascharoff()
        {
            return HasDomChild(NodeType.Attribute, "", "charoff");
        }

        internal SchemaString Newcharoff()
        {
            return new SchemaString();
        }

        /// <summary>
        /// Reads the index-th charoff value as text.
        /// </summary>
        internal SchemaString GetcharoffAt(int index)
        {
            return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "charoff", index)));
        }

        internal XmlNode GetStartingcharoffCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "charoff");
        }

        internal XmlNode GetAdvancedcharoffCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "charoff", curNode);
        }

        /// <summary>
        /// Wraps curNode.Value for charoff, or throws XmlException when the cursor is null.
        /// </summary>
        internal SchemaString GetcharoffValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new SchemaString(curNode.Value);
        }

        internal SchemaString Getcharoff()
        {
            return GetcharoffAt(0);
        }

        internal SchemaString charoff
        {
            get { return GetcharoffAt(0); }
        }

        internal void RemovecharoffAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "charoff", index);
        }

        internal void Removecharoff()
        {
            RemovecharoffAt(0);
        }

        /// <summary>
        /// Guarded append for charoff.
        /// </summary>
        internal void Addcharoff(SchemaString newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "charoff", newValue.ToString());
        }

        internal void InsertcharoffAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
        }

        /// <summary>
        /// Unguarded overwrite of charoff at the index.
        /// </summary>
        internal void ReplacecharoffAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "charoff", index, newValue.ToString());
        }

        /// <summary>
        /// valign bounds, 0 to 1. This is the last of the thirteen attributes, and its values
        /// travel as valignType.
        /// </summary>
        internal static int GetvalignMinCount()
        {
            return 0;
        }

        internal static int valignMinCount
        {
            get { return 0; }
        }

        internal static int GetvalignMaxCount()
        {
            return 1;
        }

        internal static int valignMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts valign attributes. valignEnumerator stops when its index reaches the valignCount
        /// property, which calls the same helper.
        /// </summary>
        internal int GetvalignCount()
        {
            return DomChildCount(NodeType.Attribute, "", "valign");
        }

        internal int valignCount
        {
            get { return DomChildCount(NodeType.Attribute, "", "valign"); }
        }

        internal bool Hasvalign()
        {
            return HasDomChild(NodeType.Attribute, "", "valign");
        }

        /// <summary>
        /// Default valignType for building a value; it is not attached to the DOM.
        /// </summary>
        internal valignType Newvalign()
        {
            return new valignType();
        }

        /// <summary>
        /// Builds a valignType from the raw text of the index-th valign attribute.
        /// </summary>
        internal valignType GetvalignAt(int index)
        {
            return new valignType(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "valign", index)));
        }

        internal XmlNode GetStartingvalignCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "valign");
        }

        internal XmlNode GetAdvancedvalignCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "valign", curNode);
        }

        /// <summary>
        /// Cursor reader for valign. It returns a new valignType built from the cursor node's
        /// Value.
        /// </summary>
        internal valignType GetvalignValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new valignType(curNode.Value);
        }

        internal valignType Getvalign()
        {
            return GetvalignAt(0);
        }

        internal valignType valign
        {
            get { return GetvalignAt(0); }
        }

        internal void RemovevalignAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "valign", index);
        }

        internal void Removevalign()
        {
            RemovevalignAt(0);
        }

        /// <summary>
        /// Checks IsNull on the valignType and appends its ToString result as the attribute text.
        /// </summary>
        internal void Addvalign(valignType newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "valign", newValue.ToString());
        }

        internal void InsertvalignAt(valignType newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
        }

        /// <summary>
        /// Writes valignType.ToString over the valign value at the index, with no IsNull test.
        /// </summary>
        internal void ReplacevalignAt(valignType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "valign", index, newValue.ToString());
        }

        /// <summary>
        /// Lower bound 1 for content children, unlike the attributes' 0. It is only reported, and
        /// Removecontent can still take the count to zero.
        /// </summary>
        internal static int GetcontentMinCount()
        {
            return 1;
        }

        internal static int contentMinCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Upper bound 1 for content. Addcontent does not read it, so staying within one is up to
        /// the caller.
        /// </summary>
        internal static int GetcontentMaxCount()
        {
            return 1;
        }

        internal static int contentMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts content elements in the urn:hl7-org:v3 namespace. Elements use this namespace,
        /// while attributes use an empty one.
        /// </summary>
        internal int GetcontentCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content");
        }

        internal int contentCount
        {
            get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "content"); }
        }

        /// <summary>
        /// True when a content child in the urn:hl7-org:v3 namespace exists. Check it before
        /// Getcontent on nodes that may lack one.
        /// </summary>
        internal bool Hascontent()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "content");
        }

        /// <summary>
        /// Creates an unattached content element in the urn:hl7-org:v3 namespace from this node's
        /// owning document and wraps it. It does not appear under this node until passed to
        /// Addcontent, InsertcontentAt or ReplacecontentAt.
        /// </summary>
        internal StrucDoc_Content Newcontent()
        {
            return new StrucDoc_Content((XmlNode)this.domNode.OwnerDocument.CreateElement("content", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Finds the index-th content child and wraps it in a new StrucDoc_Content. Each call
        /// builds a separate wrapper object over whatever node it finds.
        /// </summary>
        internal StrucDoc_Content GetcontentAt(int index)
        {
            return new  StrucDoc_Content(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index));
        }

        /// <summary>
        /// First content element for a cursor walk, or null when none is present.
        /// </summary>
        internal XmlNode GetStartingcontentCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "content");
        }

        internal XmlNode GetAdvancedcontentCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "content", curNode);
        }

        /// <summary>
        /// Wraps the cursor node itself, so the result refers to exactly the node the walk reached.
        /// A null cursor throws XmlException.
        /// </summary>
        internal StrucDoc_Content GetcontentValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_Content(curNode);
        }

        internal StrucDoc_Content Getcontent()
        {
            return GetcontentAt(0);
        }

        internal StrucDoc_Content content
        {
            get { return GetcontentAt(0); }
        }

        /// <summary>
        /// Removes the content child at the index through the base helper. Removecontent passes 0.
        /// </summary>
        internal void RemovecontentAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "content", index);
        }

        internal void Removecontent()
        {
            RemovecontentAt(0);
        }

        /// <summary>
        /// Unlike the attribute adders, there is no IsNull guard. The wrapper is handed whole to
        /// AppendDomElement with the namespace and local name.
        /// </summary>
        internal void Addcontent(StrucDoc_Content newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "content", newValue);
        }

        /// <summary>
        /// Inserts the given wrapper's element at the index among content children. Positioning is
        /// handled by InsertDomElementAt.
        /// </summary>
        internal void InsertcontentAt(StrucDoc_Content newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "content", index, newValue);
        }

        /// <summary>
        /// Replaces the index-th content child using the given wrapper, again with no guard on the
        /// argument.
        /// </summary>
        internal void ReplacecontentAt(StrucDoc_Content newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "content", index, newValue);
        }

        /// <summary>
        /// linkHtml is reported as required and single (1 to 1). As with content, nothing here
        /// enforces it.
        /// </summary>
        internal static int GetlinkHtmlMinCount()
        {
            return 1;
        }

        internal static int linkHtmlMinCount
        {
            get { return 1; }
        }

        internal static int GetlinkHtmlMaxCount()
        {
            return 1;
        }

        internal static int linkHtmlMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Live count of linkHtml children in the urn:hl7-org:v3 namespace.
        /// </summary>
        internal int GetlinkHtmlCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
        }

        internal int linkHtmlCount
        {
            get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); }
        }

        internal bool HaslinkHtml()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
        }

        /// <summary>
        /// Makes a detached linkHtml element in the same document as this node. It must be added
        /// with AddlinkHtml or a sibling method to become a child.
        /// </summary>
        internal StrucDoc_LinkHtml NewlinkHtml()
        {
            return new StrucDoc_LinkHtml((XmlNode)this.domNode.OwnerDocument.CreateElement("linkHtml", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the index-th linkHtml child in a new StrucDoc_LinkHtml.
        /// </summary>
        internal StrucDoc_LinkHtml GetlinkHtmlAt(int index)
        {
            return new  StrucDoc_LinkHtml(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index));
        }

        internal XmlNode GetStartinglinkHtmlCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
        }

        internal XmlNode GetAdvancedlinkHtmlCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", curNode);
        }

        /// <summary>
        /// Cursor reader for linkHtml. It wraps curNode or throws XmlException on null.
        /// </summary>
        internal StrucDoc_LinkHtml GetlinkHtmlValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_LinkHtml(curNode);
        }

        internal StrucDoc_LinkHtml GetlinkHtml()
        {
            return GetlinkHtmlAt(0);
        }

        internal StrucDoc_LinkHtml linkHtml
        {
            get { return GetlinkHtmlAt(0); }
        }

        internal void RemovelinkHtmlAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index);
        }

        internal void RemovelinkHtml()
        {
            RemovelinkHtmlAt(0);
        }

        /// <summary>
        /// Appends the wrapped element as a linkHtml child in the urn:hl7-org:v3 namespace.
        /// </summary>
        internal void AddlinkHtml(StrucDoc_LinkHtml newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "linkHtml", newValue);
        }

        internal void InsertlinkHtmlAt(StrucDoc_LinkHtml newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue);
        }

        /// <summary>
        /// Replaces the linkHtml child at the index with the given wrapper.
        /// </summary>
        internal void ReplacelinkHtmlAt(StrucDoc_LinkHtml newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue);
        }

        /// <summary>
        /// sub bounds are 1 and 1, reported only.
        /// </summary>
        internal static int GetsubMinCount()
        {
            return 1;
        }

        internal static int subMinCount
        {
            get { return 1; }
        }

        internal static int GetsubMaxCount()
        {
            return 1;
        }

        internal static int subMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts sub children. subEnumerator stops when its index reaches the subCount property,
        /// which calls the same helper.
        /// </summary>
        internal int GetsubCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub");
        }

        internal int subCount
        {
            get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub"); }
        }

        internal bool Hassub()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sub");
        }

        /// <summary>
        /// Detached sub element created in the urn:hl7-org:v3 namespace and wrapped in
        /// StrucDoc_Sub.
        /// </summary>
        internal StrucDoc_Sub Newsub()
        {
            return new StrucDoc_Sub((XmlNode)this.domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the index-th sub child. Getsub and the sub property use index 0.
        /// </summary>
        internal StrucDoc_Sub GetsubAt(int index)
        {
            return new  StrucDoc_Sub(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index));
        }

        internal XmlNode GetStartingsubCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub");
        }

        internal XmlNode GetAdvancedsubCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", curNode);
        }

        internal StrucDoc_Sub GetsubValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_Sub(curNode);
        }

        internal StrucDoc_Sub Getsub()
        {
            return GetsubAt(0);
        }

        internal StrucDoc_Sub sub
        {
            get { return GetsubAt(0); }
        }

        internal void RemovesubAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index);
        }

        internal void Removesub()
        {
            RemovesubAt(0);
        }

        /// <summary>
        /// Appends a sub child from the wrapper through AppendDomElement.
        /// </summary>
        internal void Addsub(StrucDoc_Sub newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "sub", newValue);
        }

        internal void InsertsubAt(StrucDoc_Sub newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
        }

        internal void ReplacesubAt(StrucDoc_Sub newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
        }

        /// <summary>
        /// sup bounds, 1 to 1, reported only.
        /// </summary>
        internal static int GetsupMinCount()
        {
            return 1;
        }

        internal static int supMinCount
        {
            get { return 1; }
        }

        internal static int GetsupMaxCount()
        {
            return 1;
        }

        internal static int supMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts sup children in the urn:hl7-org:v3 namespace.
        /// </summary>
        internal int GetsupCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup");
        }

        internal int supCount
        {
            get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup"); }
        }

        internal bool Hassup()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sup");
        }

        /// <summary>
        /// Creates an unattached sup element from the owning document and wraps it.
        /// </summary>
        internal StrucDoc_Sup Newsup()
        {
            return new StrucDoc_Sup((XmlNode)this.domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Returns a new StrucDoc_Sup over the index-th sup child.
        /// </summary>
        internal StrucDoc_Sup GetsupAt(int index)
        {
            return new  StrucDoc_Sup(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index));
        }

        internal XmlNode GetStartingsupCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup");
        }

        internal XmlNode GetAdvancedsupCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", curNode);
        }

        /// <summary>
        /// Wraps the cursor's sup node after the null check.
        /// </summary>
        internal StrucDoc_Sup GetsupValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_Sup(curNode);
        }

        internal StrucDoc_Sup Getsup()
        {
            return GetsupAt(0);
        }

        internal StrucDoc_Sup sup
        {
            get { return GetsupAt(0); }
        }

        internal void RemovesupAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index);
        }

        internal void Removesup()
        {
            RemovesupAt(0);
        }

        /// <summary>
        /// Appends the wrapper's element as a sup child.
        /// </summary>
        internal void Addsup(StrucDoc_Sup newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "sup", newValue);
        }

        internal void InsertsupAt(StrucDoc_Sup newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
        }

        internal void ReplacesupAt(StrucDoc_Sup newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
        }

        /// <summary>
        /// br is reported as required and single.
        /// </summary>
        internal static int GetbrMinCount()
        {
            return 1;
        }

        internal static int brMinCount
        {
            get { return 1; }
        }

        internal static int GetbrMaxCount()
        {
            return 1;
        }

        internal static int brMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts br children in the urn:hl7-org:v3 namespace.
        /// </summary>
        internal int GetbrCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br");
        }

        internal int brCount
        {
            get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "br"); }
        }

        internal bool Hasbr()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "br");
        }

        /// <summary>
        /// Detached br element, wrapped in StrucDoc_Br and ready for Addbr.
        /// </summary>
        internal StrucDoc_Br Newbr()
        {
            return new StrucDoc_Br((XmlNode)this.domNode.OwnerDocument.CreateElement("br", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the index-th br child in a new StrucDoc_Br.
        /// </summary>
        internal StrucDoc_Br GetbrAt(int index)
        {
            return new  StrucDoc_Br(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index));
        }

        internal XmlNode GetStartingbrCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "br");
        }

        /// <summary>
        /// Next br after curNode, or null at the end of the walk.
        /// </summary>
        internal XmlNode GetAdvancedbrCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "br", curNode);
        }

        internal StrucDoc_Br GetbrValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_Br(curNode);
        }

        internal StrucDoc_Br Getbr()
        {
            return GetbrAt(0);
        }

        internal StrucDoc_Br br
        {
            get { return GetbrAt(0); }
        }

        internal void RemovebrAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "br", index);
        }

        internal void Removebr()
        {
            RemovebrAt(0);
        }

        /// <summary>
        /// Appends a br child from the given wrapper.
        /// </summary>
        internal void Addbr(StrucDoc_Br newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "br", newValue);
        }

        internal void InsertbrAt(StrucDoc_Br newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "br", index, newValue);
        }

        internal void ReplacebrAt(StrucDoc_Br newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "br", index, newValue);
        }

        /// <summary>
        /// footnote bounds, 1 to 1; nothing checks them on add or remove.
        /// </summary>
        internal static int GetfootnoteMinCount()
        {
            return 1;
        }

        internal static int footnoteMinCount
        {
            get { return 1; }
        }

        internal static int GetfootnoteMaxCount()
        {
            return 1;
        }

        internal static int footnoteMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts footnote children.
        /// </summary>
        internal int GetfootnoteCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote");
        }

        internal int footnoteCount
        {
            get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote"); }
        }

        internal bool Hasfootnote()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnote");
        }

        /// <summary>
        /// Creates an unattached footnote element in the urn:hl7-org:v3 namespace and wraps it.
        /// </summary>
        internal StrucDoc_Footnote Newfootnote()
        {
            return new StrucDoc_Footnote((XmlNode)this.domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the index-th footnote child in a new StrucDoc_Footnote.
        /// </summary>
        internal StrucDoc_Footnote GetfootnoteAt(int index)
        {
            return new  StrucDoc_Footnote(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index));
        }

        internal XmlNode GetStartingfootnoteCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote");
        }

        internal XmlNode GetAdvancedfootnoteCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", curNode);
        }

        internal StrucDoc_Footnote GetfootnoteValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_Footnote(curNode);
        }

        internal StrucDoc_Footnote Getfootnote()
        {
            return GetfootnoteAt(0);
        }

        internal StrucDoc_Footnote footnote
        {
            get { return GetfootnoteAt(0); }
        }

        /// <summary>
        /// Removes the footnote child at the index. Removefootnote targets index 0.
        /// </summary>
        internal void RemovefootnoteAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index);
        }

        internal void Removefootnote()
        {
            RemovefootnoteAt(0);
        }

        /// <summary>
        /// Appends the wrapper's element as a footnote child.
        /// </summary>
        internal void Addfootnote(StrucDoc_Footnote newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "footnote", newValue);
        }

        internal void InsertfootnoteAt(StrucDoc_Footnote newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
        }

        internal void ReplacefootnoteAt(StrucDoc_Footnote newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
        }

        /// <summary>
        /// footnoteRef bounds are 1 and 1.
        /// </summary>
        internal static int GetfootnoteRefMinCount()
        {
            return 1;
        }

        internal static int footnoteRefMinCount
        {
            get { return 1; }
        }

        internal static int GetfootnoteRefMaxCount()
        {
            return 1;
        }

        internal static int footnoteRefMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts footnoteRef children. This is a separate local name from footnote, so the two
        /// counts do not mix.
        /// </summary>
        internal int GetfootnoteRefCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }

        internal int footnoteRefCount
        {
            get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); }
        }

        internal bool HasfootnoteRef()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }

        /// <summary>
        /// Detached footnoteRef element created from the owning document and wrapped.
        /// </summary>
        internal StrucDoc_FootnoteRef NewfootnoteRef()
        {
            return new StrucDoc_FootnoteRef((XmlNode)this.domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Returns a new StrucDoc_FootnoteRef over the index-th footnoteRef child.
        /// </summary>
        internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index)
        {
            return new  StrucDoc_FootnoteRef(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index));
        }

        internal XmlNode GetStartingfootnoteRefCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
        }

        internal XmlNode GetAdvancedfootnoteRefCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode);
        }

        /// <summary>
        /// Cursor reader for footnoteRef. A null cursor raises XmlException.
        /// </summary>
        internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_FootnoteRef(curNode);
        }

        internal StrucDoc_FootnoteRef GetfootnoteRef()
        {
            return GetfootnoteRefAt(0);
        }

        internal StrucDoc_FootnoteRef footnoteRef
        {
            get { return GetfootnoteRefAt(0); }
        }

        internal void RemovefootnoteRefAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index);
        }

        internal void RemovefootnoteRef()
        {
            RemovefootnoteRefAt(0);
        }

        /// <summary>
        /// Appends a footnoteRef child from the given wrapper.
        /// </summary>
        internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue);
        }

        internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
        }

        internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
        }

        /// <summary>
        /// renderMultiMedia bounds are 1 and 1, reported only.
        /// </summary>
        internal static int GetrenderMultiMediaMinCount()
        {
            return 1;
        }

        internal static int renderMultiMediaMinCount
        {
            get { return 1; }
        }

        internal static int GetrenderMultiMediaMaxCount()
        {
            return 1;
        }

        internal static int renderMultiMediaMaxCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Counts renderMultiMedia children in the urn:hl7-org:v3 namespace.
        /// </summary>
        internal int GetrenderMultiMediaCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
        }

        internal int renderMultiMediaCount
        {
            get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia"); }
        }

        internal bool HasrenderMultiMedia()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
        }

        /// <summary>
        /// Creates an unattached renderMultiMedia element and wraps it in
        /// StrucDoc_RenderMultiMedia.
        /// </summary>
        internal StrucDoc_RenderMultiMedia NewrenderMultiMedia()
        {
            return new StrucDoc_RenderMultiMedia((XmlNode)this.domNode.OwnerDocument.CreateElement("renderMultiMedia", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Wraps the index-th renderMultiMedia child.
        /// </summary>
        internal StrucDoc_RenderMultiMedia GetrenderMultiMediaAt(int index)
        {
            return new  StrucDoc_RenderMultiMedia(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index));
        }

        internal XmlNode GetStartingrenderMultiMediaCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia");
        }

        internal XmlNode GetAdvancedrenderMultiMediaCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", curNode);
        }

        internal StrucDoc_RenderMultiMedia GetrenderMultiMediaValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            return new StrucDoc_RenderMultiMedia(curNode);
        }

        internal StrucDoc_RenderMultiMedia GetrenderMultiMedia()
        {
            return GetrenderMultiMediaAt(0);
        }

        internal StrucDoc_RenderMultiMedia renderMultiMedia
        {
            get { return GetrenderMultiMediaAt(0); }
        }

        internal void RemoverenderMultiMediaAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "renderMultiMedia", index);
        }

        internal void RemoverenderMultiMedia()
        {
            RemoverenderMultiMediaAt(0);
        }

        /// <summary>
        /// Appends a renderMultiMedia child from the wrapper.
        /// </summary>
        internal void AddrenderMultiMedia(StrucDoc_RenderMultiMedia newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "renderMultiMedia", newValue);
        }

        internal void InsertrenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue);
        }

        /// <summary>
        /// Replaces the renderMultiMedia child at the index. This is the last of the typed element
        /// members.
        /// </summary>
        internal void ReplacerenderMultiMediaAt(StrucDoc_RenderMultiMedia newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "renderMultiMedia", index, newValue);
        }

        /// <summary>
        /// Appends a text child holding newValue's string. Empty namespace and name strings are
        /// passed because a text node carries neither.
        /// </summary>
        internal void AddTextNode(SchemaString newValue)
        {
            AppendDomChild(NodeType.Text, "", "", newValue.ToString());
        }

        /// <summary>
        /// Here the name slot carries the processing-instruction target taken from name, and
        /// newValue becomes its data.
        /// </summary>
        internal void AddProcessingInstruction(SchemaString name, SchemaString newValue)
        {
            AppendDomChild(NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
        }

        /// <summary>
        /// Appends a CDATA section whose content is newValue's string, with empty namespace and
        /// name.
        /// </summary>
        internal void AddCDataNode(SchemaString newValue)
        {
            AppendDomChild(NodeType.CData, "", "", newValue.ToString());
        }

        /// <summary>
        /// Appends an XML comment node holding newValue's string.
        /// </summary>
        internal void AddComment(SchemaString newValue)
        {
            AppendDomChild(NodeType.Comment, "", "", newValue.ToString());
        }

        /// <summary>
        /// Gives each of the twenty-one collection fields its back reference to this instance.
        /// Every constructor calls it; without it a collection's parent stays null, and the first
        /// MoveNext on its enumerator throws NullReferenceException when it reads the count.
        /// </summary>
        private void SetCollectionParents()
        {
            MyIDs.Parent = this;
            Mylanguages.Parent = this;
            MystyleCodes.Parent = this;
            Myabbrs.Parent = this;
            Myaxiss.Parent = this;
            Myheaderss.Parent = this;
            Myscopes.Parent = this;
            Myrowspans.Parent = this;
            Mycolspans.Parent = this;
            Myaligns.Parent = this;
            Mychar2s.Parent = this;
            Mycharoffs.Parent = this;
            Myvaligns.Parent = this;
            Mycontents.Parent = this;
            MylinkHtmls.Parent = this;
            Mysubs.Parent = this;
            Mysups.Parent = this;
            Mybrs.Parent = this;
            Myfootnotes.Parent = this;
            MyfootnoteRefs.Parent = this;
            MyrenderMultiMedias.Parent = this;
        }
        /// <summary>
        /// Lets callers loop over MyIDs. It stores only the parent reference and hands out a fresh
        /// IDEnumerator for each GetEnumerator call, so separate loops never share a position.
        /// </summary>
        internal class IDCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            /// <summary>
            /// Write-only; the parent is read only when GetEnumerator passes it to a new
            /// enumerator.
            /// </summary>
            internal StrucDoc_Th Parent { set { parent = value; } }

            /// <summary>
            /// Typed overload returning the concrete enumerator, whose Current is a SchemaString.
            /// </summary>
            internal IDEnumerator GetEnumerator()
            {
                return new IDEnumerator(parent);
            }

            /// <summary>
            /// Explicit IEnumerable implementation that forwards to the typed method, so
            /// non-generic callers get the same enumerator.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator. It holds no node list and asks the parent for the count and the
        /// item at every step, so DOM changes made during a loop change what later steps see.
        /// </summary>
        internal class IDEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal IDEnumerator(StrucDoc_Th par)
            {
                parent = par;
                // -1 places the enumerator before the first item; the first MoveNext moves it to
                // 0.
                nIndex = -1;
            }
            /// <summary>
            /// Puts the index back to -1 so the next MoveNext starts again from the first ID.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances, then compares with the live IDCount. With one ID attribute, -1 becomes 0
            /// and 0 &lt; 1 gives true; the next call makes 1, and 1 &lt; 1 gives false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.IDCount;
            }

            /// <summary>
            /// Fetches the item at the current index through GetIDAt each time it is read. It is
            /// meaningful only after MoveNext has returned true.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetIDAt(nIndex));
                }

            }

            /// <summary>
            /// Returns the typed Current as object for callers that use the non-generic
            /// IEnumerator.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Mylanguages. Like every collection here, it is usable only after
        /// SetCollectionParents has given it a parent.
        /// </summary>
        internal class languageCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            /// <summary>
            /// Each call returns a new languageEnumerator positioned before the first item.
            /// </summary>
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
        /// Walks language values by index against the live languageCount.
        /// </summary>
        internal class languageEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal languageEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// With no language attribute, the first call turns -1 into 0 and 0 &lt; 0 gives false,
            /// so a foreach body never runs.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.languageCount;
            }

            /// <summary>
            /// Calls GetlanguageAt with the current index on every read, building a new
            /// SchemaString each time.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetlanguageAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind MystyleCodes, holding nothing but the parent reference.
        /// </summary>
        internal class styleCodeCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            /// <summary>
            /// Returns a new styleCodeEnumerator, so two nested loops over styleCodes keep separate
            /// positions.
            /// </summary>
            internal styleCodeEnumerator GetEnumerator()
            {
                return new styleCodeEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over styleCode values. Its index runs from -1 up to the live count.
        /// </summary>
        internal class styleCodeEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal styleCodeEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The index grows by one per call. The loop ends once it reaches styleCodeCount, which
            /// is 0 or 1 within the reported bounds.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.styleCodeCount;
            }

            /// <summary>
            /// Reads GetstyleCodeAt at the current index.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetstyleCodeAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Myabbrs.
        /// </summary>
        internal class abbrCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal abbrEnumerator GetEnumerator()
            {
                return new abbrEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over abbr values. Reset and the constructor both set the index to -1.
        /// </summary>
        internal class abbrEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal abbrEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Compares the advanced index with abbrCount on each call, so an abbr added mid-loop
            /// is seen if the loop has not yet passed that index.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.abbrCount;
            }

            /// <summary>
            /// Reads the abbr value at the current index.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetabbrAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Myaxiss.
        /// </summary>
        internal class axisCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal axisEnumerator GetEnumerator()
            {
                return new axisEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over axis values, reading the parent fresh at each step.
        /// </summary>
        internal class axisEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal axisEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances, then checks against axisCount. For example, one axis attribute gives one
            /// true result followed by false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.axisCount;
            }

            /// <summary>
            /// Reads GetaxisAt at the current index.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetaxisAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Myheaderss.
        /// </summary>
        internal class headersCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal headersEnumerator GetEnumerator()
            {
                return new headersEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over headers values.
        /// </summary>
        internal class headersEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal headersEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Stops when the index reaches headersCount; with no headers attribute, this happens
            /// on the very first call.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.headersCount;
            }

            /// <summary>
            /// Reads the headers value at the current index.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetheadersAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Myscopes, whose items come back as scopeType.
        /// </summary>
        internal class scopeCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal scopeEnumerator GetEnumerator()
            {
                return new scopeEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over scope values that yields scopeType objects.
        /// </summary>
        internal class scopeEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal scopeEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with scopeCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.scopeCount;
            }

            /// <summary>
            /// Builds a scopeType through GetscopeAt each time it is read.
            /// </summary>
            internal scopeType Current
            {
                get
                {
                    return (parent.GetscopeAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Myrowspans.
        /// </summary>
        internal class rowspanCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal rowspanEnumerator GetEnumerator()
            {
                return new rowspanEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over rowspan text values.
        /// </summary>
        internal class rowspanEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal rowspanEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with rowspanCount. With one rowspan, the true and then false
            /// results match the ID example.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.rowspanCount;
            }

            /// <summary>
            /// Reads the rowspan text at the current index.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetrowspanAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Mycolspans.
        /// </summary>
        internal class colspanCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal colspanEnumerator GetEnumerator()
            {
                return new colspanEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over colspan text values.
        /// </summary>
        internal class colspanEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal colspanEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The loop ends when the index equals colspanCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.colspanCount;
            }

            /// <summary>
            /// Reads the colspan value at the current index.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetcolspanAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Myaligns, whose items come back as alignType.
        /// </summary>
        internal class alignCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal alignEnumerator GetEnumerator()
            {
                return new alignEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over align values.
        /// </summary>
        internal class alignEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal alignEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with alignCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.alignCount;
            }

            /// <summary>
            /// Builds an alignType from the current align attribute each time it is read.
            /// </summary>
            internal alignType Current
            {
                get
                {
                    return (parent.GetalignAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Mychar2s, which enumerates the attribute named char.
        /// </summary>
        internal class char2Collection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal char2Enumerator GetEnumerator()
            {
                return new char2Enumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over char attribute values.
        /// </summary>
        internal class char2Enumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal char2Enumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Compares with char2Count, the count of attributes named char.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.char2Count;
            }

            /// <summary>
            /// Reads through Getchar2At, which looks up the attribute named char.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.Getchar2At(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Mycharoffs.
        /// </summary>
        internal class charoffCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal charoffEnumerator GetEnumerator()
            {
                return new charoffEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over charoff values.
        /// </summary>
        internal class charoffEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal charoffEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with charoffCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.charoffCount;
            }

            /// <summary>
            /// Reads the charoff value at the current index.
            /// </summary>
            internal SchemaString Current
            {
                get
                {
                    return (parent.GetcharoffAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Myvaligns, whose items come back as valignType.
        /// </summary>
        internal class valignCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal valignEnumerator GetEnumerator()
            {
                return new valignEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over valign values.
        /// </summary>
        internal class valignEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal valignEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with valignCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.valignCount;
            }

            /// <summary>
            /// Builds a valignType from the current valign attribute.
            /// </summary>
            internal valignType Current
            {
                get
                {
                    return (parent.GetvalignAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Mycontents, the first of the element collections. Its items are
        /// StrucDoc_Content wrappers, not strings.
        /// </summary>
        internal class contentCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal contentEnumerator GetEnumerator()
            {
                return new contentEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over content children, asking the parent for each child wrapper by index.
        /// </summary>
        internal class contentEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal contentEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// With one content child, MoveNext returns true once and then false. Removing that
            /// child before the first call makes it return false at once.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.contentCount;
            }

            /// <summary>
            /// Each read calls GetcontentAt and builds a new StrucDoc_Content, so reading Current
            /// twice gives two wrapper objects.
            /// </summary>
            internal StrucDoc_Content Current
            {
                get
                {
                    return (parent.GetcontentAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind MylinkHtmls.
        /// </summary>
        internal class linkHtmlCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal linkHtmlEnumerator GetEnumerator()
            {
                return new linkHtmlEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over linkHtml children.
        /// </summary>
        internal class linkHtmlEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal linkHtmlEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with linkHtmlCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.linkHtmlCount;
            }

            /// <summary>
            /// Wraps the linkHtml child at the current index.
            /// </summary>
            internal StrucDoc_LinkHtml Current
            {
                get
                {
                    return (parent.GetlinkHtmlAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Mysubs.
        /// </summary>
        internal class subCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal subEnumerator GetEnumerator()
            {
                return new subEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over sub children.
        /// </summary>
        internal class subEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal subEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with subCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.subCount;
            }

            /// <summary>
            /// Wraps the sub child at the current index in a new StrucDoc_Sub.
            /// </summary>
            internal StrucDoc_Sub Current
            {
                get
                {
                    return (parent.GetsubAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Mysups.
        /// </summary>
        internal class supCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal supEnumerator GetEnumerator()
            {
                return new supEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over sup children.
        /// </summary>
        internal class supEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal supEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with supCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.supCount;
            }

            /// <summary>
            /// Wraps the sup child at the current index.
            /// </summary>
            internal StrucDoc_Sup Current
            {
                get
                {
                    return (parent.GetsupAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Mybrs.
        /// </summary>
        internal class brCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal brEnumerator GetEnumerator()
            {
                return new brEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over br children.
        /// </summary>
        internal class brEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal brEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with brCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.brCount;
            }

            /// <summary>
            /// Wraps the br child at the current index.
            /// </summary>
            internal StrucDoc_Br Current
            {
                get
                {
                    return (parent.GetbrAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind Myfootnotes.
        /// </summary>
        internal class footnoteCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal footnoteEnumerator GetEnumerator()
            {
                return new footnoteEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over footnote children.
        /// </summary>
        internal class footnoteEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal footnoteEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with footnoteCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.footnoteCount;
            }

            /// <summary>
            /// Wraps the footnote child at the current index.
            /// </summary>
            internal StrucDoc_Footnote Current
            {
                get
                {
                    return (parent.GetfootnoteAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind MyfootnoteRefs.
        /// </summary>
        internal class footnoteRefCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal footnoteRefEnumerator GetEnumerator()
            {
                return new footnoteRefEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over footnoteRef children.
        /// </summary>
        internal class footnoteRefEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal footnoteRefEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with footnoteRefCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.footnoteRefCount;
            }

            /// <summary>
            /// Wraps the footnoteRef child at the current index.
            /// </summary>
            internal StrucDoc_FootnoteRef Current
            {
                get
                {
                    return (parent.GetfootnoteRefAt(nIndex));
                }

            }

            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }

        /// <summary>
        /// Collection behind MyrenderMultiMedias, the last of the twenty-one.
        /// </summary>
        internal class renderMultiMediaCollection : IEnumerable
        {
            private StrucDoc_Th parent;

            internal StrucDoc_Th Parent { set { parent = value; } }

            internal renderMultiMediaEnumerator GetEnumerator()
            {
                return new renderMultiMediaEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Enumerator over renderMultiMedia children, following the same index-from-minus-one
        /// pattern as the others.
        /// </summary>
        internal class renderMultiMediaEnumerator : System.Collections.IEnumerator
        {
            private int nIndex;
            private StrucDoc_Th parent;

            internal renderMultiMediaEnumerator(StrucDoc_Th par)
            {
                parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and compares with renderMultiMediaCount.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return nIndex < parent.renderMultiMediaCount;
            }

            /// <summary>
            /// Wraps the renderMultiMedia child at the current index in a new
            /// StrucDoc_RenderMultiMedia.
            /// </summary>
            internal StrucDoc_RenderMultiMedia Current
            {
                get
                {
                    return (parent.GetrenderMultiMediaAt(nIndex));
                }

            }

            /// <summary>
            /// Returns the typed Current as object for non-generic callers.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }

        }
    }
}
