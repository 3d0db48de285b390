/*
 * Wraps one XML element of type POCD_MT000040_AssociatedEntity in namespace urn:hl7-org:v3 and
 * reads and edits it in place. It covers two attributes with no namespace, nullFlavor and
 * classCode, and nine child element kinds. Each member has static min and max counts, a live
 * count, an indexed getter that builds a fresh wrapper, cursor methods, and add, insert, replace
 * and remove calls handed to the base Node helpers. Nothing is cached, so every read goes back to
 * the DOM. The nested collection and enumerator pairs step through a member by index against the
 * live count, and they need the parent that every constructor sets through SetCollectionParents.
 */
using System;
using System.Collections;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
/**
 * An XML POCD_MT000040_AssociatedEntity(@urn:hl7-org:v3).
 *
 * This is a complex type.
 */
{
    /// <summary>
    /// Holds no data of its own besides the eleven collection objects below. The DOM node kept by
    /// the Node base class is the only store, and every getter, counter and editor here reaches it
    /// through base helpers keyed by node kind, namespace and local name.
    /// </summary>
    internal class POCD_MT000040_AssociatedEntity : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node {
        // An iterator implementation over nullFlavor array
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();

        // An iterator implementation over classCode array
        internal classCodeCollection MyclassCodes = new classCodeCollection();

        // An iterator implementation over realmCode array
        internal realmCodeCollection MyrealmCodes = new realmCodeCollection();

        // An iterator implementation over typeId array
        internal typeIdCollection MytypeIds = new typeIdCollection();

        // An iterator implementation over templateId array
        internal templateIdCollection MytemplateIds = new templateIdCollection();

        // An iterator implementation over id array
        internal idCollection Myids = new idCollection();

        // An iterator implementation over code array
        internal codeCollection Mycodes = new codeCollection();

        // An iterator implementation over addr array
        internal addrCollection Myaddrs = new addrCollection();

        // An iterator implementation over telecom array
        internal telecomCollection Mytelecoms = new telecomCollection();

        // An iterator implementation over associatedPerson array
        internal associatedPersonCollection MyassociatedPersons = new associatedPersonCollection();

        // An iterator implementation over scopingOrganization array
        internal scopingOrganizationCollection MyscopingOrganizations = new scopingOrganizationCollection();

        /// <summary>
        /// Each of the four constructors passes its arguments straight to the matching Node base
        /// constructor and then runs SetCollectionParents. A new overload must make that call too.
        /// Without it, its collections keep a null parent, and enumeration over them throws
        /// NullReferenceException on the first MoveNext.
        /// </summary>
        internal POCD_MT000040_AssociatedEntity(System.Xml.XmlDocument doc) : base(doc) {
        	SetCollectionParents();
        }

        /// <summary>
        /// Same wiring as the other constructors; only the source of the wrapped node differs, here
        /// a raw XmlNode.
        /// </summary>
        internal POCD_MT000040_AssociatedEntity(System.Xml.XmlNode node) : base(node) {
        	SetCollectionParents();
        }

        /// <summary>
        /// Takes another Node wrapper. The collections are still rewired to this new instance,
        /// since they are per-instance fields and are not shared with the source wrapper.
        /// </summary>
        internal POCD_MT000040_AssociatedEntity(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node) {
        	SetCollectionParents();
        }

        /// <summary>
        /// Builds from a library Document plus a namespace URI, prefix and local name, all handed
        /// unchanged to the base constructor. The collections are wired afterwards exactly as in
        /// the other overloads.
        /// </summary>
        internal POCD_MT000040_AssociatedEntity(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, System.String namespaceURI, System.String prefix, System.String name) : base(doc, namespaceURI, prefix, name) {
        	SetCollectionParents();
        }

        // this method takes care of adjusting the prefixes of all children of this node
        internal override void AdjustPrefix() {
            // attribute nullFlavor
            {
                // Attributes are matched with an empty namespace, so only unqualified nullFlavor
                // attributes are visited. The loop takes the first match and then the one after
                // the current node until the helper returns null, so zero matches make it a no-op.
                for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", node))
                    {
                        // Attributes pass false and the elements below pass true. That flag is the
                        // only difference in how the two kinds are handed to InternalAdjustPrefix,
                        // and there is no recursion for attributes.
                        InternalAdjustPrefix(node, false);
                    }
            }

            // attribute classCode
            {
                // Same walk for classCode. Its schema count is exactly one, but the loop visits
                // however many matches the DOM holds.
                for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", node))
                    {
                        InternalAdjustPrefix(node, false);
                    }
            }

            // element realmCode
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", node))
                {
                    // Each element is first handled itself and then wrapped in its member type,
                    // whose own AdjustPrefix walks its members. That makes the pass reach into the
                    // subtree, not just the direct children.
                    InternalAdjustPrefix(node, true);
                    new CS2(node).AdjustPrefix();
                }

            // element typeId
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", node))
                {
                    InternalAdjustPrefix(node, true);
                    // typeId children are wrapped as POCD_MT000040_InfrastructureRoot_typeId, the
                    // same type GettypeIdAt returns, so the recursion follows the type each member
                    // is read as.
                    new POCD_MT000040_InfrastructureRoot_typeId(node).AdjustPrefix();
                }

            // element templateId
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", node))
                {
                    InternalAdjustPrefix(node, true);
                    // templateId and id both map to II, so this loop and the next differ only in
                    // the local name they match.
                    new II(node).AdjustPrefix();
                }

            // element id
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", node))
                {
                    InternalAdjustPrefix(node, true);
                    new II(node).AdjustPrefix();
                }

            // element code
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", node))
                {
                    InternalAdjustPrefix(node, true);
                    // code is wrapped as CE. The schema max is one, yet every match is walked.
                    new CE(node).AdjustPrefix();
                }

            // element addr
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", node))
                {
                    InternalAdjustPrefix(node, true);
                    // addr children recurse through AD and may repeat without limit.
                    new AD(node).AdjustPrefix();
                }

            // element telecom
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", node))
                {
                    InternalAdjustPrefix(node, true);
                    // telecom children recurse through TEL; like addr, any number are visited.
                    new TEL(node).AdjustPrefix();
                }

            // element associatedPerson
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson", node))
                {
                    InternalAdjustPrefix(node, true);
                    // associatedPerson recurses into POCD_MT000040_Person, so the pass continues
                    // into whatever that type's AdjustPrefix covers.
                    new POCD_MT000040_Person(node).AdjustPrefix();
                }

            // element scopingOrganization
            for (System.Xml.XmlNode node = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization"); node != null; node = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization", node))
                {
                    InternalAdjustPrefix(node, true);
                    // scopingOrganization is the last group. The order of the groups here is the
                    // same member order used through the rest of the class.
                    new POCD_MT000040_Organization(node).AdjustPrefix();
                }

        }
    /// <summary>
    /// Static schema bounds: nullFlavor may be absent (min 0) and appears at most once (max 1).
    /// These numbers are only reported; none of the editing methods in this class reads any
    /// MinCount or MaxCount value.
    /// </summary>
    internal static int GetnullFlavorMinCount()
        {
            return 0;
        }

        /// <summary>
        /// Property twin of GetnullFlavorMinCount; both return the same constant.
        /// </summary>
        internal static int nullFlavorMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GetnullFlavorMaxCount()
        {
            return 1;
        }

        internal static int nullFlavorMaxCount {
            get {
                return 1;
                    }
                    }

    /// <summary>
    /// Counts unqualified nullFlavor attributes on the wrapped node at call time. XML allows an
    /// attribute name only once per element, so the result here is 0 or 1.
    /// </summary>
    internal int GetnullFlavorCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Property form read by nullFlavorEnumerator.MoveNext. It recounts on every read instead
        /// of caching.
        /// </summary>
        internal int nullFlavorCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
                    }
                    }

    /// <summary>
    /// Answers presence only, without the index that GetnullFlavorAt needs.
    /// </summary>
    internal bool HasnullFlavor()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }

    /// <summary>
    /// Returns a NullFlavor value with no tie to any node. The document changes only when it is
    /// passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt, which hand its ToString
    /// text to the base helpers.
    /// </summary>
    internal NullFlavor NewnullFlavor()
        {
            return (NullFlavor) new NullFlavor();
                    }

    internal NullFlavor GetnullFlavorAt(int index)
        {
            // Finds the index-th matching attribute, reads its text with GetDomNodeValue and
            // builds a new NullFlavor from it on every call. To write a change back, pass a value
            // to ReplacenullFlavorAt.
            return (NullFlavor) new NullFlavor(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index)));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingnullFlavorCursor()
        {
            // Cursor walk: start here, advance with GetAdvancednullFlavorCursor, and stop when it
            // yields null. AdjustPrefix uses the same pattern; it moves by node instead of by
            // index.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor");
        }
        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", curNode);
        }

        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has run past the last match, so reading it raises
            // XmlException with "Out of range" rather than a NullReferenceException.
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            // Reads the text straight from XmlNode.Value, which for an attribute node is its value
            // string, and builds a fresh NullFlavor from it.
            return (NullFlavor) new NullFlavor(curNode.Value);
        }

    /// <summary>
    /// Shortcut for index 0, matching the schema max of one; the nullFlavor property below makes
    /// the same call.
    /// </summary>
    internal NullFlavor GetnullFlavor() { return GetnullFlavorAt(0); }

    internal NullFlavor nullFlavor {
            get {
                return GetnullFlavorAt(0);
            }
        }

      // Removes the ith nullFlavor
      internal void RemovenullFlavorAt(int index)
        {
            // The index counts only nullFlavor matches, so other attributes and child elements do
            // not shift it.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index);
        }

        // Removes the first nullFlavor
        internal void RemovenullFlavor()
        {
            // Removes only index 0. Because an element can carry one nullFlavor at most, that
            // clears it. Unbounded members further down use a loop instead.
            RemovenullFlavorAt(0);
        }
        internal void AddnullFlavor(NullFlavor newValue)
        {
            // A value whose IsNull is true is skipped, so the element is left unchanged. Nothing
            // here consults the max of one before AppendDomChild is called.
            if (!newValue.IsNull()) {
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }
    }

        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {   
            // Same null guard as AddnullFlavor; the index counts nullFlavor matches only.
            if (!newValue.IsNull()) {
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }
        }

        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            // Has no IsNull guard: the ToString text of newValue is passed on as it is, whatever
            // its state.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

    /// <summary>
    /// classCode is required and single: min and max are both 1. Nothing in this class reads these
    /// bounds while editing, so RemoveclassCode can still take the attribute away.
    /// </summary>
    internal static int GetclassCodeMinCount()
        {
            return 1;
        }

        internal static int classCodeMinCount {
            get {
                return 1;
                    }
                    }

    internal static int GetclassCodeMaxCount()
        {
            return 1;
        }

        internal static int classCodeMaxCount {
            get {
                return 1;
                    }
                    }

    /// <summary>
    /// Counts unqualified classCode attributes. A result of 0 means the required attribute is not
    /// on the wrapped node.
    /// </summary>
    internal int GetclassCodeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }

        internal int classCodeCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
                    }
                    }

    internal bool HasclassCode()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }

    /// <summary>
    /// Returns a SchemaString from its parameterless constructor, tied to no node.
    /// </summary>
    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewclassCode()
        {
            return (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString) new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
                    }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeAt(int index)
        {
            // Same read path as GetnullFlavorAt, but the attribute text is wrapped in SchemaString
            // instead of a dedicated code type.
            return (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString) new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index)));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingclassCodeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode");
        }
        internal System.Xml.XmlNode GetAdvancedclassCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            // Cursor read for classCode: as with nullFlavor, the attribute's Value string feeds a
            // new SchemaString.
            return (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString) new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.Value);
        }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetclassCode() { return GetclassCodeAt(0); }

    internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString classCode {
            get {
                return GetclassCodeAt(0);
            }
        }

      // Removes the ith classCode
      internal void RemoveclassCodeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index);
        }

        // Removes the first classCode
        internal void RemoveclassCode()
        {
            // Removes index 0 only. One attribute name cannot repeat on an element, so this
            // removes classCode when it is present.
            RemoveclassCodeAt(0);
        }
        internal void AddclassCode(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
        {
            // Values whose IsNull is true are skipped, exactly as in AddnullFlavor.
            if (!newValue.IsNull()) {
            AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", newValue.ToString());
            }
    }

        internal void InsertclassCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {   
            if (!newValue.IsNull()) {
            InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
            }
        }

        internal void ReplaceclassCodeAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
        {
            // Writes newValue.ToString() with no null guard, the same shape as
            // ReplacenullFlavorAt.
            ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Attribute, "", "classCode", index, newValue.ToString());
        }

    /// <summary>
    /// realmCode is the first element member: optional, with no upper bound.
    /// </summary>
    internal static int GetrealmCodeMinCount()
        {
            return 0;
        }

        internal static int realmCodeMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GetrealmCodeMaxCount()
        {
            // The largest int is returned for members that may repeat without limit; treat it as
            // "no limit", not as a real size.
            return System.Int32.MaxValue;
        }

        internal static int realmCodeMaxCount {
            get {
                return System.Int32.MaxValue;
                    }
                    }

    internal int GetrealmCodeCount()
        {
            // Element members are matched in urn:hl7-org:v3, unlike the attributes' empty
            // namespace, so a realmCode in any other namespace is not counted.
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal int realmCodeCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
                    }
                    }

    /// <summary>
    /// RemoverealmCode uses this as its loop test, so it is checked again after every removal.
    /// </summary>
    internal bool HasrealmCode()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

    internal CS2 NewrealmCode()
        {
            // Creates a realmCode element in urn:hl7-org:v3 from this node's OwnerDocument and
            // wraps it as CS2. XmlDocument.CreateElement leaves it outside the tree. Building it
            // from the same document matters because an XmlNode from another document cannot be
            // inserted without being imported first.
            return (CS2) new CS2((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
                    }

    internal CS2 GetrealmCodeAt(int index)
        {
            // Builds a new CS2 on every call from the node found at that index among realmCode
            // children.
            return (CS2) new CS2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingrealmCodeCursor()
        {
            // Element cursor. The returned node can go to GetrealmCodeValueAtCursor for a typed
            // CS2, or be advanced with GetAdvancedrealmCodeCursor; null marks the end.
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
        internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }

        internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            // Same out-of-range guard as the attribute cursors. Here the node itself is wrapped
            // rather than its Value, because an element's content has structure.
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return (CS2) new CS2(curNode);
        }

    /// <summary>
    /// Returns only the first realmCode even when several exist; the index getter, cursor or
    /// enumerator reach the rest.
    /// </summary>
    internal CS2 GetrealmCode() { return GetrealmCodeAt(0); }

    internal CS2 realmCode {
            get {
                return GetrealmCodeAt(0);
            }
        }

      // Removes the ith realmCode
      internal void RemoverealmCodeAt(int index)
        {
            // The index counts only realmCode children. With three present, index 1 is the second
            // realmCode, whatever other elements sit between them.
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }

        // Removes all realmCode elements
        internal void RemoverealmCode()
        {
            // Removes every realmCode by always taking index 0 while any remain. After each
            // removal the next one moves down to index 0; removing at 0, 1, 2 on a shrinking list
            // would skip items. With three present, the count goes 3, 2, 1, 0 and the loop ends
            // when HasrealmCode turns false.
            while (HasrealmCode())
                RemoverealmCodeAt(0);
        }

        internal void AddrealmCode(CS2 newValue)
        {
            // Hands the CS2 to AppendDomElement with the member's namespace and local name.
            // Element adders have no IsNull check, unlike the attribute adders.
            AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }

        internal void InsertrealmCodeAt(CS2 newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        internal void ReplacerealmCodeAt(CS2 newValue, int index)
        {
            // The namespace and local name are passed to every element editor, so the same base
            // helpers serve all nine element members.
            ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

    /// <summary>
    /// typeId is optional and single (0 to 1). Its remover follows the single-value pattern used
    /// for nullFlavor, not the loop used by realmCode.
    /// </summary>
    internal static int GettypeIdMinCount()
        {
            return 0;
        }

        internal static int typeIdMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GettypeIdMaxCount()
        {
            return 1;
        }

        internal static int typeIdMaxCount {
            get {
                return 1;
                    }
                    }

    internal int GettypeIdCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal int typeIdCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
                    }
                    }

    internal bool HastypeId()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

    internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
        {
            // Creates a typeId element from the owner document and wraps it as
            // POCD_MT000040_InfrastructureRoot_typeId; CreateElement leaves it outside the tree.
            return (POCD_MT000040_InfrastructureRoot_typeId) new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
                    }

    internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
        {
            return (POCD_MT000040_InfrastructureRoot_typeId) new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingtypeIdCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
        internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            // Wraps the cursor node directly; a null cursor is rejected on the line above.
            return (POCD_MT000040_InfrastructureRoot_typeId) new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }

    internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() { return GettypeIdAt(0); }

    internal POCD_MT000040_InfrastructureRoot_typeId typeId {
            get {
                return GettypeIdAt(0);
            }
        }

      // Removes the ith typeId
      internal void RemovetypeIdAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }

        // Removes the first typeId
        internal void RemovetypeId()
        {
            // Removes index 0 only. That clears typeId while the document keeps to its max of one;
            // if two were present, one call would leave the second.
            RemovetypeIdAt(0);
        }

        internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
        {
            // The max of one is not consulted before appending.
            AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
        }

        internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }

        internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }

    /// <summary>
    /// templateId is optional and repeatable without limit, as are id, addr and telecom; these four
    /// share the loop-based RemoveX form.
    /// </summary>
    internal static int GettemplateIdMinCount()
        {
            return 0;
        }

        internal static int templateIdMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GettemplateIdMaxCount()
        {
            return System.Int32.MaxValue;
        }

        internal static int templateIdMaxCount {
            get {
                return System.Int32.MaxValue;
                    }
                    }

    internal int GettemplateIdCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal int templateIdCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
                    }
                    }

    internal bool HastemplateId()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

    internal II NewtemplateId()
        {
            // templateId and id elements are both built as II. Only the name passed to
            // CreateElement differs, and that name decides which accessors later match the node.
            return (II) new II((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
                    }

    internal II GettemplateIdAt(int index)
        {
            return (II) new II(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingtemplateIdCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
        internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
        }

        internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return (II) new II(curNode);
        }

    internal II GettemplateId() { return GettemplateIdAt(0); }

    internal II templateId {
            get {
                return GettemplateIdAt(0);
            }
        }

      // Removes the ith templateId
      internal void RemovetemplateIdAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }

        // Removes all templateId elements
        internal void RemovetemplateId()
        {
            // Same clearing loop as RemoverealmCode: HastemplateId is checked before each removal
            // of index 0.
            while (HastemplateId())
                RemovetemplateIdAt(0);
        }

        internal void AddtemplateId(II newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
        }

        internal void InserttemplateIdAt(II newValue, int index)
        {
            // The index counts templateId children only.
            InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }

        internal void ReplacetemplateIdAt(II newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }

    /// <summary>
    /// id is optional with no upper bound, typed II like templateId.
    /// </summary>
    internal static int GetidMinCount()
        {
            return 0;
        }

        internal static int idMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GetidMaxCount()
        {
            return System.Int32.MaxValue;
        }

        internal static int idMaxCount {
            get {
                return System.Int32.MaxValue;
                    }
                    }

    internal int GetidCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }

        internal int idCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
                    }
                    }

    internal bool Hasid()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }

    internal II Newid()
        {
            // An II created here with the name id is found only by the id accessors, never by the
            // templateId ones, even though both return II.
            return (II) new II((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
                    }

    internal II GetidAt(int index)
        {
            return (II) new II(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingidCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id");
        }
        internal System.Xml.XmlNode GetAdvancedidCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", curNode);
        }

        internal II GetidValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return (II) new II(curNode);
        }

    internal II Getid() { return GetidAt(0); }

    internal II id {
            get {
                return GetidAt(0);
            }
        }

      // Removes the ith id
      internal void RemoveidAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "id", index);
        }

        // Removes all id elements
        internal void Removeid()
        {
            // Clears all id children by repeated removal at index 0. With none present the loop
            // body never runs.
            while (Hasid())
                RemoveidAt(0);
        }

        internal void Addid(II newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "id", newValue);
        }

        internal void InsertidAt(II newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "id", index, newValue);
        }

        internal void ReplaceidAt(II newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "id", index, newValue);
        }

    /// <summary>
    /// code is optional and single (0 to 1), typed CE.
    /// </summary>
    internal static int GetcodeMinCount()
        {
            return 0;
        }

        internal static int codeMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GetcodeMaxCount()
        {
            return 1;
        }

        internal static int codeMaxCount {
            get {
                return 1;
                    }
                    }

    internal int GetcodeCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
        }

        internal int codeCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
                    }
                    }

    internal bool Hascode()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
        }

    internal CE Newcode()
        {
            // Creates a CE element named code from the owner document; it is outside the tree
            // until placed.
            return (CE) new CE((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("code", "urn:hl7-org:v3"));
                    }

    internal CE GetcodeAt(int index)
        {
            return (CE) new CE(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingcodeCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code");
        }
        internal System.Xml.XmlNode GetAdvancedcodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", curNode);
        }

        internal CE GetcodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return (CE) new CE(curNode);
        }

    internal CE Getcode() { return GetcodeAt(0); }

    internal CE code {
            get {
                return GetcodeAt(0);
            }
        }

      // Removes the ith code
      internal void RemovecodeAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "code", index);
        }

        // Removes the first code
        internal void Removecode()
        {
            // Single-value remover: one call removes index 0.
            RemovecodeAt(0);
        }

        internal void Addcode(CE newValue)
        {
            // Appends a CE under the name code; the max of one is not consulted here.
            AppendDomElement("urn:hl7-org:v3", "code", newValue);
        }

        internal void InsertcodeAt(CE newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "code", index, newValue);
        }

        internal void ReplacecodeAt(CE newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "code", index, newValue);
        }

    /// <summary>
    /// addr is optional and unbounded, typed AD.
    /// </summary>
    internal static int GetaddrMinCount()
        {
            return 0;
        }

        internal static int addrMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GetaddrMaxCount()
        {
            return System.Int32.MaxValue;
        }

        internal static int addrMaxCount {
            get {
                return System.Int32.MaxValue;
                    }
                    }

    internal int GetaddrCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }

        internal int addrCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
                    }
                    }

    internal bool Hasaddr()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }

    internal AD Newaddr()
        {
            // Creates an AD element named addr from the owner document, not yet in the tree.
            return (AD) new AD((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("addr", "urn:hl7-org:v3"));
                    }

    internal AD GetaddrAt(int index)
        {
            return (AD) new AD(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingaddrCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr");
        }
        internal System.Xml.XmlNode GetAdvancedaddrCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", curNode);
        }

        internal AD GetaddrValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return (AD) new AD(curNode);
        }

    internal AD Getaddr() { return GetaddrAt(0); }

    internal AD addr {
            get {
                return GetaddrAt(0);
            }
        }

      // Removes the ith addr
      internal void RemoveaddrAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "addr", index);
        }

        // Removes all addr elements
        internal void Removeaddr()
        {
            // Loop remover for addr. With zero addr children it returns at once.
            while (Hasaddr())
                RemoveaddrAt(0);
        }

        internal void Addaddr(AD newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "addr", newValue);
        }

        internal void InsertaddrAt(AD newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
        }

        internal void ReplaceaddrAt(AD newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "addr", index, newValue);
        }

    /// <summary>
    /// telecom is optional and unbounded, typed TEL.
    /// </summary>
    internal static int GettelecomMinCount()
        {
            return 0;
        }

        internal static int telecomMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GettelecomMaxCount()
        {
            return System.Int32.MaxValue;
        }

        internal static int telecomMaxCount {
            get {
                return System.Int32.MaxValue;
                    }
                    }

    internal int GettelecomCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }

        internal int telecomCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
                    }
                    }

    internal bool Hastelecom()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }

    internal TEL Newtelecom()
        {
            // Creates a TEL element named telecom from the owner document, not yet in the tree.
            return (TEL) new TEL((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("telecom", "urn:hl7-org:v3"));
                    }

    internal TEL GettelecomAt(int index)
        {
            return (TEL) new TEL(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingtelecomCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom");
        }
        internal System.Xml.XmlNode GetAdvancedtelecomCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", curNode);
        }

        internal TEL GettelecomValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return (TEL) new TEL(curNode);
        }

    internal TEL Gettelecom() { return GettelecomAt(0); }

    internal TEL telecom {
            get {
                return GettelecomAt(0);
            }
        }

      // Removes the ith telecom
      internal void RemovetelecomAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "telecom", index);
        }

        // Removes all telecom elements
        internal void Removetelecom()
        {
            // Clears every telecom by removing index 0 until Hastelecom is false; three children
            // take three passes.
            while (Hastelecom())
                RemovetelecomAt(0);
        }

        internal void Addtelecom(TEL newValue)
        {
            // Appends a TEL under the name telecom, with no count check.
            AppendDomElement("urn:hl7-org:v3", "telecom", newValue);
        }

        internal void InserttelecomAt(TEL newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
        }

        internal void ReplacetelecomAt(TEL newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "telecom", index, newValue);
        }

    /// <summary>
    /// associatedPerson is optional and single, typed POCD_MT000040_Person.
    /// </summary>
    internal static int GetassociatedPersonMinCount()
        {
            return 0;
        }

        internal static int associatedPersonMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GetassociatedPersonMaxCount()
        {
            return 1;
        }

        internal static int associatedPersonMaxCount {
            get {
                return 1;
                    }
                    }

    internal int GetassociatedPersonCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson");
        }

        internal int associatedPersonCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson");
                    }
                    }

    internal bool HasassociatedPerson()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson");
        }

    internal POCD_MT000040_Person NewassociatedPerson()
        {
            // Creates a POCD_MT000040_Person wrapper around a new element named associatedPerson,
            // outside the tree.
            return (POCD_MT000040_Person) new POCD_MT000040_Person((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("associatedPerson", "urn:hl7-org:v3"));
                    }

    internal POCD_MT000040_Person GetassociatedPersonAt(int index)
        {
            return (POCD_MT000040_Person) new POCD_MT000040_Person(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingassociatedPersonCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson");
        }
        internal System.Xml.XmlNode GetAdvancedassociatedPersonCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson", curNode);
        }

        internal POCD_MT000040_Person GetassociatedPersonValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return (POCD_MT000040_Person) new POCD_MT000040_Person(curNode);
        }

    internal POCD_MT000040_Person GetassociatedPerson() { return GetassociatedPersonAt(0); }

    internal POCD_MT000040_Person associatedPerson {
            get {
                return GetassociatedPersonAt(0);
            }
        }

      // Removes the ith associatedPerson
      internal void RemoveassociatedPersonAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "associatedPerson", index);
        }

        // Removes the first associatedPerson
        internal void RemoveassociatedPerson()
        {
            // Removes index 0 only, which clears associatedPerson within its max of one.
            RemoveassociatedPersonAt(0);
        }

        internal void AddassociatedPerson(POCD_MT000040_Person newValue)
        {
            // Appends under the name associatedPerson; the max of one is not consulted.
            AppendDomElement("urn:hl7-org:v3", "associatedPerson", newValue);
        }

        internal void InsertassociatedPersonAt(POCD_MT000040_Person newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "associatedPerson", index, newValue);
        }

        internal void ReplaceassociatedPersonAt(POCD_MT000040_Person newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "associatedPerson", index, newValue);
        }

    /// <summary>
    /// scopingOrganization is optional and single, typed POCD_MT000040_Organization.
    /// </summary>
    internal static int GetscopingOrganizationMinCount()
        {
            return 0;
        }

        internal static int scopingOrganizationMinCount {
            get {
                return 0;
                    }
                    }

    internal static int GetscopingOrganizationMaxCount()
        {
            return 1;
        }

        internal static int scopingOrganizationMaxCount {
            get {
                return 1;
                    }
                    }

    internal int GetscopingOrganizationCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization");
        }

        internal int scopingOrganizationCount {
            get {
                return                 DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization");
                    }
                    }

    internal bool HasscopingOrganization()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization");
        }

    internal POCD_MT000040_Organization NewscopingOrganization()
        {
            // Creates a POCD_MT000040_Organization wrapper around a new element named
            // scopingOrganization, outside the tree.
            return (POCD_MT000040_Organization) new POCD_MT000040_Organization((System.Xml.XmlNode) domNode.OwnerDocument.CreateElement("scopingOrganization", "urn:hl7-org:v3"));
                    }

    internal POCD_MT000040_Organization GetscopingOrganizationAt(int index)
        {
            return (POCD_MT000040_Organization) new POCD_MT000040_Organization(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization", index));
        }

        // cursor methods
        internal System.Xml.XmlNode GetStartingscopingOrganizationCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization");
        }
        internal System.Xml.XmlNode GetAdvancedscopingOrganizationCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization", curNode);
        }

        internal POCD_MT000040_Organization GetscopingOrganizationValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) throw new System.Xml.XmlException("Out of range");
            return (POCD_MT000040_Organization) new POCD_MT000040_Organization(curNode);
        }

    internal POCD_MT000040_Organization GetscopingOrganization() { return GetscopingOrganizationAt(0); }

    internal POCD_MT000040_Organization scopingOrganization {
            get {
                return GetscopingOrganizationAt(0);
            }
        }

      // Removes the ith scopingOrganization
      internal void RemovescopingOrganizationAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:hl7-org:v3", "scopingOrganization", index);
        }

        // Removes the first scopingOrganization
        internal void RemovescopingOrganization()
        {
            // Single-value remover at index 0, like the other members whose max is one.
            RemovescopingOrganizationAt(0);
        }

        internal void AddscopingOrganization(POCD_MT000040_Organization newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "scopingOrganization", newValue);
        }

        internal void InsertscopingOrganizationAt(POCD_MT000040_Organization newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "scopingOrganization", index, newValue);
        }

        internal void ReplacescopingOrganizationAt(POCD_MT000040_Organization newValue, int index)
        {
            // Replaces the scopingOrganization at that index among its own name only, with the
            // namespace passed as for every element member.
            ReplaceDomElementAt("urn:hl7-org:v3", "scopingOrganization", index, newValue);
        }

        // This method sets the parent reference of all the collectors in this type to "this"
        // It is called from the constructors of this type
        private void SetCollectionParents()
        {
        	// Each collection needs this back reference because it holds no items; its enumerators
        	// ask this instance for counts and values. The assignments are independent, so their
        	// order does not matter, but every collection field must appear here or its enumerator
        	// gets a null parent.
        	MynullFlavors.Parent = this;
        	MyclassCodes.Parent = this;
        	MyrealmCodes.Parent = this;
        	MytypeIds.Parent = this;
        	MytemplateIds.Parent = this;
        	Myids.Parent = this;
        	Mycodes.Parent = this;
        	Myaddrs.Parent = this;
        	Mytelecoms.Parent = this;
        	MyassociatedPersons.Parent = this;
        	MyscopingOrganizations.Parent = this;
        }

        // Nested helper class definitions
        // This is the collection implementation of the nullFlavor elements

        internal class nullFlavorCollection : IEnumerable
        {
            /// <summary>
            /// Parent has only a setter. It is set from SetCollectionParents and read when an
            /// enumerator is created.
            /// </summary>
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal nullFlavorEnumerator GetEnumerator()
            {
                // Each call returns a new enumerator placed before the first item, so repeated or
                // nested loops over the same collection do not share a position.
                return new nullFlavorEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                // Non-generic interface form returning the same enumerator; code that goes through
                // IEnumerable sees items as object.
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class nullFlavorEnumerator : IEnumerator
        {
          /* constructor */
          internal nullFlavorEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               // Starts at -1 so the first MoveNext lands on index 0.
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             // Goes back to -1. The next MoveNext starts again at index 0 and sees the DOM as it
             // is at that time.
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             // Advances first and then compares against the live nullFlavorCount. With one
             // attribute present, the first call gives 0 < 1, true, and the second gives 1 < 1,
             // false.
             this.nIndex ++;
             return (this.nIndex < parent.nullFlavorCount);
          }

          // Get the current element in the collection
          internal NullFlavor Current
          {
                get {
                  // Reads the attribute at the current index each time Current is read, so two
                  // reads build two values. It is meaningful only after MoveNext returned true.
                  return (NullFlavor) parent.GetnullFlavorAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  // Returns the typed Current as object for non-generic callers.
                  return Current;
                  }
          }
          /// <summary>
          /// Position among this member's matches; -1 before the first MoveNext and after Reset.
          /// </summary>
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the classCode elements

        internal class classCodeCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal classCodeEnumerator GetEnumerator()
            {
                // The enumerator takes the parent the collection holds at this moment.
                return new classCodeEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class classCodeEnumerator : IEnumerator
        {
          /* constructor */
          internal classCodeEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // Live count check against classCode. On an element without its required classCode
             // the count is 0, so the first MoveNext already returns false.
             return (this.nIndex < parent.classCodeCount);
          }

          // Get the current element in the collection
          internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
          {
                get {
                  // Each read builds a SchemaString from the attribute text at nIndex.
                  return (GalraNo.Hie.Discrete.Parsing.Utils.SchemaString) parent.GetclassCodeAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the realmCode elements

        internal class realmCodeCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal realmCodeEnumerator GetEnumerator()
            {
                return new realmCodeEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class realmCodeEnumerator : IEnumerator
        {
          /* constructor */
          internal realmCodeEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // The count is read again on each step, so removing realmCode children during
             // enumeration shortens the walk. With three present and one removed after the first
             // item, index 1 is then compared against 2.
             return (this.nIndex < parent.realmCodeCount);
          }

          // Get the current element in the collection
          internal CS2 Current
          {
                get {
                  // Returns a new CS2 for the realmCode at nIndex on each read.
                  return (CS2) parent.GetrealmCodeAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the typeId elements

        internal class typeIdCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal typeIdEnumerator GetEnumerator()
            {
                return new typeIdEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class typeIdEnumerator : IEnumerator
        {
          /* constructor */
          internal typeIdEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // typeId allows one, so an element within its bounds yields at most one iteration
             // here.
             return (this.nIndex < parent.typeIdCount);
          }

          // Get the current element in the collection
          internal POCD_MT000040_InfrastructureRoot_typeId Current
          {
                get {
                  return (POCD_MT000040_InfrastructureRoot_typeId) parent.GettypeIdAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the templateId elements

        internal class templateIdCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal templateIdEnumerator GetEnumerator()
            {
                return new templateIdEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class templateIdEnumerator : IEnumerator
        {
          /* constructor */
          internal templateIdEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // With two templateId children the walk checks 0 < 2, 1 < 2, then 2 < 2 and stops
             // after two items.
             return (this.nIndex < parent.templateIdCount);
          }

          // Get the current element in the collection
          internal II Current
          {
                get {
                  return (II) parent.GettemplateIdAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the id elements

        internal class idCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal idEnumerator GetEnumerator()
            {
                return new idEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class idEnumerator : IEnumerator
        {
          /* constructor */
          internal idEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // Adding an id during enumeration raises the count the next MoveNext compares with,
             // so the new element is reached if it ends up at a later index.
             return (this.nIndex < parent.idCount);
          }

          // Get the current element in the collection
          internal II Current
          {
                get {
                  return (II) parent.GetidAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the code elements

        internal class codeCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal codeEnumerator GetEnumerator()
            {
                return new codeEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class codeEnumerator : IEnumerator
        {
          /* constructor */
          internal codeEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // code allows one, so a conforming element stops on the second MoveNext (1 < 1 is
             // false).
             return (this.nIndex < parent.codeCount);
          }

          // Get the current element in the collection
          internal CE Current
          {
                get {
                  return (CE) parent.GetcodeAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the addr elements

        internal class addrCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal addrEnumerator GetEnumerator()
            {
                return new addrEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class addrEnumerator : IEnumerator
        {
          /* constructor */
          internal addrEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // Same live comparison for addr; with no addr children the first call compares 0 < 0
             // and returns false.
             return (this.nIndex < parent.addrCount);
          }

          // Get the current element in the collection
          internal AD Current
          {
                get {
                  return (AD) parent.GetaddrAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the telecom elements

        internal class telecomCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal telecomEnumerator GetEnumerator()
            {
                return new telecomEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class telecomEnumerator : IEnumerator
        {
          /* constructor */
          internal telecomEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // Counts telecom children again on each step, so telecom edits made during the loop
             // are seen.
             return (this.nIndex < parent.telecomCount);
          }

          // Get the current element in the collection
          internal TEL Current
          {
                get {
                  return (TEL) parent.GettelecomAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the associatedPerson elements

        internal class associatedPersonCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal associatedPersonEnumerator GetEnumerator()
            {
                return new associatedPersonEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class associatedPersonEnumerator : IEnumerator
        {
          /* constructor */
          internal associatedPersonEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // associatedPerson allows one, so at most one POCD_MT000040_Person is produced for an
             // element within its bounds.
             return (this.nIndex < parent.associatedPersonCount);
          }

          // Get the current element in the collection
          internal POCD_MT000040_Person Current
          {
                get {
                  return (POCD_MT000040_Person) parent.GetassociatedPersonAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          private POCD_MT000040_AssociatedEntity parent;
        }
        // This is the collection implementation of the scopingOrganization elements

        internal class scopingOrganizationCollection : IEnumerable
        {
            private POCD_MT000040_AssociatedEntity parent;
            internal POCD_MT000040_AssociatedEntity Parent {
                set {
                        this.parent = value;
                    }
            }
            // Getting the enumerator for the collection
            internal scopingOrganizationEnumerator GetEnumerator()
            {
                return new scopingOrganizationEnumerator(this.parent);
            }
            // This method is added to provide compatibility with .NET collections
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }
        }

        // The enumerator is used to iterate (enumerate) a collection
        // This class implements the .NET IEnumerator interface

        internal class scopingOrganizationEnumerator : IEnumerator
        {
          /* constructor */
          internal scopingOrganizationEnumerator(POCD_MT000040_AssociatedEntity par)
            {
               this.parent = par;
               this.nIndex = -1;
            }

          // Reset the enumerator
          public void Reset()
          {
             this.nIndex = -1;
          }

          // Move to the next element in the collection
          public bool MoveNext()
          {
             this.nIndex ++;
             // The last of the live-count checks; every enumerator in this class follows this
             // increment-then-compare shape.
             return (this.nIndex < parent.scopingOrganizationCount);
          }

          // Get the current element in the collection
          internal POCD_MT000040_Organization Current
          {
                get {
                  // Builds a new POCD_MT000040_Organization for the child at nIndex each time
                  // Current is read.
                  return (POCD_MT000040_Organization) parent.GetscopingOrganizationAt(this.nIndex);
                  }
          }

          // This method is added to provide compatibility with .NET collections
          object IEnumerator.Current
          {
              get {
                  return Current;
                  }
          }
          private int nIndex;
          /// <summary>
          /// Every enumerator keeps the parent it received when it was built, so setting a
          /// collection's Parent later does not redirect enumerators already handed out.
          /// </summary>
          private POCD_MT000040_AssociatedEntity parent;
        }
    }
}
