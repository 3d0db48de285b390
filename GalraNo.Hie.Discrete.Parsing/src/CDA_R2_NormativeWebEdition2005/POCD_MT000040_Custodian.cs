using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    class POCD_MT000040_Custodian : Node
    {
    // nullFlavor collection property member,
    // but no property event members or properties for individual members
    // required when this collection will contain data
    internal nullFlavorCollection MynullFlavors = new nullFlavorCollection();
    // typeCode collection property member,
    // but no property event members or properties for individual members
    // required when this collection will contain data
    internal typeCodeCollection MytypeCodes = new typeCodeCollection();
    // realmCode collection property member,
    // but no property event members or properties for individual members
    // required when this collection will contain data
    internal realmCodeCollection MyrealmCodes = new realmCodeCollection();
    // typeId collection property member,
    // but no property event members or properties for individual members
    // required when this collection will contain data
    internal typeIdCollection MytypeIds = new typeIdCollection();
    // templateId collection property member,
    // but no property event members or properties for individual members
    // required when this collection will contain data
    internal templateIdCollection MytemplateIds = new templateIdCollection();
    // assignedCustodian collection property member,
    // but no property event members or properties for individual members
    // required when this collection will contain data
    internal assignedCustodianCollection MyassignedCustodians = new assignedCustodianCollection();

    internal POCD_MT000040_Custodian(XmlDocument doc)
        :base(doc)
    {
        // Each constructor must link the collection fields back to this instance. Otherwise
        // enumerating any of them fails.
        SetCollectionParents();
    }

    internal POCD_MT000040_Custodian(XmlNode node)
        :base(node)
    {
        SetCollectionParents();
    }

    internal POCD_MT000040_Custodian(Node node)
        :base(node)
    {
        SetCollectionParents();
    }

    /// <summary>
    /// Builds a new element with the given namespace, prefix and name inside the document. The
    /// collections are then linked to it like in the other constructors.
    /// </summary>
    internal POCD_MT000040_Custodian(Document doc, string namespaceURI, string prefix, string name)
        :base(doc, namespaceURI, prefix, name)
    {
        SetCollectionParents();
    }


    /// <summary>
    /// Walks every attribute and child this class knows and hands each to InternalAdjustPrefix.
    /// Attributes pass false and elements pass true, so the two kinds are handled differently
    /// there. Each element is then wrapped in its own type and its AdjustPrefix is called, so the
    /// whole custodian subtree is fixed in one pass.
    /// </summary>
    internal override void AdjustPrefix()
    {
        // Attributes are looked up with an empty namespace URI, because unprefixed attributes are
        // in no namespace. Matching them under the HL7 namespace would find nothing.
        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor") ;
            curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode))
        {
            InternalAdjustPrefix(curNode, false);
        }

        for (XmlNode curNode = GetDomFirstChild(NodeType.Attribute, "", "typeCode") ;
            curNode != null; curNode = GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode))
        {
            InternalAdjustPrefix(curNode, false);
        }

        // Child elements are matched only in the urn:hl7-org:v3 namespace. A realmCode element in
        // any other namespace is neither counted nor adjusted.
        for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode") ;
            curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode))
        {
            InternalAdjustPrefix(curNode, true);
            // The wrapper is built over the live node and adds nothing to the document. It only
            // gives access to CS2's own AdjustPrefix so nested children get fixed too.
            CS2 tmpCS2 = new CS2(curNode);
            tmpCS2.AdjustPrefix();
        }

        for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId") ;
            curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode))
        {
            InternalAdjustPrefix(curNode, true);
            POCD_MT000040_InfrastructureRoot_typeId tmpPOCD_MT000040_InfrastructureRoot_typeId = new POCD_MT000040_InfrastructureRoot_typeId(curNode);
            tmpPOCD_MT000040_InfrastructureRoot_typeId.AdjustPrefix();
        }

        for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId") ;
            curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode))
        {
            InternalAdjustPrefix(curNode, true);
            II tmpII = new II(curNode);
            tmpII.AdjustPrefix();
        }

        for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian") ;
            curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian", curNode))
        {
            InternalAdjustPrefix(curNode, true);
            // This recursion reaches the assignedCustodian subtree, which holds the organization
            // data. Leaving it out would fix only the outer element's prefix.
            POCD_MT000040_AssignedCustodian tmpPOCD_MT000040_AssignedCustodian = new POCD_MT000040_AssignedCustodian(curNode);
            tmpPOCD_MT000040_AssignedCustodian.AdjustPrefix();
        }

    }

    ////////////////////////////////////////////////////
    // nullFlavor 0..1 (optional)
    // nullFlavor is an attribute, so we have two methods for iterating over nullFlavor
    // 1)a more C/C++ begin/cursor/advance(?)/value based method
    // 2)a more Java Enumeration interface below, and those methods/members require a wrapping containing class
    ////////////////////////////////////////////////////

    // is the node in the model class *required* to be a member of the parent node, according to the schema
    internal static int GetnullFlavorMinCount()
    {
        return 0;
    }
    /// <summary>
    /// Matches GetnullFlavorMinCount. Zero means the attribute may be absent.
    /// </summary>
    internal static int nullFlavorMinCount
    {
        get
        {
            return 0;
        }
    }

    // For indexed elements with maxOccurs greater than one,
    // the maximum number of element occurrences allowed according to the schema.
    // For maxOccurs==1 the return value is always one.  For unbounded
    // int.MaxValue is returned.
    internal static int GetnullFlavorMaxCount()
    {
        return 1;
    }
    /// <summary>
    /// Matches GetnullFlavorMaxCount. At most one nullFlavor attribute is allowed.
    /// </summary>
    internal static int nullFlavorMaxCount
    {
        get
        {
            return 1;
        }
    }

    // For indexed elements the number of valid element
    // occurrences in the instance.
    internal int GetnullFlavorCount()
    {
        // Counts only the no-namespace nullFlavor attribute, so the result is 0 or 1.
        return DomChildCount(NodeType.Attribute, "", "nullFlavor");
    }
    internal int nullFlavorCount
    {
        get
        {
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }
    }


    // Use this property for testing if an optional element is present in the instance
    internal bool HasnullFlavor()
    {
        // Tests for the attribute itself. An attribute present with empty text still counts as
        // present.
        return HasDomChild(NodeType.Attribute, "", "nullFlavor");
    }

    internal NullFlavor NewnullFlavor()
    {
        // Returns an empty value that is not bound to any node. Nothing reaches the document until
        // it is passed to Add, Insert or Replace.
        return new NullFlavor();
    }

    // Use this property for retrieving values of this indexed element
    internal NullFlavor GetnullFlavorAt(int index)
    {
        // Index 0 is the only valid position for a 0..1 attribute. The value is copied out, so
        // changing the returned NullFlavor does not change the attribute.
        return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
    }

    internal XmlNode GetStartingnullFlavorCursor()
    {
        return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
    }

    internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
    {
        return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
    }

    // Use this method for retrieving a value of "this" attribute given a cursor
    internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
    {
        // A null cursor means iteration has run past the last node. Reading from it throws instead
        // of returning an empty value.
        if (curNode == null)
            throw new XmlException("Out of range");

        // Wraps the attribute's current text at the time of the call.
        return new NullFlavor(curNode.Value);
    }

    internal NullFlavor GetnullFlavor() // convenience method
    {
        // Same as GetnullFlavorAt(0). What happens when the attribute is absent depends on
        // GetDomChildAt, so call HasnullFlavor first when it may be missing.
        return GetnullFlavorAt(0);
    }
    internal NullFlavor nullFlavor
    {
        get
        {
            // The property form of GetnullFlavor, with the same absent-attribute caveat.
            return GetnullFlavorAt(0);
        }
    }

    // Removes the element at the specified index.
    // Does nothing and does not throw exception if index is out of range
    internal void RemovenullFlavorAt(int index)
    {
        // An index past the end is ignored, so calling this on a custodian with no nullFlavor is
        // harmless.
        RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
    }

    internal void RemovenullFlavor() // convenience method
    {
        // One call is enough because nullFlavor allows at most one occurrence.
        RemovenullFlavorAt(0);
    }

    // Use this method for adding to the collection of "this" elements
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // Don't intend to support inserting elements in schema defined sequence
    internal void AddnullFlavor(NullFlavor newValue)
    {
        // An empty NullFlavor is dropped rather than written as an empty attribute. Calling Add
        // with such a value leaves the document unchanged and gives no error.
        if (!newValue.IsNull())  // Do not add properties with no value
            AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
    }

    // Inserts the specified element into the collection of "this"  elements
    // so that it becomes the element at the specified index.
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // throws an XmlException if index is invalid
    // Don't intend to support inserting elements in schema defined sequence
    internal void InsertnullFlavorAt(NullFlavor newValue, int index)
    {
        // As with AddnullFlavor, an empty value is silently ignored, so the index is not checked
        // in that case.
        if (!newValue.IsNull())  // Do not add properties with no value
            InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
    }

    // Replaces the element at the specified index with the new element.
    // throws an XmlException if index is invalid
    internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
    {
        // Writes newValue.ToString() into the existing attribute slot at this index.
        ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
    }


    ////////////////////////////////////////////////////
    // typeCode 0..1 (optional)
    // typeCode is an attribute, so we have two methods for iterating over typeCode
    // 1)a more C/C++ begin/cursor/advance(?)/value based method
    // 2)a more Java Enumeration interface below, and those methods/members require a wrapping containing class
    ////////////////////////////////////////////////////

    // is the node in the model class *required* to be a member of the parent node, according to the schema
    internal static int GettypeCodeMinCount()
    {
        return 0;
    }
    internal static int typeCodeMinCount
    {
        get
        {
            return 0;
        }
    }

    // For indexed elements with maxOccurs greater than one,
    // the maximum number of element occurrences allowed according to the schema.
    // For maxOccurs==1 the return value is always one.  For unbounded
    // int.MaxValue is returned.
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

    // For indexed elements the number of valid element
    // occurrences in the instance.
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


    // Use this property for testing if an optional element is present in the instance
    internal bool HastypeCode()
    {
        return HasDomChild(NodeType.Attribute, "", "typeCode");
    }

    internal SchemaString NewtypeCode()
    {
        // A detached empty string value. AddtypeCode ignores it until it holds a value.
        return new SchemaString();
    }

    // Use this property for retrieving values of this indexed element
    internal SchemaString GettypeCodeAt(int index)
    {
        // The attribute text is copied into a new SchemaString. Later edits to the attribute are
        // not reflected in an object fetched earlier.
        return new SchemaString(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
    }

    internal XmlNode GetStartingtypeCodeCursor()
    {
        return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
    }

    internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
    {
        return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
    }

    // Use this method for retrieving a value of "this" attribute given a cursor
    internal SchemaString GettypeCodeValueAtCursor(XmlNode curNode)
    {
        if (curNode == null)
            throw new XmlException("Out of range");

        return new SchemaString(curNode.Value);
    }

    internal SchemaString GettypeCode() // convenience method
    {
        return GettypeCodeAt(0);
    }
    internal SchemaString typeCode
    {
        get
        {
            return GettypeCodeAt(0);
        }
    }

    // Removes the element at the specified index.
    // Does nothing and does not throw exception if index is out of range
    internal void RemovetypeCodeAt(int index)
    {
        RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
    }

    internal void RemovetypeCode() // convenience method
    {
        // typeCode is 0..1, so removing index 0 clears it.
        RemovetypeCodeAt(0);
    }

    // Use this method for adding to the collection of "this" elements
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // Don't intend to support inserting elements in schema defined sequence
    internal void AddtypeCode(SchemaString newValue)
    {
        // An empty SchemaString is not written. The typeCode attribute stays absent rather than
        // being set to an empty string.
        if (!newValue.IsNull())  // Do not add properties with no value
            AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
    }

    // Inserts the specified element into the collection of "this"  elements
    // so that it becomes the element at the specified index.
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // throws an XmlException if index is invalid
    // Don't intend to support inserting elements in schema defined sequence
    internal void InserttypeCodeAt(SchemaString newValue, int index)
    {
        // Skips empty values before the index is used, so an invalid index only throws when the
        // value is non-empty.
        if (!newValue.IsNull())  // Do not add properties with no value
            InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
    }

    // Replaces the element at the specified index with the new element.
    // throws an XmlException if index is invalid
    internal void ReplacetypeCodeAt(SchemaString newValue, int index)
    {
        ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
    }


    ////////////////////////////////////////////////////
    // realmCode 0..* (optional)
    // realmCode is an element class, so we have two methods for iterating
    // 1)a more C/C++ begin/cursor/advance(?)/value based method
    // 2)a more Java Enumeration interface below, and those methods/members require a wrapping containing class, namely realmCodeCollection
    ////////////////////////////////////////////////////

    // is the node in the model class *required* to be a member of the parent node, according to the schema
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

    // For indexed elements with maxOccurs greater than one,
    // the maximum number of element occurrences allowed according to the schema.
    // For maxOccurs==1 the return value is always one.  For unbounded
    // int.MaxValue is returned.
    internal static int GetrealmCodeMaxCount()
    {
        // int.MaxValue stands for an unbounded maxOccurs in the schema.
        return int.MaxValue;
    }
    internal static int realmCodeMaxCount
    {
        get
        {
            return int.MaxValue;
        }
    }

    // For indexed elements the number of valid element
    // occurrences in the instance.
    internal int GetrealmCodeCount()
    {
        // Counts realmCode children in the HL7 namespace. It is read fresh from the DOM on every
        // call.
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
    }
    internal int realmCodeCount
    {
        get
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }
    }


    // Use this property for testing if an optional element is present in the instance
    internal bool HasrealmCode()
    {
        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
    }

    internal CS2 NewrealmCode()
    {
        // Creates the element in the owning document with the HL7 namespace but does not attach
        // it. It becomes part of this custodian only after AddrealmCode, InsertrealmCodeAt or
        // ReplacerealmCodeAt.
        return new CS2((XmlNode)domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
    }

    // Use this property for retrieving values of this indexed element
    internal CS2 GetrealmCodeAt(int index)
    {
        // The returned CS2 wraps the live node, so changes made through it go straight into the
        // document.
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

    // Use this method for retrieving a value of "this" element given a cursor
    internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
    {
        if (curNode == null)
            throw new XmlException("Out of range");

        // Wraps the node itself, not a copy, so edits through the result change this custodian's
        // child.
        return new CS2(curNode);
    }

    internal CS2 GetrealmCode() // convenience method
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

    // Removes the element at the specified index.
    // Does nothing and does not throw exception if index is out of range
    internal void RemoverealmCodeAt(int index)
    {
        // Indices count only realmCode elements in the HL7 namespace, not all children.
        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
    }

    internal void RemoverealmCode() // convenience method
    {
        // realmCode is unbounded, so the convenience remover loops until none are left. The
        // single-valued members remove only index 0. Each pass removes index 0 because the
        // remaining nodes shift down after every removal.
        while (HasrealmCode())
        {
            RemoverealmCodeAt(0);
        }
    }

    // Use this method for adding to the collection of "this" elements
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // Don't intend to support inserting elements in schema defined sequence
    internal void AddrealmCode(CS2 newValue)
    {
        // Appends after any existing realmCode children. Schema order among the different child
        // kinds is not enforced, so the position depends on what the DOM already holds.
        AppendDomElement("urn:hl7-org:v3", "realmCode", (Node)newValue);
    }

    // Inserts the specified element into the collection of "this" elements
    // so that it becomes the element at the specified index.
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // throws an XmlException if index is invalid
    // Don't intend to support inserting elements in schema defined sequence
    internal void InsertrealmCodeAt(CS2 newValue, int index)
    {
        InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, (Node)newValue);
    }

    // Replaces the element at the specified index with the new element.
    // throws an XmlException if index is invalid
    internal void ReplacerealmCodeAt(CS2 newValue, int index)
    {
        // The index counts realmCode children only. The new node takes the old one's place in the
        // DOM.
        ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, (Node)newValue);
    }

    ////////////////////////////////////////////////////
    // typeId 0..1 (optional)
    // typeId is an element class, so we have two methods for iterating
    // 1)a more C/C++ begin/cursor/advance(?)/value based method
    // 2)a more Java Enumeration interface below, and those methods/members require a wrapping containing class, namely typeIdCollection
    ////////////////////////////////////////////////////

    // is the node in the model class *required* to be a member of the parent node, according to the schema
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

    // For indexed elements with maxOccurs greater than one,
    // the maximum number of element occurrences allowed according to the schema.
    // For maxOccurs==1 the return value is always one.  For unbounded
    // int.MaxValue is returned.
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

    // For indexed elements the number of valid element
    // occurrences in the instance.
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


    // Use this property for testing if an optional element is present in the instance
    internal bool HastypeId()
    {
        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
    }

    internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
    {
        // The new typeId belongs to this document but has no parent until it is added. typeId
        // allows at most one, so the caller should check HastypeId first.
        return new POCD_MT000040_InfrastructureRoot_typeId((XmlNode)domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
    }

    // Use this property for retrieving values of this indexed element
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

    // Use this method for retrieving a value of "this" element given a cursor
    internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
    {
        if (curNode == null)
            throw new XmlException("Out of range");

        return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
    }

    internal POCD_MT000040_InfrastructureRoot_typeId GettypeId() // convenience method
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

    // Removes the element at the specified index.
    // Does nothing and does not throw exception if index is out of range
    internal void RemovetypeIdAt(int index)
    {
        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
    }

    internal void RemovetypeId() // convenience method
    {
        // typeId is 0..1, so removing index 0 clears it.
        RemovetypeIdAt(0);
    }

    // Use this method for adding to the collection of "this" elements
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // Don't intend to support inserting elements in schema defined sequence
    internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
    {
        // No check against typeIdMaxCount is made here. Adding when one already exists produces
        // two typeId elements.
        AppendDomElement("urn:hl7-org:v3", "typeId", (Node)newValue);
    }

    // Inserts the specified element into the collection of "this" elements
    // so that it becomes the element at the specified index.
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // throws an XmlException if index is invalid
    // Don't intend to support inserting elements in schema defined sequence
    internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
    {
        InsertDomElementAt("urn:hl7-org:v3", "typeId", index, (Node)newValue);
    }

    // Replaces the element at the specified index with the new element.
    // throws an XmlException if index is invalid
    internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
    {
        ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, (Node)newValue);
    }

    ////////////////////////////////////////////////////
    // templateId 0..* (optional)
    // templateId is an element class, so we have two methods for iterating
    // 1)a more C/C++ begin/cursor/advance(?)/value based method
    // 2)a more Java Enumeration interface below, and those methods/members require a wrapping containing class, namely templateIdCollection
    ////////////////////////////////////////////////////

    // is the node in the model class *required* to be a member of the parent node, according to the schema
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

    // For indexed elements with maxOccurs greater than one,
    // the maximum number of element occurrences allowed according to the schema.
    // For maxOccurs==1 the return value is always one.  For unbounded
    // int.MaxValue is returned.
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

    // For indexed elements the number of valid element
    // occurrences in the instance.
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


    // Use this property for testing if an optional element is present in the instance
    internal bool HastemplateId()
    {
        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
    }

    internal II NewtemplateId()
    {
        // Detached templateId element owned by this document. Using the same owner document lets
        // it be appended without an import step.
        return new II((XmlNode)domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
    }

    // Use this property for retrieving values of this indexed element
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

    // Use this method for retrieving a value of "this" element given a cursor
    internal II GettemplateIdValueAtCursor(XmlNode curNode)
    {
        if (curNode == null)
            throw new XmlException("Out of range");

        return new II(curNode);
    }

    internal II GettemplateId() // convenience method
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

    // Removes the element at the specified index.
    // Does nothing and does not throw exception if index is out of range
    internal void RemovetemplateIdAt(int index)
    {
        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
    }

    internal void RemovetemplateId() // convenience method
    {
        // Removes every templateId, not just the first, for the same reason as RemoverealmCode.
        // The loop ends because each pass removes one node, and HastemplateId becomes false when
        // none remain.
        while (HastemplateId())
        {
            RemovetemplateIdAt(0);
        }
    }

    // Use this method for adding to the collection of "this" elements
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // Don't intend to support inserting elements in schema defined sequence
    internal void AddtemplateId(II newValue)
    {
        AppendDomElement("urn:hl7-org:v3", "templateId", (Node)newValue);
    }

    // Inserts the specified element into the collection of "this" elements
    // so that it becomes the element at the specified index.
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // throws an XmlException if index is invalid
    // Don't intend to support inserting elements in schema defined sequence
    internal void InserttemplateIdAt(II newValue, int index)
    {
        InsertDomElementAt("urn:hl7-org:v3", "templateId", index, (Node)newValue);
    }

    // Replaces the element at the specified index with the new element.
    // throws an XmlException if index is invalid
    internal void ReplacetemplateIdAt(II newValue, int index)
    {
        ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, (Node)newValue);
    }

    ////////////////////////////////////////////////////
    // assignedCustodian 1..1 (required)
    // assignedCustodian is an element class, so we have two methods for iterating
    // 1)a more C/C++ begin/cursor/advance(?)/value based method
    // 2)a more Java Enumeration interface below, and those methods/members require a wrapping containing class, namely assignedCustodianCollection
    ////////////////////////////////////////////////////

    // is the node in the model class *required* to be a member of the parent node, according to the schema
    internal static int GetassignedCustodianMinCount()
    {
        // The only required member of the custodian. A valid custodian holds exactly one
        // assignedCustodian.
        return 1;
    }
    internal static int assignedCustodianMinCount
    {
        get
        {
            return 1;
        }
    }

    // For indexed elements with maxOccurs greater than one,
    // the maximum number of element occurrences allowed according to the schema.
    // For maxOccurs==1 the return value is always one.  For unbounded
    // int.MaxValue is returned.
    internal static int GetassignedCustodianMaxCount()
    {
        return 1;
    }
    internal static int assignedCustodianMaxCount
    {
        get
        {
            return 1;
        }
    }

    // For indexed elements the number of valid element
    // occurrences in the instance.
    internal int GetassignedCustodianCount()
    {
        return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian");
    }
    internal int assignedCustodianCount
    {
        get
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian");
        }
    }


    // Use this property for testing if an optional element is present in the instance
    internal bool HasassignedCustodian()
    {
        return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian");
    }

    internal POCD_MT000040_AssignedCustodian NewassignedCustodian()
    {
        // Creates a detached assignedCustodian. The schema requires exactly one, so replace the
        // existing one rather than add a second.
        return new POCD_MT000040_AssignedCustodian((XmlNode)domNode.OwnerDocument.CreateElement("assignedCustodian", "urn:hl7-org:v3"));
    }

    // Use this property for retrieving values of this indexed element
    internal POCD_MT000040_AssignedCustodian GetassignedCustodianAt(int index)
    {
        return new POCD_MT000040_AssignedCustodian(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian", index));
    }

    internal XmlNode GetStartingassignedCustodianCursor()
    {
        return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian");
    }

    internal XmlNode GetAdvancedassignedCustodianCursor(XmlNode curNode)
    {
        return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian", curNode);
    }

    // Use this method for retrieving a value of "this" element given a cursor
    internal POCD_MT000040_AssignedCustodian GetassignedCustodianValueAtCursor(XmlNode curNode)
    {
        // The cursor loop stops once the advanced cursor is null. Passing that null here throws
        // "Out of range".
        if (curNode == null)
            throw new XmlException("Out of range");

        return new POCD_MT000040_AssignedCustodian(curNode);
    }

    internal POCD_MT000040_AssignedCustodian GetassignedCustodian() // convenience method
    {
        return GetassignedCustodianAt(0);
    }
    internal POCD_MT000040_AssignedCustodian assignedCustodian
    {
        get
        {
            return GetassignedCustodianAt(0);
        }
    }

    // Removes the element at the specified index.
    // Does nothing and does not throw exception if index is out of range
    internal void RemoveassignedCustodianAt(int index)
    {
        RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedCustodian", index);
    }

    internal void RemoveassignedCustodian() // convenience method
    {
        // Removes only the first assignedCustodian. This leaves the custodian below its schema
        // minimum of one until a new one is added.
        RemoveassignedCustodianAt(0);
    }

    // Use this method for adding to the collection of "this" elements
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // Don't intend to support inserting elements in schema defined sequence
    internal void AddassignedCustodian(POCD_MT000040_AssignedCustodian newValue)
    {
        // assignedCustodian is 1..1. Appending to a custodian that already has one goes beyond the
        // schema maximum, so use ReplaceassignedCustodianAt(value, 0) instead.
        AppendDomElement("urn:hl7-org:v3", "assignedCustodian", (Node)newValue);
    }

    // Inserts the specified element into the collection of "this" elements
    // so that it becomes the element at the specified index.
    // Remember: the number of elements of this type must not exceed the maximum number allowed
    // throws an XmlException if index is invalid
    // Don't intend to support inserting elements in schema defined sequence
    internal void InsertassignedCustodianAt(POCD_MT000040_AssignedCustodian newValue, int index)
    {
        InsertDomElementAt("urn:hl7-org:v3", "assignedCustodian", index, (Node)newValue);
    }

    // Replaces the element at the specified index with the new element.
    // throws an XmlException if index is invalid
    internal void ReplaceassignedCustodianAt(POCD_MT000040_AssignedCustodian newValue, int index)
    {
        ReplaceDomElementAt("urn:hl7-org:v3", "assignedCustodian", index, (Node)newValue);
    }
    /*
     * Sets all of the collection parent data members
     */
    private void SetCollectionParents()
    {
        // Every collection field shares this instance as parent, so all enumerations read the same
        // DOM node.
        MynullFlavors.Parent = this;
        MytypeCodes.Parent = this;
        MyrealmCodes.Parent = this;
        MytypeIds.Parent = this;
        MytemplateIds.Parent = this;
        MyassignedCustodians.Parent = this;
    }

    ////////////////////////////////////////////////////
    // WRAPPING CLASSES FOR INDEXED COLLECTIONS FOLLOW
    ////////////////////////////////////////////////////
    // The aggregation class for nullFlavor.
    // The field MynullFlavors holds a reference to this wrapper class
    // this class then provides a Java style Enumeration interface for iterating over nullFlavor\'s.
    // The properties within the enumeration class are not ordered based on schema
    internal class nullFlavorCollection
    : System.Collections.IEnumerable
    {
        private POCD_MT000040_Custodian parent;
        // Setting the parent is necessary in order for this collection to manipulate data in the parent
        internal POCD_MT000040_Custodian Parent
        {
            set
            {
                // Without this assignment the enumerator gets a null parent and fails on its first
                // MoveNext.
                parent = value;
            }
        }

        // Java Enumeration style interface used for enumerating the elements of this indexed collection
        internal nullFlavorEnumerator GetEnumerator()
        {
            // Each call makes a fresh enumerator at -1, so nested or repeated foreach loops do not
            // share a position.
            return new nullFlavorEnumerator(parent);
        }

        #region IEnumerable Members
        /// <summary>
        /// The non-generic interface forwards to the typed GetEnumerator, so foreach works on the
        /// collection field.
        /// </summary>
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
        #endregion
    }

    internal class nullFlavorEnumerator
    : System.Collections.IEnumerator
    {
        private int nIndex;
        private POCD_MT000040_Custodian parent;

        // Only the collection class should instantiate this class
        internal nullFlavorEnumerator(POCD_MT000040_Custodian par)
        {
            parent = par;
            // Starts before the first item, as IEnumerator requires. MoveNext must be called
            // before Current.
            nIndex = -1;
        }

        // Resets the enumerator.
        public void Reset()
        {
            // Returns to -1 so the next MoveNext lands on index 0.
            nIndex = -1;
        }

        // Advances the enumerator.
        public bool MoveNext()
        {
            // Incremented before the bound check, so an empty set gives false on the first call.
            nIndex++;
            // The count is read again from the document on every call. Adding or removing nodes
            // during a loop shifts the indices. For example, with two realmCodes, removing index 0
            // while on index 0 moves the second to index 0, and the next MoveNext goes to index 1
            // and ends.
            return (nIndex < parent.nullFlavorCount);
        }

        // The current property is the one normally in an indexer
        // to allow this property to play nice with the System.Collections.IEnumerator interface
        internal NullFlavor Current
        {
            get
            {
                // Reads the node again by index on each access instead of caching it. Calling
                // Current before MoveNext leaves the index at -1 and passes that to
                // GetnullFlavorAt.
                return (parent.GetnullFlavorAt(nIndex));
            }
        }
        #region IEnumerator Members
        object System.Collections.IEnumerator.Current
        {
            get
            {
                // Boxes through the typed Current, so both access paths build the same value.
                return (Current);
            }
        }
        #endregion
    }
    // The aggregation class for typeCode.
    // The field MytypeCodes holds a reference to this wrapper class
    // this class then provides a Java style Enumeration interface for iterating over typeCode\'s.
    // The properties within the enumeration class are not ordered based on schema
    internal class typeCodeCollection
    : System.Collections.IEnumerable
    {
        private POCD_MT000040_Custodian parent;
        // Setting the parent is necessary in order for this collection to manipulate data in the parent
        internal POCD_MT000040_Custodian Parent
        {
            set
            {
                parent = value;
            }
        }

        // Java Enumeration style interface used for enumerating the elements of this indexed collection
        internal typeCodeEnumerator GetEnumerator()
        {
            return new typeCodeEnumerator(parent);
        }

        #region IEnumerable Members
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
        #endregion
    }

    internal class typeCodeEnumerator
    : System.Collections.IEnumerator
    {
        private int nIndex;
        private POCD_MT000040_Custodian parent;

        // Only the collection class should instantiate this class
        internal typeCodeEnumerator(POCD_MT000040_Custodian par)
        {
            parent = par;
            nIndex = -1;
        }

        // Resets the enumerator.
        public void Reset()
        {
            nIndex = -1;
        }

        // Advances the enumerator.
        public bool MoveNext()
        {
            nIndex++;
            // The live count of typeCode, either 0 or 1, limits the loop.
            return (nIndex < parent.typeCodeCount);
        }

        // The current property is the one normally in an indexer
        // to allow this property to play nice with the System.Collections.IEnumerator interface
        internal SchemaString Current
        {
            get
            {
                return (parent.GettypeCodeAt(nIndex));
            }
        }
        #region IEnumerator Members
        object System.Collections.IEnumerator.Current
        {
            get
            {
                return (Current);
            }
        }
        #endregion
    }
    // The aggregation class for realmCode.
    // The field MyrealmCodes holds a reference to this wrapper class
    // this class then provides a Java style Enumeration interface for iterating over realmCode\'s.
    // The properties within the enumeration class are not ordered based on schema
    internal class realmCodeCollection
    : System.Collections.IEnumerable
    {
        private POCD_MT000040_Custodian parent;
        // Setting the parent is necessary in order for this collection to manipulate data in the parent
        internal POCD_MT000040_Custodian Parent
        {
            set
            {
                parent = value;
            }
        }

        // Java Enumeration style interface used for enumerating the elements of this indexed collection
        internal realmCodeEnumerator GetEnumerator()
        {
            return new realmCodeEnumerator(parent);
        }

        #region IEnumerable Members
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
        #endregion
    }

    internal class realmCodeEnumerator
    : System.Collections.IEnumerator
    {
        private int nIndex;
        private POCD_MT000040_Custodian parent;

        // Only the collection class should instantiate this class
        internal realmCodeEnumerator(POCD_MT000040_Custodian par)
        {
            parent = par;
            nIndex = -1;
        }

        // Resets the enumerator.
        public void Reset()
        {
            nIndex = -1;
        }

        // Advances the enumerator.
        public bool MoveNext()
        {
            nIndex++;
            // The bound is taken live from the parent. An element appended during the loop is
            // therefore visited, and a removed one ends the loop early.
            return (nIndex < parent.realmCodeCount);
        }

        // The current property is the one normally in an indexer
        // to allow this property to play nice with the System.Collections.IEnumerator interface
        internal CS2 Current
        {
            get
            {
                return (parent.GetrealmCodeAt(nIndex));
            }
        }
        #region IEnumerator Members
        object System.Collections.IEnumerator.Current
        {
            get
            {
                return (Current);
            }
        }
        #endregion
    }
    // The aggregation class for typeId.
    // The field MytypeIds holds a reference to this wrapper class
    // this class then provides a Java style Enumeration interface for iterating over typeId\'s.
    // The properties within the enumeration class are not ordered based on schema
    internal class typeIdCollection
    : System.Collections.IEnumerable
    {
        private POCD_MT000040_Custodian parent;
        // Setting the parent is necessary in order for this collection to manipulate data in the parent
        internal POCD_MT000040_Custodian Parent
        {
            set
            {
                parent = value;
            }
        }

        // Java Enumeration style interface used for enumerating the elements of this indexed collection
        internal typeIdEnumerator GetEnumerator()
        {
            return new typeIdEnumerator(parent);
        }

        #region IEnumerable Members
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
        #endregion
    }

    internal class typeIdEnumerator
    : System.Collections.IEnumerator
    {
        private int nIndex;
        private POCD_MT000040_Custodian parent;

        // Only the collection class should instantiate this class
        internal typeIdEnumerator(POCD_MT000040_Custodian par)
        {
            parent = par;
            nIndex = -1;
        }

        // Resets the enumerator.
        public void Reset()
        {
            nIndex = -1;
        }

        // Advances the enumerator.
        public bool MoveNext()
        {
            nIndex++;
            // typeId is 0..1, so this yields at most once for a schema-valid document.
            return (nIndex < parent.typeIdCount);
        }

        // The current property is the one normally in an indexer
        // to allow this property to play nice with the System.Collections.IEnumerator interface
        internal POCD_MT000040_InfrastructureRoot_typeId Current
        {
            get
            {
                return (parent.GettypeIdAt(nIndex));
            }
        }
        #region IEnumerator Members
        object System.Collections.IEnumerator.Current
        {
            get
            {
                return (Current);
            }
        }
        #endregion
    }
    // The aggregation class for templateId.
    // The field MytemplateIds holds a reference to this wrapper class
    // this class then provides a Java style Enumeration interface for iterating over templateId\'s.
    // The properties within the enumeration class are not ordered based on schema
    internal class templateIdCollection
    : System.Collections.IEnumerable
    {
        private POCD_MT000040_Custodian parent;
        // Setting the parent is necessary in order for this collection to manipulate data in the parent
        internal POCD_MT000040_Custodian Parent
        {
            set
            {
                parent = value;
            }
        }

        // Java Enumeration style interface used for enumerating the elements of this indexed collection
        internal templateIdEnumerator GetEnumerator()
        {
            return new templateIdEnumerator(parent);
        }

        #region IEnumerable Members
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
        #endregion
    }

    internal class templateIdEnumerator
    : System.Collections.IEnumerator
    {
        private int nIndex;
        private POCD_MT000040_Custodian parent;

        // Only the collection class should instantiate this class
        internal templateIdEnumerator(POCD_MT000040_Custodian par)
        {
            parent = par;
            nIndex = -1;
        }

        // Resets the enumerator.
        public void Reset()
        {
            nIndex = -1;
        }

        // Advances the enumerator.
        public bool MoveNext()
        {
            nIndex++;
            // Re-evaluated on every step, as in the other enumerators.
            return (nIndex < parent.templateIdCount);
        }

        // The current property is the one normally in an indexer
        // to allow this property to play nice with the System.Collections.IEnumerator interface
        internal II Current
        {
            get
            {
                return (parent.GettemplateIdAt(nIndex));
            }
        }
        #region IEnumerator Members
        object System.Collections.IEnumerator.Current
        {
            get
            {
                return (Current);
            }
        }
        #endregion
    }
    // The aggregation class for assignedCustodian.
    // The field MyassignedCustodians holds a reference to this wrapper class
    // this class then provides a Java style Enumeration interface for iterating over assignedCustodian\'s.
    // The properties within the enumeration class are not ordered based on schema
    internal class assignedCustodianCollection
    : System.Collections.IEnumerable
    {
        private POCD_MT000040_Custodian parent;
        // Setting the parent is necessary in order for this collection to manipulate data in the parent
        internal POCD_MT000040_Custodian Parent
        {
            set
            {
                parent = value;
            }
        }

        // Java Enumeration style interface used for enumerating the elements of this indexed collection
        internal assignedCustodianEnumerator GetEnumerator()
        {
            return new assignedCustodianEnumerator(parent);
        }

        #region IEnumerable Members
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
        #endregion
    }

    internal class assignedCustodianEnumerator
    : System.Collections.IEnumerator
    {
        private int nIndex;
        private POCD_MT000040_Custodian parent;

        // Only the collection class should instantiate this class
        internal assignedCustodianEnumerator(POCD_MT000040_Custodian par)
        {
            parent = par;
            nIndex = -1;
        }

        // Resets the enumerator.
        public void Reset()
        {
            nIndex = -1;
        }

        // Advances the enumerator.
        public bool MoveNext()
        {
            nIndex++;
            // The schema allows exactly one assignedCustodian, so this normally yields once. A
            // document holding extra copies still has all of them enumerated, since the count
            // comes from the DOM.
            return (nIndex < parent.assignedCustodianCount);
        }

        // The current property is the one normally in an indexer
        // to allow this property to play nice with the System.Collections.IEnumerator interface
        internal POCD_MT000040_AssignedCustodian Current
        {
            get
            {
                return (parent.GetassignedCustodianAt(nIndex));
            }
        }
        #region IEnumerator Members
        object System.Collections.IEnumerator.Current
        {
            get
            {
                return (Current);
            }
        }
        #endregion
    }
    // END OF WRAPPING CLASSES FOR INDEXED COLLECTIONS
    }
}
