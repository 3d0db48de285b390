/*
 * Wraps one XML element node and gives typed access to its text value, to its ID, language and
 * styleCode attributes (empty namespace), and to its linkHtml, sub, sup, footnote and footnoteRef
 * child elements (namespace urn:hl7-org:v3). Every accessor reads or writes the live DOM through
 * helpers inherited from Node, so counts and values are looked up again on each call. Each
 * constructor calls SetCollectionParents, which points the eight nested collection objects at this
 * wrapper so that their enumerators can index through it. AdjustPrefix walks the same attributes
 * and children and then recurses into the typed wrapper of each child element.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
        /// <summary>
        /// An instance is a thin view over its DOM node, and every Get...At call builds a new
        /// wrapper for a child. Two wrappers over the same XmlNode therefore share the DOM but not
        /// their collection objects.
        /// </summary>
        internal class StrucDoc_Caption : Node
        {
                 // Constructors...

                internal StrucDoc_Caption(XmlDocument doc) : base(doc)
                {
                        // C# runs the field initializers at the bottom of the class before the
                        // base constructor, so the collection objects already exist here and only
                        // need their back-references set.
                        SetCollectionParents();
                }
                internal StrucDoc_Caption(XmlNode node) : base (node)
                {
                        // Same wiring as the XmlDocument constructor; each constructor must make
                        // this call, or enumerators from these collections have no parent to read
                        // counts from.
                        SetCollectionParents();
                }
                internal StrucDoc_Caption(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node):base(node)
                {
                        // Wrapping an existing Node goes through the same collection setup, so a
                        // wrapper built from another wrapper enumerates the same DOM children.
                        SetCollectionParents();
                }
                /// <summary>
                /// The caller chooses namespace, prefix and element name; nothing here ties that
                /// name to the attribute and child names the accessors below look for.
                /// </summary>
                internal StrucDoc_Caption(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
                {
                        SetCollectionParents();
                }

                // Data Methods

                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetValue()
                {
                        // Builds a new SchemaString from Node.GetDomNodeValue(domNode) on each
                        // call; Value's getter repeats this same read.
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (Node.GetDomNodeValue(domNode));
                }
                internal void SetValue(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
                {
                        // Whatever ISchemaType is passed, its ToString result is what gets stored.
                        // A null newValue throws NullReferenceException before the DOM is touched.
                        Node.SetDomNodeValue(domNode, newValue.ToString());
                }
                internal void Assign(GalraNo.Hie.Discrete.Parsing.Utils.ISchemaType newValue)
                {
                        // Only forwards to SetValue, so any change to SetValue's write logic also
                        // applies here.
                        SetValue(newValue);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Value
                {
                        get {
                                // Duplicates GetValue's body rather than calling it, so a change
                                // to the read has to be made in both places.
                                return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (Node.GetDomNodeValue(domNode));
                        }
                        set {
                                // Routed through SetValue, so assigning the property gets the same
                                // ToString conversion and null behaviour.
                                SetValue(value);
                        }
                }

                // Adjust Prefix

                internal override void AdjustPrefix()
                {
                        // One cursor is reused by all eight loops; each loop resets it with
                        // GetDomFirstChild, so no loop depends on where the previous one stopped.
                        XmlNode pp;

                        // Adjust attribute ID
                        for (pp = GetDomFirstChild(NodeType.Attribute, "", "ID"); pp != null; pp = GetDomNextChild (NodeType.Attribute, "", "ID", pp))
                        {
                                // Attributes get false as the second argument and elements get
                                // true; apart from the recursive call, that flag is the only
                                // difference between the attribute loops and the element loops.
                                Node.InternalAdjustPrefix (pp, false);
                        }

                        // Adjust attribute language
                        for (pp = GetDomFirstChild(NodeType.Attribute, "", "language"); pp != null; pp = GetDomNextChild (NodeType.Attribute, "", "language", pp))
                        {
                                // Like ID, the language attribute is matched only in the empty
                                // namespace, so an attribute named language in some other
                                // namespace is skipped here.
                                Node.InternalAdjustPrefix (pp, false);
                        }

                        // Adjust attribute styleCode
                        for (pp = GetDomFirstChild(NodeType.Attribute, "", "styleCode"); pp != null; pp = GetDomNextChild (NodeType.Attribute, "", "styleCode", pp))
                        {
                                // The styleCode attribute is handled last of the attributes; the
                                // order matters only if InternalAdjustPrefix has side effects
                                // shared between calls.
                                Node.InternalAdjustPrefix (pp, false);
                        }

                        // Adjust child linkHtml
                        for (pp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml"); pp != null; pp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", pp))
                        {
                                // The child's own prefix is set first and then its typed wrapper
                                // handles that child's attributes and children, so the whole
                                // subtree below this node is covered by one top-level call.
                                Node.InternalAdjustPrefix (pp, true);
                                // The wrapper is created only to make this call; all of its
                                // changes land in the DOM, so nothing is lost when it goes out of
                                // scope.
                                new StrucDoc_LinkHtml(pp).AdjustPrefix();
                        }

                        // Adjust child sub
                        for (pp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub"); pp != null; pp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", pp))
                        {
                                Node.InternalAdjustPrefix (pp, true);
                                // Children are processed kind by kind, so all linkHtml children
                                // are done before any sub child, whatever their order in the
                                // document.
                                new StrucDoc_Sub(pp).AdjustPrefix();
                        }

                        // Adjust child sup
                        for (pp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup"); pp != null; pp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", pp))
                        {
                                Node.InternalAdjustPrefix (pp, true);
                                // The sup loop mirrors the sub loop and hands each match to
                                // StrucDoc_Sup for its own subtree.
                                new StrucDoc_Sup(pp).AdjustPrefix();
                        }

                        // Adjust child footnote
                        for (pp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnote"); pp != null; pp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnote", pp))
                        {
                                Node.InternalAdjustPrefix (pp, true);
                                // Footnote children recurse through StrucDoc_Footnote; a footnote
                                // nested deeper is reached only if that class walks its own
                                // children.
                                new StrucDoc_Footnote(pp).AdjustPrefix();
                        }

                        // Adjust child footnoteRef
                        for (pp = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef"); pp != null; pp = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", pp))
                        {
                                Node.InternalAdjustPrefix (pp, true);
                                // Only these five element kinds are visited here; any other child
                                // element of this node is left untouched by this method.
                                new StrucDoc_FootnoteRef(pp).AdjustPrefix();
                        }
                }

                // Attribute ID Property

                internal static int GetIDMinCount()
                {
                        // A minimum of 0 marks ID as optional. This value and IDMaxCount are only
                        // reported; AddID and InsertIDAt never consult them.
                        return 0;
                }
                internal static int IDMinCount
                {
                        get {
                                // Static and the same for every instance; it describes the limits,
                                // not the current DOM.
                                return GetIDMinCount();
                        }
                }
                internal static int GetIDMaxCount()
                {
                        // A maximum of 1 means a single ID; keeping to it is up to the caller,
                        // since nothing compares GetIDCount against it before adding.
                        return 1;
                }
                internal static int IDMaxCount
                {
                        get {
                                return GetIDMaxCount();
                        }
                }
                internal int GetIDCount()
                {
                        // Counts ID attributes in the empty namespace on each call, so the result
                        // follows every add or remove right away.
                        return DomChildCount(NodeType.Attribute, "", "ID");
                }
                internal int IDCount
                {
                        get {
                                return GetIDCount();
                        }
                }
                internal bool HasID()
                {
                        // Lets a caller test for the attribute before GetID, which otherwise
                        // relies on whatever GetDomChildAt returns for index 0 when there is no
                        // match.
                        return HasDomChild(NodeType.Attribute, "", "ID");
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewID()
                {
                        // Returns a default-constructed SchemaString that is not attached to the
                        // DOM; it only reaches the node through AddID, InsertIDAt or ReplaceIDAt.
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetIDAt(int index)
                {
                        // Finds the index-th matching attribute, where 0 is the first, and reads
                        // its value through Node.GetDomNodeValue.
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "ID", index)));
                }
                internal XmlNode GetStartingIDCursor()
                {
                        // Starts cursor iteration: read with GetIDValueAtCursor and step with
                        // GetAdvancedIDCursor, stopping when the cursor is null, the same pattern
                        // AdjustPrefix uses.
                        return GetDomFirstChild(NodeType.Attribute, "", "ID");
                }
                internal XmlNode GetAdvancedIDCursor(XmlNode curNode)
                {
                        // Steps from curNode to the next ID attribute, so curNode should be a node
                        // returned by this cursor pair.
                        return GetDomNextChild(NodeType.Attribute, "", "ID", curNode);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetIDValueAtCursor(XmlNode curNode)
                {
                        // A null cursor, which marks the end of iteration, is turned into
                        // XmlException "Out of range" instead of a NullReferenceException.
                        if (curNode == null)
                        {
                                throw new System.Xml.XmlException ("Out of range");
                        }
                        // Reads curNode.Value directly rather than through Node.GetDomNodeValue,
                        // and does not check again that the node is an ID attribute.
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.Value);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetID()
                {
                        // Index 0 is the first ID attribute, which with a maximum of 1 is the only
                        // one expected.
                        return GetIDAt(0);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ID
                {
                        get {
                                // Read-only; changes go through AddID, InsertIDAt, ReplaceIDAt or
                                // the Remove methods.
                                return GetID();
                        }
                }
                internal void RemoveIDAt(int index)
                {
                        // Removes the index-th matching attribute; RemoveID is the same call with
                        // index 0.
                        RemoveDomChildAt(NodeType.Attribute, "", "ID", index);
                }
                internal void RemoveID()
                {
                        RemoveIDAt (0);
                }
                internal void AddID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
                {
                        // A SchemaString that reports IsNull is skipped without an error, so the
                        // call leaves the DOM unchanged and the caller gets no signal.
                        if (newValue.IsNull() == false)
                        {
                                AppendDomChild(Node.NodeType.Attribute, "", "ID", newValue.ToString());
                        }
                }
                internal void InsertIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
                {
                        if (newValue.IsNull() == false)
                        {
                                // Has the same IsNull skip as AddID; index gives the position
                                // among the existing ID attributes.
                                InsertDomChildAt(Node.NodeType.Attribute, "", "ID", index, newValue.ToString());
                        }
                }
                internal void ReplaceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
                {
                        // Unlike AddID and InsertIDAt this has no IsNull check, so a null
                        // SchemaString is written as whatever its ToString returns.
                        ReplaceDomChildAt(Node.NodeType.Attribute, "", "ID", index, newValue.ToString());
                }

                // Attribute language Property

                internal static int GetlanguageMinCount()
                {
                        // The language attribute has the same 0..1 limits as ID; its accessors
                        // differ from the ID ones only in the attribute name they pass.
                        return 0;
                }
                internal static int languageMinCount
                {
                        get {
                                return GetlanguageMinCount();
                        }
                }
                internal static int GetlanguageMaxCount()
                {
                        // Reported only, as with ID; a caller that needs a single language has to
                        // check Haslanguage before Addlanguage.
                        return 1;
                }
                internal static int languageMaxCount
                {
                        get {
                                return GetlanguageMaxCount();
                        }
                }
                internal int GetlanguageCount()
                {
                        // Counts attributes named language with an empty namespace URI, looking
                        // them up again on every call.
                        return DomChildCount(NodeType.Attribute, "", "language");
                }
                internal int languageCount
                {
                        get {
                                return GetlanguageCount();
                        }
                }
                internal bool Haslanguage()
                {
                        return HasDomChild(NodeType.Attribute, "", "language");
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Newlanguage()
                {
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageAt(int index)
                {
                        // Index 0 is the first language attribute; Getlanguage and the language
                        // property both resolve to this call with 0.
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "language", index)));
                }
                internal XmlNode GetStartinglanguageCursor()
                {
                        return GetDomFirstChild(NodeType.Attribute, "", "language");
                }
                internal XmlNode GetAdvancedlanguageCursor(XmlNode curNode)
                {
                        // Advances by name from curNode, so removing curNode from the DOM before
                        // advancing leaves the next step depending on what GetDomNextChild does
                        // with a detached node.
                        return GetDomNextChild(NodeType.Attribute, "", "language", curNode);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetlanguageValueAtCursor(XmlNode curNode)
                {
                        if (curNode == null)
                        {
                                // An exhausted cursor raises XmlException here, so callers loop on
                                // the cursor being non-null rather than catching this.
                                throw new System.Xml.XmlException ("Out of range");
                        }
                        // Returns curNode's raw Value as a new SchemaString without checking that
                        // the node is a language attribute.
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.Value);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Getlanguage()
                {
                        return GetlanguageAt(0);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString language
                {
                        get {
                                // Getter only; a language is written with Addlanguage,
                                // InsertlanguageAt or ReplacelanguageAt.
                                return Getlanguage();
                        }
                }
                internal void RemovelanguageAt(int index)
                {
                        RemoveDomChildAt(NodeType.Attribute, "", "language", index);
                }
                internal void Removelanguage()
                {
                        // Removes the first language attribute, index 0.
                        RemovelanguageAt (0);
                }
                internal void Addlanguage(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
                {
                        if (newValue.IsNull() == false)
                        {
                                // IsNull values are dropped quietly, as in AddID.
                                AppendDomChild(Node.NodeType.Attribute, "", "language", newValue.ToString());
                        }
                }
                internal void InsertlanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
                {
                        if (newValue.IsNull() == false)
                        {
                                // Same IsNull guard as Addlanguage; index counts only language
                                // attributes.
                                InsertDomChildAt(Node.NodeType.Attribute, "", "language", index, newValue.ToString());
                        }
                }
                internal void ReplacelanguageAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
                {
                        // Writes without the IsNull guard that the add and insert methods have.
                        ReplaceDomChildAt(Node.NodeType.Attribute, "", "language", index, newValue.ToString());
                }

                // Attribute styleCode Property

                internal static int GetstyleCodeMinCount()
                {
                        // styleCode is optional and single like the other two attributes; the
                        // three attribute sections use the same pattern with a different name.
                        return 0;
                }
                internal static int styleCodeMinCount
                {
                        get {
                                return GetstyleCodeMinCount();
                        }
                }
                internal static int GetstyleCodeMaxCount()
                {
                        // As with the other attributes, the limit is reported and not enforced by
                        // AddstyleCode.
                        return 1;
                }
                internal static int styleCodeMaxCount
                {
                        get {
                                return GetstyleCodeMaxCount();
                        }
                }
                internal int GetstyleCodeCount()
                {
                        // Matched by the name styleCode in the empty namespace; the count is
                        // recomputed on each call.
                        return DomChildCount(NodeType.Attribute, "", "styleCode");
                }
                internal int styleCodeCount
                {
                        get {
                                return GetstyleCodeCount();
                        }
                }
                internal bool HasstyleCode()
                {
                        // Checks for presence only; it does not read or validate the value.
                        return HasDomChild(NodeType.Attribute, "", "styleCode");
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewstyleCode()
                {
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCodeAt(int index)
                {
                        // Index-based read through Node.GetDomNodeValue; GetstyleCode is this call
                        // with 0.
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "styleCode", index)));
                }
                internal XmlNode GetStartingstyleCodeCursor()
                {
                        return GetDomFirstChild(NodeType.Attribute, "", "styleCode");
                }
                internal XmlNode GetAdvancedstyleCodeCursor(XmlNode curNode)
                {
                        // Pair this with GetStartingstyleCodeCursor; the cursor is the XmlNode
                        // itself, so no wrapper state is involved.
                        return GetDomNextChild(NodeType.Attribute, "", "styleCode", curNode);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCodeValueAtCursor(XmlNode curNode)
                {
                        if (curNode == null)
                        {
                                // Same end-of-cursor rule as the other attributes: null raises
                                // XmlException "Out of range".
                                throw new System.Xml.XmlException ("Out of range");
                        }
                        return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString (curNode.Value);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetstyleCode()
                {
                        return GetstyleCodeAt(0);
                }
                internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString styleCode
                {
                        get {
                                // Read-only view of the first styleCode attribute.
                                return GetstyleCode();
                        }
                }
                internal void RemovestyleCodeAt(int index)
                {
                        RemoveDomChildAt(NodeType.Attribute, "", "styleCode", index);
                }
                internal void RemovestyleCode()
                {
                        // Shorthand for removing index 0.
                        RemovestyleCodeAt (0);
                }
                internal void AddstyleCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
                {
                        if (newValue.IsNull() == false)
                        {
                                // Skipped when IsNull, with no error.
                                AppendDomChild(Node.NodeType.Attribute, "", "styleCode", newValue.ToString());
                        }
                }
                internal void InsertstyleCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
                {
                        if (newValue.IsNull() == false)
                        {
                                // Skipped when IsNull, like AddstyleCode.
                                InsertDomChildAt(Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString());
                        }
                }
                internal void ReplacestyleCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
                {
                        // No IsNull guard here, unlike AddstyleCode and InsertstyleCodeAt.
                        ReplaceDomChildAt(Node.NodeType.Attribute, "", "styleCode", index, newValue.ToString());
                }

                // Element linkHtml Property

                internal static int GetlinkHtmlMinCount()
                {
                        // A minimum of 1 marks linkHtml as required, but nothing in this class
                        // enforces it, so a node read from a document can have none.
                        return 1;
                }
                internal static int linkHtmlMinCount
                {
                        get {
                                return GetlinkHtmlMinCount();
                        }
                }
                internal static int GetlinkHtmlMaxCount()
                {
                        // With a minimum of 1 and a maximum of 1, exactly one linkHtml child is
                        // expected; AddlinkHtml does not check either limit.
                        return 1;
                }
                internal static int linkHtmlMaxCount
                {
                        get {
                                return GetlinkHtmlMaxCount();
                        }
                }
                internal int GetlinkHtmlCount()
                {
                        // Elements are matched by local name linkHtml in namespace urn:hl7-org:v3,
                        // so an element with that name in another namespace is not counted.
                        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
                }
                internal int linkHtmlCount
                {
                        get {
                                return GetlinkHtmlCount();
                        }
                }
                internal bool HaslinkHtml()
                {
                        // Use this before GetlinkHtml when the child may be missing, since the
                        // required minimum is not guaranteed by the DOM.
                        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
                }
                internal StrucDoc_LinkHtml NewlinkHtml()
                {
                        // Creates the element in the same owner document with no prefix, but not
                        // yet in the tree; it only becomes a child when passed to AddlinkHtml,
                        // InsertlinkHtmlAt or ReplacelinkHtmlAt.
                        return new StrucDoc_LinkHtml ((XmlNode) domNode.OwnerDocument.CreateElement("linkHtml", "urn:hl7-org:v3"));
                }
                internal StrucDoc_LinkHtml GetlinkHtmlAt(int index)
                {
                        // Each call wraps the index-th matching child in a new StrucDoc_LinkHtml,
                        // so two calls give two wrappers over the same node.
                        return new StrucDoc_LinkHtml (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index));
                }
                internal XmlNode GetStartinglinkHtmlCursor()
                {
                        // Returns the raw XmlNode, not a wrapper; GetlinkHtmlValueAtCursor wraps
                        // it.
                        return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml");
                }
                internal XmlNode GetAdvancedlinkHtmlCursor(XmlNode curNode)
                {
                        return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "linkHtml", curNode);
                }
                internal StrucDoc_LinkHtml GetlinkHtmlValueAtCursor(XmlNode curNode)
                {
                        if (curNode == null)
                        {
                                // Raised at the end of cursor iteration, when the cursor is null.
                                throw new System.Xml.XmlException ("Out of range");
                        }
                        // The node is wrapped without checking its name or namespace, so only pass
                        // cursors from GetStartinglinkHtmlCursor or GetAdvancedlinkHtmlCursor.
                        return new StrucDoc_LinkHtml (curNode);
                }
                internal StrucDoc_LinkHtml GetlinkHtml()
                {
                        // Returns the first linkHtml child, index 0.
                        return GetlinkHtmlAt(0);
                }
                internal StrucDoc_LinkHtml linkHtml
                {
                        get {
                                return GetlinkHtml();
                        }
                }
                internal void RemovelinkHtmlAt(int index)
                {
                        // Removes by position among the linkHtml children only; other children
                        // keep their order.
                        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "linkHtml", index);
                }
                internal void RemovelinkHtml()
                {
                        RemovelinkHtmlAt (0);
                }
                internal void AddlinkHtml(StrucDoc_LinkHtml newValue)
                {
                        // Element adds pass the wrapper itself rather than a string, and unlike
                        // the attribute adds there is no IsNull check.
                        AppendDomElement("urn:hl7-org:v3", "linkHtml", newValue);
                }
                internal void InsertlinkHtmlAt(StrucDoc_LinkHtml newValue, int index)
                {
                        // index counts only linkHtml children, not all children of this node.
                        InsertDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue);
                }
                internal void ReplacelinkHtmlAt(StrucDoc_LinkHtml newValue, int index)
                {
                        // Replaces the index-th linkHtml child with the node held by newValue.
                        ReplaceDomElementAt("urn:hl7-org:v3", "linkHtml", index, newValue);
                }

                // Element sub Property

                internal static int GetsubMinCount()
                {
                        // sub has the same required 1..1 limits as linkHtml, and they are likewise
                        // reported without being enforced.
                        return 1;
                }
                internal static int subMinCount
                {
                        get {
                                return GetsubMinCount();
                        }
                }
                internal static int GetsubMaxCount()
                {
                        return 1;
                }
                internal static int subMaxCount
                {
                        get {
                                return GetsubMaxCount();
                        }
                }
                internal int GetsubCount()
                {
                        // Counts sub elements in urn:hl7-org:v3; with the 1..1 limits the expected
                        // result is 1.
                        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sub");
                }
                internal int subCount
                {
                        get {
                                return GetsubCount();
                        }
                }
                internal bool Hassub()
                {
                        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sub");
                }
                internal StrucDoc_Sub Newsub()
                {
                        // The new element belongs to this node's owner document, so it can be
                        // inserted into this tree without importing it first.
                        return new StrucDoc_Sub ((XmlNode) domNode.OwnerDocument.CreateElement("sub", "urn:hl7-org:v3"));
                }
                internal StrucDoc_Sub GetsubAt(int index)
                {
                        // A new StrucDoc_Sub over the index-th sub child; it holds no state beyond
                        // the node.
                        return new StrucDoc_Sub (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index));
                }
                internal XmlNode GetStartingsubCursor()
                {
                        return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sub");
                }
                internal XmlNode GetAdvancedsubCursor(XmlNode curNode)
                {
                        // Moves from curNode to the next sub sibling that matches by name and
                        // namespace.
                        return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sub", curNode);
                }
                internal StrucDoc_Sub GetsubValueAtCursor(XmlNode curNode)
                {
                        if (curNode == null)
                        {
                                throw new System.Xml.XmlException ("Out of range");
                        }
                        // Same unchecked wrap as the other element cursors; the null check above
                        // is the only validation.
                        return new StrucDoc_Sub (curNode);
                }
                internal StrucDoc_Sub Getsub()
                {
                        return GetsubAt(0);
                }
                internal StrucDoc_Sub sub
                {
                        get {
                                return Getsub();
                        }
                }
                internal void RemovesubAt(int index)
                {
                        // Removal goes by position among the sub children only.
                        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sub", index);
                }
                internal void Removesub()
                {
                        RemovesubAt (0);
                }
                internal void Addsub(StrucDoc_Sub newValue)
                {
                        // Appends the node carried by newValue under this element with the sub
                        // name and namespace passed in.
                        AppendDomElement("urn:hl7-org:v3", "sub", newValue);
                }
                internal void InsertsubAt(StrucDoc_Sub newValue, int index)
                {
                        // Inserts among the existing sub children at index.
                        InsertDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
                }
                internal void ReplacesubAt(StrucDoc_Sub newValue, int index)
                {
                        ReplaceDomElementAt("urn:hl7-org:v3", "sub", index, newValue);
                }

                // Element sup Property

                internal static int GetsupMinCount()
                {
                        // sup is required and single like sub; the two sections differ only in the
                        // element name and wrapper type.
                        return 1;
                }
                internal static int supMinCount
                {
                        get {
                                return GetsupMinCount();
                        }
                }
                internal static int GetsupMaxCount()
                {
                        return 1;
                }
                internal static int supMaxCount
                {
                        get {
                                return GetsupMaxCount();
                        }
                }
                internal int GetsupCount()
                {
                        // The count is recomputed from the DOM on every call, so it changes right
                        // after Addsup or Removesup.
                        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "sup");
                }
                internal int supCount
                {
                        get {
                                return GetsupCount();
                        }
                }
                internal bool Hassup()
                {
                        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "sup");
                }
                internal StrucDoc_Sup Newsup()
                {
                        // Detached until added; if it is never passed to Addsup or InsertsupAt it
                        // stays outside the tree.
                        return new StrucDoc_Sup ((XmlNode) domNode.OwnerDocument.CreateElement("sup", "urn:hl7-org:v3"));
                }
                internal StrucDoc_Sup GetsupAt(int index)
                {
                        // Wraps the index-th sup child; index 0 is the first in document order
                        // among sup elements.
                        return new StrucDoc_Sup (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index));
                }
                internal XmlNode GetStartingsupCursor()
                {
                        return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "sup");
                }
                internal XmlNode GetAdvancedsupCursor(XmlNode curNode)
                {
                        return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "sup", curNode);
                }
                internal StrucDoc_Sup GetsupValueAtCursor(XmlNode curNode)
                {
                        if (curNode == null)
                        {
                                // A finished cursor gives XmlException rather than a wrapper over
                                // null.
                                throw new System.Xml.XmlException ("Out of range");
                        }
                        return new StrucDoc_Sup (curNode);
                }
                internal StrucDoc_Sup Getsup()
                {
                        // Getsup and the sup property both return index 0.
                        return GetsupAt(0);
                }
                internal StrucDoc_Sup sup
                {
                        get {
                                return Getsup();
                        }
                }
                internal void RemovesupAt(int index)
                {
                        // Removes the index-th sup child; Removesup removes the first.
                        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "sup", index);
                }
                internal void Removesup()
                {
                        RemovesupAt (0);
                }
                internal void Addsup(StrucDoc_Sup newValue)
                {
                        // No null or count check; the caller keeps the 1..1 limit.
                        AppendDomElement("urn:hl7-org:v3", "sup", newValue);
                }
                internal void InsertsupAt(StrucDoc_Sup newValue, int index)
                {
                        InsertDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
                }
                internal void ReplacesupAt(StrucDoc_Sup newValue, int index)
                {
                        // Swaps the index-th sup child for newValue's node.
                        ReplaceDomElementAt("urn:hl7-org:v3", "sup", index, newValue);
                }

                // Element footnote Property

                internal static int GetfootnoteMinCount()
                {
                        // footnote is reported as required and single, like the other child
                        // elements.
                        return 1;
                }
                internal static int footnoteMinCount
                {
                        get {
                                return GetfootnoteMinCount();
                        }
                }
                internal static int GetfootnoteMaxCount()
                {
                        return 1;
                }
                internal static int footnoteMaxCount
                {
                        get {
                                return GetfootnoteMaxCount();
                        }
                }
                internal int GetfootnoteCount()
                {
                        // Counts footnote elements directly under this node in urn:hl7-org:v3.
                        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnote");
                }
                internal int footnoteCount
                {
                        get {
                                return GetfootnoteCount();
                        }
                }
                internal bool Hasfootnote()
                {
                        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnote");
                }
                internal StrucDoc_Footnote Newfootnote()
                {
                        // Builds an unattached footnote element in this document; attach it with
                        // Addfootnote, InsertfootnoteAt or ReplacefootnoteAt.
                        return new StrucDoc_Footnote ((XmlNode) domNode.OwnerDocument.CreateElement("footnote", "urn:hl7-org:v3"));
                }
                internal StrucDoc_Footnote GetfootnoteAt(int index)
                {
                        // Wraps the index-th footnote child in a new StrucDoc_Footnote.
                        return new StrucDoc_Footnote (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index));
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
                        {
                                // End of cursor iteration is signalled with XmlException "Out of
                                // range".
                                throw new System.Xml.XmlException ("Out of range");
                        }
                        return new StrucDoc_Footnote (curNode);
                }
                internal StrucDoc_Footnote Getfootnote()
                {
                        // Returns the first footnote child, index 0.
                        return GetfootnoteAt(0);
                }
                internal StrucDoc_Footnote footnote
                {
                        get {
                                return Getfootnote();
                        }
                }
                internal void RemovefootnoteAt(int index)
                {
                        // Removes by position among footnote children only.
                        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnote", index);
                }
                internal void Removefootnote()
                {
                        RemovefootnoteAt (0);
                }
                internal void Addfootnote(StrucDoc_Footnote newValue)
                {
                        // Element append with no null or limit check.
                        AppendDomElement("urn:hl7-org:v3", "footnote", newValue);
                }
                internal void InsertfootnoteAt(StrucDoc_Footnote newValue, int index)
                {
                        InsertDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
                }
                internal void ReplacefootnoteAt(StrucDoc_Footnote newValue, int index)
                {
                        // Replaces the footnote child at index with newValue's node.
                        ReplaceDomElementAt("urn:hl7-org:v3", "footnote", index, newValue);
                }

                // Element footnoteRef Property

                internal static int GetfootnoteRefMinCount()
                {
                        // footnoteRef also reports 1..1, and it too is not enforced anywhere in
                        // this class.
                        return 1;
                }
                internal static int footnoteRefMinCount
                {
                        get {
                                return GetfootnoteRefMinCount();
                        }
                }
                internal static int GetfootnoteRefMaxCount()
                {
                        return 1;
                }
                internal static int footnoteRefMaxCount
                {
                        get {
                                return GetfootnoteRefMaxCount();
                        }
                }
                internal int GetfootnoteRefCount()
                {
                        // Counts footnoteRef elements in urn:hl7-org:v3; footnote elements do not
                        // match this name.
                        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
                }
                internal int footnoteRefCount
                {
                        get {
                                return GetfootnoteRefCount();
                        }
                }
                internal bool HasfootnoteRef()
                {
                        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
                }
                internal StrucDoc_FootnoteRef NewfootnoteRef()
                {
                        // Unattached until passed to AddfootnoteRef, InsertfootnoteRefAt or
                        // ReplacefootnoteRefAt.
                        return new StrucDoc_FootnoteRef ((XmlNode) domNode.OwnerDocument.CreateElement("footnoteRef", "urn:hl7-org:v3"));
                }
                internal StrucDoc_FootnoteRef GetfootnoteRefAt(int index)
                {
                        // New StrucDoc_FootnoteRef wrapper over the index-th footnoteRef child.
                        return new StrucDoc_FootnoteRef (GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index));
                }
                internal XmlNode GetStartingfootnoteRefCursor()
                {
                        return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef");
                }
                internal XmlNode GetAdvancedfootnoteRefCursor(XmlNode curNode)
                {
                        return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", curNode);
                }
                internal StrucDoc_FootnoteRef GetfootnoteRefValueAtCursor(XmlNode curNode)
                {
                        if (curNode == null)
                        {
                                // A null cursor means iteration has ended.
                                throw new System.Xml.XmlException ("Out of range");
                        }
                        // Wraps the cursor node as given, without checking its name.
                        return new StrucDoc_FootnoteRef (curNode);
                }
                internal StrucDoc_FootnoteRef GetfootnoteRef()
                {
                        return GetfootnoteRefAt(0);
                }
                internal StrucDoc_FootnoteRef footnoteRef
                {
                        get {
                                return GetfootnoteRef();
                        }
                }
                internal void RemovefootnoteRefAt(int index)
                {
                        // Removal by position among footnoteRef children only.
                        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "footnoteRef", index);
                }
                internal void RemovefootnoteRef()
                {
                        RemovefootnoteRefAt (0);
                }
                internal void AddfootnoteRef(StrucDoc_FootnoteRef newValue)
                {
                        // Appended after the existing children with no limit check.
                        AppendDomElement("urn:hl7-org:v3", "footnoteRef", newValue);
                }
                internal void InsertfootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
                {
                        InsertDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
                }
                internal void ReplacefootnoteRefAt(StrucDoc_FootnoteRef newValue, int index)
                {
                        // Replaces the index-th footnoteRef child.
                        ReplaceDomElementAt("urn:hl7-org:v3", "footnoteRef", index, newValue);
                }

                // Text Property

                internal void AddTextNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
                {
                        // Appends a text node after the existing children with no IsNull check;
                        // together with the element children this lets the node hold mixed
                        // content.
                        AppendDomChild(Node.NodeType.Text, "", "", newValue.ToString());
                }

                // ProcessingInstruction Property

                internal void AddProcessingInstruction(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString name, GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
                {
                        // name is passed where the other calls pass a child name, and newValue as
                        // the content; both are converted with ToString.
                        AppendDomChild(Node.NodeType.ProcessingInstruction, "", name.ToString(), newValue.ToString());
                }

                // CDataNode Property

                internal void AddCDataNode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
                {
                        // Appends a CDATA child holding newValue's string form, with no IsNull
                        // check.
                        AppendDomChild(Node.NodeType.CData, "", "", newValue.ToString());
                }

                // Comment Property

                internal void AddComment(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
                {
                        // Appends a comment child holding newValue's string form; it has no read,
                        // count or remove counterpart here.
                        AppendDomChild(Node.NodeType.Comment, "", "", newValue.ToString());
                }

                // Collection Members

                internal class IDCollection : System.Collections.IEnumerable
                {
                        /// <summary>
                        /// Back-reference set only through Parent by SetCollectionParents; there is
                        /// no getter.
                        /// </summary>
                        private StrucDoc_Caption   parent;

                        internal StrucDoc_Caption   Parent {
                                set {
                                        parent = value;
                                }
                        }

                        /// <summary>
                        /// Each call starts a new enumerator at index -1, so separate foreach loops
                        /// over MyIDs do not share position.
                        /// </summary>
                        internal IDEnumerator GetEnumerator()
                        {
                                return new IDEnumerator(parent);
                        }
                        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
                        {
                                // The explicit interface member serves non-generic IEnumerable
                                // callers, while callers inside the assembly get the typed
                                // IDEnumerator.
                                return GetEnumerator();
                        }
        }

                /// <summary>
                /// Index-based: it keeps no node list, so each step asks the parent for the current
                /// count and the item at nIndex.
                /// </summary>
                internal class IDEnumerator : System.Collections.IEnumerator
                {
                        private int     nIndex;
                        private StrucDoc_Caption   parent;

                        internal IDEnumerator(StrucDoc_Caption par)
                        {
                                parent = par;
                                // -1 places the enumerator before the first item, so Current is
                                // not valid until MoveNext has returned true.
                                nIndex = -1;
                        }
                        public void Reset()
                        {
                                // Resetting only moves the index back; any DOM changes since the
                                // last step stay visible.
                                nIndex = -1;
                        }
                        public bool MoveNext()
                        {
                                nIndex++;
                                // The count is read again on each step, so removing an ID during a
                                // loop can end it early or skip an item. With one ID: the first
                                // call sets nIndex to 0 and 0 < 1 is true; the second sets it to 1
                                // and 1 < 1 is false.
                                return  (nIndex < parent.IDCount);
                        }
                        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
                        {
                                get {
                                        // Calls GetIDAt on every read, so reading Current twice
                                        // builds two SchemaString objects.
                                        return (parent.GetIDAt(nIndex));
                                }
                        }
                        object System.Collections.IEnumerator.Current
                        {
                                get {
                                        // Returns the typed Current through the non-generic
                                        // interface.
                                        return(Current);
                                }
                        }
        }

                internal class languageCollection : System.Collections.IEnumerable
                {
                        /// <summary>
                        /// Set by SetCollectionParents; left null, the enumerator fails in MoveNext
                        /// when it reads languageCount.
                        /// </summary>
                        private StrucDoc_Caption   parent;

                        internal StrucDoc_Caption   Parent {
                                set {
                                        parent = value;
                                }
                        }

                        internal languageEnumerator GetEnumerator()
                        {
                                // A new languageEnumerator per call, starting before the first
                                // language attribute.
                                return new languageEnumerator(parent);
                        }
                        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
                        {
                                return GetEnumerator();
                        }
        }

                internal class languageEnumerator : System.Collections.IEnumerator
                {
                        private int     nIndex;
                        private StrucDoc_Caption   parent;

                        internal languageEnumerator(StrucDoc_Caption par)
                        {
                                parent = par;
                                // Starts before the first item, as the IEnumerator contract
                                // requires.
                                nIndex = -1;
                        }
                        public void Reset()
                        {
                                nIndex = -1;
                        }
                        public bool MoveNext()
                        {
                                nIndex++;
                                // Compares against languageCount at each step rather than a count
                                // taken once at the start.
                                return  (nIndex < parent.languageCount);
                        }
                        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
                        {
                                get {
                                        // Reads the language attribute at nIndex through the
                                        // parent each time Current is read.
                                        return (parent.GetlanguageAt(nIndex));
                                }
                        }
                        object System.Collections.IEnumerator.Current
                        {
                                get {
                                        return(Current);
                                }
                        }
        }

                internal class styleCodeCollection : System.Collections.IEnumerable
                {
                        /// <summary>
                        /// Back-reference to the wrapper whose styleCode attributes are enumerated.
                        /// </summary>
                        private StrucDoc_Caption   parent;

                        internal StrucDoc_Caption   Parent {
                                set {
                                        parent = value;
                                }
                        }

                        internal styleCodeEnumerator GetEnumerator()
                        {
                                // Each enumeration starts fresh at index -1.
                                return new styleCodeEnumerator(parent);
                        }
                        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
                        {
                                return GetEnumerator();
                        }
        }

                internal class styleCodeEnumerator : System.Collections.IEnumerator
                {
                        private int     nIndex;
                        private StrucDoc_Caption   parent;

                        internal styleCodeEnumerator(StrucDoc_Caption par)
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
                                // Rechecks styleCodeCount on every step; with no styleCode
                                // attribute the first call compares 0 < 0 and returns false.
                                return  (nIndex < parent.styleCodeCount);
                        }
                        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
                        {
                                get {
                                        // Reads through GetstyleCodeAt, so the value comes
                                        // straight from the DOM.
                                        return (parent.GetstyleCodeAt(nIndex));
                                }
                        }
                        object System.Collections.IEnumerator.Current
                        {
                                get {
                                        return(Current);
                                }
                        }
        }

                internal class linkHtmlCollection : System.Collections.IEnumerable
                {
                        /// <summary>
                        /// Points at the wrapper whose linkHtml children are enumerated; set only
                        /// by SetCollectionParents.
                        /// </summary>
                        private StrucDoc_Caption   parent;

                        internal StrucDoc_Caption   Parent {
                                set {
                                        parent = value;
                                }
                        }

                        internal linkHtmlEnumerator GetEnumerator()
                        {
                                // Gives a new enumerator positioned before the first linkHtml
                                // child.
                                return new linkHtmlEnumerator(parent);
                        }
                        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
                        {
                                return GetEnumerator();
                        }
        }

                internal class linkHtmlEnumerator : System.Collections.IEnumerator
                {
                        private int     nIndex;
                        private StrucDoc_Caption   parent;

                        internal linkHtmlEnumerator(StrucDoc_Caption par)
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
                                // When exactly the one linkHtml child allowed by the limits is
                                // present, this returns true once and then false.
                                return  (nIndex < parent.linkHtmlCount);
                        }
                        internal StrucDoc_LinkHtml Current
                        {
                                get {
                                        // Builds a new StrucDoc_LinkHtml on every read of Current.
                                        return (parent.GetlinkHtmlAt(nIndex));
                                }
                        }
                        object System.Collections.IEnumerator.Current
                        {
                                get {
                                        return(Current);
                                }
                        }
        }

                internal class subCollection : System.Collections.IEnumerable
                {
                        /// <summary>
                        /// Back-reference to the wrapper whose sub children are enumerated.
                        /// </summary>
                        private StrucDoc_Caption   parent;

                        internal StrucDoc_Caption   Parent {
                                set {
                                        parent = value;
                                }
                        }

                        internal subEnumerator GetEnumerator()
                        {
                                // A new subEnumerator per call, so nested loops over Mysubs keep
                                // separate positions.
                                return new subEnumerator(parent);
                        }
                        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
                        {
                                return GetEnumerator();
                        }
        }

                internal class subEnumerator : System.Collections.IEnumerator
                {
                        private int     nIndex;
                        private StrucDoc_Caption   parent;

                        internal subEnumerator(StrucDoc_Caption par)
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
                                // subCount is read fresh on each step, so adding a sub child
                                // during the loop extends it.
                                return  (nIndex < parent.subCount);
                        }
                        internal StrucDoc_Sub Current
                        {
                                get {
                                        // Wraps the sub child at nIndex on each read.
                                        return (parent.GetsubAt(nIndex));
                                }
                        }
                        object System.Collections.IEnumerator.Current
                        {
                                get {
                                        return(Current);
                                }
                        }
        }

                internal class supCollection : System.Collections.IEnumerable
                {
                        /// <summary>
                        /// Back-reference to the wrapper whose sup children are enumerated.
                        /// </summary>
                        private StrucDoc_Caption   parent;

                        internal StrucDoc_Caption   Parent {
                                set {
                                        parent = value;
                                }
                        }

                        internal supEnumerator GetEnumerator()
                        {
                                // Each call gives a new enumerator starting at index -1.
                                return new supEnumerator(parent);
                        }
                        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
                        {
                                return GetEnumerator();
                        }
        }

                internal class supEnumerator : System.Collections.IEnumerator
                {
                        private int     nIndex;
                        private StrucDoc_Caption   parent;

                        internal supEnumerator(StrucDoc_Caption par)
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
                                // Stops once nIndex reaches supCount, as counted at that step.
                                return  (nIndex < parent.supCount);
                        }
                        internal StrucDoc_Sup Current
                        {
                                get {
                                        // A new StrucDoc_Sup over the sup child at nIndex on each
                                        // read.
                                        return (parent.GetsupAt(nIndex));
                                }
                        }
                        object System.Collections.IEnumerator.Current
                        {
                                get {
                                        return(Current);
                                }
                        }
        }

                internal class footnoteCollection : System.Collections.IEnumerable
                {
                        /// <summary>
                        /// Back-reference to the wrapper whose footnote children are enumerated.
                        /// </summary>
                        private StrucDoc_Caption   parent;

                        internal StrucDoc_Caption   Parent {
                                set {
                                        parent = value;
                                }
                        }

                        internal footnoteEnumerator GetEnumerator()
                        {
                                // A new enumerator per call, starting before the first footnote
                                // child.
                                return new footnoteEnumerator(parent);
                        }
                        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
                        {
                                return GetEnumerator();
                        }
        }

                internal class footnoteEnumerator : System.Collections.IEnumerator
                {
                        private int     nIndex;
                        private StrucDoc_Caption   parent;

                        internal footnoteEnumerator(StrucDoc_Caption par)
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
                                // Checks footnoteCount afresh each step, so removing footnotes
                                // during enumeration shifts the remaining indexes.
                                return  (nIndex < parent.footnoteCount);
                        }
                        internal StrucDoc_Footnote Current
                        {
                                get {
                                        // Wraps the footnote child at nIndex through
                                        // GetfootnoteAt.
                                        return (parent.GetfootnoteAt(nIndex));
                                }
                        }
                        object System.Collections.IEnumerator.Current
                        {
                                get {
                                        return(Current);
                                }
                        }
        }

                internal class footnoteRefCollection : System.Collections.IEnumerable
                {
                        /// <summary>
                        /// Back-reference to the wrapper whose footnoteRef children are enumerated.
                        /// </summary>
                        private StrucDoc_Caption   parent;

                        internal StrucDoc_Caption   Parent {
                                set {
                                        parent = value;
                                }
                        }

                        internal footnoteRefEnumerator GetEnumerator()
                        {
                                // Each call starts a new enumeration at index -1.
                                return new footnoteRefEnumerator(parent);
                        }
                        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
                        {
                                return GetEnumerator();
                        }
        }

                internal class footnoteRefEnumerator : System.Collections.IEnumerator
                {
                        private int     nIndex;
                        private StrucDoc_Caption   parent;

                        internal footnoteRefEnumerator(StrucDoc_Caption par)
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
                                // The loop ends when nIndex reaches footnoteRefCount as counted at
                                // that step.
                                return  (nIndex < parent.footnoteRefCount);
                        }
                        internal StrucDoc_FootnoteRef Current
                        {
                                get {
                                        // A new StrucDoc_FootnoteRef over the child at nIndex on
                                        // each read.
                                        return (parent.GetfootnoteRefAt(nIndex));
                                }
                        }
                        object System.Collections.IEnumerator.Current
                        {
                                get {
                                        return(Current);
                                }
                        }
        }

                // Members

                internal IDCollection        MyIDs = new IDCollection();
                /// <summary>
                /// One collection object per attribute or child kind, each belonging to this
                /// wrapper, so foreach over Mylanguages walks only the language attributes of this
                /// wrapper's node.
                /// </summary>
                internal languageCollection        Mylanguages = new languageCollection();
                internal styleCodeCollection        MystyleCodes = new styleCodeCollection();
                internal linkHtmlCollection        MylinkHtmls = new linkHtmlCollection();
                internal subCollection        Mysubs = new subCollection();
                internal supCollection        Mysups = new supCollection();
                internal footnoteCollection        Myfootnotes = new footnoteCollection();
                internal footnoteRefCollection        MyfootnoteRefs = new footnoteRefCollection();

                /// <summary>
                /// Called from every constructor; without it each collection's parent stays null
                /// and the first MoveNext on its enumerator throws NullReferenceException when it
                /// reads the count.
                /// </summary>
                private void SetCollectionParents()
                {
                        MyIDs.Parent = this;
                        Mylanguages.Parent = this;
                        MystyleCodes.Parent = this;
                        MylinkHtmls.Parent = this;
                        Mysubs.Parent = this;
                        Mysups.Parent = this;
                        Myfootnotes.Parent = this;
                        // A new attribute or child kind needs its collection field above and its
                        // Parent assignment here, or its enumerator will have no parent.
                        MyfootnoteRefs.Parent = this;
                }
        }
}
