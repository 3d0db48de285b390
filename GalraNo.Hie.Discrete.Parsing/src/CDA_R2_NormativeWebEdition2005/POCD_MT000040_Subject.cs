/*
 * Wraps one XmlNode as a typed view of an HL7 v3 subject element, with three attributes in no
 * namespace (nullFlavor, typeCode, contextControlCode) and five child elements in urn:hl7-org:v3
 * (realmCode, typeId, templateId, awarenessCode, relatedSubject). Every accessor reads or writes
 * the DOM through the base Node helpers, passing a node type, a namespace and a local name, so
 * nothing is cached here. Each property follows one pattern: static min/max counts, count and
 * presence tests, indexed get/insert/replace/remove, index-0 shortcuts, and a null-terminated
 * cursor walk. Eight nested collection/enumerator pairs iterate the live DOM once the constructors
 * have wired them to this instance. AdjustPrefix walks the attributes and then the elements,
 * recursing into each element's wrapper.
 */
using System;
using System.Collections;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// Type declaration for POCD_MT000040.Subject

    internal class POCD_MT000040_Subject : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {

        /// <summary>
        /// Each of the eight collection fields holds no data of its own. It keeps only a
        /// back-reference to this node, set by SetCollectionParents, and enumerates through this
        /// node's count property and GetXAt method.
        /// </summary>
        internal POCD_MT000040_Subject.nullFlavorCollection MynullFlavors = new POCD_MT000040_Subject.nullFlavorCollection();
        internal POCD_MT000040_Subject.typeCodeCollection MytypeCodes = new POCD_MT000040_Subject.typeCodeCollection();
        internal POCD_MT000040_Subject.contextControlCodeCollection MycontextControlCodes = new POCD_MT000040_Subject.contextControlCodeCollection();
        internal POCD_MT000040_Subject.realmCodeCollection MyrealmCodes = new POCD_MT000040_Subject.realmCodeCollection();
        /// <summary>
        /// The typeId and awarenessCode collections still enumerate every matching child that is
        /// present, even though their max count is 1, because their enumerators read the DOM count
        /// and not the schema limit.
        /// </summary>
        internal POCD_MT000040_Subject.typeIdCollection MytypeIds = new POCD_MT000040_Subject.typeIdCollection();
        internal POCD_MT000040_Subject.templateIdCollection MytemplateIds = new POCD_MT000040_Subject.templateIdCollection();
        internal POCD_MT000040_Subject.awarenessCodeCollection MyawarenessCodes = new POCD_MT000040_Subject.awarenessCodeCollection();
        internal POCD_MT000040_Subject.relatedSubjectCollection MyrelatedSubjects = new POCD_MT000040_Subject.relatedSubjectCollection();

        // Constructors... 
        internal POCD_MT000040_Subject(XmlDocument doc)
            : base(doc)
        {
            // Every constructor ends with this call so that the collection fields point back at
            // this instance. Without it, their parent stays null and the first MoveNext on any of
            // them would throw NullReferenceException.
            SetCollectionParents();
        }
        internal POCD_MT000040_Subject(XmlNode node)
            : base(node)
        {
            SetCollectionParents();
        }
        internal POCD_MT000040_Subject(Node node)
            : base(node)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// This overload passes a Document, a namespace URI, a prefix and a name to the base
        /// constructor. The four overloads differ only in their base arguments and share the same
        /// collection wiring.
        /// </summary>
        internal POCD_MT000040_Subject(Document doc, String namespaceURI, String prefix, String name)
            : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }


        //========================
        // Adjust prefix so it conforms to schema.

        internal override void AdjustPrefix()
        {
            // The attributes are visited first, then the child elements in the order realmCode,
            // typeId, templateId, awarenessCode, relatedSubject. Each loop starts with
            // GetDomFirstChild and advances with GetDomNextChild from the current node until null,
            // so a name with no matches never runs its loop body.
            XmlNode aNode;
            aNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
            while (aNode != null)
            {
                // The second argument is false for attributes and true for elements. Attributes
                // are leaves, so no recursive call follows here.
                InternalAdjustPrefix(aNode, false);
                aNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", aNode);
            }
            aNode = GetDomFirstChild(NodeType.Attribute, "", "typeCode");
            while (aNode != null)
            {
                InternalAdjustPrefix(aNode, false);
                aNode = GetDomNextChild(NodeType.Attribute, "", "typeCode", aNode);
            }
            aNode = GetDomFirstChild(NodeType.Attribute, "", "contextControlCode");
            while (aNode != null)
            {
                InternalAdjustPrefix(aNode, false);
                aNode = GetDomNextChild(NodeType.Attribute, "", "contextControlCode", aNode);
            }
            aNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
            while (aNode != null)
            {
                InternalAdjustPrefix(aNode, true);
                // After the element itself is adjusted, it is wrapped in its typed class and that
                // wrapper's AdjustPrefix is called, so the walk descends through the whole
                // subtree. A new wrapper is built for each element and dropped after the call.
                CS2 aCS2 = new CS2(aNode); aCS2.AdjustPrefix();
                aNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", aNode);
            }
            aNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
            while (aNode != null)
            {
                InternalAdjustPrefix(aNode, true);
                POCD_MT000040_InfrastructureRoot_typeId aPOCD_MT000040_InfrastructureRoot_typeId = new POCD_MT000040_InfrastructureRoot_typeId(aNode); aPOCD_MT000040_InfrastructureRoot_typeId.AdjustPrefix();
                aNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", aNode);
            }
            aNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
            while (aNode != null)
            {
                InternalAdjustPrefix(aNode, true);
                II aII = new II(aNode); aII.AdjustPrefix();
                aNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", aNode);
            }
            aNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode");
            while (aNode != null)
            {
                InternalAdjustPrefix(aNode, true);
                CE aCE = new CE(aNode); aCE.AdjustPrefix();
                aNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode", aNode);
            }
            aNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "relatedSubject");
            while (aNode != null)
            {
                InternalAdjustPrefix(aNode, true);
                // relatedSubject is the last child visited. Its wrapper's AdjustPrefix carries the
                // walk into the related subject's own content.
                POCD_MT000040_RelatedSubject aPOCD_MT000040_RelatedSubject = new POCD_MT000040_RelatedSubject(aNode); aPOCD_MT000040_RelatedSubject.AdjustPrefix();
                aNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "relatedSubject", aNode);
            }
        }


        //========================
        // Limited Choice Property "nullFlavor" (nullFlavor)
        // Property accessor methods.

        internal static int GetnullFlavorMinCount()
        {
            // Schema limits are fixed constants, each exposed as both a static method and a static
            // property that return the same value. Here nullFlavor may be absent (0) and appears
            // at most once (1). Nothing in this class reads these values.
            return 0;
        }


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


        internal int GetnullFlavorCount()
        {
            // In a well-formed XML element an attribute name occurs at most once, so for this
            // attribute the count is 0 or 1 in practice.
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }


        internal int nullFlavorCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "nullFlavor");
            }
        }


        internal bool HasnullFlavor()
        {
            return HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }


        internal NullFlavor NewnullFlavor()
        {
            // Returns an empty NullFlavor value object only. Nothing is written to the DOM until
            // the object is passed to AddnullFlavor or InsertnullFlavorAt.
            return new NullFlavor();
        }


        internal NullFlavor GetnullFlavorAt(int index)
        {
            // Finds the index-th matching attribute, reads its text with GetDomNodeValue and wraps
            // that string in a new NullFlavor. The returned object is built from the text alone
            // and holds no reference to the attribute node.
            return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }


        internal System.Xml.XmlNode GetStartingnullFlavorCursor()
        {
            // To walk with the cursor, start here, call GetAdvancednullFlavorCursor with the
            // previous result, and stop when it returns null. Read each value with
            // GetnullFlavorValueAtCursor.
            return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
        }


        internal System.Xml.XmlNode GetAdvancednullFlavorCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
        }


        internal NullFlavor GetnullFlavorValueAtCursor(System.Xml.XmlNode curNode)
        {
            // A null cursor means the walk has run past the last match. It is rejected with an
            // XmlException instead of being wrapped.
            if (curNode == null) 
            {
                throw (new System.Xml.XmlException("Out of range"));
            }
            // Reads curNode.Value directly, whereas GetnullFlavorAt goes through GetDomNodeValue.
            // The cursor is expected to be an attribute node returned by this element's nullFlavor
            // walk.
            return new NullFlavor(curNode.Value);
        }


        internal NullFlavor GetnullFlavor()
        {
            // Shortcut for the first, and by the max count the only, occurrence. With no attribute
            // present, the result depends on what GetDomChildAt does for index 0.
            return GetnullFlavorAt(0);
        }


        internal NullFlavor nullFlavor
        {
            get
            {
                return GetnullFlavorAt(0);
            }
        }


        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }


        internal void RemovenullFlavor()
        {
            // Removes only index 0. With at most one nullFlavor, that clears the property.
            RemovenullFlavorAt(0);
        }


        internal void AddnullFlavor(NullFlavor newValue)
        {
            // A value whose IsNull() is true is skipped silently, so adding an untouched
            // NewnullFlavor() result leaves the element unchanged.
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


        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            // The value's ToString() text is written whether or not IsNull() is true, because no
            // check is made here.
            ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        //========================
        // Fixed Value Property "typeCode" (typeCode)
        // Property accessor methods.

        internal static int GettypeCodeMinCount()
        {
            // typeCode is optional (0) and single-valued (1). Its accessors read and write
            // whatever ParticipationTargetSubject text they are given.
            return 0;
        }


        internal static int typeCodeMinCount
        {
            get
            {
                return 0;
            }
        }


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


        internal bool HastypeCode()
        {
            return HasDomChild(NodeType.Attribute, "", "typeCode");
        }


        internal ParticipationTargetSubject NewtypeCode()
        {
            return new ParticipationTargetSubject();
        }


        internal ParticipationTargetSubject GettypeCodeAt(int index)
        {
            // Same read path as nullFlavor. The attribute text is wrapped in a new
            // ParticipationTargetSubject on every call, so repeated reads give distinct objects.
            return new ParticipationTargetSubject(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
        }


        internal System.Xml.XmlNode GetStartingtypeCodeCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
        }


        internal System.Xml.XmlNode GetAdvancedtypeCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
        }


        internal ParticipationTargetSubject GettypeCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw (new System.Xml.XmlException("Out of range"));
            }
            // Wraps the cursor attribute's Value. A null cursor has already been turned into an
            // XmlException above.
            return new ParticipationTargetSubject(curNode.Value);
        }


        internal ParticipationTargetSubject GettypeCode()
        {
            return GettypeCodeAt(0);
        }


        internal ParticipationTargetSubject typeCode
        {
            get
            {
                // Property form of GettypeCode. Both resolve index 0 again on each access, so they
                // reflect the current DOM.
                return GettypeCodeAt(0);
            }
        }


        internal void RemovetypeCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
        }


        internal void RemovetypeCode()
        {
            RemovetypeCodeAt(0);
        }


        internal void AddtypeCode(ParticipationTargetSubject newValue)
        {
            if (!newValue.IsNull())
            {
                // Appends only when IsNull() is false. A second Add on an element that already has
                // typeCode goes straight to AppendDomChild, with no count check in this method.
                AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
            }
        }


        internal void InserttypeCodeAt(ParticipationTargetSubject newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
            }
        }


        internal void ReplacetypeCodeAt(ParticipationTargetSubject newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
        }

        //========================
        // Fixed Value Property "contextControlCode" (contextControlCode)
        // Property accessor methods.

        internal static int GetcontextControlCodeMinCount()
        {
            // contextControlCode is optional (0) and single-valued (1). It is modelled as a plain
            // SchemaString instead of a coded value type.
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


        internal bool HascontextControlCode()
        {
            return HasDomChild(NodeType.Attribute, "", "contextControlCode");
        }


        internal SchemaString NewcontextControlCode()
        {
            // Returns an unattached, empty SchemaString. AddcontextControlCode drops it for as
            // long as its IsNull() reports true.
            return new SchemaString();
        }


        internal SchemaString GetcontextControlCodeAt(int index)
        {
            return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "contextControlCode", index)));
        }


        internal System.Xml.XmlNode GetStartingcontextControlCodeCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "contextControlCode");
        }


        internal System.Xml.XmlNode GetAdvancedcontextControlCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute, "", "contextControlCode", curNode);
        }


        internal SchemaString GetcontextControlCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw (new System.Xml.XmlException("Out of range"));
            }
            return new SchemaString(curNode.Value);
        }


        internal SchemaString GetcontextControlCode()
        {
            return GetcontextControlCodeAt(0);
        }


        internal SchemaString contextControlCode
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


        internal void RemovecontextControlCode()
        {
            // Clears the attribute by removing index 0, the only slot its max count allows.
            RemovecontextControlCodeAt(0);
        }


        internal void AddcontextControlCode(SchemaString newValue)
        {
            if (!newValue.IsNull())
            {
                // The value is turned into attribute text with ToString(). Values for which
                // IsNull() is true are not written.
                AppendDomChild(NodeType.Attribute, "", "contextControlCode", newValue.ToString());
            }
        }


        internal void InsertcontextControlCodeAt(SchemaString newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
            }
        }


        internal void ReplacecontextControlCodeAt(SchemaString newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Attribute, "", "contextControlCode", index, newValue.ToString());
        }

        //========================
        // Element Property "realmCode" (CS2)
        // Property accessor methods.

        internal static int GetrealmCodeMinCount()
        {
            // realmCode is optional (0) and unbounded, with int.MaxValue used as the upper limit.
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


        internal int GetrealmCodeCount()
        {
            // Element lookups pass NodeType.Element and the namespace urn:hl7-org:v3 with the
            // local name, whereas the attribute properties above pass an empty namespace.
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }


        internal int realmCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
            }
        }


        internal bool HasrealmCode()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }


        internal CS2 NewrealmCode()
        {
            // Creates a realmCode element in urn:hl7-org:v3 through this node's owner document and
            // wraps it in CS2. XmlDocument.CreateElement does not insert the element, so it stays
            // outside the tree until AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt places
            // it.
            return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
        }


        internal CS2 GetrealmCodeAt(int index)
        {
            // Unlike the attribute getters, this passes the child XmlNode itself to CS2, not the
            // node's text.
            return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }


        internal System.Xml.XmlNode GetStartingrealmCodeCursor()
        {
            // Starts an element cursor. The walk is the same null-terminated one used for
            // attributes, and each returned XmlNode can be handed to GetrealmCodeValueAtCursor.
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }


        internal System.Xml.XmlNode GetAdvancedrealmCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }


        internal CS2 GetrealmCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw (new System.Xml.XmlException("Out of range"));
            }
            return new CS2(curNode);
        }


        internal CS2 GetrealmCode()
        {
            // Returns only the first of possibly many realmCode elements. Use the count with
            // GetrealmCodeAt, or MyrealmCodes, to reach the rest.
            return GetrealmCodeAt(0);
        }


        internal CS2 realmCode
        {
            get
            {
                return GetrealmCodeAt(0);
            }
        }


        internal void RemoverealmCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }


        internal void RemoverealmCode()
        {
            // Removes every realmCode, not just one: each pass removes the current first match
            // while any remains. With three realmCodes the loop runs three times, and HasrealmCode
            // then returns false.
            while (HasrealmCode())
                RemoverealmCodeAt(0);
        }


        internal void AddrealmCode(CS2 newValue)
        {
            // Element values are appended through AppendDomElement with the namespace and local
            // name, not written as text as in the attribute Add methods. There is no IsNull()
            // guard here.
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

        //========================
        // Element Property "typeId" (POCD_MT000040.InfrastructureRoot.typeId)
        // Property accessor methods.

        internal static int GettypeIdMinCount()
        {
            // typeId is optional (0) and single-valued (1), and is typed by the
            // infrastructure-root typeId class.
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


        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
        {
            // The new element comes from this node's owner document, so it belongs to the same
            // XmlDocument. It still needs AddtypeId, InserttypeIdAt or ReplacetypeIdAt to be
            // placed in the tree.
            return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
        }


        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
        {
            return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
        }


        internal System.Xml.XmlNode GetStartingtypeIdCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }


        internal System.Xml.XmlNode GetAdvancedtypeIdCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
        }


        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw (new System.Xml.XmlException("Out of range"));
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


        internal void RemovetypeId()
        {
            // Removes index 0 only, unlike RemoverealmCode and RemovetemplateId, which loop. With
            // a max count of 1 this normally clears the property, but any extra typeId children
            // stay.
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

        //========================
        // Element Property "templateId" (II)
        // Property accessor methods.

        internal static int GettemplateIdMinCount()
        {
            // templateId is optional and unbounded like realmCode, so its Remove shortcut also
            // clears all occurrences.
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


        internal II NewtemplateId()
        {
            return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
        }


        internal II GettemplateIdAt(int index)
        {
            // Indexed access for the many-valued case, where the index runs from 0 to
            // GettemplateIdCount() - 1. For example, with two templateIds, indexes 0 and 1 are
            // valid.
            return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
        }


        internal System.Xml.XmlNode GetStartingtemplateIdCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }


        internal System.Xml.XmlNode GetAdvancedtemplateIdCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
        }


        internal II GettemplateIdValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw (new System.Xml.XmlException("Out of range"));
            }
            return new II(curNode);
        }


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


        internal void RemovetemplateId()
        {
            // Same drain loop as RemoverealmCode: it keeps removing the first templateId until
            // HastemplateId() returns false.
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

        //========================
        // Element Property "awarenessCode" (CE)
        // Property accessor methods.

        internal static int GetawarenessCodeMinCount()
        {
            // awarenessCode is optional (0) and single-valued (1), and is carried as a CE coded
            // element.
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


        internal CE NewawarenessCode()
        {
            // Creates an unattached awarenessCode element owned by the same document. It is placed
            // only by AddawarenessCode, InsertawarenessCodeAt or ReplaceawarenessCodeAt.
            return new CE((XmlNode)domNode.OwnerDocument.CreateElement("awarenessCode", "urn:hl7-org:v3"));
        }


        internal CE GetawarenessCodeAt(int index)
        {
            return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "awarenessCode", index));
        }


        internal System.Xml.XmlNode GetStartingawarenessCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode");
        }


        internal System.Xml.XmlNode GetAdvancedawarenessCodeCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "awarenessCode", curNode);
        }


        internal CE GetawarenessCodeValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw (new System.Xml.XmlException("Out of range"));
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


        internal void RemoveawarenessCode()
        {
            // Removes only the first awarenessCode, in line with its max count of 1.
            RemoveawarenessCodeAt(0);
        }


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

        //========================
        // Element Property "relatedSubject" (POCD_MT000040.RelatedSubject)
        // Property accessor methods.

        internal static int GetrelatedSubjectMinCount()
        {
            // relatedSubject is the one property with a minimum of 1. With min and max both 1, a
            // schema-valid subject has exactly one. The removal methods below do not consult this
            // minimum.
            return 1;
        }


        internal static int relatedSubjectMinCount
        {
            get
            {
                return 1;
            }
        }


        internal static int GetrelatedSubjectMaxCount()
        {
            return 1;
        }


        internal static int relatedSubjectMaxCount
        {
            get
            {
                return 1;
            }
        }


        internal int GetrelatedSubjectCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "relatedSubject");
        }


        internal int relatedSubjectCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "relatedSubject");
            }
        }


        internal bool HasrelatedSubject()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "relatedSubject");
        }


        internal POCD_MT000040_RelatedSubject NewrelatedSubject()
        {
            return new POCD_MT000040_RelatedSubject((XmlNode)domNode.OwnerDocument.CreateElement("relatedSubject", "urn:hl7-org:v3"));
        }


        internal POCD_MT000040_RelatedSubject GetrelatedSubjectAt(int index)
        {
            // Wraps the child element in POCD_MT000040_RelatedSubject, which is the entry point
            // for navigating into the related subject's own content.
            return new POCD_MT000040_RelatedSubject(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "relatedSubject", index));
        }


        internal System.Xml.XmlNode GetStartingrelatedSubjectCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "relatedSubject");
        }


        internal System.Xml.XmlNode GetAdvancedrelatedSubjectCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "relatedSubject", curNode);
        }


        internal POCD_MT000040_RelatedSubject GetrelatedSubjectValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null) 
            {
                throw (new System.Xml.XmlException("Out of range"));
            }
            return new POCD_MT000040_RelatedSubject(curNode);
        }


        internal POCD_MT000040_RelatedSubject GetrelatedSubject()
        {
            return GetrelatedSubjectAt(0);
        }


        internal POCD_MT000040_RelatedSubject relatedSubject
        {
            get
            {
                return GetrelatedSubjectAt(0);
            }
        }


        internal void RemoverelatedSubjectAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "relatedSubject", index);
        }


        internal void RemoverelatedSubject()
        {
            // Removing the only relatedSubject leaves the element below its minimum count of 1.
            RemoverelatedSubjectAt(0);
        }


        internal void AddrelatedSubject(POCD_MT000040_RelatedSubject newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "relatedSubject", newValue);
        }


        internal void InsertrelatedSubjectAt(POCD_MT000040_RelatedSubject newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "relatedSubject", index, newValue);
        }


        internal void ReplacerelatedSubjectAt(POCD_MT000040_RelatedSubject newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "relatedSubject", index, newValue);
        }

        private void SetCollectionParents()
        {
            // Assigns this instance as the parent of all eight collections. It touches no DOM
            // state, and running it again only reassigns the same references.
            MynullFlavors.Parent = this;
            MytypeCodes.Parent = this;
            MycontextControlCodes.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            MyawarenessCodes.Parent = this;
            MyrelatedSubjects.Parent = this;
        }


        /// <summary>
        /// Enumerable front for the nullFlavor attribute. It stores only the parent set via Parent
        /// and hands out a fresh enumerator on each GetEnumerator call, so nested or repeated loops
        /// keep separate positions.
        /// </summary>
        internal class nullFlavorCollection : IEnumerable
        {
            // Parent node.
            private POCD_MT000040_Subject parent;

            // Parent node setting.
            internal POCD_MT000040_Subject Parent
            {
                // The property is write-only. SetCollectionParents sets it during construction.
                set { this.parent = value; }
            }

            /// <summary>
            /// The typed GetEnumerator returns nullFlavorEnumerator, so Current is a NullFlavor
            /// instead of an object.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                // Non-generic interface form that forwards to the typed method. The cast is an
                // upcast to IEnumerator.
                return (IEnumerator)GetEnumerator();
            }
        }


        /// <summary>
        /// Index-based enumerator over the parent's live attributes. It stores only a position and
        /// asks the parent for the count and the item each time.
        /// </summary>
        internal class nullFlavorEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Subject parent;

            internal nullFlavorEnumerator(POCD_MT000040_Subject par)
            {
                parent = par;
                // A position of -1 places the cursor before the first item, so the first MoveNext
                // lands on index 0.
                nIndex = -1;
            }
            public void Reset()
            {
                // Reset returns to the before-first position. Since no snapshot is held, a pass
                // after a reset sees the DOM as it is at that time.
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Compares against the live count on every step. For example, with one nullFlavor
                // the first call moves to 0 and returns true (0 < 1), and the second moves to 1
                // and returns false.
                return (nIndex < parent.nullFlavorCount);
            }
            internal NullFlavor Current
            {
                // Builds a new NullFlavor from the attribute at the current position on each read,
                // so reading Current twice yields two objects.
                get { return (parent.GetnullFlavorAt(nIndex)); }
            }

            object IEnumerator.Current
            {
                // Returns the typed Current to callers that use the non-generic IEnumerator
                // interface.
                get { return Current; }
            }
        }


        /// <summary>
        /// Same shape as nullFlavorCollection, yielding ParticipationTargetSubject values from the
        /// typeCode attribute.
        /// </summary>
        internal class typeCodeCollection : IEnumerable
        {
            // Parent node.
            private POCD_MT000040_Subject parent;

            // Parent node setting.
            internal POCD_MT000040_Subject Parent
            {
                set { this.parent = value; }
            }

            internal typeCodeEnumerator GetEnumerator()
            {
                return new typeCodeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }
        }


        /// <summary>
        /// Holds no snapshot, so adding or removing typeCode during a loop changes what the next
        /// MoveNext sees.
        /// </summary>
        internal class typeCodeEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Subject parent;

            internal typeCodeEnumerator(POCD_MT000040_Subject par)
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
                // Stops when the position reaches typeCodeCount. With no typeCode attribute, the
                // first call moves to 0 and returns false at once.
                return (nIndex < parent.typeCodeCount);
            }
            internal ParticipationTargetSubject Current
            {
                get { return (parent.GettypeCodeAt(nIndex)); }
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }


        /// <summary>
        /// Collection over the contextControlCode attribute, yielding SchemaString values built
        /// from its text.
        /// </summary>
        internal class contextControlCodeCollection : IEnumerable
        {
            // Parent node.
            private POCD_MT000040_Subject parent;

            // Parent node setting.
            internal POCD_MT000040_Subject Parent
            {
                set { this.parent = value; }
            }

            internal contextControlCodeEnumerator GetEnumerator()
            {
                return new contextControlCodeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }
        }


        internal class contextControlCodeEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Subject parent;

            internal contextControlCodeEnumerator(POCD_MT000040_Subject par)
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
                // Each step re-reads contextControlCodeCount, so the loop bound follows the DOM
                // and not a value taken at the start.
                return (nIndex < parent.contextControlCodeCount);
            }
            internal SchemaString Current
            {
                get { return (parent.GetcontextControlCodeAt(nIndex)); }
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }


        /// <summary>
        /// Collection over the possibly many realmCode elements. A loop over MyrealmCodes visits
        /// them in index order.
        /// </summary>
        internal class realmCodeCollection : IEnumerable
        {
            // Parent node.
            private POCD_MT000040_Subject parent;

            // Parent node setting.
            internal POCD_MT000040_Subject Parent
            {
                set { this.parent = value; }
            }

            internal realmCodeEnumerator GetEnumerator()
            {
                return new realmCodeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }
        }


        internal class realmCodeEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Subject parent;

            internal realmCodeEnumerator(POCD_MT000040_Subject par)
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
                // For example, with three realmCodes, positions 0, 1 and 2 return true and
                // position 3 returns false, so Current is read at indexes 0 to 2.
                return (nIndex < parent.realmCodeCount);
            }
            internal CS2 Current
            {
                // Wraps the element at the current position in a new CS2 through GetrealmCodeAt.
                get { return (parent.GetrealmCodeAt(nIndex)); }
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }


        /// <summary>
        /// Collection over typeId elements, yielding POCD_MT000040_InfrastructureRoot_typeId
        /// wrappers.
        /// </summary>
        internal class typeIdCollection : IEnumerable
        {
            // Parent node.
            private POCD_MT000040_Subject parent;

            // Parent node setting.
            internal POCD_MT000040_Subject Parent
            {
                set { this.parent = value; }
            }

            internal typeIdEnumerator GetEnumerator()
            {
                return new typeIdEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }
        }


        internal class typeIdEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Subject parent;

            internal typeIdEnumerator(POCD_MT000040_Subject par)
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
                return (nIndex < parent.typeIdCount);
            }
            internal POCD_MT000040_InfrastructureRoot_typeId Current
            {
                get { return (parent.GettypeIdAt(nIndex)); }
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }


        /// <summary>
        /// Collection over templateId elements, yielding II wrappers.
        /// </summary>
        internal class templateIdCollection : IEnumerable
        {
            // Parent node.
            private POCD_MT000040_Subject parent;

            // Parent node setting.
            internal POCD_MT000040_Subject Parent
            {
                set { this.parent = value; }
            }

            internal templateIdEnumerator GetEnumerator()
            {
                return new templateIdEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }
        }


        internal class templateIdEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Subject parent;

            internal templateIdEnumerator(POCD_MT000040_Subject par)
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
                // Positions are plain integers over the live DOM. Removing an earlier templateId
                // mid-loop shifts the later ones down, so the loop can step over one.
                return (nIndex < parent.templateIdCount);
            }
            internal II Current
            {
                get { return (parent.GettemplateIdAt(nIndex)); }
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }


        /// <summary>
        /// Collection over awarenessCode elements, yielding CE wrappers.
        /// </summary>
        internal class awarenessCodeCollection : IEnumerable
        {
            // Parent node.
            private POCD_MT000040_Subject parent;

            // Parent node setting.
            internal POCD_MT000040_Subject Parent
            {
                set { this.parent = value; }
            }

            internal awarenessCodeEnumerator GetEnumerator()
            {
                return new awarenessCodeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }
        }


        internal class awarenessCodeEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Subject parent;

            internal awarenessCodeEnumerator(POCD_MT000040_Subject par)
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
                // Each step re-reads awarenessCodeCount, so any number of awarenessCode children
                // present is walked, not just the schema maximum of one.
                return (nIndex < parent.awarenessCodeCount);
            }
            internal CE Current
            {
                get { return (parent.GetawarenessCodeAt(nIndex)); }
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }


        /// <summary>
        /// Collection over relatedSubject elements. With the single required occurrence present, a
        /// loop yields one POCD_MT000040_RelatedSubject.
        /// </summary>
        internal class relatedSubjectCollection : IEnumerable
        {
            // Parent node.
            private POCD_MT000040_Subject parent;

            // Parent node setting.
            internal POCD_MT000040_Subject Parent
            {
                set { this.parent = value; }
            }

            internal relatedSubjectEnumerator GetEnumerator()
            {
                return new relatedSubjectEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }
        }


        internal class relatedSubjectEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Subject parent;

            internal relatedSubjectEnumerator(POCD_MT000040_Subject par)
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
                // With exactly one relatedSubject, the first call returns true at position 0 and
                // the second returns false at position 1.
                return (nIndex < parent.relatedSubjectCount);
            }
            internal POCD_MT000040_RelatedSubject Current
            {
                // Wraps the element at the current position in a new POCD_MT000040_RelatedSubject
                // through GetrelatedSubjectAt.
                get { return (parent.GetrelatedSubjectAt(nIndex)); }
            }

            object IEnumerator.Current
            {
                get { return Current; }
            }
        }
    }
}
