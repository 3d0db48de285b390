/*
 * Wraps one XML node, reached through the base Node, and gives typed access to two attributes with
 * no namespace, nullFlavor and classCode. It also covers five kinds of child element in the
 * urn:hl7-org:v3 namespace: realmCode, typeId, templateId, id and specimenPlayingEntity. Every
 * accessor reads or edits the DOM on each call, finding children by node type, namespace and local
 * name, so nothing is cached here. Each kind gets the same set of members: static bounds, counts,
 * indexed and cursor-based reads, and edits. Nested collection and enumerator pairs let callers
 * use foreach over each kind against live counts read from the parent.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Collections;
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
    /// <summary>
    /// Apart from the collection fields below, the class holds no values of its own; every member
    /// reaches the data through calls into the base Node.
    /// </summary>
    internal class POCD_MT000040_SpecimenRole : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {        
            /// <summary>
            /// The seven collection fields hold no items, only a back reference set by
            /// SetCollectionParents; they exist so callers can write foreach over them and get
            /// typed values. C# runs these initializers before the base constructor, so each field
            /// already exists when a constructor body calls SetCollectionParents.
            /// </summary>
            internal POCD_MT000040_SpecimenRole.nullFlavorCollection MynullFlavors = new POCD_MT000040_SpecimenRole.nullFlavorCollection();
            internal POCD_MT000040_SpecimenRole.classCodeCollection MyclassCodes = new POCD_MT000040_SpecimenRole.classCodeCollection();
            internal POCD_MT000040_SpecimenRole.realmCodeCollection MyrealmCodes = new POCD_MT000040_SpecimenRole.realmCodeCollection();
            internal POCD_MT000040_SpecimenRole.typeIdCollection MytypeIds = new POCD_MT000040_SpecimenRole.typeIdCollection();
            internal POCD_MT000040_SpecimenRole.templateIdCollection MytemplateIds = new POCD_MT000040_SpecimenRole.templateIdCollection();
            internal POCD_MT000040_SpecimenRole.idCollection Myids = new POCD_MT000040_SpecimenRole.idCollection();
            internal POCD_MT000040_SpecimenRole.specimenPlayingEntityCollection MyspecimenPlayingEntitys = new POCD_MT000040_SpecimenRole.specimenPlayingEntityCollection();

            /// <summary>
            /// Each constructor hands its argument to the matching base constructor and then links
            /// the collection fields to this instance. A new constructor must do the same, or
            /// enumerating a collection would dereference a null parent.
            /// </summary>
            internal POCD_MT000040_SpecimenRole(XmlDocument doc): base(doc)
            {SetCollectionParents();}
            internal POCD_MT000040_SpecimenRole(XmlNode node): base(node)
            {SetCollectionParents();}
            internal POCD_MT000040_SpecimenRole(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node): base(node)
            {SetCollectionParents();}
            /// <summary>
            /// This overload passes a document, namespace URI, prefix and element name straight to
            /// the base constructor, which sets up the wrapped node from them.
            /// </summary>
            internal POCD_MT000040_SpecimenRole(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name): base(doc, namespaceURI, prefix, name)
            {SetCollectionParents();}
            
        /// <summary>
        /// Walks the attributes first and then each element kind in a fixed order, passing each DOM
        /// node to InternalAdjustPrefix with false for attributes and true for elements. For
        /// elements it also wraps the node in its typed class and calls that class's AdjustPrefix,
        /// so the adjustment continues through the child's own attributes and elements.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // The empty namespace string matches attributes with no namespace, which is how
            // nullFlavor and classCode are looked up everywhere in this class. XML forbids two
            // attributes with the same name on one element, so this loop runs at most once.
            for (XmlNode aDomNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
                    aDomNode != null;
                    aDomNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", aDomNode))
            {
                InternalAdjustPrefix(aDomNode, false);
            }

            for (XmlNode aDomNode = GetDomFirstChild(NodeType.Attribute, "", "classCode");
                    aDomNode != null;
                    aDomNode = GetDomNextChild(NodeType.Attribute, "", "classCode", aDomNode))
            {
                InternalAdjustPrefix(aDomNode, false);
            }

            // Element children match only in the HL7 v3 namespace, so a realmCode element in
            // another namespace, or in none, is skipped here and is also invisible to every
            // realmCode accessor.
            for (XmlNode aDomNode = GetDomFirstChild(NodeType.Element, 
"urn:hl7-org:v3", "realmCode");
                    aDomNode != null;
                    aDomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", aDomNode))
            {
                InternalAdjustPrefix(aDomNode, true);
                // The wrapper is built only to recurse and is dropped after this step.
                CS2 aCS2 = new CS2(aDomNode);
                aCS2.AdjustPrefix();
            }

            // typeId and the later kinds repeat the realmCode step with their own wrapper types:
            // POCD_MT000040_InfrastructureRoot_typeId for typeId, and II for templateId and id.
            for (XmlNode aDomNode = GetDomFirstChild(NodeType.Element, 
"urn:hl7-org:v3", "typeId");
                    aDomNode != null;
                    aDomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", aDomNode))
            {
                InternalAdjustPrefix(aDomNode, true);
                POCD_MT000040_InfrastructureRoot_typeId aPOCD_MT000040_InfrastructureRoot_typeId = new POCD_MT000040_InfrastructureRoot_typeId(aDomNode);
                aPOCD_MT000040_InfrastructureRoot_typeId.AdjustPrefix();
            }

            for (XmlNode aDomNode = GetDomFirstChild(NodeType.Element, 
"urn:hl7-org:v3", "templateId");
                    aDomNode != null;
                    aDomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", aDomNode))
            {
                InternalAdjustPrefix(aDomNode, true);
                II aII = new II(aDomNode);
                aII.AdjustPrefix();
            }

            for (XmlNode aDomNode = GetDomFirstChild(NodeType.Element, 
"urn:hl7-org:v3", "id");
                    aDomNode != null;
                    aDomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "id", aDomNode))
            {
                InternalAdjustPrefix(aDomNode, true);
                II aII = new II(aDomNode);
                aII.AdjustPrefix();
            }

            for (XmlNode aDomNode = GetDomFirstChild(NodeType.Element, 
"urn:hl7-org:v3", "specimenPlayingEntity");
                    aDomNode != null;
                    aDomNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "specimenPlayingEntity", aDomNode))
            {
                // specimenPlayingEntity children are wrapped as POCD_MT000040_PlayingEntity, the
                // same type the specimenPlayingEntity accessors return, so the recursion follows
                // that type's own child layout.
                InternalAdjustPrefix(aDomNode, true);
                POCD_MT000040_PlayingEntity aPOCD_MT000040_PlayingEntity = new POCD_MT000040_PlayingEntity(aDomNode);
                aPOCD_MT000040_PlayingEntity.AdjustPrefix();
            }
        }



        /// <summary>
        /// Each Min/Max pair gives the allowed occurrence range in both method and property form,
        /// with identical values. Nothing in this class checks these bounds, so the add and insert
        /// members do not refuse a value past the maximum.
        /// </summary>
        internal static int GetnullFlavorMinCount() { return 0; }
        internal static int nullFlavorMinCount { get { return 0; } }
        internal static int GetnullFlavorMaxCount(){ return 1; }
        internal static int nullFlavorMaxCount { get { return 1; } }

        /// <summary>
        /// Counted from the DOM on each call; for an attribute the result can only be 0 or 1.
        /// </summary>
        internal int GetnullFlavorCount()
        {
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Property form of GetnullFlavorCount; the nullFlavor enumerator reads this on every
        /// MoveNext.
        /// </summary>
        internal int nullFlavorCount { get { return DomChildCount(NodeType.Attribute, "", "nullFlavor"); } }

        internal bool HasnullFlavor()
        {
           return HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Returns an empty NullFlavor value and touches no DOM; nothing is stored until the value
        /// is passed to AddnullFlavor or InsertnullFlavorAt.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }

        /// <summary>
        /// Finds the index-th nullFlavor attribute, reads its text through Node.GetDomNodeValue and
        /// builds a NullFlavor from that string. The result is built from a string, so it is not a
        /// live view of the attribute. Only index 0 can name an attribute; check HasnullFlavor
        /// first when it may be absent.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
		    return new NullFlavor(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// The cursor pair lets a caller walk matching nodes without indexes: start here, then pass
        /// each returned node to GetAdvancednullFlavorCursor until it yields null, as the loops in
        /// AdjustPrefix do.
        /// </summary>
        internal XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild(NodeType.Attribute,  "", "nullFlavor");
        }

        internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute,  "", "nullFlavor", curNode);
        }

        /// <summary>
        /// Reads curNode.Value directly rather than through Node.GetDomNodeValue as GetnullFlavorAt
        /// does. A null cursor, which is what the advance call returns past the last node, raises
        /// XmlException instead of giving an empty value.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
        {
			if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new NullFlavor(curNode.Value);
        }

        /// <summary>
        /// GetnullFlavor and the nullFlavor property below are both shorthand for index 0.
        /// </summary>
        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }

        internal NullFlavor nullFlavor
        {
            get { return GetnullFlavorAt(0); }
        }

        /// <summary>
        /// The index counts only nullFlavor attributes, so 0 is the only position that can match.
        /// </summary>
        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }

        /// <summary>
        /// One removal at index 0 is enough because at most one nullFlavor attribute can exist.
        /// </summary>
        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt(0);
        }

        /// <summary>
        /// A NullFlavor whose IsNull reports true is skipped without error, so adding an empty
        /// value leaves the node unchanged. Otherwise its ToString text becomes the attribute
        /// value.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            if (newValue.IsNull() == false)
			    AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
        }

        /// <summary>
        /// Same IsNull check as AddnullFlavor, with the position given by index.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (newValue.IsNull() == false)
			    InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// Writes newValue.ToString() as the text of the attribute at index.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {            
            ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// classCode follows the same attribute pattern as nullFlavor, holding a RoleClassSpecimen
        /// with 0 to 1 occurrences.
        /// </summary>
        internal static int GetclassCodeMinCount() { return 0; }
        internal static int classCodeMinCount { get { return 0; } }
        internal static int GetclassCodeMaxCount(){ return 1; }
        internal static int classCodeMaxCount { get { return 1; } }

        internal int GetclassCodeCount()
        {
            return DomChildCount(NodeType.Attribute, "", "classCode");
        }

        internal int classCodeCount { get { return DomChildCount(NodeType.Attribute, "", "classCode"); } }

        internal bool HasclassCode()
        {
           return HasDomChild(NodeType.Attribute, "", "classCode");
        }

        internal RoleClassSpecimen NewclassCode()
        {
            return new RoleClassSpecimen();
        }

        /// <summary>
        /// As in GetnullFlavorAt, the attribute text is read once and turned into a new
        /// RoleClassSpecimen.
        /// </summary>
        internal RoleClassSpecimen GetclassCodeAt(int index)
        {
		    return new RoleClassSpecimen(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "classCode", index)));
        }

        internal XmlNode GetStartingclassCodeCursor()
        {
            return GetDomFirstChild(NodeType.Attribute,  "", "classCode");
        }

        internal XmlNode GetAdvancedclassCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Attribute,  "", "classCode", curNode);
        }

        /// <summary>
        /// Reads the cursor attribute's Value directly; a null cursor raises XmlException.
        /// </summary>
        internal RoleClassSpecimen GetclassCodeValueAtCursor(XmlNode curNode)
        {
			if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new RoleClassSpecimen(curNode.Value);
        }

        internal RoleClassSpecimen GetclassCode()
        {
            return GetclassCodeAt(0);
        }

        internal RoleClassSpecimen classCode
        {
            get { return GetclassCodeAt(0); }
        }

        internal void RemoveclassCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "classCode", index);
        }

        internal void RemoveclassCode()
        {
            RemoveclassCodeAt(0);
        }

        /// <summary>
        /// A value that reports IsNull is dropped silently, so this call can leave classCode absent
        /// without any error.
        /// </summary>
        internal void AddclassCode(RoleClassSpecimen newValue)
        {
            if (newValue.IsNull() == false)
			    AppendDomChild(NodeType.Attribute, "", "classCode", newValue.ToString());
        }

        internal void InsertclassCodeAt(RoleClassSpecimen newValue, int index)
        {
            if (newValue.IsNull() == false)
			    InsertDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
        }

        internal void ReplaceclassCodeAt(RoleClassSpecimen newValue, int index)
        {            
            ReplaceDomChildAt(NodeType.Attribute, "", "classCode", index, newValue.ToString());
        }

        /// <summary>
        /// realmCode may repeat; Int32.MaxValue serves as the upper bound, so kinds with this
        /// maximum have no practical limit.
        /// </summary>
        internal static int GetrealmCodeMinCount() { return 0; }
        internal static int realmCodeMinCount { get { return 0; } }
        internal static int GetrealmCodeMaxCount(){ return Int32.MaxValue; }
        internal static int realmCodeMaxCount { get { return Int32.MaxValue; } }

        internal int GetrealmCodeCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal int realmCodeCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode"); } }

        internal bool HasrealmCode()
        {
           return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        /// <summary>
        /// Creates a realmCode element in the HL7 v3 namespace using the document that owns this
        /// node, since a DOM node can only be inserted into the document that created it. This call
        /// does not attach the element to any parent.
        /// </summary>
        internal CS2 NewrealmCode()
        {
            return new CS2(this.domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
        }

        /// <summary>
        /// Unlike the attribute getters, element getters wrap the matched XmlNode itself rather
        /// than a string read from it. The index counts only realmCode elements in the HL7 v3
        /// namespace, so other siblings do not shift it.
        /// </summary>
        internal CS2 GetrealmCodeAt(int index)
        {
		    return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }

        internal XmlNode GetStartingrealmCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element,  "urn:hl7-org:v3", "realmCode");
        }

        internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element,  "urn:hl7-org:v3", "realmCode", curNode);
        }

        /// <summary>
        /// For elements the cursor node itself is wrapped; as with attributes, a null cursor raises
        /// XmlException.
        /// </summary>
        internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
        {
			if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new CS2(curNode);
        }

        internal CS2 GetrealmCode()
        {
            return GetrealmCodeAt(0);
        }

        internal CS2 realmCode
        {
            get { return GetrealmCodeAt(0); }
        }

        internal void RemoverealmCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }

        /// <summary>
        /// Removes index 0 again and again until none remain, because after each removal the next
        /// realmCode moves to index 0. With three realmCode elements this takes three passes, after
        /// which HasrealmCode returns false. Removing at a rising index instead would skip every
        /// second element.
        /// </summary>
        internal void RemoverealmCode()
        {
			    while (HasrealmCode())
                RemoverealmCodeAt(0);
        }

        /// <summary>
        /// Element adds take a wrapper object, not a string, and make no IsNull check here.
        /// Placement among siblings is left to AppendDomElement in the base.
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
        /// typeId may occur once at most; its accessors mirror realmCode's, except that removal
        /// drops only index 0.
        /// </summary>
        internal static int GettypeIdMinCount() { return 0; }
        internal static int typeIdMinCount { get { return 0; } }
        internal static int GettypeIdMaxCount(){ return 1; }
        internal static int typeIdMaxCount { get { return 1; } }

        internal int GettypeIdCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal int typeIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId"); } }

        internal bool HastypeId()
        {
           return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        /// <summary>
        /// Builds an unattached typeId element in the owner document, in the same way as
        /// NewrealmCode.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
        {
            return new POCD_MT000040_InfrastructureRoot_typeId(this.domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3"));
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
        {
		    return new POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
        }

        internal XmlNode GetStartingtypeIdCursor()
        {
            return GetDomFirstChild(NodeType.Element,  "urn:hl7-org:v3", "typeId");
        }

        internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element,  "urn:hl7-org:v3", "typeId", curNode);
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
        {
			if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
        {
            return GettypeIdAt(0);
        }

        internal POCD_MT000040_InfrastructureRoot_typeId typeId
        {
            get { return GettypeIdAt(0); }
        }

        internal void RemovetypeIdAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }

        /// <summary>
        /// Removes only the first typeId; if a document carries more than one, the rest remain and
        /// HastypeId stays true.
        /// </summary>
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
        /// templateId repeats without limit and holds an II.
        /// </summary>
        internal static int GettemplateIdMinCount() { return 0; }
        internal static int templateIdMinCount { get { return 0; } }
        internal static int GettemplateIdMaxCount(){ return Int32.MaxValue; }
        internal static int templateIdMaxCount { get { return Int32.MaxValue; } }

        internal int GettemplateIdCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal int templateIdCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId"); } }

        internal bool HastemplateId()
        {
           return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal II NewtemplateId()
        {
            return new II(this.domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3"));
        }

        internal II GettemplateIdAt(int index)
        {
		    return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
        }

        internal XmlNode GetStartingtemplateIdCursor()
        {
            return GetDomFirstChild(NodeType.Element,  "urn:hl7-org:v3", "templateId");
        }

        internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element,  "urn:hl7-org:v3", "templateId", curNode);
        }

        internal II GettemplateIdValueAtCursor(XmlNode curNode)
        {
			if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new II(curNode);
        }

        internal II GettemplateId()
        {
            return GettemplateIdAt(0);
        }

        internal II templateId
        {
            get { return GettemplateIdAt(0); }
        }

        internal void RemovetemplateIdAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }

        /// <summary>
        /// Same clear-all loop as RemoverealmCode.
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
        /// id follows templateId's pattern: unbounded, typed as II, and cleared by a loop that
        /// removes each one.
        /// </summary>
        internal static int GetidMinCount() { return 0; }
        internal static int idMinCount { get { return 0; } }
        internal static int GetidMaxCount(){ return Int32.MaxValue; }
        internal static int idMaxCount { get { return Int32.MaxValue; } }

        internal int GetidCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id");
        }

        internal int idCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "id"); } }

        internal bool Hasid()
        {
           return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "id");
        }

        internal II Newid()
        {
            return new II(this.domNode.OwnerDocument.CreateElement("id", "urn:hl7-org:v3"));
        }

        internal II GetidAt(int index)
        {
		    return new II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index));
        }

        internal XmlNode GetStartingidCursor()
        {
            return GetDomFirstChild(NodeType.Element,  "urn:hl7-org:v3", "id");
        }

        internal XmlNode GetAdvancedidCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element,  "urn:hl7-org:v3", "id", curNode);
        }

        internal II GetidValueAtCursor(XmlNode curNode)
        {
			if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new II(curNode);
        }

        internal II Getid()
        {
            return GetidAt(0);
        }

        internal II id
        {
            get { return GetidAt(0); }
        }

        internal void RemoveidAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "id", index);
        }

        /// <summary>
        /// Each pass removes the current first id. With two ids present, the first pass leaves one
        /// at index 0 and the second pass leaves none.
        /// </summary>
        internal void Removeid()
        {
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
        /// specimenPlayingEntity is the last element kind: at most one, wrapped as
        /// POCD_MT000040_PlayingEntity.
        /// </summary>
        internal static int GetspecimenPlayingEntityMinCount() { return 0; }
        internal static int specimenPlayingEntityMinCount { get { return 0; } }
        internal static int GetspecimenPlayingEntityMaxCount(){ return 1; }
        internal static int specimenPlayingEntityMaxCount { get { return 1; } }

        internal int GetspecimenPlayingEntityCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "specimenPlayingEntity");
        }

        internal int specimenPlayingEntityCount { get { return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "specimenPlayingEntity"); } }

        internal bool HasspecimenPlayingEntity()
        {
           return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "specimenPlayingEntity");
        }

        /// <summary>
        /// Creates an unattached element named specimenPlayingEntity in the owner document and
        /// wraps it. The element name comes from this role, although the wrapper is the
        /// PlayingEntity class.
        /// </summary>
        internal POCD_MT000040_PlayingEntity NewspecimenPlayingEntity()
        {
            return new POCD_MT000040_PlayingEntity(this.domNode.OwnerDocument.CreateElement("specimenPlayingEntity", "urn:hl7-org:v3"));
        }

        internal POCD_MT000040_PlayingEntity GetspecimenPlayingEntityAt(int index)
        {
		    return new POCD_MT000040_PlayingEntity(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "specimenPlayingEntity", index));
        }

        internal XmlNode GetStartingspecimenPlayingEntityCursor()
        {
            return GetDomFirstChild(NodeType.Element,  "urn:hl7-org:v3", "specimenPlayingEntity");
        }

        internal XmlNode GetAdvancedspecimenPlayingEntityCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element,  "urn:hl7-org:v3", "specimenPlayingEntity", curNode);
        }

        internal POCD_MT000040_PlayingEntity GetspecimenPlayingEntityValueAtCursor(XmlNode curNode)
        {
			if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new POCD_MT000040_PlayingEntity(curNode);
        }

        internal POCD_MT000040_PlayingEntity GetspecimenPlayingEntity()
        {
            return GetspecimenPlayingEntityAt(0);
        }

        internal POCD_MT000040_PlayingEntity specimenPlayingEntity
        {
            get { return GetspecimenPlayingEntityAt(0); }
        }

        internal void RemovespecimenPlayingEntityAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "specimenPlayingEntity", index);
        }

        /// <summary>
        /// Removes index 0 only, matching the maximum of one.
        /// </summary>
        internal void RemovespecimenPlayingEntity()
        {
            RemovespecimenPlayingEntityAt(0);
        }

        internal void AddspecimenPlayingEntity(POCD_MT000040_PlayingEntity newValue)
        {
            AppendDomElement("urn:hl7-org:v3", "specimenPlayingEntity", newValue);
        }

        internal void InsertspecimenPlayingEntityAt(POCD_MT000040_PlayingEntity newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "specimenPlayingEntity", index, newValue);
        }

        internal void ReplacespecimenPlayingEntityAt(POCD_MT000040_PlayingEntity newValue, int index)
        {            
            ReplaceDomElementAt("urn:hl7-org:v3", "specimenPlayingEntity", index, newValue);
        }

        
        /// <summary>
        /// Gives each collection a reference to this instance. The collections read everything
        /// through that reference, so this must run in every constructor before any field is
        /// enumerated.
        /// </summary>
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
            MyclassCodes.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            Myids.Parent = this;
            MyspecimenPlayingEntitys.Parent = this;
        }
        
        /// <summary>
        /// A view over this node's nullFlavor attributes with no storage of its own; each
        /// enumeration starts fresh from the parent's current DOM state.
        /// </summary>
        internal class nullFlavorCollection : IEnumerable
        {
            private POCD_MT000040_SpecimenRole parent;
        	
            internal POCD_MT000040_SpecimenRole Parent
            {
                set { parent = value; }
            }
            
            /// <summary>
            /// Returning the typed enumerator lets foreach type its loop variable as NullFlavor;
            /// the parent handed over is whatever Parent last set.
            /// </summary>
            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(parent);
            }

            /// <summary>
            /// Serves non-generic callers; the cast always succeeds because nullFlavorEnumerator
            /// implements IEnumerator.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }                      
        }

        /// <summary>
        /// Walks nullFlavor values by index against the parent's live count, building a new
        /// NullFlavor on each read of Current.
        /// </summary>
        internal class nullFlavorEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_SpecimenRole parent;
        	
            internal nullFlavorEnumerator(POCD_MT000040_SpecimenRole par)
            {
                parent = par;
                // Starting at -1 means the first MoveNext lands on index 0, so Current is not read
                // before MoveNext has been called.
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The count is read again on every call, so removals made during a loop shorten it.
            /// With one nullFlavor, the first call gives index 0 and 0 &lt; 1 is true; the second
            /// gives 1 and 1 &lt; 1 is false.
            /// </summary>
            public Boolean MoveNext()
            {
                nIndex++;
                return(nIndex < parent.nullFlavorCount);
            }
            
            /// <summary>
            /// Calls GetnullFlavorAt each time, so reading Current twice builds two separate
            /// values. Reading it after MoveNext has returned false asks for an index past the last
            /// attribute.
            /// </summary>
            internal NullFlavor Current
            {
                get { return(parent.GetnullFlavorAt(nIndex)); }
            }
            
            /// <summary>
            /// Non-generic access returns the same value as the typed Current, typed as Object.
            /// </summary>
            Object IEnumerator.Current
            {
                get { return(Current); }
            }
        }        

        /// <summary>
        /// The classCode collection and enumerator follow the nullFlavor pair exactly, yielding
        /// RoleClassSpecimen values.
        /// </summary>
        internal class classCodeCollection : IEnumerable
        {
            private POCD_MT000040_SpecimenRole parent;
        	
            internal POCD_MT000040_SpecimenRole Parent
            {
                set { parent = value; }
            }
            
            internal classCodeEnumerator GetEnumerator()
            {
                return new classCodeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }                      
        }

        internal class classCodeEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_SpecimenRole parent;
        	
            internal classCodeEnumerator(POCD_MT000040_SpecimenRole par)
            {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }

            public Boolean MoveNext()
            {
                nIndex++;
                return(nIndex < parent.classCodeCount);
            }
            
            internal RoleClassSpecimen Current
            {
                get { return(parent.GetclassCodeAt(nIndex)); }
            }
            
            Object IEnumerator.Current
            {
                get { return(Current); }
            }
        }        

        /// <summary>
        /// For element kinds the collection yields wrappers over the DOM nodes; this one hands out
        /// one CS2 per realmCode element.
        /// </summary>
        internal class realmCodeCollection : IEnumerable
        {
            private POCD_MT000040_SpecimenRole parent;
        	
            internal POCD_MT000040_SpecimenRole Parent
            {
                set { parent = value; }
            }
            
            internal realmCodeEnumerator GetEnumerator()
            {
                return new realmCodeEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }                      
        }

        internal class realmCodeEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_SpecimenRole parent;
        	
            internal realmCodeEnumerator(POCD_MT000040_SpecimenRole par)
            {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }

            public Boolean MoveNext()
            {
                nIndex++;
                // Indexes are checked against the live count, so removing the current realmCode
                // inside a foreach slides the next one into the slot already visited, and that one
                // is skipped. With codes A, B and C, removing A at index 0 leaves B at 0, and
                // MoveNext then moves to index 1, which is C.
                return(nIndex < parent.realmCodeCount);
            }
            
            internal CS2 Current
            {
                get { return(parent.GetrealmCodeAt(nIndex)); }
            }
            
            Object IEnumerator.Current
            {
                get { return(Current); }
            }
        }        

        /// <summary>
        /// At most one typeId is expected, but the enumerator still yields as many as DomChildCount
        /// reports.
        /// </summary>
        internal class typeIdCollection : IEnumerable
        {
            private POCD_MT000040_SpecimenRole parent;
        	
            internal POCD_MT000040_SpecimenRole Parent
            {
                set { parent = value; }
            }
            
            internal typeIdEnumerator GetEnumerator()
            {
                return new typeIdEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }                      
        }

        internal class typeIdEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_SpecimenRole parent;
        	
            internal typeIdEnumerator(POCD_MT000040_SpecimenRole par)
            {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }

            public Boolean MoveNext()
            {
                nIndex++;
                return(nIndex < parent.typeIdCount);
            }
            
            internal POCD_MT000040_InfrastructureRoot_typeId Current
            {
                get { return(parent.GettypeIdAt(nIndex)); }
            }
            
            Object IEnumerator.Current
            {
                get { return(Current); }
            }
        }        

        /// <summary>
        /// The templateId collection yields II wrappers, one per matching element.
        /// </summary>
        internal class templateIdCollection : IEnumerable
        {
            private POCD_MT000040_SpecimenRole parent;
        	
            internal POCD_MT000040_SpecimenRole Parent
            {
                set { parent = value; }
            }
            
            internal templateIdEnumerator GetEnumerator()
            {
                return new templateIdEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }                      
        }

        internal class templateIdEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_SpecimenRole parent;
        	
            internal templateIdEnumerator(POCD_MT000040_SpecimenRole par)
            {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }

            public Boolean MoveNext()
            {
                nIndex++;
                return(nIndex < parent.templateIdCount);
            }
            
            internal II Current
            {
                get { return(parent.GettemplateIdAt(nIndex)); }
            }
            
            Object IEnumerator.Current
            {
                get { return(Current); }
            }
        }        

        /// <summary>
        /// The id collection also yields II wrappers, so id and templateId values share one type
        /// and are told apart only by which collection or accessor returned them.
        /// </summary>
        internal class idCollection : IEnumerable
        {
            private POCD_MT000040_SpecimenRole parent;
        	
            internal POCD_MT000040_SpecimenRole Parent
            {
                set { parent = value; }
            }
            
            internal idEnumerator GetEnumerator()
            {
                return new idEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }                      
        }

        internal class idEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_SpecimenRole parent;
        	
            internal idEnumerator(POCD_MT000040_SpecimenRole par)
            {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }

            public Boolean MoveNext()
            {
                nIndex++;
                return(nIndex < parent.idCount);
            }
            
            internal II Current
            {
                get { return(parent.GetidAt(nIndex)); }
            }
            
            Object IEnumerator.Current
            {
                get { return(Current); }
            }
        }        

        /// <summary>
        /// The specimenPlayingEntity collection yields POCD_MT000040_PlayingEntity wrappers,
        /// normally one at most.
        /// </summary>
        internal class specimenPlayingEntityCollection : IEnumerable
        {
            private POCD_MT000040_SpecimenRole parent;
        	
            internal POCD_MT000040_SpecimenRole Parent
            {
                set { parent = value; }
            }
            
            internal specimenPlayingEntityEnumerator GetEnumerator()
            {
                return new specimenPlayingEntityEnumerator(parent);
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator) GetEnumerator();
            }                      
        }

        internal class specimenPlayingEntityEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_SpecimenRole parent;
        	
            internal specimenPlayingEntityEnumerator(POCD_MT000040_SpecimenRole par)
            {
                parent = par;
                nIndex = -1;
            }
            
            public void Reset()
            {
                nIndex = -1;
            }

            public Boolean MoveNext()
            {
                nIndex++;
                // Same live-count check as the other enumerators; with no specimenPlayingEntity
                // present, the first call compares 0 < 0 and ends the loop at once.
                return(nIndex < parent.specimenPlayingEntityCount);
            }
            
            internal POCD_MT000040_PlayingEntity Current
            {
                // Builds a fresh POCD_MT000040_PlayingEntity wrapper on each read.
                get { return(parent.GetspecimenPlayingEntityAt(nIndex)); }
            }
            
            Object IEnumerator.Current
            {
                get { return(Current); }
            }
        }
    }
}
