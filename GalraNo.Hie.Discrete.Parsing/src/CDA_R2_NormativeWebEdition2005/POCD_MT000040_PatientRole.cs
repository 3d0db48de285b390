/*
 * Wraps one XML node of the patient-role type and gives typed access to its two attributes and
 * eight child elements. Every read and write goes straight through the base Node's DOM helpers, so
 * nothing is cached. Each family (nullFlavor, classCode, realmCode, typeId, templateId, id, addr,
 * telecom, patient, providerOrganization) follows the same pattern: static bounds, a live count
 * and presence test, a factory for a detached value, getters by index or by cursor, and remove,
 * add, insert and replace. AdjustPrefix walks all ten families in schema order and recurses into
 * the child wrappers. Nested collection and enumerator pairs support foreach, and they only work
 * after the constructors have wired them to this instance.
 */
#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    using System;
    using System.Collections;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005.Interfaces;


    /// <summary>Class for POCD_MT000040_PatientRole complex type.
    /// 
    /// <p>The following schema fragment specifies the expected content contained within this class.
    /// 
    /// <pre>
    /// &lt;complexType name="POCD_MT000040_PatientRole">
    ///   &lt;complexContent>
    ///     &lt;extension base="{urn:hl7-org:v3}VersionedObject">
    ///       &lt;sequence>
    ///         &lt;element name="id" type="{urn:hl7-org:v3}II" maxOccurs="unbounded"/>
    ///         &lt;element name="addr" type="{urn:hl7-org:v3}AD" maxOccurs="unbounded" minOccurs="0"/>
    ///         &lt;element name="telecom" type="{urn:hl7-org:v3}TEL" maxOccurs="unbounded" minOccurs="0"/>
    ///         &lt;element name="patient" type="{urn:hl7-org:v3}POCD_MT000040_Patient" minOccurs="0"/>
    ///         &lt;element name="providerOrganization" type="{urn:hl7-org:v3}POCD_MT000040_Organization" minOccurs="0"/>
    ///       &lt;/sequence>
    ///     &lt;/extension>
    ///   &lt;/complexContent>
    /// &lt;/complexType>
    /// </pre>
    /// 
    /// 
    /// </summary>
    internal  class POCD_MT000040_PatientRole : Node, ICDAAddressProperties
    {

        /// <summary>
        /// One enumerable view per family. These hold no items of their own and read the parent's
        /// DOM on every step, so each needs SetCollectionParents to set its parent before it is
        /// enumerated.
        /// </summary>
        internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
        internal classCodeCollection MyclassCodes = new classCodeCollection();
        internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
        internal typeIdCollection MytypeIds = new typeIdCollection();
        internal templateIdCollection MytemplateIds = new templateIdCollection();
        internal idCollection Myids = new idCollection();
        internal addrCollection Myaddrs = new addrCollection();
        internal telecomCollection Mytelecoms = new telecomCollection();
        internal patientCollection Mypatients = new patientCollection();
        internal providerOrganizationCollection MyproviderOrganizations = new providerOrganizationCollection();

        /// <summary>
        /// Every constructor hands its argument to the matching base constructor and then wires the
        /// ten collections. A new constructor must also call SetCollectionParents, or enumerating
        /// any collection dereferences a null parent and throws a NullReferenceException.
        /// </summary>
        internal POCD_MT000040_PatientRole(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Wraps an existing DOM node, so the accessors below see whatever children that node
        /// already has.
        /// </summary>
        internal POCD_MT000040_PatientRole(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Builds from another Node wrapper through the base constructor, then wires the
        /// collections like the other constructors.
        /// </summary>
        internal POCD_MT000040_PatientRole(Node node): base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Takes a Document together with a namespace, prefix and element name, all passed
        /// unchanged to the base constructor.
        /// </summary>
        internal POCD_MT000040_PatientRole(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Visits the families in schema order, attributes first, and calls InternalAdjustPrefix on
        /// every matching node. It passes false for the two attributes, which use an empty
        /// namespace, and true for the elements in the HL7 v3 namespace. Each element is then
        /// wrapped in its own type and that wrapper's AdjustPrefix runs, so one call reaches the
        /// whole subtree below this role.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // This loop shape is shared by every family: start at the first matching child and
            // advance from the current one until the helper returns null. With no matching child
            // the body never runs.
            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); curNode != null; curNode = this.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
            {
                InternalAdjustPrefix(curNode, false);
            }

            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Attribute, "", "classCode"); curNode != null; curNode = this.GetDomNextChild(NodeType.Attribute, "", "classCode", curNode))
            {
                InternalAdjustPrefix(curNode, false);
            }

            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // The wrapper exists only to carry the recursion and is dropped after its
                // AdjustPrefix call returns.
                CS2 InstanceCS2 = new CS2(curNode);
                InstanceCS2.AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                POCD_MT000040_InfrastructureRoot_typeId InstancePOCD_MT000040_InfrastructureRoot_typeId = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
                InstancePOCD_MT000040_InfrastructureRoot_typeId.AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // templateId and id both use the II wrapper and differ only in the element name
                // searched for.
                II InstanceII = new II(curNode);
                InstanceII.AdjustPrefix();
            }


            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                II InstanceII = new II(curNode);
                InstanceII.AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "addr"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "addr", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // Addresses recurse through AD, so their own child nodes are adjusted as well.
                AD InstanceAD = new AD(curNode);
                InstanceAD.AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "telecom"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "telecom", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                TEL InstanceTEL = new TEL(curNode);
                InstanceTEL.AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "patient"); curNode != null; curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "patient", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                // patient and providerOrganization wrap nested structures, so the recursion here
                // can run deep into the document.
                POCD_MT000040_Patient InstancePOCD_MT000040_Patient = new POCD_MT000040_Patient(curNode);
                InstancePOCD_MT000040_Patient.AdjustPrefix();
            }

            for (XmlNode curNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "providerOrganization"); curNode != null;
                curNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "providerOrganization", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                POCD_MT000040_Organization InstancePOCD_MT000040_Organization = new POCD_MT000040_Organization(curNode);
                InstancePOCD_MT000040_Organization.AdjustPrefix();
            }
        }

        /// <summary>
        /// The static bounds mirror the schema: nullFlavor may be absent and appears at most once.
        /// They are only reported; neither AddnullFlavor nor InsertnullFlavorAt consults them.
        /// </summary>
        static internal int GetnullFlavorMinCount()
        {
            return 0;
        }

        static internal int nullFlavorMinCount => GetnullFlavorMinCount();

        static internal int GetnullFlavorMaxCount()
        {
            return 1;
        }

        static internal int nullFlavorMaxCount => GetnullFlavorMaxCount();

        /// <summary>
        /// Counts the nullFlavor attributes live, so the result changes as soon as one is added or
        /// removed. The property below does the same work.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }

        internal int nullFlavorCount => DomChildCount(NodeType.Attribute, "", "nullFlavor");

        /// <summary>
        /// Passes the same node type, empty namespace and name as the count, so it tests for the
        /// same set of nodes.
        /// </summary>
        internal bool HasnullFlavor()
        {
            return HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Returns a value object that is not tied to any node. It reaches the document only when
        /// passed to AddnullFlavor, InsertnullFlavorAt or ReplacenullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }

        /// <summary>
        /// Reads the attribute text through GetDomNodeValue and builds a fresh NullFlavor from that
        /// string on every call, so the result holds a string rather than the node.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
            return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }


        /// <summary>
        /// Cursor access avoids a fresh lookup per index. Take the starting cursor, read it with
        /// GetnullFlavorValueAtCursor, advance it with GetAdvancednullFlavorCursor, and stop when
        /// the cursor is null.
        /// </summary>
        internal XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
        }

        internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
        }

        internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
        {
            // A null cursor means the walk has run past the last match. It is reported as an
            // XmlException rather than an empty value, so callers test the cursor before reading.
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            // An attribute node carries its text in Value, so no DOM helper is needed here, unlike
            // in GetnullFlavorAt.
            return new NullFlavor(curNode.Value);
        }

        /// <summary>Gets the value of the nullFlavor property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link NullFlavor }
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            // Shortcut for index 0. What happens when the attribute is absent is left to
            // GetDomChildAt and GetDomNodeValue, so check HasnullFlavor first when absence
            // matters.
            return GetnullFlavorAt(0);
        }

        /// <summary>Gets the value of the nullFlavor property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link NullFlavor }
        /// </summary>
        internal NullFlavor nullFlavor => GetnullFlavorAt(0);

        internal void RemovenullFlavorAt(int index)
        {
            // Removes by position, using the same node type, namespace and name as the getters.
            RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }

        internal void RemovenullFlavor()
        {
            // Removes only index 0, unlike the repeatable element families, whose Remove methods
            // loop until none remain. With a maximum of one, this clears the attribute when it is
            // present.
            RemovenullFlavorAt(0);
        }

        internal void AddnullFlavor(NullFlavor newValue)
        {
            // A value whose IsNull is true is skipped without notice. Otherwise the attribute text
            // is the value's ToString result.
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }
        }


        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Unlike Add and Insert, replace does no IsNull check and writes whatever ToString
        /// returns.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// classCode mirrors nullFlavor: an optional attribute allowed at most once, held as plain
        /// schema text rather than a NullFlavor value.
        /// </summary>
        static internal int GetclassCodeMinCount()
        {
            return 0;
        }

        static internal int classCodeMinCount => GetclassCodeMinCount();

        static internal int GetclassCodeMaxCount()
        {
            return 1;
        }

        static internal int classCodeMaxCount => GetclassCodeMaxCount();

        /// <summary>
        /// Both count forms match only attribute nodes with an empty namespace, so an element named
        /// classCode is not counted.
        /// </summary>
        internal int GetclassCodeCount()
        {
            return DomChildCount(NodeType.Attribute, "", "classCode");
        }

        internal int classCodeCount => DomChildCount(NodeType.Attribute, "", "classCode");

        internal bool HasclassCode()
        {
            return HasDomChild(NodeType.Attribute, "", "classCode");
        }

        /// <summary>
        /// Returns a SchemaString not attached to the document. Of the three methods that can place
        /// it, AddclassCode and InsertclassCodeAt skip it while IsNull is true.
        /// </summary>
        internal SchemaString NewclassCode()
        {
            return new SchemaString();
        }

        internal SchemaString GetclassCodeAt(int index)
        {
            // Builds a new SchemaString from the attribute text on each call, so every call reads
            // the DOM again.
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
        }



        internal XmlNode GetStartingclassCodeCursor()
        {
            // Same cursor protocol as nullFlavor, over classCode attributes.
            return GetDomFirstChild(NodeType.Attribute, "", "classCode");
        }

        internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "classCode", curNode);
        }

        internal SchemaString GetclassCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                // Throws XmlException on a null cursor, as every ValueAtCursor method in this
                // class does.
                throw (new XmlException("Out of range"));
            }
            return new SchemaString(curNode.Value);
        }

        /// <summary>Gets the value of the classCode property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link String }
        /// </summary>
        internal SchemaString GetclassCode()
        {
            // Reads index 0, the only position the reported bound of one allows.
            return GetclassCodeAt(0);
        }

        /// <summary>Gets the value of the classCode property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link String }
        /// </summary>
        internal SchemaString classCode => GetclassCodeAt(0);

        internal void RemoveclassCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
        }

        internal void RemoveclassCode()
        {
            // Removes index 0 once.
            RemoveclassCodeAt(0);
        }

        internal void AddclassCode(SchemaString newValue)
        {
            // Writes the ToString text as the attribute value and skips values whose IsNull is
            // true.
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
            }
        }


        internal void InsertclassCodeAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
            }
        }

        internal void ReplaceclassCodeAt(SchemaString newValue, int index)
        {
            // Replace skips the IsNull check, so it writes the text of any value.
            ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
        }

        /// <summary>
        /// realmCode is the first repeatable element family: from zero up to Int32.MaxValue, which
        /// serves here as an unlimited upper bound.
        /// </summary>
        static internal int GetrealmCodeMinCount()
        {
            return 0;
        }

        static internal int realmCodeMinCount => GetrealmCodeMinCount();

        static internal int GetrealmCodeMaxCount()
        {
            return System.Int32.MaxValue;
        }

        static internal int realmCodeMaxCount => GetrealmCodeMaxCount();


        /// <summary>
        /// Element families pass the HL7 v3 namespace plus a local name, while the attribute
        /// families pass an empty namespace.
        /// </summary>
        internal int GetrealmCodeCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal int realmCodeCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");

        internal bool HasrealmCode()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal CS2 NewrealmCode()
        {
            // Creates a realmCode element from the owner document of this wrapper's node and wraps
            // it. XmlDocument.CreateElement gives a node with no parent, so it stays outside the
            // tree until passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
            return new CS2((XmlNode)this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
        }

        internal CS2 GetrealmCodeAt(int index)
        {
            // Builds a new CS2 wrapper on every call around the element found at that index.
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

        internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            // Wraps the cursor node itself. The same node is what GetAdvancedrealmCodeCursor needs
            // for the next step.
            return new CS2(curNode);
        }

        /// <summary>Gets the value of the realmCode property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link CS }
        /// </summary>
        internal CS2 GetrealmCode()
        {
            // Reads only the first of possibly many realmCode elements. Use MyrealmCodes, the
            // index getter or the cursor methods to reach the rest.
            return GetrealmCodeAt(0);
        }


        /// <summary>Gets the value of the realmCode property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link CS }
        /// </summary>
        internal CS2 realmCode => GetrealmCodeAt(0);

        internal void RemoverealmCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }

        internal void RemoverealmCode()
        {
            // Removes every realmCode by deleting index 0 until HasrealmCode is false. With three
            // elements the loop runs three times, and each removal moves the next element to index
            // 0.
            while (HasrealmCode())
            {
                RemoverealmCodeAt(0);
            }
        }

        internal void AddrealmCode(CS2 newValue)
        {
            // Hands the wrapper to AppendDomElement with the namespace and name; no count check
            // happens here.
            AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }

        internal void InsertrealmCodeAt(CS2 newValue, int index)
        {
            // Takes the same namespace, name and index arguments the getters use.
            InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        internal void ReplacerealmCodeAt(CS2 newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }


        /// <summary>
        /// typeId is optional and single, so its remove method deletes one element rather than
        /// looping.
        /// </summary>
        static internal int GettypeIdMinCount()
        {
            return 0;
        }

        static internal int typeIdMinCount => GettypeIdMinCount();

        static internal int GettypeIdMaxCount()
        {
            return 1;
        }

        static internal int typeIdMaxCount => GettypeIdMaxCount();

        internal int GettypeIdCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal int typeIdCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");

        internal bool HastypeId()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
        {
            // Creates an unattached typeId element from the owner document. It is placed only by
            // AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
            return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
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

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }

        /// <summary>Gets the value of the typeId property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link POCD_MT000040_InfrastructureRoot_typeId }
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
        {
            // Index 0 is the only slot the bound of one permits.
            return GettypeIdAt(0);
        }

        /// <summary>Gets the value of the typeId property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link POCD_MT000040_InfrastructureRoot_typeId }
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId typeId => GettypeIdAt(0);

        internal void RemovetypeIdAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }

        internal void RemovetypeId()
        {
            // Removes a single typeId at index 0; any further typeId elements stay in place.
            RemovetypeIdAt(0);
        }

        internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
        {
            // Appends whether or not a typeId already exists, since typeIdMaxCount is not
            // consulted.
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
        /// templateId is optional and repeatable and uses II like id, differing only in the element
        /// name.
        /// </summary>
        static internal int GettemplateIdMinCount()
        {
            return 0;
        }

        static internal int templateIdMinCount => GettemplateIdMinCount();


        static internal int GettemplateIdMaxCount()
        {
            return System.Int32.MaxValue;
        }

        static internal int templateIdMaxCount => GettemplateIdMaxCount();

        internal int GettemplateIdCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal int templateIdCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");

        internal bool HastemplateId()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal II NewtemplateId()
        {
            // Unattached II for a templateId element, placed the same way as the other New
            // results.
            return new II((XmlNode)this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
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
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new II(curNode);
        }

        /// <summary>Gets the value of the templateId property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link II }
        /// </summary>
        internal II GettemplateId()
        {
            // Returns only the first templateId; further ones need the index, cursor or collection
            // routes.
            return GettemplateIdAt(0);
        }

        /// <summary>Gets the value of the templateId property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link II }
        /// </summary>
        internal II templateId => GettemplateIdAt(0);

        internal void RemovetemplateIdAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }

        internal void RemovetemplateId()
        {
            // Clears all templateId elements by repeated removal at index 0.
            while (HastemplateId())
            {
                RemovetemplateIdAt(0);
            }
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
        /// id is the only family with a minimum of one. Nothing in this class enforces it, so
        /// Removeid can leave the role with no id.
        /// </summary>
        static internal int GetidMinCount()
        {
            return 1;
        }

        static internal int idMinCount => GetidMinCount();

        static internal int GetidMaxCount()
        {
            return System.Int32.MaxValue;
        }

        static internal int idMaxCount => GetidMaxCount();

        /// <summary>
        /// A role that meets the reported minimum returns 1 or more here.
        /// </summary>
        internal int GetidCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
        }

        internal int idCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");

        internal bool Hasid()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
        }

        internal II Newid()
        {
            // Creates an unattached id element wrapped as II, for Addid, InsertidAt or
            // ReplaceidAt.
            return new II((XmlNode)this.domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
        }

        internal II GetidAt(int index)
        {
            // With ids A and B present, GetidAt(0) wraps A and GetidAt(1) wraps B; Getid is
            // GetidAt(0).
            return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
        }


        internal XmlNode GetStartingidCursor()
        {
            // Typical walk: for a cursor c starting at GetStartingidCursor, while c is not null,
            // read GetidValueAtCursor(c) and then set c to GetAdvancedidCursor(c). This is the
            // same null-terminated loop AdjustPrefix uses.
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "id");
        }

        internal XmlNode GetAdvancedidCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", curNode);
        }

        internal II GetidValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new II(curNode);
        }

        /// <summary>Gets the value of the id property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link II }
        /// </summary>
        internal II Getid()
        {
            return GetidAt(0);
        }

        /// <summary>Gets the value of the id property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link II }
        /// </summary>
        internal II id => GetidAt(0);

        internal void RemoveidAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
        }

        internal void Removeid()
        {
            // Loops until Hasid is false, removing every id, including the one the minimum asks
            // for.
            while (Hasid())
            {
                RemoveidAt(0);
            }
        }

        internal void Addid(II newValue)
        {
            // Appends another id; any number is accepted.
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
        /// addr is optional and repeatable. Its New and Add methods are public while the rest of
        /// the family is internal.
        /// </summary>
        static internal int GetaddrMinCount()
        {
            return 0;
        }

        static internal int addrMinCount => GetaddrMinCount();

        static internal int GetaddrMaxCount()
        {
            return System.Int32.MaxValue;
        }

        static internal int addrMaxCount => GetaddrMaxCount();

        internal int GetaddrCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr");
        }

        internal int addrCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "addr");

        internal bool Hasaddr()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "addr");
        }

        /// <summary>
        /// Public, unlike the other addr members. Creates an unattached addr element wrapped as AD
        /// for a later Addaddr.
        /// </summary>
        public AD Newaddr()
        {
            return new AD((XmlNode)this.domNode.OwnerDocument.CreateElement("addr", "urn:hl7-org:v3"));
        }

        internal AD GetaddrAt(int index)
        {
            return new AD(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "addr", index));
        }


        internal XmlNode GetStartingaddrCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "addr");
        }

        internal XmlNode GetAdvancedaddrCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "addr", curNode);
        }

        internal AD GetaddrValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new AD(curNode);
        }

        /// <summary>Gets the value of the addr property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link AD }
        /// </summary>
        internal AD Getaddr()
        {
            // Returns the first address only.
            return GetaddrAt(0);
        }

        /// <summary>Gets the value of the addr property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link AD }
        /// </summary>
        internal AD addr => GetaddrAt(0);

        internal void RemoveaddrAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "addr", index);
        }

        internal void Removeaddr()
        {
            // Removes all addr elements, one index-0 removal per pass.
            while (Hasaddr())
            {
                RemoveaddrAt(0);
            }
        }

        public void Addaddr(AD newValue)
        {
            // Public like Newaddr. Appends the AD through AppendDomElement without a count check.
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
        /// telecom is optional and repeatable, with each element wrapped as TEL.
        /// </summary>
        static internal int GettelecomMinCount()
        {
            return 0;
        }

        static internal int telecomMinCount => GettelecomMinCount();

        static internal int GettelecomMaxCount()
        {
            return System.Int32.MaxValue;
        }

        static internal int telecomMaxCount => GettelecomMaxCount();

        internal int GettelecomCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom");
        }

        internal int telecomCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "telecom");

        internal bool Hastelecom()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "telecom");
        }

        internal TEL Newtelecom()
        {
            // Unattached telecom element for a later Addtelecom, InserttelecomAt or
            // ReplacetelecomAt.
            return new TEL((XmlNode)this.domNode.OwnerDocument.CreateElement("telecom", "urn:hl7-org:v3"));
        }

        internal TEL GettelecomAt(int index)
        {
            return new TEL(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "telecom", index));
        }


        internal XmlNode GetStartingtelecomCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "telecom");
        }

        internal XmlNode GetAdvancedtelecomCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "telecom", curNode);
        }

        internal TEL GettelecomValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new TEL(curNode);
        }

        /// <summary>Gets the value of the telecom property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link TEL }
        /// </summary>
        internal TEL Gettelecom()
        {
            // Returns the first telecom only.
            return GettelecomAt(0);
        }

        /// <summary>Gets the value of the telecom property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link TEL }
        /// </summary>
        internal TEL telecom => GettelecomAt(0);

        internal void RemovetelecomAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "telecom", index);
        }

        internal void Removetelecom()
        {
            // Removes every telecom element, one index-0 removal at a time.
            while (Hastelecom())
            {
                RemovetelecomAt(0);
            }
        }

        internal void Addtelecom(TEL newValue)
        {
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
        /// patient is optional and single. It wraps a nested structure whose own AdjustPrefix runs
        /// from this class's AdjustPrefix.
        /// </summary>
        static internal int GetpatientMinCount()
        {
            return 0;
        }

        static internal int patientMinCount => GetpatientMinCount();

        static internal int GetpatientMaxCount()
        {
            return 1;
        }

        static internal int patientMaxCount => GetpatientMaxCount();

        internal int GetpatientCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "patient");
        }

        internal int patientCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "patient");

        internal bool Haspatient()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "patient");
        }

        internal POCD_MT000040_Patient Newpatient()
        {
            // Creates an unattached patient element in this node's owner document, wrapped for
            // Addpatient, InsertpatientAt or ReplacepatientAt.
            return new POCD_MT000040_Patient((XmlNode)this.domNode.OwnerDocument.CreateElement("patient", "urn:hl7-org:v3"));
        }

        internal POCD_MT000040_Patient GetpatientAt(int index)
        {
            return new POCD_MT000040_Patient(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "patient", index));
        }


        internal XmlNode GetStartingpatientCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "patient");
        }

        internal XmlNode GetAdvancedpatientCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "patient", curNode);
        }

        internal POCD_MT000040_Patient GetpatientValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new POCD_MT000040_Patient(curNode);
        }

        /// <summary>Gets the value of the patient property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link POCD_MT000040_Patient }
        /// </summary>
        internal POCD_MT000040_Patient Getpatient()
        {
            // Index 0 is the only slot the bound of one allows.
            return GetpatientAt(0);
        }

        /// <summary>Gets the value of the patient property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link POCD_MT000040_Patient }
        /// </summary>
        internal POCD_MT000040_Patient patient => GetpatientAt(0);

        internal void RemovepatientAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "patient", index);
        }

        internal void Removepatient()
        {
            // Removes only the first patient element.
            RemovepatientAt(0);
        }


        internal void Addpatient(POCD_MT000040_Patient newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "patient", newValue);
        }

        internal void InsertpatientAt(POCD_MT000040_Patient newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "patient", index, newValue);
        }


        internal void ReplacepatientAt(POCD_MT000040_Patient newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "patient", index, newValue);
        }



        /// <summary>
        /// providerOrganization is optional and single, wrapped as an organization and last in the
        /// schema's sequence.
        /// </summary>
        static internal int GetproviderOrganizationMinCount()
        {
            return 0;
        }

        static internal int providerOrganizationMinCount => GetproviderOrganizationMinCount();

        static internal int GetproviderOrganizationMaxCount()
        {
            return 1;
        }

        static internal int providerOrganizationMaxCount => GetproviderOrganizationMaxCount();

        internal int GetproviderOrganizationCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "providerOrganization");
        }

        internal int providerOrganizationCount => DomChildCount(NodeType.Element, "urn:hl7-org:v3", "providerOrganization");

        internal bool HasproviderOrganization()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "providerOrganization");
        }

        internal POCD_MT000040_Organization NewproviderOrganization()
        {
            // Unattached providerOrganization element for the add, insert or replace methods.
            return new POCD_MT000040_Organization((XmlNode)this.domNode.OwnerDocument.CreateElement("providerOrganization", "urn:hl7-org:v3"));
        }

        internal POCD_MT000040_Organization GetproviderOrganizationAt(int index)
        {
            return new POCD_MT000040_Organization(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "providerOrganization", index));
        }


        internal XmlNode GetStartingproviderOrganizationCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "providerOrganization");
        }

        internal XmlNode GetAdvancedproviderOrganizationCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "providerOrganization", curNode);
        }

        internal POCD_MT000040_Organization GetproviderOrganizationValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw (new XmlException("Out of range"));
            }
            return new POCD_MT000040_Organization(curNode);
        }

        /// <summary>Gets the value of the providerOrganization property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link POCD_MT000040_Organization }
        /// </summary>
        internal POCD_MT000040_Organization GetproviderOrganization()
        {
            // Returns the first providerOrganization, the only one the bound allows.
            return GetproviderOrganizationAt(0);
        }

        /// <summary>Gets the value of the providerOrganization property.
        /// 
        /// <p>Objects of the following type(s) are allowed in the list
        /// {@link POCD_MT000040_Organization }
        /// </summary>
        internal POCD_MT000040_Organization providerOrganization => GetproviderOrganizationAt(0);

        internal void RemoveproviderOrganizationAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "providerOrganization", index);
        }

        internal void RemoveproviderOrganization()
        {
            // Removes the first providerOrganization only, in line with its maximum of one.
            RemoveproviderOrganizationAt(0);
        }

        internal void AddproviderOrganization(POCD_MT000040_Organization newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "providerOrganization", newValue);
        }

        internal void InsertproviderOrganizationAt(POCD_MT000040_Organization newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "providerOrganization", index, newValue);
        }

        internal void ReplaceproviderOrganizationAt(POCD_MT000040_Organization newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "providerOrganization", index, newValue);
        }

        /// <summary>
        /// Points every collection back at this instance. The collections come from field
        /// initializers, which run before any constructor body, so they already exist when this
        /// runs.
        /// </summary>
        private void SetCollectionParents()
        {
            this.MynullFlavors.Parent = this;
            this.MyclassCodes.Parent = this;
            this.MyrealmCodes.Parent = this;
            this.MytypeIds.Parent = this;
            this.MytemplateIds.Parent = this;
            this.Myids.Parent = this;
            this.Myaddrs.Parent = this;
            this.Mytelecoms.Parent = this;
            this.Mypatients.Parent = this;
            this.MyproviderOrganizations.Parent = this;
        }

        /// <summary>
        /// Thin enumerable over the parent's nullFlavor attributes. It stores nothing but the
        /// parent, so each enumerator sees the document as it stands on every step.
        /// </summary>
        internal class nullFlavorCollection: IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            /// <summary>
            /// Write-only: the collection never hands its parent back out.
            /// </summary>
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            /// <summary>
            /// The typed GetEnumerator lets foreach bind to the typed Current without a cast. The
            /// explicit interface version below serves non-generic callers.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Starts before the first item at index -1. MoveNext increments first and then compares
        /// with the live count, so every step rereads nullFlavorCount.
        /// </summary>
        internal class nullFlavorEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal nullFlavorEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                // With one nullFlavor attribute, the first call moves to index 0 and returns true.
                // The second moves to 1 and returns false, since 1 is not less than 1.
                nIndex++;
                return (nIndex < parent.nullFlavorCount);
            }

            /// <summary>
            /// Reads through GetnullFlavorAt on every access, so reading Current twice builds two
            /// NullFlavor values.
            /// </summary>
            internal NullFlavor Current => parent.GetnullFlavorAt(nIndex);

            object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Same shape as the nullFlavor collection, over classCode attributes.
        /// </summary>
        internal class classCodeCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            internal classCodeEnumerator GetEnumerator()
            {
                return new classCodeEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Index-based walk over classCode. Reset goes back to -1, so the next MoveNext starts
        /// again at 0.
        /// </summary>
        internal class classCodeEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal classCodeEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.classCodeCount);
            }

            internal SchemaString Current => parent.GetclassCodeAt(nIndex);

            object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates realmCode elements by index through the parent.
        /// </summary>
        internal class realmCodeCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            internal realmCodeEnumerator GetEnumerator()
            {
                return new realmCodeEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        internal class realmCodeEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal realmCodeEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                // The bound is rechecked on every step, so removing the current item while
                // enumerating shifts the rest. With three realmCodes, removing index 0 on the
                // first step leaves two, and the second step reads index 1, passing over the
                // element that was originally second.
                nIndex++;
                return (nIndex < parent.realmCodeCount);
            }

            /// <summary>
            /// Each access builds a new CS2 wrapper around the element at the current index.
            /// </summary>
            internal CS2 Current => parent.GetrealmCodeAt(nIndex);

            object IEnumerator.Current => Current;
        }

        /// <summary>
        /// At most one typeId is expected, so a foreach normally yields zero or one item, though
        /// the enumerator follows whatever count the document has.
        /// </summary>
        internal class typeIdCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            internal typeIdEnumerator GetEnumerator()
            {
                return new typeIdEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        internal class typeIdEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal typeIdEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.typeIdCount);
            }

            internal POCD_MT000040_InfrastructureRoot_typeId Current => parent.GettypeIdAt(nIndex);

            object IEnumerator.Current => Current;
        }

        internal class templateIdCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            internal templateIdEnumerator GetEnumerator()
            {
                return new templateIdEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Adding templateIds during a foreach lengthens the walk, because MoveNext compares with
        /// the count as it is at that step.
        /// </summary>
        internal class templateIdEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal templateIdEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.templateIdCount);
            }

            /// <summary>
            /// Builds a new II wrapper per access, read by index through GettemplateIdAt.
            /// </summary>
            internal II Current => parent.GettemplateIdAt(nIndex);

            object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates id elements; a role meeting the minimum yields at least one.
        /// </summary>
        internal class idCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            internal idEnumerator GetEnumerator()
            {
                return new idEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Same -1 start and live bound as the other enumerators, over id elements.
        /// </summary>
        internal class idEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal idEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.idCount);
            }

            internal II Current => parent.GetidAt(nIndex);

            object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates address elements as AD wrappers.
        /// </summary>
        internal class addrCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            internal addrEnumerator GetEnumerator()
            {
                return new addrEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        internal class addrEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal addrEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.addrCount);
            }

            internal AD Current => parent.GetaddrAt(nIndex);

            object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Its GetEnumerator, the enumerator's constructor and the typed Current are public, where
        /// the other collections use internal. All of them remain nested inside an internal class.
        /// </summary>
        internal class telecomCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            public telecomEnumerator GetEnumerator()
            {
                return new telecomEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        internal class telecomEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            public telecomEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.telecomCount);
            }

            /// <summary>
            /// Public typed Current that reads through GettelecomAt.
            /// </summary>
            public TEL Current => parent.GettelecomAt(nIndex);

            object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates the single optional patient, normally yielding zero or one item.
        /// </summary>
        internal class patientCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            internal patientEnumerator GetEnumerator()
            {
                return new patientEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        internal class patientEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal patientEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.patientCount);
            }

            internal POCD_MT000040_Patient Current => parent.GetpatientAt(nIndex);

            object IEnumerator.Current => Current;
        }

        /// <summary>
        /// Enumerates the optional providerOrganization element.
        /// </summary>
        internal class providerOrganizationCollection : IEnumerable
        {
            POCD_MT000040_PatientRole parent;
            internal POCD_MT000040_PatientRole Parent
            {
                set
                {
                    this.parent = value;
                }
            }

            internal providerOrganizationEnumerator GetEnumerator()
            {
                return new providerOrganizationEnumerator(parent);
            }
            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
        }
        /// <summary>
        /// Like the others, this enumerator holds only the parent and an index, so two enumerators
        /// over one collection advance independently.
        /// </summary>
        internal class providerOrganizationEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_PatientRole parent;
            internal providerOrganizationEnumerator(POCD_MT000040_PatientRole par)
            {
                this.parent = par;
                nIndex = -1;
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.providerOrganizationCount);
            }

            /// <summary>
            /// Builds a new organization wrapper on each access.
            /// </summary>
            internal POCD_MT000040_Organization Current => parent.GetproviderOrganizationAt(nIndex);

            object IEnumerator.Current => Current;
        }
    }
}
#pragma warning restore 1591
