/*
 * Wraps one XML element and exposes its nullFlavor, typeCode and contextControlCode attributes and
 * its realmCode, typeId, templateId, time, awarenessCode and participantRole child elements in the
 * urn:hl7-org:v3 namespace through typed accessors. Every accessor reads or writes the DOM
 * directly through helpers inherited from Node, and nothing is cached. Counts, index reads, cursor
 * steps and enumerator steps all re-query the same underlying node, so a change made through one
 * path is seen at once by all the others. Each member kind has constant min/max bounds, count and
 * presence tests, index and cursor reads, and add, insert, replace and remove writes; child
 * elements come back as new wrapper objects built over the found node. Nested collection and
 * enumerator classes make each kind usable in foreach, and every constructor wires them to this
 * instance. AdjustPrefix walks the attributes and then the child elements in a fixed order,
 * recursing into each child wrapper.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// Derives from Node, which supplies domNode and the Dom* helpers that do all DOM access; this
    /// class only fixes, for each member, the node type, namespace, local name and wrapper type
    /// passed to those helpers.
    /// </summary>
    internal class POCD_MT000040_Participant2: Node
    {

        /// <summary>
        /// C# runs field initializers before any constructor body, so all nine collections exist
        /// from the start. Their parent reference stays unset until SetCollectionParents runs at
        /// the end of the constructor.
        /// </summary>
        internal POCD_MT000040_Participant2.nullFlavorCollection MynullFlavors= new POCD_MT000040_Participant2.nullFlavorCollection();

    
        /// <summary>
        /// Enumerating this view gives the typeCode attribute text as SchemaString values read at
        /// the moment of each step.
        /// </summary>
        internal POCD_MT000040_Participant2.typeCodeCollection MytypeCodes= new POCD_MT000040_Participant2.typeCodeCollection();

    
        internal POCD_MT000040_Participant2.contextControlCodeCollection MycontextControlCodes= new POCD_MT000040_Participant2.contextControlCodeCollection();

    
        /// <summary>
        /// realmCode and templateId are the only kinds whose declared maximum is above one, so
        /// these two views are the ones expected to yield several items.
        /// </summary>
        internal POCD_MT000040_Participant2.realmCodeCollection MyrealmCodes= new POCD_MT000040_Participant2.realmCodeCollection();

    
        internal POCD_MT000040_Participant2.typeIdCollection MytypeIds= new POCD_MT000040_Participant2.typeIdCollection();

    
        internal POCD_MT000040_Participant2.templateIdCollection MytemplateIds= new POCD_MT000040_Participant2.templateIdCollection();

    
        internal POCD_MT000040_Participant2.timeCollection Mytimes= new POCD_MT000040_Participant2.timeCollection();

    
        internal POCD_MT000040_Participant2.awarenessCodeCollection MyawarenessCodes= new POCD_MT000040_Participant2.awarenessCodeCollection();

    
        /// <summary>
        /// This view walks participantRole children and yields a new POCD_MT000040_ParticipantRole
        /// wrapper for each one.
        /// </summary>
        internal POCD_MT000040_Participant2.participantRoleCollection MyparticipantRoles= new POCD_MT000040_Participant2.participantRoleCollection();




        /// <summary>
        /// Every constructor ends with SetCollectionParents. A constructor that skipped it would
        /// leave the nine collections without a parent, and the first MoveNext of any of their
        /// enumerators would throw a NullReferenceException on the parent count.
        /// </summary>
        internal POCD_MT000040_Participant2(XmlDocument doc): base(doc)
        {
            SetCollectionParents();
        }


        /// <summary>
        /// This overload wraps an XmlNode that already exists. The child accessors below use the
        /// same pattern to wrap the nodes they find in their own types.
        /// </summary>
        internal POCD_MT000040_Participant2(XmlNode node):base(node)
        {
            SetCollectionParents();
        }


        /// <summary>
        /// This overload builds from another Node wrapper; the base constructor decides what is
        /// taken from it, and the parent wiring then follows as in the other overloads.
        /// </summary>
        internal POCD_MT000040_Participant2(Node node):base(node)
        {
            SetCollectionParents();
        }


        /// <summary>
        /// The base constructor receives the namespace, prefix and name unchanged, and the
        /// collections are wired afterwards.
        /// </summary>
        internal POCD_MT000040_Participant2(Document doc, string namespaceURI, string prefix, string name):base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }


        /// <summary>
        /// Members are visited in a fixed order: the three attributes with the flag false, then
        /// each child element kind with the flag true. For each child element, a fresh wrapper's
        /// AdjustPrefix is also called, so the walk continues below this element.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // Cursor loop: it starts at GetDomFirstChild and steps with GetDomNextChild until the
            // cursor is null. Attribute names are matched with an empty namespace string.
            for(XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
            {
                InternalAdjustPrefix(curNode, false);
            }

            for(XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "typeCode");curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode))
            {
                InternalAdjustPrefix(curNode, false);
            }

            for(XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "contextControlCode");curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "contextControlCode", curNode))
            {
                InternalAdjustPrefix(curNode, false);
            }

            // Each realmCode match is wrapped in CS2, the same type GetrealmCodeAt returns, so the
            // recursion continues through that type's own AdjustPrefix.
            for(XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new CS2(curNode).AdjustPrefix();
            }

            // typeId children recurse through POCD_MT000040_InfrastructureRoot_typeId, the wrapper
            // type the typeId accessors use.
            for(XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new POCD_MT000040_InfrastructureRoot_typeId(curNode).AdjustPrefix();
            }

            for(XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new II(curNode).AdjustPrefix();
            }

            // time children are wrapped as IVL_TS, matching Newtime and GettimeAt.
            for(XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time");curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new IVL_TS(curNode).AdjustPrefix();
            }

            for(XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode");curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new CE(curNode).AdjustPrefix();
            }

            // participantRole comes last, matching the order of the regions below. Each wrapper is
            // built for one node and dropped after its AdjustPrefix call.
            for(XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participantRole");curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participantRole", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                new POCD_MT000040_ParticipantRole(curNode).AdjustPrefix();
            }

        }


        #region nullFlavor
            /// <summary>
            /// The bounds are constants: nullFlavor may be absent (min 0) and occurs at most once
            /// (max 1). Nothing in this class compares actual counts with them; callers who need
            /// that check must compare GetnullFlavorCount against these values.
            /// </summary>
            internal static int GetnullFlavorMinCount()
            {
                return 0;
            }

            /// <summary>
            /// Property form of the same constant minimum; it gives the same value as
            /// GetnullFlavorMinCount.
            /// </summary>
            internal static int nullFlavorMinCount
            {
                get
                {
                    return 0;
                }
            }

            internal static int GetnullFlavorMaxCount()
            {
                return 1;
            }

            internal static int nullFlavorMaxCount
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// The count is taken live on every call. An XML element can carry a given attribute
            /// name only once, so in a well-formed tree this is 0 or 1.
            /// </summary>
            internal int GetnullFlavorCount()
            {
                return DomChildCount(NodeType.Attribute, "", "nullFlavor");
            }

            internal int nullFlavorCount
            {
                get
                {
                    return DomChildCount(NodeType.Attribute, "", "nullFlavor");
                }
            }

            /// <summary>
            /// Test this before GetnullFlavorAt(0) or the nullFlavor property, because those index
            /// without checking presence here.
            /// </summary>
            internal bool HasnullFlavor()
            {
                return HasDomChild(NodeType.Attribute, "", "nullFlavor");

            }

            /// <summary>
            /// Returns a default NullFlavor that is not attached to the DOM. It takes effect only
            /// through AddnullFlavor or InsertnullFlavorAt, and those write nothing if it reports
            /// IsNull().
            /// </summary>
            internal NullFlavor NewnullFlavor()
            {
                return new NullFlavor();
            }

            /// <summary>
            /// Finds the attribute by index, reads its text with GetDomNodeValue and wraps the text
            /// in a new NullFlavor. What an index past the end yields depends on GetDomChildAt and
            /// GetDomNodeValue in the base class.
            /// </summary>
            internal NullFlavor GetnullFlavorAt(int index)
            {
                return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
            }

            /// <summary>
            /// Cursor protocol: take this node, read it with GetnullFlavorValueAtCursor, step with
            /// GetAdvancednullFlavorCursor, and stop when the cursor is null, as AdjustPrefix does.
            /// </summary>
            internal XmlNode GetStartingnullFlavorCursor()
            {
                return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
            }

            internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
            }

            /// <summary>
            /// Reads XmlNode.Value directly instead of going through GetDomNodeValue. A null
            /// cursor, meaning the walk has passed the end, raises XmlException with "Out of range"
            /// instead of a NullReferenceException.
            /// </summary>
            internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new NullFlavor(curNode.Value);
            }

            /// <summary>
            /// Reads the first occurrence only; with a maximum of one, that is all there can be.
            /// </summary>
            internal NullFlavor GetnullFlavor()
            {
                return GetnullFlavorAt(0);

            }
            internal NullFlavor nullFlavor
            {
                get
                {
                    return GetnullFlavorAt(0);

                }
            }

            /// <summary>
            /// The index counts only nullFlavor attributes; other attributes and child elements are
            /// not counted in the position.
            /// </summary>
            internal void RemovenullFlavorAt(int index)
            {
                RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
            }

            /// <summary>
            /// Deletes index 0 once. Because nullFlavor occurs at most once, this clears it, unlike
            /// RemoverealmCode, which has to loop.
            /// </summary>
            internal void RemovenullFlavor()
            {
                RemovenullFlavorAt(0);
            }

            /// <summary>
            /// The write is skipped when newValue.IsNull(), so adding an empty value leaves the DOM
            /// unchanged. Otherwise the value is stored as its ToString() text.
            /// </summary>
            internal void AddnullFlavor(NullFlavor newValue)
            {
                if(!newValue.IsNull())
                    AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());

            }

            /// <summary>
            /// Same IsNull guard as AddnullFlavor; index is a position among nullFlavor attributes
            /// only.
            /// </summary>
            internal void InsertnullFlavorAt(NullFlavor newValue, int index)
            {
                if(!newValue.IsNull())
                    InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }

            /// <summary>
            /// Unlike Add and Insert there is no IsNull test here, so newValue.ToString() is
            /// written whatever state the value is in.
            /// </summary>
            internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
            {
                ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }

        #endregion

        #region typeCode
            /// <summary>
            /// typeCode is the one required attribute (min 1, max 1). Its value is an untyped
            /// SchemaString, so these accessors do not check the text against any code list.
            /// </summary>
            internal static int GettypeCodeMinCount()
            {
                return 1;
            }

            internal static int typeCodeMinCount
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// The maximum equals the minimum, so a conforming element carries exactly one
            /// typeCode.
            /// </summary>
            internal static int GettypeCodeMaxCount()
            {
                return 1;
            }

            internal static int typeCodeMaxCount
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// This is a live count like the other counts. A freshly built element reports 0 here
            /// until AddtypeCode runs, because no constructor in this class adds the attribute.
            /// </summary>
            internal int GettypeCodeCount()
            {
                return DomChildCount(NodeType.Attribute, "", "typeCode");
            }

            internal int typeCodeCount
            {
                get
                {
                    return DomChildCount(NodeType.Attribute, "", "typeCode");
                }
            }

            /// <summary>
            /// Returns false on a new element even though the declared minimum is 1; the bound is
            /// not enforced anywhere in this class.
            /// </summary>
            internal bool HastypeCode()
            {
                return HasDomChild(NodeType.Attribute, "", "typeCode");

            }

            /// <summary>
            /// Returns an unattached default SchemaString. Give it a value before passing it to
            /// AddtypeCode, because a value that reports IsNull() is dropped there.
            /// </summary>
            internal Parsing.Utils.SchemaString NewtypeCode()
            {
                return new Parsing.Utils.SchemaString();
            }

            /// <summary>
            /// Each call reads the attribute text through GetDomNodeValue and builds a new
            /// SchemaString from it. Writing a changed value back goes through ReplacetypeCodeAt.
            /// </summary>
            internal Parsing.Utils.SchemaString GettypeCodeAt(int index)
            {
                return new Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
            }

            /// <summary>
            /// Start of the cursor walk over typeCode; with at most one attribute, the first
            /// advance normally returns null.
            /// </summary>
            internal XmlNode GetStartingtypeCodeCursor()
            {
                return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
            }

            internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
            }

            /// <summary>
            /// Wraps curNode.Value in a new SchemaString; a null cursor throws XmlException instead
            /// of producing an empty value.
            /// </summary>
            internal Parsing.Utils.SchemaString GettypeCodeValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new Parsing.Utils.SchemaString(curNode.Value);
            }

            /// <summary>
            /// Same result as the typeCode property: index 0, the only occurrence the bounds allow.
            /// </summary>
            internal Parsing.Utils.SchemaString GettypeCode()
            {
                return GettypeCodeAt(0);

            }
            internal Parsing.Utils.SchemaString typeCode
            {
                get
                {
                    return GettypeCodeAt(0);

                }
            }

            internal void RemovetypeCodeAt(int index)
            {
                RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
            }

            /// <summary>
            /// Removing the only typeCode leaves the element below its declared minimum of 1, and
            /// nothing here prevents that.
            /// </summary>
            internal void RemovetypeCode()
            {
                RemovetypeCodeAt(0);
            }

            /// <summary>
            /// Text comes from newValue.ToString() and is written only when newValue is not
            /// IsNull().
            /// </summary>
            internal void AddtypeCode(Parsing.Utils.SchemaString newValue)
            {
                if(!newValue.IsNull())
                    AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());

            }

            internal void InserttypeCodeAt(Parsing.Utils.SchemaString newValue, int index)
            {
                if(!newValue.IsNull())
                    InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
            }

            /// <summary>
            /// Writes newValue.ToString() into the attribute at index without the IsNull test that
            /// Add and Insert apply.
            /// </summary>
            internal void ReplacetypeCodeAt(Parsing.Utils.SchemaString newValue, int index)
            {
                ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
            }

        #endregion

        #region contextControlCode
            /// <summary>
            /// An optional attribute (0..1) handled exactly like typeCode: SchemaString values, an
            /// empty namespace and an IsNull guard on Add and Insert.
            /// </summary>
            internal static int GetcontextControlCodeMinCount()
            {
                return 0;
            }

            internal static int contextControlCodeMinCount
            {
                get
                {
                    return 0;
                }
            }

            internal static int GetcontextControlCodeMaxCount()
            {
                return 1;
            }

            internal static int contextControlCodeMaxCount
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// A live count of contextControlCode attributes; in well-formed XML it is 0 or 1.
            /// </summary>
            internal int GetcontextControlCodeCount()
            {
                return DomChildCount(NodeType.Attribute, "", "contextControlCode");
            }

            internal int contextControlCodeCount
            {
                get
                {
                    return DomChildCount(NodeType.Attribute, "", "contextControlCode");
                }
            }

            /// <summary>
            /// Check this before reading contextControlCode, because the index 0 read does no
            /// presence check of its own.
            /// </summary>
            internal bool HascontextControlCode()
            {
                return HasDomChild(NodeType.Attribute, "", "contextControlCode");

            }

            /// <summary>
            /// Returns an unattached default SchemaString; nothing reaches the DOM until it is
            /// passed to an add, insert or replace method.
            /// </summary>
            internal Parsing.Utils.SchemaString NewcontextControlCode()
            {
                return new Parsing.Utils.SchemaString();
            }

            /// <summary>
            /// Reads the attribute text through GetDomNodeValue and wraps it in a new SchemaString
            /// on every call.
            /// </summary>
            internal Parsing.Utils.SchemaString GetcontextControlCodeAt(int index)
            {
                return new Parsing.Utils.SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "contextControlCode", index)));
            }

            internal XmlNode GetStartingcontextControlCodeCursor()
            {
                return GetDomFirstChild(NodeType.Attribute, "", "contextControlCode");
            }

            internal XmlNode GetAdvancedcontextControlCodeCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Attribute, "", "contextControlCode", curNode);
            }

            /// <summary>
            /// A null cursor means the walk has ended, and reading it throws XmlException "Out of
            /// range".
            /// </summary>
            internal Parsing.Utils.SchemaString GetcontextControlCodeValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new Parsing.Utils.SchemaString(curNode.Value);
            }

            internal Parsing.Utils.SchemaString GetcontextControlCode()
            {
                return GetcontextControlCodeAt(0);

            }
            internal Parsing.Utils.SchemaString contextControlCode
            {
                get
                {
                    return GetcontextControlCodeAt(0);

                }
            }

            internal void RemovecontextControlCodeAt(int index)
            {
                RemoveDomChildAt(NodeType.Attribute, "", "contextControlCode", index);
            }

            /// <summary>
            /// Deletes index 0 once, which clears the attribute because at most one can exist.
            /// </summary>
            internal void RemovecontextControlCode()
            {
                RemovecontextControlCodeAt(0);
            }

            /// <summary>
            /// Skips the write for a value that reports IsNull(), so calling this with a fresh
            /// NewcontextControlCode result changes nothing unless that value has been set.
            /// </summary>
            internal void AddcontextControlCode(Parsing.Utils.SchemaString newValue)
            {
                if(!newValue.IsNull())
                    AppendDomChild(NodeType.Attribute, "", "contextControlCode", newValue.ToString());

            }

            internal void InsertcontextControlCodeAt(Parsing.Utils.SchemaString newValue, int index)
            {
                if(!newValue.IsNull())
                    InsertDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
            }

            /// <summary>
            /// Replacement has no IsNull guard and always writes the ToString() text.
            /// </summary>
            internal void ReplacecontextControlCodeAt(Parsing.Utils.SchemaString newValue, int index)
            {
                ReplaceDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
            }

        #endregion

        #region realmCode
            /// <summary>
            /// The first child element kind: realmCode in urn:hl7-org:v3, optional, with
            /// int.MaxValue as its maximum, so in practice no upper limit applies.
            /// </summary>
            internal static int GetrealmCodeMinCount()
            {
                return 0;
            }

            internal static int realmCodeMinCount
            {
                get
                {
                    return 0;
                }
            }

            internal static int GetrealmCodeMaxCount()
            {
                return int.MaxValue;
            }

            internal static int realmCodeMaxCount
            {
                get
                {
                    return int.MaxValue;
                }
            }

            /// <summary>
            /// Counts realmCode child elements in the urn:hl7-org:v3 namespace, recomputed on every
            /// call and on every enumerator step.
            /// </summary>
            internal int GetrealmCodeCount()
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
            }

            internal int realmCodeCount
            {
                get
                {
                    return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
                }
            }

            /// <summary>
            /// True when at least one realmCode exists. RemoverealmCode uses this as its loop
            /// condition.
            /// </summary>
            internal bool HasrealmCode()
            {
                return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");

            }

            /// <summary>
            /// Creates a realmCode element with XmlDocument.CreateElement in this node's owner
            /// document, so it belongs to the same document but is not yet in the tree. It becomes
            /// a child only through AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
            /// </summary>
            internal CS2 NewrealmCode()
            {
                return new CS2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
            }

            /// <summary>
            /// Builds a new CS2 wrapper over the indexed child on each call, so two calls return
            /// distinct wrapper objects over the same node.
            /// </summary>
            internal CS2 GetrealmCodeAt(int index)
            {
                return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
            }

            /// <summary>
            /// The cursor steps from node to node with GetDomNextChild instead of looking up each
            /// item by index as GetrealmCodeAt does.
            /// </summary>
            internal XmlNode GetStartingrealmCodeCursor()
            {
                return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
            }

            internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
            }

            /// <summary>
            /// Wraps the cursor node itself in CS2 and does not re-find it by index; null throws
            /// XmlException.
            /// </summary>
            internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new CS2(curNode);
            }

            /// <summary>
            /// Returns only the first realmCode, although several may exist; use the collection or
            /// the cursor to reach the rest.
            /// </summary>
            internal CS2 GetrealmCode()
            {
                return GetrealmCodeAt(0);

            }
            internal CS2 realmCode
            {
                get
                {
                    return GetrealmCodeAt(0);

                }
            }

            /// <summary>
            /// The index counts only realmCode children; later realmCodes shift down by one after
            /// the removal.
            /// </summary>
            internal void RemoverealmCodeAt(int index)
            {
                RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
            }

            /// <summary>
            /// Loops while any realmCode remains, always deleting index 0, so every removal moves
            /// the next one to the front. With three realmCodes it runs three times and clears them
            /// all, whereas the 0..1 kinds delete index 0 only once.
            /// </summary>
            internal void RemoverealmCode()
            {
                while(HasrealmCode())
                    RemoverealmCodeAt(0);
            }

            /// <summary>
            /// Passes the wrapper to AppendDomElement together with the namespace and local name.
            /// Element adds have no IsNull guard, unlike the attribute adds.
            /// </summary>
            internal void AddrealmCode(CS2 newValue)
            {
                AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
            }

            /// <summary>
            /// Inserts at a position among realmCode siblings; the base helper decides how that
            /// position maps into the full child list.
            /// </summary>
            internal void InsertrealmCodeAt(CS2 newValue, int index)
            {
                InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
            }

            /// <summary>
            /// Replaces the realmCode at index with newValue through ReplaceDomElementAt.
            /// </summary>
            internal void ReplacerealmCodeAt(CS2 newValue, int index)
            {
                ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
            }

        #endregion

        #region typeId
            /// <summary>
            /// typeId is an optional single child (0..1) wrapped as
            /// POCD_MT000040_InfrastructureRoot_typeId.
            /// </summary>
            internal static int GettypeIdMinCount()
            {
                return 0;
            }

            internal static int typeIdMinCount
            {
                get
                {
                    return 0;
                }
            }

            internal static int GettypeIdMaxCount()
            {
                return 1;
            }

            internal static int typeIdMaxCount
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// Live count; a value above 1 can only come from the DOM itself, since Add does not
            /// check typeIdMaxCount.
            /// </summary>
            internal int GettypeIdCount()
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
            }

            internal int typeIdCount
            {
                get
                {
                    return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
                }
            }

            internal bool HastypeId()
            {
                return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");

            }

            /// <summary>
            /// Creates a detached typeId element in the owner document; AddtypeId or InserttypeIdAt
            /// must attach it before it appears in the tree.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
            {
                return new POCD_MT000040_InfrastructureRoot_typeId((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
            }

            /// <summary>
            /// Each call wraps the indexed typeId node in a new
            /// POCD_MT000040_InfrastructureRoot_typeId.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
            {
                return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
            }

            internal XmlNode GetStartingtypeIdCursor()
            {
                return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
            }

            internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
            }

            /// <summary>
            /// Wraps the cursor node directly; passing the null that ends a walk throws
            /// XmlException.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
            }

            internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
            {
                return GettypeIdAt(0);

            }
            internal POCD_MT000040_InfrastructureRoot_typeId typeId
            {
                get
                {
                    return GettypeIdAt(0);

                }
            }

            internal void RemovetypeIdAt(int index)
            {
                RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
            }

            /// <summary>
            /// Deletes index 0 once, which is enough to clear a kind bounded at one.
            /// </summary>
            internal void RemovetypeId()
            {
                RemovetypeIdAt(0);
            }

            /// <summary>
            /// Appends without comparing typeIdCount to the maximum of 1, so repeated calls add
            /// further typeId elements.
            /// </summary>
            internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
            {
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

        #endregion

        #region templateId
            /// <summary>
            /// templateId is the second kind with int.MaxValue as its maximum, each item wrapped as
            /// II.
            /// </summary>
            internal static int GettemplateIdMinCount()
            {
                return 0;
            }

            internal static int templateIdMinCount
            {
                get
                {
                    return 0;
                }
            }

            internal static int GettemplateIdMaxCount()
            {
                return int.MaxValue;
            }

            internal static int templateIdMaxCount
            {
                get
                {
                    return int.MaxValue;
                }
            }

            /// <summary>
            /// Recomputed on every call; templateIdEnumerator relies on it at each MoveNext.
            /// </summary>
            internal int GettemplateIdCount()
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
            }

            internal int templateIdCount
            {
                get
                {
                    return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
                }
            }

            internal bool HastemplateId()
            {
                return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");

            }

            /// <summary>
            /// Creates a detached templateId element in this document and wraps it in II, ready for
            /// AddtemplateId or InserttemplateIdAt.
            /// </summary>
            internal II NewtemplateId()
            {
                return new II((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
            }

            /// <summary>
            /// Returns a new II over the indexed node; the index counts templateId children only.
            /// </summary>
            internal II GettemplateIdAt(int index)
            {
                return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
            }

            internal XmlNode GetStartingtemplateIdCursor()
            {
                return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
            }

            internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
            }

            /// <summary>
            /// Wraps the node the cursor points at in II; null ends the walk and throws
            /// XmlException here.
            /// </summary>
            internal II GettemplateIdValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new II(curNode);
            }

            /// <summary>
            /// Only the first of possibly many templateIds is returned.
            /// </summary>
            internal II GettemplateId()
            {
                return GettemplateIdAt(0);

            }
            internal II templateId
            {
                get
                {
                    return GettemplateIdAt(0);

                }
            }

            internal void RemovetemplateIdAt(int index)
            {
                RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
            }

            /// <summary>
            /// Like RemoverealmCode, this repeats the index 0 deletion until HastemplateId is
            /// false, so every templateId child is removed.
            /// </summary>
            internal void RemovetemplateId()
            {
                while(HastemplateId())
                    RemovetemplateIdAt(0);
            }

            /// <summary>
            /// Appends after the existing children through AppendDomElement; there is no limit
            /// check, consistent with the unbounded maximum.
            /// </summary>
            internal void AddtemplateId(II newValue)
            {
                AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
            }

            internal void InserttemplateIdAt(II newValue, int index)
            {
                InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
            }

            internal void ReplacetemplateIdAt(II newValue, int index)
            {
                ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
            }

        #endregion

        #region time
            /// <summary>
            /// time is an optional single child (0..1) wrapped as IVL_TS.
            /// </summary>
            internal static int GettimeMinCount()
            {
                return 0;
            }

            internal static int timeMinCount
            {
                get
                {
                    return 0;
                }
            }

            internal static int GettimeMaxCount()
            {
                return 1;
            }

            internal static int timeMaxCount
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// Live count of time elements in the urn:hl7-org:v3 namespace.
            /// </summary>
            internal int GettimeCount()
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
            }

            internal int timeCount
            {
                get
                {
                    return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
                }
            }

            internal bool Hastime()
            {
                return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "time");

            }

            /// <summary>
            /// Creates a detached time element in the owner document and wraps it in IVL_TS; it
            /// stays outside the tree until passed to Addtime, InserttimeAt or ReplacetimeAt.
            /// </summary>
            internal IVL_TS Newtime()
            {
                return new IVL_TS((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("time", "urn:hl7-org:v3"));
            }

            /// <summary>
            /// Wraps the indexed time node in a new IVL_TS on each call.
            /// </summary>
            internal IVL_TS GettimeAt(int index)
            {
                return new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index));
            }

            internal XmlNode GetStartingtimeCursor()
            {
                return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time");
            }

            internal XmlNode GetAdvancedtimeCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", curNode);
            }

            /// <summary>
            /// Wraps the cursor node in IVL_TS; a null cursor throws XmlException "Out of range".
            /// </summary>
            internal IVL_TS GettimeValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new IVL_TS(curNode);
            }

            internal IVL_TS Gettime()
            {
                return GettimeAt(0);

            }
            internal IVL_TS time
            {
                get
                {
                    return GettimeAt(0);

                }
            }

            internal void RemovetimeAt(int index)
            {
                RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index);
            }

            /// <summary>
            /// Deletes index 0 once, which clears time given its maximum of one.
            /// </summary>
            internal void Removetime()
            {
                RemovetimeAt(0);
            }

            /// <summary>
            /// Appends without checking the maximum of 1.
            /// </summary>
            internal void Addtime(IVL_TS newValue)
            {
                AppendDomElement("urn:hl7-org:v3", "time", newValue);
            }

            internal void InserttimeAt(IVL_TS newValue, int index)
            {
                InsertDomElementAt("urn:hl7-org:v3", "time", index, newValue);
            }

            internal void ReplacetimeAt(IVL_TS newValue, int index)
            {
                ReplaceDomElementAt("urn:hl7-org:v3", "time", index, newValue);
            }

        #endregion

        #region awarenessCode
            /// <summary>
            /// awarenessCode is an optional single child (0..1) wrapped as CE.
            /// </summary>
            internal static int GetawarenessCodeMinCount()
            {
                return 0;
            }

            internal static int awarenessCodeMinCount
            {
                get
                {
                    return 0;
                }
            }

            internal static int GetawarenessCodeMaxCount()
            {
                return 1;
            }

            internal static int awarenessCodeMaxCount
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// Live count of awarenessCode elements in the urn:hl7-org:v3 namespace.
            /// </summary>
            internal int GetawarenessCodeCount()
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "awarenessCode");
            }

            internal int awarenessCodeCount
            {
                get
                {
                    return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "awarenessCode");
                }
            }

            internal bool HasawarenessCode()
            {
                return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode");

            }

            /// <summary>
            /// Creates a detached awarenessCode element in this document and wraps it in CE for a
            /// later add, insert or replace.
            /// </summary>
            internal CE NewawarenessCode()
            {
                return new CE((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("awarenessCode", "urn:hl7-org:v3"));
            }

            /// <summary>
            /// Each call returns a new CE wrapper over the indexed node.
            /// </summary>
            internal CE GetawarenessCodeAt(int index)
            {
                return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "awarenessCode", index));
            }

            internal XmlNode GetStartingawarenessCodeCursor()
            {
                return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode");
            }

            internal XmlNode GetAdvancedawarenessCodeCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode", curNode);
            }

            /// <summary>
            /// Wraps curNode in CE; null throws XmlException instead of returning an empty wrapper.
            /// </summary>
            internal CE GetawarenessCodeValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new CE(curNode);
            }

            internal CE GetawarenessCode()
            {
                return GetawarenessCodeAt(0);

            }
            internal CE awarenessCode
            {
                get
                {
                    return GetawarenessCodeAt(0);

                }
            }

            internal void RemoveawarenessCodeAt(int index)
            {
                RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "awarenessCode", index);
            }

            /// <summary>
            /// Deletes only index 0, which is the whole of a kind bounded at one.
            /// </summary>
            internal void RemoveawarenessCode()
            {
                RemoveawarenessCodeAt(0);
            }

            /// <summary>
            /// Appends through AppendDomElement without checking awarenessCodeMaxCount.
            /// </summary>
            internal void AddawarenessCode(CE newValue)
            {
                AppendDomElement("urn:hl7-org:v3", "awarenessCode", newValue);
            }

            internal void InsertawarenessCodeAt(CE newValue, int index)
            {
                InsertDomElementAt("urn:hl7-org:v3", "awarenessCode", index, newValue);
            }

            internal void ReplaceawarenessCodeAt(CE newValue, int index)
            {
                ReplaceDomElementAt("urn:hl7-org:v3", "awarenessCode", index, newValue);
            }

        #endregion

        #region participantRole
            /// <summary>
            /// participantRole is the required child element (min 1, max 1), wrapped as
            /// POCD_MT000040_ParticipantRole.
            /// </summary>
            internal static int GetparticipantRoleMinCount()
            {
                return 1;
            }

            internal static int participantRoleMinCount
            {
                get
                {
                    return 1;
                }
            }

            internal static int GetparticipantRoleMaxCount()
            {
                return 1;
            }

            internal static int participantRoleMaxCount
            {
                get
                {
                    return 1;
                }
            }

            /// <summary>
            /// Live count; a freshly constructed wrapper reports 0 until a participantRole is
            /// added, because no constructor adds one.
            /// </summary>
            internal int GetparticipantRoleCount()
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "participantRole");
            }

            internal int participantRoleCount
            {
                get
                {
                    return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "participantRole");
                }
            }

            internal bool HasparticipantRole()
            {
                return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "participantRole");

            }

            /// <summary>
            /// Creates a detached participantRole element in the owner document; it must be
            /// attached with AddparticipantRole or InsertparticipantRoleAt before the element meets
            /// its minimum of 1.
            /// </summary>
            internal POCD_MT000040_ParticipantRole NewparticipantRole()
            {
                return new POCD_MT000040_ParticipantRole((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("participantRole", "urn:hl7-org:v3"));
            }

            /// <summary>
            /// Wraps the indexed participantRole node in a new POCD_MT000040_ParticipantRole on
            /// each call.
            /// </summary>
            internal POCD_MT000040_ParticipantRole GetparticipantRoleAt(int index)
            {
                return new POCD_MT000040_ParticipantRole(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participantRole", index));
            }

            internal XmlNode GetStartingparticipantRoleCursor()
            {
                return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "participantRole");
            }

            internal XmlNode GetAdvancedparticipantRoleCursor(XmlNode curNode)
            {
                return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "participantRole", curNode);
            }

            /// <summary>
            /// Wraps the cursor node directly; the null that ends a walk throws XmlException.
            /// </summary>
            internal POCD_MT000040_ParticipantRole GetparticipantRoleValueAtCursor(XmlNode curNode)
            {
                if(curNode == null)
                {
                    throw new XmlException("Out of range");
                }
                return new POCD_MT000040_ParticipantRole(curNode);
            }

            internal POCD_MT000040_ParticipantRole GetparticipantRole()
            {
                return GetparticipantRoleAt(0);

            }
            internal POCD_MT000040_ParticipantRole participantRole
            {
                get
                {
                    return GetparticipantRoleAt(0);

                }
            }

            internal void RemoveparticipantRoleAt(int index)
            {
                RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "participantRole", index);
            }

            /// <summary>
            /// Removing the only participantRole leaves the element below its declared minimum of
            /// 1; this method does not check that.
            /// </summary>
            internal void RemoveparticipantRole()
            {
                RemoveparticipantRoleAt(0);
            }

            /// <summary>
            /// Appends without comparing the count to the maximum of 1.
            /// </summary>
            internal void AddparticipantRole(POCD_MT000040_ParticipantRole newValue)
            {
                AppendDomElement("urn:hl7-org:v3", "participantRole", newValue);
            }

            internal void InsertparticipantRoleAt(POCD_MT000040_ParticipantRole newValue, int index)
            {
                InsertDomElementAt("urn:hl7-org:v3", "participantRole", index, newValue);
            }

            internal void ReplaceparticipantRoleAt(POCD_MT000040_ParticipantRole newValue, int index)
            {
                ReplaceDomElementAt("urn:hl7-org:v3", "participantRole", index, newValue);
            }

        #endregion

        /// <summary>
        /// Gives each of the nine collection fields a back reference to this wrapper. The
        /// collections hold no items of their own, so this reference is all they use to enumerate.
        /// </summary>
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
            MytypeCodes.Parent = this;
            MycontextControlCodes.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            Mytimes.Parent = this;
            MyawarenessCodes.Parent = this;
            MyparticipantRoles.Parent = this;
        }

        /// <summary>
        /// Enumerable view over the nullFlavor attributes. It stores only the parent, so a foreach
        /// reflects the DOM as it is while the loop runs, not when the view was created.
        /// </summary>
        internal class nullFlavorCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            /// <summary>
            /// Set-only. SetCollectionParents assigns it, and assigning another wrapper redirects
            /// later enumerations to that wrapper.
            /// </summary>
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// A strongly typed GetEnumerator lets foreach bind to it by pattern and yield
            /// NullFlavor without casts; each call starts a fresh enumerator at index -1.
            /// </summary>
            internal POCD_MT000040_Participant2.nullFlavorEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.nullFlavorEnumerator(parent);
            }
            /// <summary>
            /// Route through the non-generic interface for code that only knows IEnumerable; items
            /// then come back typed as object.
            /// </summary>
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Index-based enumerator: it keeps only a position and asks the parent for the count and
        /// the item at each step, so it takes no snapshot.
        /// </summary>
        internal class nullFlavorEnumerator
        :
			System.Collections.IEnumerator
        {
            /// <summary>
            /// nIndex is -1 before the first MoveNext and goes up by one on every MoveNext,
            /// including calls made after the end.
            /// </summary>
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal nullFlavorEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            /// <summary>
            /// Returning to -1 makes the next MoveNext start again at the first item; nIndex is the
            /// only state to reset.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Compares against the live count each time. With one nullFlavor, the first call moves
            /// to 0 and returns true, and the second moves to 1 and returns false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.nullFlavorCount);
            }
    
            /// <summary>
            /// Valid only after a MoveNext that returned true. At -1 or past the end the index is
            /// passed to GetnullFlavorAt as it is.
            /// </summary>
            internal NullFlavor Current
            {
                get
                {
                    return (parent.GetnullFlavorAt(nIndex));
                }
            }
    
            /// <summary>
            /// Returns the typed Current as object for callers using the non-generic interface.
            /// </summary>
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }


        /// <summary>
        /// Same pattern as nullFlavorCollection, yielding SchemaString values of the typeCode
        /// attribute.
        /// </summary>
        internal class typeCodeCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_Participant2.typeCodeEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.typeCodeEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Walks typeCode attributes by index against the parent's live count.
        /// </summary>
        internal class typeCodeEnumerator
        :
			System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal typeCodeEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// For a conforming element with its one required typeCode: 0 &lt; 1 is true on the
            /// first call, and 1 &lt; 1 is false on the second.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.typeCodeCount);
            }
    
            /// <summary>
            /// Each read builds a new SchemaString from the attribute text, so reading Current
            /// twice gives two separate objects.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    return (parent.GettypeCodeAt(nIndex));
                }
            }
    
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }


        /// <summary>
        /// View over the optional contextControlCode attribute, yielding zero or one SchemaString
        /// in well-formed XML.
        /// </summary>
        internal class contextControlCodeCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_Participant2.contextControlCodeEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.contextControlCodeEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Same index-and-live-count scheme as the other enumerators, reading through
        /// GetcontextControlCodeAt.
        /// </summary>
        internal class contextControlCodeEnumerator
        :
			System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal contextControlCodeEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// With no contextControlCode the first call moves to 0, finds a count of 0 and returns
            /// false, so foreach runs no iterations.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.contextControlCodeCount);
            }
    
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
            {
                get
                {
                    return (parent.GetcontextControlCodeAt(nIndex));
                }
            }
    
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }


        /// <summary>
        /// The view for the unbounded realmCode kind and the usual way to visit every realmCode
        /// with foreach.
        /// </summary>
        internal class realmCodeCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_Participant2.realmCodeEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.realmCodeEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Because position is an index, removing realmCodes during enumeration changes which node
        /// each later index finds.
        /// </summary>
        internal class realmCodeEnumerator
        :
			System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal realmCodeEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Example: with realmCodes A, B and C, removing A while positioned on it at 0 moves B
            /// to 0, so the next MoveNext lands on 1 and yields C, and B is skipped.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.realmCodeCount);
            }
    
            /// <summary>
            /// Builds a new CS2 over the realmCode at nIndex on every read.
            /// </summary>
            internal CS2 Current
            {
                get
                {
                    return (parent.GetrealmCodeAt(nIndex));
                }
            }
    
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }


        /// <summary>
        /// View over the optional typeId child, yielding POCD_MT000040_InfrastructureRoot_typeId
        /// wrappers.
        /// </summary>
        internal class typeIdCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_Participant2.typeIdEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.typeIdEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class typeIdEnumerator
        :
			System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal typeIdEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Rereads typeIdCount on each step, so a typeId added during the loop is still
            /// reached.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.typeIdCount);
            }
    
            /// <summary>
            /// A new wrapper over the typeId at nIndex is made on every read.
            /// </summary>
            internal POCD_MT000040_InfrastructureRoot_typeId Current
            {
                get
                {
                    return (parent.GettypeIdAt(nIndex));
                }
            }
    
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }


        /// <summary>
        /// View over the unbounded templateId children, yielding II wrappers.
        /// </summary>
        internal class templateIdCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_Participant2.templateIdEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.templateIdEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        /// <summary>
        /// Position-based like realmCodeEnumerator, so removing items during the loop shifts later
        /// ones toward the current index.
        /// </summary>
        internal class templateIdEnumerator
        :
			System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal templateIdEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// With two templateIds this returns true for nIndex 0 and 1 and false at 2. Appending
            /// a third during the loop raises the count, so it is visited too.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.templateIdCount);
            }
    
            /// <summary>
            /// Each read wraps the templateId node at nIndex in a new II.
            /// </summary>
            internal II Current
            {
                get
                {
                    return (parent.GettemplateIdAt(nIndex));
                }
            }
    
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }


        /// <summary>
        /// View over the optional time child, yielding IVL_TS wrappers.
        /// </summary>
        internal class timeCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_Participant2.timeEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.timeEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class timeEnumerator
        :
			System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal timeEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// The first call moves to 0 and returns true only if a time element exists; the count
            /// is reread on every step.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.timeCount);
            }
    
            /// <summary>
            /// Builds a new IVL_TS over the time element at nIndex on each read.
            /// </summary>
            internal IVL_TS Current
            {
                get
                {
                    return (parent.GettimeAt(nIndex));
                }
            }
    
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }


        /// <summary>
        /// View over the optional awarenessCode child, yielding CE wrappers.
        /// </summary>
        internal class awarenessCodeCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_Participant2.awarenessCodeEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.awarenessCodeEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class awarenessCodeEnumerator
        :
			System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal awarenessCodeEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// Compares nIndex with the live awarenessCode count; with none present, foreach runs
            /// no iterations.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.awarenessCodeCount);
            }
    
            /// <summary>
            /// Each read wraps the awarenessCode at nIndex in a new CE.
            /// </summary>
            internal CE Current
            {
                get
                {
                    return (parent.GetawarenessCodeAt(nIndex));
                }
            }
    
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }


        /// <summary>
        /// View over the required participantRole child, yielding POCD_MT000040_ParticipantRole
        /// wrappers.
        /// </summary>
        internal class participantRoleCollection
        :
			System.Collections.IEnumerable
        {
            private POCD_MT000040_Participant2 parent;
            internal POCD_MT000040_Participant2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal POCD_MT000040_Participant2.participantRoleEnumerator GetEnumerator()
            {
                return new POCD_MT000040_Participant2.participantRoleEnumerator(parent);
            }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }

        internal class participantRoleEnumerator
        :
			System.Collections.IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Participant2 parent;
    
    
            internal participantRoleEnumerator(POCD_MT000040_Participant2 par)
            {
                parent = par;
                nIndex = -1;
            }
    
            public void Reset()
            {
                nIndex = -1;
            }
    
            /// <summary>
            /// A conforming element yields exactly one participantRole: true at index 0, then false
            /// at 1.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return(nIndex < parent.participantRoleCount);
            }
    
            /// <summary>
            /// Builds a new POCD_MT000040_ParticipantRole over the node at nIndex on every read; it
            /// must follow a MoveNext that returned true.
            /// </summary>
            internal POCD_MT000040_ParticipantRole Current
            {
                get
                {
                    return (parent.GetparticipantRoleAt(nIndex));
                }
            }
    
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }
    }
}
