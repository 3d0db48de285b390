/*
 * Wraps one XML element of an HL7 v3 document as a live view over its DOM node: every property and
 * method reads or changes the underlying XML directly instead of keeping values of its own. Two
 * attributes in no namespace (nullFlavor, typeCode) and six child elements in the urn:hl7-org:v3
 * namespace each get the same family of members: occurrence limits, live count, indexed get,
 * cursor walk, add, insert, replace and remove. Attribute values travel as strings wrapped in
 * small value types, while child elements are handed to their own wrapper classes as XmlNode
 * objects. Nested collection and enumerator classes make each member usable with foreach, which
 * depends on SetCollectionParents having run in the constructor. AdjustPrefix walks the same eight
 * members in declaration order and recurses into each child element's wrapper.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005
{
using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

    /// <summary>
    /// Derives from the library's Node wrapper. Each constructor only forwards its argument to the
    /// matching base constructor and then links the eight collection fields back to this instance.
    /// </summary>
    internal class POCD_MT000040_Performer2 : GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node
    {
        /// <summary>
        /// Each collection field is built by its initializer with no parent. SetCollectionParents,
        /// called from every constructor, fills the parent in, so that a foreach over a field such
        /// as MyrealmCodes walks this instance's own children.
        /// </summary>
        internal POCD_MT000040_Performer2.nullFlavorCollection MynullFlavors = new POCD_MT000040_Performer2.nullFlavorCollection();
        internal POCD_MT000040_Performer2.typeCodeCollection MytypeCodes = new POCD_MT000040_Performer2.typeCodeCollection();
        internal POCD_MT000040_Performer2.realmCodeCollection MyrealmCodes = new POCD_MT000040_Performer2.realmCodeCollection();
        internal POCD_MT000040_Performer2.typeIdCollection MytypeIds = new POCD_MT000040_Performer2.typeIdCollection();
        internal POCD_MT000040_Performer2.templateIdCollection MytemplateIds = new POCD_MT000040_Performer2.templateIdCollection();
        internal POCD_MT000040_Performer2.timeCollection Mytimes = new POCD_MT000040_Performer2.timeCollection();
        internal POCD_MT000040_Performer2.modeCodeCollection MymodeCodes = new POCD_MT000040_Performer2.modeCodeCollection();
        /// <summary>
        /// Holds no elements itself. Like the seven fields above, it only forwards enumeration to
        /// the parent, so it always reflects whatever the DOM holds at the moment of the loop.
        /// </summary>
        internal POCD_MT000040_Performer2.assignedEntityCollection MyassignedEntitys = new POCD_MT000040_Performer2.assignedEntityCollection();

        /// <summary>
        /// All four constructors share one pattern: base call first, then SetCollectionParents. A
        /// new constructor must do the same, or enumerating any collection field would reach a null
        /// parent.
        /// </summary>
        internal POCD_MT000040_Performer2(XmlDocument doc) : base(doc)
        {
            this.SetCollectionParents();
        }

        internal POCD_MT000040_Performer2(XmlNode node) : base(node)
        {
            this.SetCollectionParents();
        }
        internal POCD_MT000040_Performer2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {
            this.SetCollectionParents();
        }
        /// <summary>
        /// Builds the wrapper from a library Document plus namespace URI, prefix and element name.
        /// All four are passed unchanged to the base constructor.
        /// </summary>
        internal POCD_MT000040_Performer2(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, 
            string namespaceURI, string prefix, string name) : 
            base(doc, namespaceURI, prefix, name)
        {
            this.SetCollectionParents();
        }


        /// <summary>
        /// Visits the members in a fixed order: the two attributes first, then the six HL7 v3 child
        /// elements in the order the fields are declared. For every matching node it calls
        /// InternalAdjustPrefix, passing false for attributes and true for elements. For elements
        /// it also wraps the node in the member's type and calls that wrapper's AdjustPrefix, so
        /// one call here reaches every level of wrapper below this element.
        /// </summary>
        internal override void AdjustPrefix()
        {
            // The cursor idiom used throughout: take the first matching node, advance from the
            // current one, and stop once the helper returns null. With no nullFlavor attribute
            // present, the body never runs.
            for (XmlNode internalNode = this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor"); internalNode != null; internalNode = this.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", internalNode))
            {
                InternalAdjustPrefix(internalNode, false);
            }
            for (XmlNode internalNode = this.GetDomFirstChild(NodeType.Attribute, "", "typeCode"); internalNode != null; internalNode = this.GetDomNextChild(NodeType.Attribute, "", "typeCode", internalNode))
            {
                InternalAdjustPrefix(internalNode, false);
            }
            for (XmlNode internalNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode"); internalNode != null; internalNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", internalNode))
            {
                // Elements take two steps: first the node itself, then its own content through a
                // temporary CS2 wrapper over the same node. The wrapper is dropped after the call.
                InternalAdjustPrefix(internalNode, true);
                CS2 tmpCS2 = new CS2(internalNode);
                tmpCS2.AdjustPrefix();
            }
            for (XmlNode internalNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId"); internalNode != null; internalNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", internalNode))
            {
                InternalAdjustPrefix(internalNode, true);
                POCD_MT000040_InfrastructureRoot_typeId tmpPOCD_MT000040_InfrastructureRoot_typeId = new POCD_MT000040_InfrastructureRoot_typeId(internalNode);
                tmpPOCD_MT000040_InfrastructureRoot_typeId.AdjustPrefix();
            }
            for (XmlNode internalNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId"); internalNode != null; internalNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", internalNode))
            {
                InternalAdjustPrefix(internalNode, true);
                II tmpII = new II(internalNode);
                tmpII.AdjustPrefix();
            }
            for (XmlNode internalNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time"); internalNode != null; internalNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", internalNode))
            {
                InternalAdjustPrefix(internalNode, true);
                IVL_TS tmpIVL_TS = new IVL_TS(internalNode);
                tmpIVL_TS.AdjustPrefix();
            }
            for (XmlNode internalNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "modeCode"); internalNode != null; internalNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "modeCode", internalNode))
            {
                InternalAdjustPrefix(internalNode, true);
                CE tmpCE = new CE(internalNode);
                tmpCE.AdjustPrefix();
            }
            // assignedEntity is the one member declared with a minimum of 1. The loop still copes
            // with zero occurrences by simply not running.
            for (XmlNode internalNode = this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity"); internalNode != null; internalNode = this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", internalNode))
            {
                InternalAdjustPrefix(internalNode, true);
                POCD_MT000040_AssignedEntity tmpPOCD_MT000040_AssignedEntity = new POCD_MT000040_AssignedEntity(internalNode);
                tmpPOCD_MT000040_AssignedEntity.AdjustPrefix();
            }
        }

        /// <summary>
        /// Links every collection field back to this instance. Field initializers create the
        /// collection objects before any constructor body runs, so until this call their parent is
        /// null. An enumerator made from them earlier would throw a NullReferenceException on its
        /// first MoveNext, which reads a count from the parent.
        /// </summary>
        private void SetCollectionParents()
        {
            MynullFlavors.Parent = this;
            MytypeCodes.Parent = this;
            MyrealmCodes.Parent = this;
            MytypeIds.Parent = this;
            MytemplateIds.Parent = this;
            Mytimes.Parent = this;
            MymodeCodes.Parent = this;
            MyassignedEntitys.Parent = this;
        }

        /// <summary>
        /// Occurrence limits for the nullFlavor attribute are 0 to 1. These are fixed constants,
        /// exposed both as properties and as Get...MinCount/MaxCount methods returning the same
        /// numbers. No add or insert method in this class reads them.
        /// </summary>
        internal static int nullFlavorMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int nullFlavorMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Asks the DOM on every read for the nullFlavor attributes in the empty namespace. The
        /// value changes as soon as one is added or removed. Because well-formed XML allows an
        /// attribute name only once per element, it can only be 0 or 1.
        /// </summary>
        internal int nullFlavorCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "nullFlavor");
            }
        }

        /// <summary>
        /// Reads index 0, so this property behaves exactly like GetnullFlavor() and
        /// GetnullFlavorAt(0).
        /// </summary>
        internal NullFlavor nullFlavor
        {
            get
            {
                return this.GetnullFlavorAt(0);
            }
        }

        internal static int GetnullFlavorMinCount()
        {
            return 0;
        }

        internal static int GetnullFlavorMaxCount()
        {
            return 1;
        }

        internal int GetnullFlavorCount()
        {
            return DomChildCount(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Answers the same question as GetnullFlavorCount() &gt; 0, through HasDomChild instead of
        /// a count.
        /// </summary>
        internal bool HasnullFlavor()
        {
            return this.HasDomChild(NodeType.Attribute, "", "nullFlavor");
        }

        /// <summary>
        /// Returns an empty NullFlavor value tied to no node. Unlike the element members below, no
        /// XML is created here; the attribute appears only once AddnullFlavor or InsertnullFlavorAt
        /// writes the value's string form.
        /// </summary>
        internal NullFlavor NewnullFlavor()
        {
            return new NullFlavor();
        }

        /// <summary>
        /// Finds the index-th nullFlavor attribute and reads its text through Node.GetDomNodeValue.
        /// It then wraps that string in a new NullFlavor, whereas the element getters further down
        /// pass the XmlNode itself to their wrapper.
        /// </summary>
        internal NullFlavor GetnullFlavorAt(int index)
        {
            return new NullFlavor(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "nullFlavor", index)));
        }

        /// <summary>
        /// Start of a cursor walk: pass the returned node to GetAdvancednullFlavorCursor until it
        /// yields null, reading each step with GetnullFlavorValueAtCursor. This is the same loop
        /// AdjustPrefix uses.
        /// </summary>
        internal XmlNode GetStartingnullFlavorCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "nullFlavor");
        }

        internal XmlNode GetAdvancednullFlavorCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Attribute, "", "nullFlavor", curNode);
        }

        /// <summary>
        /// Reads the attribute text straight from XmlNode.Value instead of through GetDomNodeValue.
        /// A null cursor, which is what a finished walk returns, is rejected with an XmlException
        /// carrying the message Out of range.
        /// </summary>
        internal NullFlavor GetnullFlavorValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new NullFlavor(curNode.Value);
        }

        internal NullFlavor GetnullFlavor()
        {
            return GetnullFlavorAt(0);
        }
        internal void RemovenullFlavorAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Attribute, "", "nullFlavor", index);
        }

        /// <summary>
        /// Removes only index 0. Since at most one nullFlavor attribute can exist, this clears it,
        /// in contrast to RemoverealmCode and RemovetemplateId, which loop.
        /// </summary>
        internal void RemovenullFlavor()
        {
            RemovenullFlavorAt(0);
        }

        /// <summary>
        /// Writes the value's string form as a nullFlavor attribute, but only when IsNull reports
        /// false. A value for which IsNull is true is skipped without error, and the count stays
        /// unchanged.
        /// </summary>
        internal void AddnullFlavor(NullFlavor newValue)
        {
            if (!(newValue.IsNull()))
            {
                this.AppendDomChild(NodeType.Attribute, "", "nullFlavor", newValue.ToString());
            }
        }

        /// <summary>
        /// Applies the same IsNull guard as AddnullFlavor, with the position passed through as
        /// index.
        /// </summary>
        internal void InsertnullFlavorAt(NullFlavor newValue, int index)
        {
            if (!(newValue.IsNull()))
            {
                this.InsertDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Has no IsNull guard: the result of the value's ToString is written at the index whatever
        /// it is.
        /// </summary>
        internal void ReplacenullFlavorAt(NullFlavor newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Attribute, "", "nullFlavor", index, newValue.ToString());
        }

        /// <summary>
        /// An enumerable view that owns no data. It keeps only the parent reference set through the
        /// write-only Parent property. Each GetEnumerator call hands out a fresh
        /// nullFlavorEnumerator, so two foreach loops over the same field never share a position.
        /// </summary>
        internal class nullFlavorCollection : IEnumerable
        {
            private POCD_MT000040_Performer2 parent;

            internal POCD_MT000040_Performer2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// Explicit non-generic interface member, which lets the collection be used as a plain
            /// IEnumerable. The internal GetEnumerator below returns the typed enumerator, whose
            /// Current is a NullFlavor.
            /// </summary>
            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }

            internal nullFlavorEnumerator GetEnumerator()
            {
                return new nullFlavorEnumerator(parent);
            }
        }

        /// <summary>
        /// Index-based enumerator over the parent's nullFlavor attributes. nIndex starts at -1 so
        /// that the first MoveNext lands on 0. Each read of Current fetches the attribute again
        /// from the DOM by index instead of holding a node.
        /// </summary>
        internal class nullFlavorEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Performer2 parent;

            internal nullFlavorEnumerator(POCD_MT000040_Performer2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal NullFlavor Current
            {
                get
                {
                    return (parent.GetnullFlavorAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Increments first, then compares with the live count. Example with one nullFlavor: -1
            /// becomes 0 and 0 &lt; 1 is true; on the next call 1 &lt; 1 is false. Because the
            /// count is read again on each call, removing attributes during the loop shortens it.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.nullFlavorCount);
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        /// <summary>
        /// Limits for the typeCode attribute are also 0 to 1, the same as the nullFlavor constants.
        /// </summary>
        internal static int typeCodeMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int typeCodeMaxCount
        {
            get
            {
                return 1;
            }
        }

        /// <summary>
        /// Live count of typeCode attributes in the empty namespace, read from the DOM on each
        /// access.
        /// </summary>
        internal int typeCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Attribute, "", "typeCode");
            }
        }

        /// <summary>
        /// The first typeCode attribute, returned as a ParticipationPhysicalPerformer built from
        /// the attribute's text.
        /// </summary>
        internal ParticipationPhysicalPerformer typeCode
        {
            get
            {
                return this.GettypeCodeAt(0);
            }
        }

        internal static int GettypeCodeMinCount()
        {
            return 0;
        }

        internal static int GettypeCodeMaxCount()
        {
            return 1;
        }

        internal int GettypeCodeCount()
        {
            return DomChildCount(NodeType.Attribute, "", "typeCode");
        }

        internal bool HastypeCode()
        {
            return this.HasDomChild(NodeType.Attribute, "", "typeCode");
        }

        /// <summary>
        /// Produces a ParticipationPhysicalPerformer tied to no node. Passing it to AddtypeCode
        /// adds nothing if its IsNull reports true.
        /// </summary>
        internal ParticipationPhysicalPerformer NewtypeCode()
        {
            return new ParticipationPhysicalPerformer();
        }

        internal ParticipationPhysicalPerformer GettypeCodeAt(int index)
        {
            return new ParticipationPhysicalPerformer(Node.GetDomNodeValue(GetDomChildAt(NodeType.Attribute, "", "typeCode", index)));
        }

        internal XmlNode GetStartingtypeCodeCursor()
        {
            return this.GetDomFirstChild(NodeType.Attribute, "", "typeCode");
        }

        internal XmlNode GetAdvancedtypeCodeCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Attribute, "", "typeCode", curNode);
        }

        /// <summary>
        /// Cursor read with the same null check and XmlException as for nullFlavor; the value again
        /// comes from curNode.Value.
        /// </summary>
        internal ParticipationPhysicalPerformer GettypeCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new ParticipationPhysicalPerformer(curNode.Value);
        }

        internal ParticipationPhysicalPerformer GettypeCode()
        {
            return GettypeCodeAt(0);
        }
        internal void RemovetypeCodeAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Attribute, "", "typeCode", index);
        }

        /// <summary>
        /// Drops only the first typeCode attribute. That is enough here because the maximum is 1.
        /// </summary>
        internal void RemovetypeCode()
        {
            RemovetypeCodeAt(0);
        }

        /// <summary>
        /// Appends the typeCode attribute only when IsNull reports false for the value.
        /// </summary>
        internal void AddtypeCode(ParticipationPhysicalPerformer newValue)
        {
            if (!(newValue.IsNull()))
            {
                this.AppendDomChild(NodeType.Attribute, "", "typeCode", newValue.ToString());
            }
        }

        internal void InserttypeCodeAt(ParticipationPhysicalPerformer newValue, int index)
        {
            if (!(newValue.IsNull()))
            {
                this.InsertDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
            }
        }

        /// <summary>
        /// Writes the string form at the given index without consulting IsNull.
        /// </summary>
        internal void ReplacetypeCodeAt(ParticipationPhysicalPerformer newValue, int index)
        {
            this.ReplaceDomChildAt(NodeType.Attribute, "", "typeCode", index, newValue.ToString());
        }

        /// <summary>
        /// foreach view over typeCode values. Its parent must be set before enumeration starts,
        /// which the constructors do through SetCollectionParents.
        /// </summary>
        internal class typeCodeCollection : IEnumerable
        {
            private POCD_MT000040_Performer2 parent;

            internal POCD_MT000040_Performer2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }

            internal typeCodeEnumerator GetEnumerator()
            {
                return new typeCodeEnumerator(parent);
            }
        }

        internal class typeCodeEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Performer2 parent;

            internal typeCodeEnumerator(POCD_MT000040_Performer2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal ParticipationPhysicalPerformer Current
            {
                get
                {
                    return (parent.GettypeCodeAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances and tests against the current typeCodeCount. When the attribute is absent,
            /// the first call already returns false and a foreach body never runs.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.typeCodeCount);
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        /// <summary>
        /// realmCode is the first element member: children in the urn:hl7-org:v3 namespace, allowed
        /// from 0 up to int.MaxValue occurrences. templateId is the only other member whose maximum
        /// exceeds 1.
        /// </summary>
        internal static int realmCodeMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int realmCodeMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        /// <summary>
        /// Counts child elements matched by the HL7 v3 namespace together with the local name
        /// realmCode.
        /// </summary>
        internal int realmCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
            }
        }

        /// <summary>
        /// The first realmCode, wrapped as CS2. The element node itself, not its text, is passed to
        /// the CS2 constructor.
        /// </summary>
        internal CS2 realmCode
        {
            get
            {
                return this.GetrealmCodeAt(0);
            }
        }

        internal static int GetrealmCodeMinCount()
        {
            return 0;
        }

        internal static int GetrealmCodeMaxCount()
        {
            return int.MaxValue;
        }

        internal int GetrealmCodeCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal bool HasrealmCode()
        {
            return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        /// <summary>
        /// Creates a realmCode element in the HL7 v3 namespace through this element's owner
        /// document, so it belongs to the same document it will be inserted into.
        /// XmlDocument.CreateElement does not attach the node; it joins the tree only when the
        /// wrapper is passed to AddrealmCode, InsertrealmCodeAt or ReplacerealmCodeAt.
        /// </summary>
        internal CS2 NewrealmCode()
        {
            return new CS2(domNode.OwnerDocument.CreateElement("realmCode", "urn:hl7-org:v3"));
        }

        internal CS2 GetrealmCodeAt(int index)
        {
            return new CS2(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index));
        }

        internal XmlNode GetStartingrealmCodeCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "realmCode");
        }

        internal XmlNode GetAdvancedrealmCodeCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "realmCode", curNode);
        }

        /// <summary>
        /// Unlike the attribute cursors, the value returned here is a CS2 over the cursor node
        /// itself.
        /// </summary>
        internal CS2 GetrealmCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new CS2(curNode);
        }

        internal CS2 GetrealmCode()
        {
            return GetrealmCodeAt(0);
        }
        internal void RemoverealmCodeAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "realmCode", index);
        }

        /// <summary>
        /// Removes every realmCode, not just the first: it keeps deleting index 0 while any
        /// remains. With three realmCode children the loop runs three times, after which
        /// HasrealmCode returns false.
        /// </summary>
        internal void RemoverealmCode()
        {
            while (HasrealmCode())
            {
                RemoverealmCodeAt(0);
            }
        }

        /// <summary>
        /// Hands the CS2 wrapper to AppendDomElement along with the namespace and the name
        /// realmCode. There is no IsNull check here, unlike in the attribute adders.
        /// </summary>
        internal void AddrealmCode(CS2 newValue)
        {
            this.AppendDomElement("urn:hl7-org:v3", "realmCode", newValue);
        }

        internal void InsertrealmCodeAt(CS2 newValue, int index)
        {
            this.InsertDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        internal void ReplacerealmCodeAt(CS2 newValue, int index)
        {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "realmCode", index, newValue);
        }

        /// <summary>
        /// foreach view over realmCode elements, with the same write-only parent link as the other
        /// collections.
        /// </summary>
        internal class realmCodeCollection : IEnumerable
        {
            private POCD_MT000040_Performer2 parent;

            internal POCD_MT000040_Performer2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }

            internal realmCodeEnumerator GetEnumerator()
            {
                return new realmCodeEnumerator(parent);
            }
        }

        internal class realmCodeEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Performer2 parent;

            internal realmCodeEnumerator(POCD_MT000040_Performer2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CS2 Current
            {
                get
                {
                    return (parent.GetrealmCodeAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Example with two realmCode children: MoveNext returns true at indexes 0 and 1 and
            /// false at 2. At each step, Current builds a new CS2 wrapper for that index.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.realmCodeCount);
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        /// <summary>
        /// typeId is an optional child element with at most one occurrence, wrapped as
        /// POCD_MT000040_InfrastructureRoot_typeId.
        /// </summary>
        internal static int typeIdMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int typeIdMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int typeIdCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
            }
        }

        internal POCD_MT000040_InfrastructureRoot_typeId typeId
        {
            get
            {
                return this.GettypeIdAt(0);
            }
        }

        internal static int GettypeIdMinCount()
        {
            return 0;
        }

        internal static int GettypeIdMaxCount()
        {
            return 1;
        }

        internal int GettypeIdCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal bool HastypeId()
        {
            return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        /// <summary>
        /// Detached typeId element, created from this element's owner document in the HL7 v3
        /// namespace.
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
            return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "typeId");
        }

        internal XmlNode GetAdvancedtypeIdCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "typeId", curNode);
        }

        /// <summary>
        /// Cursor read for typeId: a null cursor throws XmlException, and otherwise the node is
        /// wrapped directly.
        /// </summary>
        internal POCD_MT000040_InfrastructureRoot_typeId GettypeIdValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new POCD_MT000040_InfrastructureRoot_typeId(curNode);
        }

        internal POCD_MT000040_InfrastructureRoot_typeId GettypeId()
        {
            return GettypeIdAt(0);
        }
        internal void RemovetypeIdAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "typeId", index);
        }

        /// <summary>
        /// Removes only the first typeId, matching its maximum of 1. Compare RemovetemplateId,
        /// which clears all of them.
        /// </summary>
        internal void RemovetypeId()
        {
            RemovetypeIdAt(0);
        }

        /// <summary>
        /// Appends without looking at typeIdCount; the limit of 1 is not checked by this method.
        /// </summary>
        internal void AddtypeId(POCD_MT000040_InfrastructureRoot_typeId newValue)
        {
            this.AppendDomElement("urn:hl7-org:v3", "typeId", newValue);
        }

        internal void InserttypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
        {
            this.InsertDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }

        internal void ReplacetypeIdAt(POCD_MT000040_InfrastructureRoot_typeId newValue, int index)
        {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "typeId", index, newValue);
        }

        internal class typeIdCollection : IEnumerable
        {
            private POCD_MT000040_Performer2 parent;

            internal POCD_MT000040_Performer2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }

            internal typeIdEnumerator GetEnumerator()
            {
                return new typeIdEnumerator(parent);
            }
        }

        internal class typeIdEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Performer2 parent;

            internal typeIdEnumerator(POCD_MT000040_Performer2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal POCD_MT000040_InfrastructureRoot_typeId Current
            {
                get
                {
                    return (parent.GettypeIdAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Stops as soon as nIndex reaches typeIdCount, so when no typeId exists the
            /// enumeration is empty.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.typeIdCount);
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        /// <summary>
        /// templateId is the second repeating element, bounded only by int.MaxValue. Each
        /// occurrence is wrapped as II.
        /// </summary>
        internal static int templateIdMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int templateIdMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }

        internal int templateIdCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
            }
        }

        internal II templateId
        {
            get
            {
                return this.GettemplateIdAt(0);
            }
        }

        internal static int GettemplateIdMinCount()
        {
            return 0;
        }

        internal static int GettemplateIdMaxCount()
        {
            return int.MaxValue;
        }

        internal int GettemplateIdCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal bool HastemplateId()
        {
            return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        /// <summary>
        /// A new II over a freshly created templateId element that is not yet part of the tree.
        /// </summary>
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
            return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "templateId");
        }

        internal XmlNode GetAdvancedtemplateIdCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "templateId", curNode);
        }

        /// <summary>
        /// A null cursor throws; otherwise the II shares the cursor node.
        /// </summary>
        internal II GettemplateIdValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new II(curNode);
        }

        internal II GettemplateId()
        {
            return GettemplateIdAt(0);
        }
        internal void RemovetemplateIdAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "templateId", index);
        }

        /// <summary>
        /// Uses the same clearing loop as RemoverealmCode: each pass deletes whatever templateId is
        /// currently first, until HastemplateId returns false.
        /// </summary>
        internal void RemovetemplateId()
        {
            while (HastemplateId())
            {
                RemovetemplateIdAt(0);
            }
        }

        internal void AddtemplateId(II newValue)
        {
            this.AppendDomElement("urn:hl7-org:v3", "templateId", newValue);
        }

        internal void InserttemplateIdAt(II newValue, int index)
        {
            this.InsertDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }

        internal void ReplacetemplateIdAt(II newValue, int index)
        {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "templateId", index, newValue);
        }

        internal class templateIdCollection : IEnumerable
        {
            private POCD_MT000040_Performer2 parent;

            internal POCD_MT000040_Performer2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }

            internal templateIdEnumerator GetEnumerator()
            {
                return new templateIdEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over templateId elements. Each Current calls GettemplateIdAt with the current
        /// index.
        /// </summary>
        internal class templateIdEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Performer2 parent;

            internal templateIdEnumerator(POCD_MT000040_Performer2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal II Current
            {
                get
                {
                    return (parent.GettemplateIdAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// The count is read again on every step. A templateId appended inside a foreach body
            /// therefore extends the loop by one more pass.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.templateIdCount);
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        /// <summary>
        /// time is an optional single child, wrapped as IVL_TS.
        /// </summary>
        internal static int timeMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int timeMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int timeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
            }
        }

        internal IVL_TS time
        {
            get
            {
                return this.GettimeAt(0);
            }
        }

        internal static int GettimeMinCount()
        {
            return 0;
        }

        internal static int GettimeMaxCount()
        {
            return 1;
        }

        internal int GettimeCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "time");
        }

        internal bool Hastime()
        {
            return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "time");
        }

        /// <summary>
        /// Detached time element built from the owner document; it must be added through Addtime,
        /// InserttimeAt or ReplacetimeAt to appear in the XML.
        /// </summary>
        internal IVL_TS Newtime()
        {
            return new IVL_TS(domNode.OwnerDocument.CreateElement("time", "urn:hl7-org:v3"));
        }

        internal IVL_TS GettimeAt(int index)
        {
            return new IVL_TS(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index));
        }

        internal XmlNode GetStartingtimeCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "time");
        }

        internal XmlNode GetAdvancedtimeCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "time", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException; otherwise an IVL_TS wraps the node.
        /// </summary>
        internal IVL_TS GettimeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new IVL_TS(curNode);
        }

        internal IVL_TS Gettime()
        {
            return GettimeAt(0);
        }
        internal void RemovetimeAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "time", index);
        }

        /// <summary>
        /// Removes only index 0, which clears the member since at most one time is allowed.
        /// </summary>
        internal void Removetime()
        {
            RemovetimeAt(0);
        }

        internal void Addtime(IVL_TS newValue)
        {
            this.AppendDomElement("urn:hl7-org:v3", "time", newValue);
        }

        internal void InserttimeAt(IVL_TS newValue, int index)
        {
            this.InsertDomElementAt("urn:hl7-org:v3", "time", index, newValue);
        }

        internal void ReplacetimeAt(IVL_TS newValue, int index)
        {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "time", index, newValue);
        }

        internal class timeCollection : IEnumerable
        {
            private POCD_MT000040_Performer2 parent;

            internal POCD_MT000040_Performer2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }

            internal timeEnumerator GetEnumerator()
            {
                return new timeEnumerator(parent);
            }
        }

        internal class timeEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Performer2 parent;

            internal timeEnumerator(POCD_MT000040_Performer2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal IVL_TS Current
            {
                get
                {
                    return (parent.GettimeAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// With one time element present, the first call returns true (0 &lt; 1) and the second
            /// returns false.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.timeCount);
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        /// <summary>
        /// modeCode is an optional single child, wrapped as CE.
        /// </summary>
        internal static int modeCodeMinCount
        {
            get
            {
                return 0;
            }
        }

        internal static int modeCodeMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int modeCodeCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "modeCode");
            }
        }

        internal CE modeCode
        {
            get
            {
                return this.GetmodeCodeAt(0);
            }
        }

        internal static int GetmodeCodeMinCount()
        {
            return 0;
        }

        internal static int GetmodeCodeMaxCount()
        {
            return 1;
        }

        internal int GetmodeCodeCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "modeCode");
        }

        internal bool HasmodeCode()
        {
            return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "modeCode");
        }

        /// <summary>
        /// Unattached modeCode element in the HL7 v3 namespace, created through this element's
        /// owner document.
        /// </summary>
        internal CE NewmodeCode()
        {
            return new CE(domNode.OwnerDocument.CreateElement("modeCode", "urn:hl7-org:v3"));
        }

        internal CE GetmodeCodeAt(int index)
        {
            return new CE(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "modeCode", index));
        }

        internal XmlNode GetStartingmodeCodeCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "modeCode");
        }

        internal XmlNode GetAdvancedmodeCodeCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "modeCode", curNode);
        }

        /// <summary>
        /// A null cursor throws; otherwise a CE is returned over the cursor node.
        /// </summary>
        internal CE GetmodeCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new CE(curNode);
        }

        internal CE GetmodeCode()
        {
            return GetmodeCodeAt(0);
        }
        internal void RemovemodeCodeAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "modeCode", index);
        }

        /// <summary>
        /// Deletes just the first modeCode, consistent with its maximum of 1.
        /// </summary>
        internal void RemovemodeCode()
        {
            RemovemodeCodeAt(0);
        }

        /// <summary>
        /// Appends the CE's element under the name modeCode, with no IsNull or count check.
        /// </summary>
        internal void AddmodeCode(CE newValue)
        {
            this.AppendDomElement("urn:hl7-org:v3", "modeCode", newValue);
        }

        internal void InsertmodeCodeAt(CE newValue, int index)
        {
            this.InsertDomElementAt("urn:hl7-org:v3", "modeCode", index, newValue);
        }

        internal void ReplacemodeCodeAt(CE newValue, int index)
        {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "modeCode", index, newValue);
        }

        internal class modeCodeCollection : IEnumerable
        {
            private POCD_MT000040_Performer2 parent;

            internal POCD_MT000040_Performer2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }

            internal modeCodeEnumerator GetEnumerator()
            {
                return new modeCodeEnumerator(parent);
            }
        }

        internal class modeCodeEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Performer2 parent;

            internal modeCodeEnumerator(POCD_MT000040_Performer2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal CE Current
            {
                get
                {
                    return (parent.GetmodeCodeAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Live comparison against modeCodeCount, read anew on each call.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.modeCodeCount);
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
        /// <summary>
        /// assignedEntity is the only member with a minimum of 1 as well as a maximum of 1, so the
        /// declared shape has exactly one. The constants are exposed here, but the remove and add
        /// methods do not check them.
        /// </summary>
        internal static int assignedEntityMinCount
        {
            get
            {
                return 1;
            }
        }

        internal static int assignedEntityMaxCount
        {
            get
            {
                return 1;
            }
        }

        internal int assignedEntityCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
            }
        }

        /// <summary>
        /// Returns index 0 wrapped as POCD_MT000040_AssignedEntity, the same result as
        /// GetassignedEntity().
        /// </summary>
        internal POCD_MT000040_AssignedEntity assignedEntity
        {
            get
            {
                return this.GetassignedEntityAt(0);
            }
        }

        internal static int GetassignedEntityMinCount()
        {
            return 1;
        }

        internal static int GetassignedEntityMaxCount()
        {
            return 1;
        }

        internal int GetassignedEntityCount()
        {
            return DomChildCount(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
        }

        internal bool HasassignedEntity()
        {
            return this.HasDomChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
        }

        /// <summary>
        /// Creates an unattached assignedEntity element from the owner document; nothing changes in
        /// the XML until it is added, inserted or used in a replace.
        /// </summary>
        internal POCD_MT000040_AssignedEntity NewassignedEntity()
        {
            return new POCD_MT000040_AssignedEntity(domNode.OwnerDocument.CreateElement("assignedEntity", "urn:hl7-org:v3"));
        }

        internal POCD_MT000040_AssignedEntity GetassignedEntityAt(int index)
        {
            return new POCD_MT000040_AssignedEntity(GetDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index));
        }

        internal XmlNode GetStartingassignedEntityCursor()
        {
            return this.GetDomFirstChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity");
        }

        internal XmlNode GetAdvancedassignedEntityCursor(XmlNode curNode)
        {
            return this.GetDomNextChild(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", curNode);
        }

        /// <summary>
        /// A null cursor throws XmlException; otherwise the cursor node is wrapped as
        /// POCD_MT000040_AssignedEntity.
        /// </summary>
        internal POCD_MT000040_AssignedEntity GetassignedEntityValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }
            return new POCD_MT000040_AssignedEntity(curNode);
        }

        internal POCD_MT000040_AssignedEntity GetassignedEntity()
        {
            return GetassignedEntityAt(0);
        }
        internal void RemoveassignedEntityAt(int index)
        {
            this.RemoveDomChildAt(NodeType.Element, "urn:hl7-org:v3", "assignedEntity", index);
        }

        /// <summary>
        /// Removing index 0 takes away the only assignedEntity and leaves the element below its
        /// declared minimum of 1.
        /// </summary>
        internal void RemoveassignedEntity()
        {
            RemoveassignedEntityAt(0);
        }

        /// <summary>
        /// Appends through AppendDomElement in the HL7 v3 namespace; nothing here stops a second
        /// assignedEntity from being added.
        /// </summary>
        internal void AddassignedEntity(POCD_MT000040_AssignedEntity newValue)
        {
            this.AppendDomElement("urn:hl7-org:v3", "assignedEntity", newValue);
        }

        internal void InsertassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index)
        {
            this.InsertDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
        }

        internal void ReplaceassignedEntityAt(POCD_MT000040_AssignedEntity newValue, int index)
        {
            this.ReplaceDomElementAt("urn:hl7-org:v3", "assignedEntity", index, newValue);
        }

        /// <summary>
        /// foreach view over the assignedEntity child, which relies on the parent set in
        /// SetCollectionParents.
        /// </summary>
        internal class assignedEntityCollection : IEnumerable
        {
            private POCD_MT000040_Performer2 parent;

            internal POCD_MT000040_Performer2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return (IEnumerator)GetEnumerator();
            }

            internal assignedEntityEnumerator GetEnumerator()
            {
                return new assignedEntityEnumerator(parent);
            }
        }

        /// <summary>
        /// Enumerator over assignedEntity children. nIndex starts at -1, and each read of Current
        /// wraps the node at that index afresh.
        /// </summary>
        internal class assignedEntityEnumerator : IEnumerator
        {
            private int nIndex;
            private POCD_MT000040_Performer2 parent;

            internal assignedEntityEnumerator(POCD_MT000040_Performer2 par)
            {
                parent = par;
                nIndex = -1;
            }

            internal POCD_MT000040_AssignedEntity Current
            {
                get
                {
                    return (parent.GetassignedEntityAt(nIndex));
                }
            }

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// For the expected single child, this returns true once and then false. With none
            /// present, it is false on the first call.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.assignedEntityCount);
            }

            Object IEnumerator.Current
            {
                get
                {
                    return Current;
                }
            }
        }
    }
}
