/*
 * Wraps one XML element of a CDA document that holds a nested section, and gives typed access to
 * two attributes in the empty namespace and four child elements in the urn:hl7-org:v3 namespace.
 * Nothing is cached: every count, read, insert and removal goes straight to the DOM node held by
 * the Node base class. Each attribute or element gets the same set of members: static minimum and
 * maximum counts, count and presence tests, index and cursor reads that build a fresh wrapper on
 * each call, and add, insert, replace and remove writers. Every constructor calls
 * SetCollectionParents so that the six collection fields point back at this instance before any
 * foreach runs over them. AdjustPrefix walks the same attributes and elements and recurses into
 * each child element's own wrapper.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005 
{
    using System;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils;

    /// <summary>
    /// Nested section.
    /// </summary>
	internal class POCD_MT000040_Component3 : Node {
        #region Constructors
        /// <summary>
        /// All four constructors pass their argument to the Node base and then call
        /// SetCollectionParents. C# runs field initializers before the base constructor, so the
        /// collection objects already exist when their Parent is set here.
        /// </summary>
        internal POCD_MT000040_Component3(XmlDocument doc): base(doc) 
        {
            SetCollectionParents();
        }
     
        /// <summary>
        /// Wraps an XmlNode that already exists rather than creating one; the collections are wired
        /// the same way.
        /// </summary>
        internal POCD_MT000040_Component3(XmlNode node): base(node) 
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Takes another Node wrapper; how much it shares with that wrapper is decided by the base
        /// class.
        /// </summary>
        internal POCD_MT000040_Component3(Node node): base(node)
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Builds a wrapper for an element with the given namespace URI, prefix and local name in
        /// doc.
        /// </summary>
        internal POCD_MT000040_Component3(Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Visits every matching attribute and child element in a fixed order. The nullFlavor,
        /// typeCode and contextConductionInd attributes come first and are passed to
        /// InternalAdjustPrefix with false. The realmCode, typeId, templateId and section elements
        /// follow and are passed with true. Each element is also wrapped in its schema type, whose
        /// own AdjustPrefix is called, so the walk descends through the whole subtree below this
        /// component. The typeCode attribute is visited here, although this class has no typed
        /// accessors for it.
        /// </summary>
        internal override void AdjustPrefix()
        {

	        // Every loop uses the same cursor idiom: GetDomFirstChild returns the first node that
	        // matches the node kind, namespace and local name, GetDomNextChild returns the next
	        // one after i, and a null result ends the loop.
	        for (XmlNode i = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); i != null; i = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", i))
            {
                InternalAdjustPrefix(i, false);
	        }
            for (XmlNode i = GetDomFirstChild(NodeType.Attribute, "", "typeCode"); i != null; i = GetDomNextChild(NodeType.Attribute, "", "typeCode", i))
            {
                InternalAdjustPrefix(i, false);
	        }
            for (XmlNode i = GetDomFirstChild(NodeType.Attribute, "", "contextConductionInd"); i != null; i = GetDomNextChild(NodeType.Attribute, "", "contextConductionInd", i))
            {
                InternalAdjustPrefix(i, false);
	        }
            for (XmlNode i = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); i != null; i = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", i))
            {
                InternalAdjustPrefix(i, true);
                // Wrapping i as CS2 lets that type's AdjustPrefix handle whatever lies below each
                // realmCode element.
                CS2 value = new CS2(i);
                value.AdjustPrefix();
	        }
            for (XmlNode i = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); i != null; i = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", i))
            {
                InternalAdjustPrefix(i, true);
                // One typeId is allowed, but the loop still visits every typeId element the DOM
                // actually holds.
                POCD_MT000040_InfrastructureRoot_typeId value = new POCD_MT000040_InfrastructureRoot_typeId(i);
                value.AdjustPrefix();
	        }
            for (XmlNode i = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); i != null; i = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", i))
            {
                InternalAdjustPrefix(i, true);
                II value = new II(i);
                value.AdjustPrefix();
	        }
            for (XmlNode i = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "section"); i != null; i = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "section", i))
            {
                InternalAdjustPrefix(i, true);
                // Recursing into the section continues the walk into the nested section's own
                // content, which can contain further components.
                POCD_MT000040_Section value = new POCD_MT000040_Section(i);
                value.AdjustPrefix();
	        }
        }

        #endregion
        #region Public Properties
        /// <summary>
        /// Schema count limits: nullFlavor may appear zero or one time. None of the writers in this
        /// class read these values; they are only there for callers to query.
        /// </summary>
        internal static int GetnullFlavorMinCount() { return 0; }
        
        internal static int nullFlavorMinCount { get{return 0;} }
        
        internal static int GetnullFlavorMaxCount() { return 1; }
        
        internal static int nullFlavorMaxCount { get{return 1;} }
        
        /// <summary>
        /// Counts attributes named nullFlavor with an empty namespace URI on this element. XML
        /// allows only one attribute of a given name per element, so the result is 0 or 1.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }
        
        /// <summary>
        /// Property form of GetnullFlavorCount. The nullFlavor enumerator reads it on every
        /// MoveNext.
        /// </summary>
        internal int nullFlavorCount { get{return DomChildCount(NodeType.Attribute, "", "nullFlavor");} }

        internal bool HasnullFlavor()
        {
            return HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }
        
        /// <summary>
        /// Returns a value object with no DOM node behind it. Nothing reaches the XML until it is
        /// passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }
        
        /// <summary>
        /// Finds the attribute at index, reads its text through GetDomNodeValue and parses that
        /// text into a NullFlavor. Index 0 is the only position an attribute can occupy.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
            return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// Starts a manual walk. Pass the returned node to GetAdvancednullFlavorCursor to move on
        /// and to GetnullFlavorValueAtCursor to read it, as the loops in AdjustPrefix do.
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
        /// A walk that has run past the end reaches here with null and gets an XmlException instead
        /// of a NullReferenceException. Otherwise the attribute's raw Value is parsed.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new NullFlavor(curNode.Value);
        }
        
        /// <summary>
        /// Shorthand for index 0, the only position the 0..1 limit allows.
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }
        
        internal NullFlavor nullFlavor{ get{return GetnullFlavorAt(0);} }
        
        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }
        
        /// <summary>
        /// Removes only index 0, the single allowed occurrence. Compare RemoverealmCode, which
        /// loops because realmCode has no upper limit.
        /// </summary>
        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt(0);
        }
        
        /// <summary>
        /// A value whose IsNull returns true is dropped without any error, and the element stays
        /// unchanged. Otherwise the ToString text of the value becomes the attribute value.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
        }
        
        /// <summary>
        /// Applies the same IsNull filter as AddnullFlavor before inserting at index.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }
        
        /// <summary>
        /// Unlike Add and Insert, this has no IsNull filter; the ToString text of newValue is
        /// written as it is.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }
        
        /// <summary>
        /// The contextConductionInd members repeat the nullFlavor members, with SchemaBoolean in
        /// place of NullFlavor and the same 0..1 limit.
        /// </summary>
        internal static int GetcontextConductionIndMinCount() { return 0; }
        
        internal static int contextConductionIndMinCount { get{return 0;} }
        
        internal static int GetcontextConductionIndMaxCount() { return 1; }
        
        internal static int contextConductionIndMaxCount { get{return 1;} }
        
        internal int GetcontextConductionIndCount()
        {
            return DomChildCount(NodeType.Attribute, "", "contextConductionInd");
        }
        
        internal int contextConductionIndCount { get{return DomChildCount(NodeType.Attribute, "", "contextConductionInd");} }

        internal bool HascontextConductionInd()
        {
            return HasDomChild(NodeType.Attribute, "", "contextConductionInd");
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean NewcontextConductionInd()
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean();
        }
        
        /// <summary>
        /// The attribute text is parsed by the SchemaBoolean constructor, which decides how text
        /// that is not a boolean is handled.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetcontextConductionIndAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "contextConductionInd", index)));
        }

        internal XmlNode GetStartingcontextConductionIndCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "contextConductionInd");
        }

        internal XmlNode GetAdvancedcontextConductionIndCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "contextConductionInd", curNode);
        }

        /// <summary>
        /// Throws on a null cursor in the same way as GetnullFlavorValueAtCursor.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetcontextConductionIndValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean(curNode.Value);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean GetcontextConductionInd()
        {
            return GetcontextConductionIndAt(0);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean contextConductionInd{ get{return GetcontextConductionIndAt(0);} }
        
        internal void RemovecontextConductionIndAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "contextConductionInd", index);
        }
        
        internal void RemovecontextConductionInd()
        {
            RemovecontextConductionIndAt(0);
        }
        
        /// <summary>
        /// Values whose IsNull returns true are skipped here and in InsertcontextConductionIndAt,
        /// but not in ReplacecontextConductionIndAt.
        /// </summary>
        internal void AddcontextConductionInd(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue)
        {
            if (!newValue.IsNull())
                AppendDomChild(NodeType.Attribute, "", "contextConductionInd", newValue.ToString());
        }
        
        internal void InsertcontextConductionIndAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
        }
        
        internal void ReplacecontextConductionIndAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "contextConductionInd", index, newValue.ToString());
        }
        
        /// <summary>
        /// realmCode has no upper limit; int.MaxValue is returned as the maximum. Callers should
        /// iterate by count, cursor or MyrealmCodes rather than assume index 0.
        /// </summary>
        internal static int GetrealmCodeMinCount() { return 0; }
        
        internal static int realmCodeMinCount { get{return 0;} }
        
        internal static int GetrealmCodeMaxCount() { return int.MaxValue; }
        
        internal static int realmCodeMaxCount { get{return int.MaxValue;} }
        
        /// <summary>
        /// Counts child elements with local name realmCode in the urn:hl7-org:v3 namespace. Unlike
        /// the attribute counts, this can be any number.
        /// </summary>
        internal int GetrealmCodeCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
        
        internal int realmCodeCount { get{return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");} }

        internal bool HasrealmCode()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
        
        /// <summary>
        /// Creates a detached realmCode element from this node's owner document, which XmlDocument
        /// requires before a node can join its tree. The element becomes part of the tree only when
        /// it is passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
        /// </summary>
        internal CS2 NewrealmCode()
        {
            return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
        }
        
        /// <summary>
        /// Each call builds a new CS2 wrapper over the existing child element, so two calls return
        /// two wrapper objects for the same node.
        /// </summary>
        internal CS2 GetrealmCodeAt(int index)
        {
            return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }

        internal XmlNode GetStartingrealmCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }

        /// <summary>
        /// Wraps the cursor node directly and does no name check, so the cursor must come from the
        /// realmCode cursor methods.
        /// </summary>
        internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new CS2(curNode);
        }
        
        internal CS2 GetrealmCode()
        {
            return GetrealmCodeAt(0);
        }
        
        /// <summary>
        /// Returns only the first realmCode; use GetrealmCodeAt or MyrealmCodes to reach the
        /// others.
        /// </summary>
        internal CS2 realmCode{ get{return GetrealmCodeAt(0);} }
        
        internal void RemoverealmCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }
        
        /// <summary>
        /// Removes index 0 repeatedly until HasrealmCode is false. With three realmCode children
        /// the loop runs three times, and after each removal the remaining elements shift down to
        /// index 0. Removing by a rising index instead would skip every other element.
        /// </summary>
        internal void RemoverealmCode()
        {
            while (HasrealmCode())
                RemoverealmCodeAt(0);
        }
        
        /// <summary>
        /// Hands the CS2 wrapper, the local name and the namespace to AppendDomElement. How the
        /// wrapper's content ends up under this element is handled by the base class.
        /// </summary>
        internal void AddrealmCode(CS2 newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }
        
        internal void InsertrealmCodeAt(CS2 newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }
        
        internal void ReplacerealmCodeAt(CS2 newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }
        
        /// <summary>
        /// typeId uses the same element pattern as realmCode but is limited to 0..1, so
        /// RemovetypeId removes only index 0.
        /// </summary>
        internal static int GettypeIdMinCount() { return 0; }
        
        internal static int typeIdMinCount { get{return 0;} }
        
        internal static int GettypeIdMaxCount() { return 1; }
        
        internal static int typeIdMaxCount { get{return 1;} }
        
        internal int GettypeIdCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
        
        internal int typeIdCount { get{return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");} }

        internal bool HastypeId()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }
        
        /// <summary>
        /// Creates a detached typeId element in the owner document, to be attached through
        /// AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
        {
            return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
        }
        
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
        /// Throws XmlException on a null cursor and otherwise wraps the node without checking its
        /// name.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }
        
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
        {
            return GettypeIdAt(0);
        }
        
        internal POCD_MT000040_InfrastructureRoot_typeId typeId{ get{return GettypeIdAt(0);} }
        
        internal void RemovetypeIdAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }
        
        internal void RemovetypeId()
        {
            RemovetypeIdAt(0);
        }
        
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
        
        /// <summary>
        /// templateId has no upper limit, like realmCode, and its values are wrapped as II.
        /// </summary>
        internal static int GettemplateIdMinCount() { return 0; }
        
        internal static int templateIdMinCount { get{return 0;} }
        
        internal static int GettemplateIdMaxCount() { return int.MaxValue; }
        
        internal static int templateIdMaxCount { get{return int.MaxValue;} }
        
        internal int GettemplateIdCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
        
        internal int templateIdCount { get{return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");} }

        internal bool HastemplateId()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }
        
        internal II NewtemplateId()
        {
            return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
        }
        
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

        internal II GettemplateIdValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new II(curNode);
        }
        
        internal II GettemplateId()
        {
            return GettemplateIdAt(0);
        }
        
        internal II templateId{ get{return GettemplateIdAt(0);} }
        
        internal void RemovetemplateIdAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }
        
        /// <summary>
        /// Uses the same remove-index-0-until-none-left loop as RemoverealmCode, so every
        /// templateId child is removed.
        /// </summary>
        internal void RemovetemplateId()
        {
            while (HastemplateId())
                RemovetemplateIdAt(0);
        }
        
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
        
        /// <summary>
        /// section is the one required child: its minimum and maximum are both 1. Nothing in this
        /// class enforces either limit, and Removesection can take the count to zero.
        /// </summary>
        internal static int GetsectionMinCount() { return 1; }
        
        internal static int sectionMinCount { get{return 1;} }
        
        internal static int GetsectionMaxCount() { return 1; }
        
        internal static int sectionMaxCount { get{return 1;} }
        
        internal int GetsectionCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "section");
        }
        
        internal int sectionCount { get{return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "section");} }

        internal bool Hassection()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "section");
        }
        
        /// <summary>
        /// Builds a detached section element in the owner document, to be attached through
        /// Addsection, InsertsectionAt or ReplacesectionAt.
        /// </summary>
        internal POCD_MT000040_Section Newsection()
        {
            return new POCD_MT000040_Section(domNode.OwnerDocument.CreateElement("section", "urn:hl7-org:v3"));
        }
        
        internal POCD_MT000040_Section GetsectionAt(int index)
        {
            // Each call builds a new section wrapper over the child element at index.
            return new POCD_MT000040_Section(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "section", index));
        }

        internal XmlNode GetStartingsectionCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "section");
        }

        internal XmlNode GetAdvancedsectionCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "section", curNode);
        }

        /// <summary>
        /// Throws XmlException on a null cursor and otherwise wraps the node as a section.
        /// </summary>
        internal POCD_MT000040_Section GetsectionValueAtCursor(XmlNode curNode)
        {
            if (curNode == null) throw new XmlException("Out of range");
            return new POCD_MT000040_Section(curNode);
        }
        
        /// <summary>
        /// Reads index 0, the position of the single section the limits allow.
        /// </summary>
        internal POCD_MT000040_Section Getsection()
        {
            return GetsectionAt(0);
        }
        
        internal POCD_MT000040_Section section{ get{return GetsectionAt(0);} }
        
        internal void RemovesectionAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "section", index);
        }
        
        /// <summary>
        /// Removes only the first section, which the 1..1 limit makes the only one.
        /// </summary>
        internal void Removesection()
        {
            RemovesectionAt(0);
        }
        
        internal void Addsection(POCD_MT000040_Section newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "section", newValue);
        }
        
        internal void InsertsectionAt(POCD_MT000040_Section newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "section", index, newValue);
        }
        
        internal void ReplacesectionAt(POCD_MT000040_Section newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "section", index, newValue);
        }
        
        #endregion
        #region Private Functions
        /// <summary>
        /// Points each collection back at this instance. Their enumerators read counts and items
        /// through the parent, so enumerating a collection whose Parent was never set would fail on
        /// the first MoveNext. This is why all four constructors call it.
        /// </summary>
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
            MycontextConductionInds.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            Mysections.Parent = this;
        }

        #endregion
        #region Collection Data
        /// <summary>
        /// Lets callers write foreach over the nullFlavor values. The collection stores no items of
        /// its own and only creates enumerators over parent.
        /// </summary>
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
        internal class nullFlavorCollection : System.Collections.IEnumerable
        {
            POCD_MT000040_Component3 parent;
            internal POCD_MT000040_Component3 Parent{ set { parent = value;} }
            
            /// <summary>
            /// Returns the typed enumerator, so foreach sees NullFlavor as the element type. The
            /// explicit interface method below serves callers that use the non-generic IEnumerable.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        
        /// <summary>
        /// Index-based enumerator that reads the live DOM on every step instead of taking a
        /// snapshot.
        /// </summary>
        internal class nullFlavorEnumerator : System.Collections.IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component3 parent;
            
            internal nullFlavorEnumerator(POCD_MT000040_Component3 par)
            {
                parent = par;
                // Starting at -1 places the enumerator before the first item, as IEnumerator
                // requires; the first MoveNext moves it to 0. Reset restores this same state.
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Increments first, then compares against a count read fresh from the DOM. With one
            /// nullFlavor, the first call tests 0 &lt; 1 and returns true, and the second tests 1
            /// &lt; 1 and returns false. Adding or removing attributes during the loop changes the
            /// count seen by the next call, and no error is raised.
            /// </summary>
            public bool MoveNext() 
            {
                nIndex++;
                return(nIndex < parent.nullFlavorCount);
            }
            
            /// <summary>
            /// Builds a new NullFlavor from the attribute at nIndex on every read. Reading before
            /// the first MoveNext, or after MoveNext returns false, passes -1 or an index past the
            /// end to GetnullFlavorAt.
            /// </summary>
            internal NullFlavor Current
            {
                get
                {
                    return(parent.GetnullFlavorAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
            
        }

        /// <summary>
        /// The contextConductionInd, realmCode, typeId, templateId and section collection and
        /// enumerator pairs repeat the nullFlavor pair. They differ only in the count that MoveNext
        /// compares against and the accessor that Current calls.
        /// </summary>
        internal contextConductionIndCollection MycontextConductionInds = new contextConductionIndCollection();
        internal class contextConductionIndCollection : System.Collections.IEnumerable
        {
            POCD_MT000040_Component3 parent;
            internal POCD_MT000040_Component3 Parent{ set { parent = value;} }
            
            internal contextConductionIndEnumerator GetEnumerator()
            {
                return new contextConductionIndEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        
        internal class contextConductionIndEnumerator : System.Collections.IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component3 parent;
            
            internal contextConductionIndEnumerator(POCD_MT000040_Component3 par)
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
                // Compares against contextConductionIndCount, so at most one step succeeds while
                // the attribute is present.
                return(nIndex < parent.contextConductionIndCount);
            }
            
            internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaBoolean Current
            {
                get
                {
                    return(parent.GetcontextConductionIndAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
            
        }

        /// <summary>
        /// realmCode has no upper limit, so this collection is the foreach route to every
        /// occurrence. Each step yields a CS2 wrapper over the live child element.
        /// </summary>
        internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
        internal class realmCodeCollection : System.Collections.IEnumerable
        {
            POCD_MT000040_Component3 parent;
            internal POCD_MT000040_Component3 Parent{ set { parent = value;} }
            
            internal realmCodeEnumerator GetEnumerator()
            {
                return new realmCodeEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        
        internal class realmCodeEnumerator : System.Collections.IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component3 parent;
            
            internal realmCodeEnumerator(POCD_MT000040_Component3 par)
            {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// With realmCode elements at indexes 0, 1 and 2, MoveNext returns true three times and
            /// false on the fourth call, when nIndex reaches 3.
            /// </summary>
            public bool MoveNext() 
            {
                nIndex++;
                return(nIndex < parent.realmCodeCount);
            }
            
            internal CS2 Current
            {
                get
                {
                    // A new CS2 wrapper is built for each read of Current, so reading it twice in
                    // one step gives two wrapper objects over the same element.
                    return(parent.GetrealmCodeAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
            
        }

        /// <summary>
        /// The typeId collection enumerates at most one item when the 0..1 limit is kept, but it
        /// visits as many typeId elements as the DOM holds.
        /// </summary>
        internal typeIdCollection MytypeIds = new typeIdCollection();
        internal class typeIdCollection : System.Collections.IEnumerable
        {
            POCD_MT000040_Component3 parent;
            internal POCD_MT000040_Component3 Parent{ set { parent = value;} }
            
            internal typeIdEnumerator GetEnumerator()
            {
                return new typeIdEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        
        internal class typeIdEnumerator : System.Collections.IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component3 parent;
            
            internal typeIdEnumerator(POCD_MT000040_Component3 par)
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
                return(nIndex < parent.typeIdCount);
            }
            
            internal POCD_MT000040_InfrastructureRoot_typeId Current
            {
                get
                {
                    return(parent.GettypeIdAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
            
        }

        /// <summary>
        /// Like MyrealmCodes, this enumerates an unbounded list, here yielding II wrappers over
        /// each templateId child.
        /// </summary>
        internal templateIdCollection MytemplateIds = new templateIdCollection();
        internal class templateIdCollection : System.Collections.IEnumerable
        {
            POCD_MT000040_Component3 parent;
            internal POCD_MT000040_Component3 Parent{ set { parent = value;} }
            
            internal templateIdEnumerator GetEnumerator()
            {
                return new templateIdEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        
        internal class templateIdEnumerator : System.Collections.IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component3 parent;
            
            internal templateIdEnumerator(POCD_MT000040_Component3 par)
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
                // The live count means that calling RemovetemplateIdAt inside a foreach shifts
                // later items down and ends the loop early.
                return(nIndex < parent.templateIdCount);
            }
            
            internal II Current
            {
                get
                {
                    return(parent.GettemplateIdAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
            
        }

        /// <summary>
        /// The section pair declares GetEnumerator, the enumerator constructor and Current as
        /// public rather than internal. Both classes are internal, so these members are still
        /// reachable only inside the assembly.
        /// </summary>
        internal sectionCollection Mysections = new sectionCollection();
        internal class sectionCollection : System.Collections.IEnumerable
        {
            POCD_MT000040_Component3 parent;
            internal POCD_MT000040_Component3 Parent{ set { parent = value;} }
            
            public sectionEnumerator GetEnumerator()
            {
                return new sectionEnumerator(parent);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }

        }
        
        internal class sectionEnumerator : System.Collections.IEnumerator
        {
            int nIndex;
            POCD_MT000040_Component3 parent;
            
            public sectionEnumerator(POCD_MT000040_Component3 par)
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
                // For section, the count is expected to be 1, but a foreach visits every section
                // child the DOM actually holds, including none.
                return(nIndex < parent.sectionCount);
            }
            
            public POCD_MT000040_Section Current
            {
                get
                {
                    return(parent.GetsectionAt(nIndex));
                }
            }
            
            object System.Collections.IEnumerator.Current
            {
                get
                {
                    return(Current);
                }
            }
            
        }

        #endregion
	}
}
