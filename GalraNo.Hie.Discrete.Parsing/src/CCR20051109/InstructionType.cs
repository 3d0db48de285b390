/*
 * Gives typed read and write access to an instruction element of a CCR document, kept as an
 * XmlNode, for two optional children in the urn:astm-org:CCR namespace: a numeric
 * instructionSequencePosition and a MultipleInstructionModifier element. Nothing is cached. Every
 * count, getter and enumerator step asks the DOM through helpers inherited from
 * CodedDescriptionType and its bases, so values follow the current tree. Each constructor links
 * the two nested collection objects back to this instance, and that link is what lets foreach over
 * them reach the DOM. AdjustPrefix walks the same children and then hands off to the base type for
 * the inherited content.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using GalraNo.Hie.Discrete.Model;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    internal class InstructionType : CodedDescriptionType
    {
        /// <summary>
        /// Every constructor calls SetCollectionParents after the base constructor has bound the
        /// node. The collection fields are created by their initializers before this body runs, so
        /// they are never null here.
        /// </summary>
        internal InstructionType(XmlDocument doc) : base(doc) {
            SetCollectionParents();
        }

        internal InstructionType(XmlNode node) : base(node) {
            SetCollectionParents();
        }

        internal InstructionType(Node node) : base(node) {
            SetCollectionParents();
        }

        internal InstructionType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name) {
            SetCollectionParents();
        }

        /// <summary>
        /// Children are handled before base.AdjustPrefix, and each child element is passed to
        /// InternalAdjustPrefix with true. The numeric position holds only text, so it gets no
        /// further call. Each modifier is also wrapped in a CodedDescriptionType, so its own
        /// descendants are processed too.
        /// </summary>
        internal override void AdjustPrefix() {
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition", curNode)) {
                InternalAdjustPrefix(curNode, true);
            }
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier", curNode)) {
                InternalAdjustPrefix(curNode, true);
                new CodedDescriptionType(curNode).AdjustPrefix();
            }
            base.AdjustPrefix();
        }



        /// <summary>
        /// This foreach target holds only the owner reference set by SetCollectionParents. Each
        /// GetEnumerator call starts a fresh enumerator over the live children, so two loops over
        /// it do not share a position.
        /// </summary>
        internal class instructionSequencePositionCollection : System.Collections.IEnumerable {
            InstructionType parent;
            internal InstructionType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return (System.Collections.IEnumerator) GetEnumerator(); }
            internal instructionSequencePositionEnumerator GetEnumerator() { return new instructionSequencePositionEnumerator(parent); }
        }

        internal class instructionSequencePositionEnumerator : System.Collections.IEnumerator {
            readonly InstructionType parent;
            int nIndex;
            internal instructionSequencePositionEnumerator(InstructionType par) {
                parent = par;
                nIndex = -1;
            }
            internal SchemaLong Current {
                get { return parent.GetinstructionSequencePositionAt(nIndex); }
            }
            public void Reset() { nIndex = -1; }

            /// <summary>
            /// The index starts at -1, and the bound is the live child count, re-read on each call.
            /// With one position element, the first call moves to 0 and returns true (0 &lt; 1),
            /// and the second moves to 1 and returns false. Removing a child mid-loop lowers the
            /// bound at once.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.instructionSequencePositionCount);
            }
            object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        /// <summary>
        /// Without these assignments the collections' parent stays null, and enumerating them would
        /// throw a NullReferenceException at the first MoveNext.
        /// </summary>
        private void SetCollectionParents () {
            MyinstructionSequencePositions.Parent = this;
            MyMultipleInstructionModifiers.Parent = this;
        }
        internal instructionSequencePositionCollection MyinstructionSequencePositions = new instructionSequencePositionCollection();
        internal MultipleInstructionModifierCollection MyMultipleInstructionModifiers = new MultipleInstructionModifierCollection();


        /// <summary>
        /// The schema limits are exposed as constants (0 to 1 occurrence). The Add and Insert
        /// methods below do not read them or the current count before writing.
        /// </summary>
        internal static int instructionSequencePositionMinCount { get { return 0; } }
        internal static int instructionSequencePositionMaxCount { get { return 1; } }
        internal int instructionSequencePositionCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition"); } }
        internal SchemaLong instructionSequencePosition { get { return GetinstructionSequencePositionAt(0); } }
        internal static int GetinstructionSequencePositionMinCount() { return 0; }
        internal static int GetinstructionSequencePositionMaxCount() { return 1; }
        internal int GetinstructionSequencePositionCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition"); }
        internal bool HasinstructionSequencePosition() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition"); }
        internal SchemaLong NewinstructionSequencePosition() { return new SchemaLong(); }
        /// <summary>
        /// Locates the index-th matching child and builds a SchemaLong from its node value. What
        /// happens for an index past the end is left to GetDomChildAt.
        /// </summary>
        internal SchemaLong GetinstructionSequencePositionAt(int index) { return new SchemaLong(GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition", index))); }
        /// <summary>
        /// Cursor pattern: start with GetStarting…Cursor, step with GetAdvanced…Cursor, and stop
        /// when it returns null. Reading a value at the cursor needs no index lookup.
        /// </summary>
        internal XmlNode GetStartinginstructionSequencePositionCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition");}
        internal XmlNode GetAdvancedinstructionSequencePositionCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition", curNode); }
        /// <summary>
        /// A null cursor, as returned after the last child, is reported as an XmlException rather
        /// than passed on. The value is taken from the node's InnerText, while
        /// GetinstructionSequencePositionAt uses GetDomNodeValue.
        /// </summary>
        internal SchemaLong GetinstructionSequencePositionValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
            return new SchemaLong(((System.Xml.XmlNode)curNode).InnerText);
        }
        internal SchemaLong GetinstructionSequencePosition() { return GetinstructionSequencePositionAt(0); }
        internal void RemoveinstructionSequencePositionAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition", index); }
        internal void RemoveinstructionSequencePosition() { RemoveinstructionSequencePositionAt(0); }
        /// <summary>
        /// A SchemaLong that IsNull is ignored without error, so no empty element is written.
        /// Otherwise its ToString text becomes the new child's content. Insert follows the same
        /// rule.
        /// </summary>
        internal void AddinstructionSequencePosition(SchemaLong newValue) { if (!newValue.IsNull()) { AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition", newValue.ToString()); } }
        internal void InsertinstructionSequencePositionAt(SchemaLong newValue, int index) { if (!newValue.IsNull()) { InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition", index, newValue.ToString()); } }
        /// <summary>
        /// Unlike Add and Insert, Replace has no IsNull check and writes newValue.ToString() as
        /// given.
        /// </summary>
        internal void ReplaceinstructionSequencePositionAt(SchemaLong newValue, int index) { ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "instructionSequencePosition", index, newValue.ToString()); }


        /// <summary>
        /// This has the same shape as the position collection, but enumeration yields
        /// CodedDescriptionType wrappers around the modifier elements themselves.
        /// </summary>
        internal class MultipleInstructionModifierCollection : System.Collections.IEnumerable {
            InstructionType parent;
            internal InstructionType Parent { set { parent = value; } }
            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return (System.Collections.IEnumerator) GetEnumerator(); }
            internal MultipleInstructionModifierEnumerator GetEnumerator() { return new MultipleInstructionModifierEnumerator(parent); }
        }

        internal class MultipleInstructionModifierEnumerator : System.Collections.IEnumerator {
            readonly InstructionType parent;
            int nIndex;
            internal MultipleInstructionModifierEnumerator(InstructionType par) {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Each read builds a new CodedDescriptionType wrapper for the node at nIndex.
            /// </summary>
            internal CodedDescriptionType Current {
                get { return parent.GetMultipleInstructionModifierAt(nIndex); }
            }
            public void Reset() { nIndex = -1; }

            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.MultipleInstructionModifierCount);
            }
            object System.Collections.IEnumerator.Current { get { return Current; } }
        }

        internal static int MultipleInstructionModifierMinCount { get { return 0; } }
        internal static int MultipleInstructionModifierMaxCount { get { return 1; } }
        internal int MultipleInstructionModifierCount { get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier"); } }
        internal CodedDescriptionType MultipleInstructionModifier { get { return GetMultipleInstructionModifierAt(0); } }
        internal static int GetMultipleInstructionModifierMinCount() { return 0; }
        internal static int GetMultipleInstructionModifierMaxCount() { return 1; }
        internal int GetMultipleInstructionModifierCount() { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier"); }
        internal bool HasMultipleInstructionModifier() { return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier"); }
        /// <summary>
        /// Creates an element named MultipleInstructionModifier in the CCR namespace, with no
        /// prefix, from this node's owner document. CreateElement leaves it detached from any
        /// parent.
        /// </summary>
        internal CodedDescriptionType NewMultipleInstructionModifier() { return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("MultipleInstructionModifier", "urn:astm-org:CCR")); }
        internal CodedDescriptionType GetMultipleInstructionModifierAt(int index) { return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier", index)); }
        internal System.Xml.XmlNode GetStartingMultipleInstructionModifierCursor() { return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier");}
        internal System.Xml.XmlNode GetAdvancedMultipleInstructionModifierCursor(System.Xml.XmlNode curNode) { return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier", curNode); }
        internal CodedDescriptionType GetMultipleInstructionModifierValueAtCursor(System.Xml.XmlNode curNode) {
            if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
            return new CodedDescriptionType(curNode);
        }
        internal CodedDescriptionType GetMultipleInstructionModifier() { return GetMultipleInstructionModifierAt(0); }
        internal void RemoveMultipleInstructionModifierAt(int index) { RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "MultipleInstructionModifier", index); }
        internal void RemoveMultipleInstructionModifier() { RemoveMultipleInstructionModifierAt(0); }
        /// <summary>
        /// Complex children go through AppendDomElement, InsertDomElementAt and ReplaceDomElementAt
        /// with the wrapper object, instead of the text-based helpers used for the numeric
        /// position. None of these three checks the value for null first.
        /// </summary>
        internal void AddMultipleInstructionModifier(CodedDescriptionType newValue) { AppendDomElement("urn:astm-org:CCR", "MultipleInstructionModifier", newValue); }
        internal void InsertMultipleInstructionModifierAt(CodedDescriptionType newValue, int index) { InsertDomElementAt("urn:astm-org:CCR", "MultipleInstructionModifier", index, newValue); }
        internal void ReplaceMultipleInstructionModifierAt(CodedDescriptionType newValue, int index) { ReplaceDomElementAt("urn:astm-org:CCR", "MultipleInstructionModifier", index, newValue); }
    }
}
