/*
 * Wraps one XML element of the CDA R2 reference type and exposes its two attributes, nullFlavor
 * and typeCode (empty namespace), and its four child elements, realmCode, typeId, templateId and
 * seperatableInd (HL7 v3 namespace, urn:hl7-org:v3). Each member gets typed operations to count,
 * test, get, add, insert, replace and remove, and every one of them reads or writes the underlying
 * DOM directly, so no value is cached in this object. Each member also has static minimum and
 * maximum counts, a cursor pair for walking its matches, and a nested collection with an
 * enumerator that steps an index against the live count. The six collection fields all point back
 * at this wrapper through SetCollectionParents, which every constructor calls. AdjustPrefix walks
 * the same six names and recurses into each child element through that element's own wrapper type.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
     /// <summary>
     /// The data lives in the DOM node held by the Node base. The only fields here are the six
     /// collection objects, which hold no items and only point back at this wrapper.
     /// </summary>
     internal class POCD_MT000040_Reference: Node
    {

        
        /// <summary>
        /// Each collection is a view for enumeration, not a store. It cannot enumerate anything
        /// until its Parent is set, which SetCollectionParents does for all six.
        /// </summary>
        internal nullFlavorCollection                          MynullFlavors = new nullFlavorCollection();
        internal typeCodeCollection                            MytypeCodes = new typeCodeCollection();
        internal realmCodeCollection                           MyrealmCodes = new realmCodeCollection();
        internal typeIdCollection                              MytypeIds = new typeIdCollection();
        internal templateIdCollection                          MytemplateIds = new templateIdCollection();
        internal seperatableIndCollection                      MyseperatableInds = new seperatableIndCollection();



        /// <summary>
        /// Every constructor ends in SetCollectionParents. Field initializers run before the base
        /// constructor, so the collections already exist when their Parent is assigned. A
        /// constructor that skipped this call would leave each parent null, and the first MoveNext
        /// of any enumerator would throw NullReferenceException.
        /// </summary>
        internal POCD_MT000040_Reference(XmlDocument doc) : base(doc) { SetCollectionParents(); }
        internal POCD_MT000040_Reference(XmlNode node) : base(node) { SetCollectionParents(); }
        internal POCD_MT000040_Reference(Node node) : base(node) { SetCollectionParents(); }
        /// <summary>
        /// Forwards namespace, prefix and local name to the base constructor unchanged, then wires
        /// the collections the same way as the other three constructors.
        /// </summary>
        internal POCD_MT000040_Reference(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) { SetCollectionParents(); }


        /// <summary>
        /// Visits the members this type knows in a fixed order: the two attributes in the empty
        /// namespace, then the four element names in the HL7 v3 namespace. Children with any other
        /// name or namespace are not visited.
        /// </summary>
        internal override void AdjustPrefix()
        {

            for (XmlNode childNode = GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); childNode != null; childNode = GetDomNextChild(NodeType.Attribute, "", "nullFlavor", childNode))
            {
                // Attributes pass false as the second argument and elements pass true. That flag
                // is the only difference in how the two kinds are handled at this level.
                InternalAdjustPrefix(childNode, false);
            }

            for (XmlNode childNode = GetDomFirstChild(NodeType.Attribute, "", "typeCode"); childNode != null; childNode = GetDomNextChild(NodeType.Attribute, "", "typeCode", childNode))
            {
                InternalAdjustPrefix(childNode, false);
            }

            for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", childNode))
            {
                InternalAdjustPrefix(childNode, true);
                // The wrapper is built over the element only so that its own AdjustPrefix can
                // descend into the realmCode's children. It is not kept after the loop step.
                CS2 tmpnode = new CS2(childNode);
                tmpnode.AdjustPrefix();
            }

            for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", childNode))
            {
                InternalAdjustPrefix(childNode, true);
                // Same recursion as for realmCode, through the typeId wrapper type.
                POCD_MT000040_InfrastructureRoot_typeId tmpnode = new POCD_MT000040_InfrastructureRoot_typeId(childNode);
                tmpnode.AdjustPrefix();
            }

            for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", childNode))
            {
                InternalAdjustPrefix(childNode, true);
                // Same recursion, through II for each templateId element.
                II tmpnode = new II(childNode);
                tmpnode.AdjustPrefix();
            }

            for (XmlNode childNode = GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd"); childNode != null; childNode = GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd", childNode))
            {
                InternalAdjustPrefix(childNode, true);
                // Same recursion, through BL2 for the seperatableInd element.
                BL2 tmpnode = new BL2(childNode);
                tmpnode.AdjustPrefix();
            }
        }



        //Property nullFlavorMinCount



        static internal int GetnullFlavorMinCount()
        {
            // nullFlavor is optional and may appear at most once (0..1). Each limit is exposed
            // twice, as a static method and as a static property returning the same constant. The
            // add and insert methods in this class do not consult these limits.
            return 0;
        }



        static internal int nullFlavorMinCount {
            get {
                return 0;
            }
        }




        //Property nullFlavorMaxCount



        static internal int GetnullFlavorMaxCount()
        {
            // This is the upper bound of 1 for nullFlavor.
            return 1;
        }



        static internal int nullFlavorMaxCount {
            get {
                return 1;
            }
        }



        internal int GetnullFlavorCount()
        {
            // Counted from the DOM on every call, so the result reflects any change made since the
            // last call. XML allows only one attribute of a given name on an element, so the
            // result is 0 or 1.
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }

        internal int nullFlavorCount {
            get {
                return DomChildCount(NodeType.Attribute, "", "nullFlavor");
            }
        }





        internal bool HasnullFlavor()
        {
            // Tests for the attribute in the empty namespace. A nullFlavor carrying a namespace
            // prefix would not match.
            return HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }





        /// <summary>
        /// Returns an empty value object that is not attached to the node. It reaches the document
        /// only through AddnullFlavor or InsertnullFlavorAt, and both skip it while it is still
        /// null.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }



        internal NullFlavor GetnullFlavorAt(int index)
        {
            // Finds the attribute at the given index, reads its text through GetDomNodeValue and
            // builds a new NullFlavor from that string. Changing the result leaves the attribute
            // untouched; write it back with ReplacenullFlavorAt.
            return new NullFlavor(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// Cursor walk: start here, read each position with GetnullFlavorValueAtCursor, and advance
        /// with GetAdvancednullFlavorCursor until the cursor is null. A null cursor marks the end.
        /// </summary>
        internal XmlNode GetStartingnullFlavorCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
        }

        internal XmlNode GetAdvancednullFlavorCursor(  XmlNode curNode )
        {
            // Needs the node from the previous step, because the next match is found relative to
            // it.
            return GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
        }

        internal NullFlavor GetnullFlavorValueAtCursor( XmlNode curNode )
        {
            // A null cursor means the walk has run past the last match. Reading it raises
            // XmlException with "Out of range" instead of a NullReferenceException.
            if( curNode == null )
                throw new XmlException("Out of range");
            // Reads the attribute's Value directly, instead of going through GetDomNodeValue as
            // GetnullFlavorAt does.
            return new NullFlavor(curNode.Value);
        }

        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }

        /// <summary>
        /// Shorthand for index 0, which fits the 0..1 limit.
        /// </summary>
        internal NullFlavor nullFlavor {
            get {
                return GetnullFlavorAt(0);
            }
        }



        internal void RemovenullFlavorAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }

        internal void RemovenullFlavor()
        {
            // Removes only the first match. With the 0..1 limit, that is the whole attribute.
            RemovenullFlavorAt(0);
        }



        internal void AddnullFlavor(NullFlavor newValue)
        {
            // A null NullFlavor is skipped silently, so no empty attribute is written and the call
            // changes nothing.
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }
        }

        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (!newValue.IsNull())
            {
                // Same null skip as AddnullFlavor, but the value goes in at the given index.
                InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }
        }

        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            // Unlike Add and Insert, this method has no IsNull check, so the value's ToString() is
            // written whatever it is.
            ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// Holds only the parent reference. Every enumerator it returns reads the parent's live
        /// DOM.
        /// </summary>
        internal class nullFlavorCollection : IEnumerable
        {
            POCD_MT000040_Reference parent;
            internal POCD_MT000040_Reference Parent{ set { parent = value; }}
                    #region IEnumerable Members
            internal  nullFlavorEnumerator GetEnumerator()
            {
                return new  nullFlavorEnumerator(parent);
            }

            /// <summary>
            /// The explicit interface form serves non-generic callers. The cast is to the interface
            /// that the concrete enumerator already implements.
            /// </summary>
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
                    {
                        return (System.Collections.IEnumerator)GetEnumerator();
                    }

                    #endregion
        }
        internal class nullFlavorEnumerator : IEnumerator
        {
            /// <summary>
            /// Position in the attribute list. It starts at -1, so the first MoveNext lands on
            /// index 0.
            /// </summary>
            int nIndex;
            POCD_MT000040_Reference parent;
            internal nullFlavorEnumerator(POCD_MT000040_Reference par)
            {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Reset and MoveNext are public because they implement IEnumerator implicitly, and C#
            /// requires such members to be public.
            /// </summary>
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex ++;
                // The count is re-read on every step, so removals made during a walk shift later
                // items down. Example: with one nullFlavor, the first call moves to 0 and returns
                // true (0 < 1); the second moves to 1 and returns false.
                return(nIndex < parent.nullFlavorCount);
            }
            internal NullFlavor Current
            {
                get
                {
                    // Builds a fresh NullFlavor from the DOM on every read. Nothing is cached
                    // between reads.
                    return(parent.GetnullFlavorAt(nIndex));
                }
            }

            /// <summary>
            /// The typed Current is internal, so this explicit member supplies the object-typed
            /// Current that IEnumerator requires.
            /// </summary>
            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }


        }



        //Property typeCodeMinCount



        static internal int GettypeCodeMinCount()
        {
            // typeCode is the only member here with a minimum of 1. A reference is expected to
            // carry it, but nothing in this class adds it on its own.
            return 1;
        }



        static internal int typeCodeMinCount {
            get {
                return 1;
            }
        }




        //Property typeCodeMaxCount



        static internal int GettypeCodeMaxCount()
        {
            return 1;
        }



        static internal int typeCodeMaxCount {
            get {
                return 1;
            }
        }



        internal int GettypeCodeCount()
        {
            // Live count of the typeCode attribute. As with nullFlavor, it is 0 or 1.
            return DomChildCount(NodeType.Attribute, "", "typeCode");
        }

        internal int typeCodeCount {
            get {
                return DomChildCount(NodeType.Attribute, "", "typeCode");
            }
        }





        internal bool HastypeCode()
        {
            return HasDomChild(NodeType.Attribute, "", "typeCode");
        }





        internal x_ActRelationshipExternalReference NewtypeCode()
        {
            // Returns an unattached empty value, following the same pattern as NewnullFlavor.
            return new x_ActRelationshipExternalReference();
        }



        internal x_ActRelationshipExternalReference GettypeCodeAt(int index)
        {
            // Reads the attribute text and parses it into a new
            // x_ActRelationshipExternalReference. Changes to the result do not reach the
            // attribute.
            return new x_ActRelationshipExternalReference(GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
        }

        internal XmlNode GetStartingtypeCodeCursor()
        {
            return GetDomFirstChild(NodeType.Attribute, "", "typeCode");
        }

        internal XmlNode GetAdvancedtypeCodeCursor(  XmlNode curNode )
        {
            return GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
        }

        internal x_ActRelationshipExternalReference GettypeCodeValueAtCursor( XmlNode curNode )
        {
            // A null cursor ends the walk and raises XmlException, as in the nullFlavor cursor
            // read.
            if( curNode == null )
                throw new XmlException("Out of range");
            return new x_ActRelationshipExternalReference(curNode.Value);
        }

        internal x_ActRelationshipExternalReference GettypeCode()
        {
            return GettypeCodeAt(0);
        }

        internal x_ActRelationshipExternalReference typeCode {
            get {
                // Returns the first and only typeCode.
                return GettypeCodeAt(0);
            }
        }



        internal void RemovetypeCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
        }

        internal void RemovetypeCode()
        {
            // Drops the only typeCode, which leaves the node below its minimum count of 1.
            RemovetypeCodeAt(0);
        }



        internal void AddtypeCode(x_ActRelationshipExternalReference newValue)
        {
            // A null value writes nothing.
            if (!newValue.IsNull())
            {
                AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
            }
        }

        internal void InserttypeCodeAt(x_ActRelationshipExternalReference newValue, int index)
        {
            if (!newValue.IsNull())
            {
                InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
            }
        }

        internal void ReplacetypeCodeAt(x_ActRelationshipExternalReference newValue, int index)
        {
            // There is no IsNull check here, as in ReplacenullFlavorAt.
            ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
        }

        internal class typeCodeCollection : IEnumerable
        {
            POCD_MT000040_Reference parent;
            internal POCD_MT000040_Reference Parent{ set { parent = value; }}
                    #region IEnumerable Members
            internal  typeCodeEnumerator GetEnumerator()
            {
                return new  typeCodeEnumerator(parent);
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
                    {
                        return (System.Collections.IEnumerator)GetEnumerator();
                    }

                    #endregion
        }
        /// <summary>
        /// Works the same way as nullFlavorEnumerator, stepping over typeCode attributes instead.
        /// </summary>
        internal class typeCodeEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Reference parent;
            internal typeCodeEnumerator(POCD_MT000040_Reference par)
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
                nIndex ++;
                // Re-reads typeCodeCount on every step.
                return(nIndex < parent.typeCodeCount);
            }
            internal x_ActRelationshipExternalReference Current
            {
                get
                {
                    return(parent.GettypeCodeAt(nIndex));
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }


        }



        //Property realmCodeMinCount



        static internal int GetrealmCodeMinCount()
        {
            // realmCode may be absent or may repeat.
            return 0;
        }



        static internal int realmCodeMinCount {
            get {
                return 0;
            }
        }




        //Property realmCodeMaxCount



        static internal int GetrealmCodeMaxCount()
        {
            // The maximum is int.MaxValue, so any count an int can hold is within range.
            return int.MaxValue;
        }



        static internal int realmCodeMaxCount {
            get {
                return int.MaxValue;
            }
        }



        internal int GetrealmCodeCount()
        {
            // Counts child elements named realmCode in the HL7 v3 namespace. Unlike the attribute
            // counts, this can be more than 1.
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal int realmCodeCount {
            get {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
            }
        }





        internal bool HasrealmCode()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }





        internal  CS2 NewrealmCode()
        {
            // Creates a detached realmCode element in this node's owner document, with the HL7 v3
            // namespace and no prefix. It becomes part of the tree only when passed to
            // AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt. Because it belongs to the
            // same document, it can be inserted without importing.
            return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3")); 
        }



        internal CS2 GetrealmCodeAt(int index)
        {
            // Passes the matching element node itself to a new CS2, instead of reading a string as
            // the attribute getters do.
            return new  CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }

        internal XmlNode GetStartingrealmCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal XmlNode GetAdvancedrealmCodeCursor(  XmlNode curNode )
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }

        internal  CS2 GetrealmCodeValueAtCursor( XmlNode curNode )
        {
            if( curNode == null )
                throw new XmlException("Out of range");
            // Wraps the cursor node directly, with no further lookup.
            return new CS2(curNode);
        }

        internal  CS2 GetrealmCode()
        {
            return GetrealmCodeAt(0);
        }

        /// <summary>
        /// Returns only the first realmCode. Use the index form, the cursor or the collection to
        /// reach later ones.
        /// </summary>
        internal CS2 realmCode {
            get {
                return GetrealmCodeAt(0);
            }
        }



        internal void RemoverealmCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }

        internal void RemoverealmCode()
        {
            // Loops until none remain, always deleting index 0, because realmCode may occur many
            // times and each removal shifts the rest down. Example: with three realmCodes, the
            // loop runs three times, with counts 3, 2 and 1 before each pass.
            while (HasrealmCode())
                RemoverealmCodeAt(0);
        }



        internal void AddrealmCode(CS2 newValue)
        {
            // There is no null check here. The wrapper goes straight to AppendDomElement along
            // with the element name and namespace.
            AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }

        internal void InsertrealmCodeAt(CS2 newValue, int index)
        {
            // The index counts only realmCode elements, not other children.
            InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        internal void ReplacerealmCodeAt(CS2 newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        internal class realmCodeCollection : IEnumerable
        {
            POCD_MT000040_Reference parent;
            internal POCD_MT000040_Reference Parent{ set { parent = value; }}
                    #region IEnumerable Members
            internal  realmCodeEnumerator GetEnumerator()
            {
                return new  realmCodeEnumerator(parent);
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
                    {
                        return (System.Collections.IEnumerator)GetEnumerator();
                    }

                    #endregion
        }
        /// <summary>
        /// Same index scheme as the attribute enumerators. Current returns a new CS2 around the
        /// element at nIndex each time it is read.
        /// </summary>
        internal class realmCodeEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Reference parent;
            internal realmCodeEnumerator(POCD_MT000040_Reference par)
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
                nIndex ++;
                // The live count, re-read on every step.
                return(nIndex < parent.realmCodeCount);
            }
            internal CS2 Current
            {
                get
                {
                    return(parent.GetrealmCodeAt(nIndex));
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }


        }



        //Property typeIdMinCount



        static internal int GettypeIdMinCount()
        {
            // typeId is optional and may appear at most once.
            return 0;
        }



        static internal int typeIdMinCount {
            get {
                return 0;
            }
        }




        //Property typeIdMaxCount



        static internal int GettypeIdMaxCount()
        {
            return 1;
        }



        static internal int typeIdMaxCount {
            get {
                return 1;
            }
        }



        internal int GettypeIdCount()
        {
            // Counts typeId children in the HL7 v3 namespace.
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal int typeIdCount {
            get {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
            }
        }





        internal bool HastypeId()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }





        internal  POCD_MT000040_InfrastructureRoot_typeId NewtypeId()
        {
            // Creates a detached typeId element in the owner document. It enters the tree only
            // through AddtypeId, InserttypeIdAt or ReplacetypeIdAt.
            return new POCD_MT000040_InfrastructureRoot_typeId(domNode.OwnerDocument.CreateElement("typeId", "urn:hl7-org:v3")); 
        }



        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdAt(int index)
        {
            // Wraps the matching typeId element node.
            return new  POCD_MT000040_InfrastructureRoot_typeId(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index));
        }

        internal XmlNode GetStartingtypeIdCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal XmlNode GetAdvancedtypeIdCursor(  XmlNode curNode )
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
        }

        internal  POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor( XmlNode curNode )
        {
            // A null cursor ends the walk and raises XmlException.
            if( curNode == null )
                throw new XmlException("Out of range");
            return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }

        internal  POCD_MT000040_InfrastructureRoot_typeId GettypeId()
        {
            return GettypeIdAt(0);
        }

        internal POCD_MT000040_InfrastructureRoot_typeId typeId {
            get {
                return GettypeIdAt(0);
            }
        }



        internal void RemovetypeIdAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }

        internal void RemovetypeId()
        {
            // Removes only the first typeId. If a document held two, the second would stay.
            RemovetypeIdAt(0);
        }



        internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
        {
            // Appends after any existing typeId; the maximum of 1 is not checked.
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

        internal class typeIdCollection : IEnumerable
        {
            POCD_MT000040_Reference parent;
            internal POCD_MT000040_Reference Parent{ set { parent = value; }}
                    #region IEnumerable Members
            internal  typeIdEnumerator GetEnumerator()
            {
                return new  typeIdEnumerator(parent);
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
                    {
                        return (System.Collections.IEnumerator)GetEnumerator();
                    }

                    #endregion
        }
        /// <summary>
        /// Steps over typeId elements using the same index scheme as the other enumerators.
        /// </summary>
        internal class typeIdEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Reference parent;
            internal typeIdEnumerator(POCD_MT000040_Reference par)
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
                nIndex ++;
                // The count is re-read on every step.
                return(nIndex < parent.typeIdCount);
            }
            internal POCD_MT000040_InfrastructureRoot_typeId Current
            {
                get
                {
                    return(parent.GettypeIdAt(nIndex));
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }


        }



        //Property templateIdMinCount



        static internal int GettemplateIdMinCount()
        {
            // templateId may be absent or may repeat, like realmCode.
            return 0;
        }



        static internal int templateIdMinCount {
            get {
                return 0;
            }
        }




        //Property templateIdMaxCount



        static internal int GettemplateIdMaxCount()
        {
            // The maximum is int.MaxValue, the same unbounded range used for realmCode.
            return int.MaxValue;
        }



        static internal int templateIdMaxCount {
            get {
                return int.MaxValue;
            }
        }



        internal int GettemplateIdCount()
        {
            // Live count of templateId children. It can exceed 1.
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal int templateIdCount {
            get {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
            }
        }





        internal bool HastemplateId()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }





        internal  II NewtemplateId()
        {
            // Creates a detached templateId element in the owner document. Fill it in, then add
            // it.
            return new II(domNode.OwnerDocument.CreateElement("templateId", "urn:hl7-org:v3")); 
        }



        internal II GettemplateIdAt(int index)
        {
            // Wraps the templateId element at the given index.
            return new  II(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index));
        }

        internal XmlNode GetStartingtemplateIdCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal XmlNode GetAdvancedtemplateIdCursor(  XmlNode curNode )
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
        }

        internal  II GettemplateIdValueAtCursor( XmlNode curNode )
        {
            if( curNode == null )
                throw new XmlException("Out of range");
            // Wraps the cursor node directly.
            return new II(curNode);
        }

        internal  II GettemplateId()
        {
            return GettemplateIdAt(0);
        }

        internal II templateId {
            get {
                // Returns the first templateId only.
                return GettemplateIdAt(0);
            }
        }



        internal void RemovetemplateIdAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }

        internal void RemovetemplateId()
        {
            // Removes every templateId, one at a time from the front, as RemoverealmCode does.
            while (HastemplateId())
                RemovetemplateIdAt(0);
        }



        internal void AddtemplateId(II newValue)
        {
            // Adds at the end, after any existing templateIds.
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

        internal class templateIdCollection : IEnumerable
        {
            POCD_MT000040_Reference parent;
            internal POCD_MT000040_Reference Parent{ set { parent = value; }}
                    #region IEnumerable Members
            internal  templateIdEnumerator GetEnumerator()
            {
                return new  templateIdEnumerator(parent);
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
                    {
                        return (System.Collections.IEnumerator)GetEnumerator();
                    }

                    #endregion
        }
        internal class templateIdEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Reference parent;
            internal templateIdEnumerator(POCD_MT000040_Reference par)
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
                nIndex ++;
                // Example: with two templateIds, MoveNext returns true at 0 and 1 and false at 2.
                return(nIndex < parent.templateIdCount);
            }
            internal II Current
            {
                get
                {
                    // Builds a new II each time Current is read.
                    return(parent.GettemplateIdAt(nIndex));
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }


        }



        //Property seperatableIndMinCount



        static internal int GetseperatableIndMinCount()
        {
            // seperatableInd is optional and may appear at most once. The spelling is kept as it
            // stands, because it is also the element name matched below.
            return 0;
        }



        static internal int seperatableIndMinCount {
            get {
                return 0;
            }
        }




        //Property seperatableIndMaxCount



        static internal int GetseperatableIndMaxCount()
        {
            return 1;
        }



        static internal int seperatableIndMaxCount {
            get {
                return 1;
            }
        }



        internal int GetseperatableIndCount()
        {
            // Counts seperatableInd children in the HL7 v3 namespace.
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "seperatableInd");
        }

        internal int seperatableIndCount {
            get {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "seperatableInd");
            }
        }





        internal bool HasseperatableInd()
        {
            return HasDomChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd");
        }





        internal  BL2 NewseperatableInd()
        {
            // Creates a detached seperatableInd element in the owner document.
            return new BL2(domNode.OwnerDocument.CreateElement("seperatableInd", "urn:hl7-org:v3")); 
        }



        internal BL2 GetseperatableIndAt(int index)
        {
            // Wraps the matching element in a new BL2.
            return new  BL2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "seperatableInd", index));
        }

        internal XmlNode GetStartingseperatableIndCursor()
        {
            return GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd");
        }

        internal XmlNode GetAdvancedseperatableIndCursor(  XmlNode curNode )
        {
            return GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "seperatableInd", curNode);
        }

        internal  BL2 GetseperatableIndValueAtCursor( XmlNode curNode )
        {
            // A null cursor ends the walk and raises XmlException.
            if( curNode == null )
                throw new XmlException("Out of range");
            return new BL2(curNode);
        }

        internal  BL2 GetseperatableInd()
        {
            return GetseperatableIndAt(0);
        }

        internal BL2 seperatableInd {
            get {
                return GetseperatableIndAt(0);
            }
        }



        internal void RemoveseperatableIndAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "seperatableInd", index);
        }

        internal void RemoveseperatableInd()
        {
            // Removes only the first match, which fits the 0..1 limit.
            RemoveseperatableIndAt(0);
        }



        internal void AddseperatableInd(BL2 newValue)
        {
            // Appends without checking the maximum of 1.
            AppendDomElement("urn:hl7-org:v3", "seperatableInd", newValue);
        }

        internal void InsertseperatableIndAt(BL2 newValue, int index)
        {
            InsertDomElementAt("urn:hl7-org:v3", "seperatableInd", index, newValue);
        }

        internal void ReplaceseperatableIndAt(BL2 newValue, int index)
        {
            ReplaceDomElementAt("urn:hl7-org:v3", "seperatableInd", index, newValue);
        }

        internal class seperatableIndCollection : IEnumerable
        {
            POCD_MT000040_Reference parent;
            internal POCD_MT000040_Reference Parent{ set { parent = value; }}
                    #region IEnumerable Members
            internal  seperatableIndEnumerator GetEnumerator()
            {
                return new  seperatableIndEnumerator(parent);
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
                    {
                        return (System.Collections.IEnumerator)GetEnumerator();
                    }

                    #endregion
        }
        internal class seperatableIndEnumerator : IEnumerator
        {
            int nIndex;
            POCD_MT000040_Reference parent;
            internal seperatableIndEnumerator(POCD_MT000040_Reference par)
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
                nIndex ++;
                // The live count, re-read on every step.
                return(nIndex < parent.seperatableIndCount);
            }
            internal BL2 Current
            {
                get
                {
                    return(parent.GetseperatableIndAt(nIndex));
                }
            }

            object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }


        }
        /// <summary>
        /// Points all six collections back at this wrapper. Without it, their enumerators would
        /// dereference a null parent.
        /// </summary>
        private void SetCollectionParents() 
        {
            MynullFlavors.Parent = this;
            MytypeCodes.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            MyseperatableInds.Parent = this;
        }
    }
}
