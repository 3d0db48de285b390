/*
 * Wraps a CCR element whose Instruction children are repeated, structured elements rather than
 * text. Each child is read and written through a CodedDescriptionType wrapper over its DOM node,
 * and getters build a new wrapper around the existing child on each call. NewInstruction creates a
 * detached element to fill in before it is added. Each constructor links the InstructionCollection
 * back to this instance, so foreach over MyInstructions walks the current children by index.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
    using System;
    using System.Xml;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing.Utils;
    using GalraNo.Hie.Discrete.Parsing.Serial;

    class InstructionsType : Node {
        public InstructionsType.InstructionCollection MyInstructions = 
            new InstructionsType.InstructionCollection();
        
        internal InstructionsType(XmlDocument doc): 
        base(doc) {SetCollectionParents();}
        
        internal InstructionsType(XmlNode node): 
        base(node) {SetCollectionParents();}
        
        internal InstructionsType(Node node) : 
        base(node) {SetCollectionParents();}
        
        internal InstructionsType(Document doc, string namespaceURI, string prefix, string name) : 
        base(doc, namespaceURI, prefix, name) {SetCollectionParents();}
        
        /// <summary>
        /// Passes each Instruction child to InternalAdjustPrefix, then wraps it so
        /// CodedDescriptionType.AdjustPrefix runs for the nested content. Without that second call,
        /// descendants of each Instruction would not be visited.
        /// </summary>
        internal override void AdjustPrefix() {
            
            {
                for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Instruction");
                        curNode != null;
                        curNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Instruction", curNode)) {
                    InternalAdjustPrefix(curNode, true);
                    new CodedDescriptionType(curNode).AdjustPrefix();
                }
            }
        }
        private void SetCollectionParents() {
            MyInstructions.Parent = this;
        }
        /// <summary>
        /// At least one Instruction is required by the bounds reported here. AddInstruction and
        /// RemoveInstruction do not check them.
        /// </summary>
        internal static int InstructionMinCount {
            get {
                return 1;
            }
        }
        
        /// <summary>
        /// Int32.MaxValue stands for an unbounded number of Instruction children.
        /// </summary>
        internal static int InstructionMaxCount {
            get {
                return Int32.MaxValue;
            }
        }
        
        /// <summary>
        /// Counted from the DOM on each call, so it tracks every add and remove.
        /// </summary>
        internal int InstructionCount {
            get {
                return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Instruction");
            }
        }
        
        /// <summary>
        /// First Instruction child, returned as a new wrapper over that node.
        /// </summary>
        internal CodedDescriptionType  Instruction {
            get {
                return GetInstructionAt(0);
            }
        }
        
        internal static int GetInstructionMinCount() {
            return 1;
        }
        
        internal static int GetInstructionMaxCount() {
            return Int32.MaxValue;
        }
        
        internal int GetInstructionCount() {
            return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Instruction");
        }
        
        internal Boolean HasInstruction() {
            return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Instruction");
        }
        
        /// <summary>
        /// Creates an Instruction element in the CCR namespace from this node's owner document.
        /// XmlDocument.CreateElement leaves it unattached, so it appears in the tree only after
        /// being passed to AddInstruction, InsertInstructionAt or ReplaceInstructionAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType NewInstruction() {
            return new CodedDescriptionType((XmlNode) domNode.OwnerDocument.CreateElement("Instruction", "urn:astm-org:CCR"));
        }
        
        /// <summary>
        /// Passes the index-th Instruction child node to a new CodedDescriptionType, creating a new
        /// wrapper on every call.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetInstructionAt(int index) {
            return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Instruction", index));
        }
        
        internal XmlNode GetStartingInstructionCursor() {
            return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Instruction");
        }
        
        internal XmlNode GetAdvancedInstructionCursor(XmlNode curNode) {
            return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Instruction", curNode);
        }
        
        /// <summary>
        /// Rejects a null cursor, which marks the end of a walk begun with
        /// GetStartingInstructionCursor and stepped with GetAdvancedInstructionCursor.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetInstructionValueAtCursor(XmlNode curNode) {
            if (curNode == null) {
                throw new System.Xml.XmlException("Out of range");
            }
            return new CodedDescriptionType(curNode);
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetInstruction() {
            return GetInstructionAt(0);
        }
        
        internal void RemoveInstructionAt(int index) {
            RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Instruction", index);
        }
        
        /// <summary>
        /// Unlike the single-value Remove methods in other types, this loops until HasInstruction
        /// is false. It deletes every Instruction child by removing index 0 each time.
        /// </summary>
        internal void RemoveInstruction() {
            while (HasInstruction())
                RemoveInstructionAt(0);
        }
        
        /// <summary>
        /// newValue is handed to AppendDomElement with the CCR namespace and name. There is no
        /// IsNull-style check as in the text-valued Add methods.
        /// </summary>
        internal void AddInstruction(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue) {
            AppendDomElement("urn:astm-org:CCR", "Instruction", newValue);
        }
        
        internal void InsertInstructionAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index) {
            InsertDomElementAt("urn:astm-org:CCR", "Instruction", index, newValue);
        }
        
        /// <summary>
        /// Replaces the index-th Instruction child with newValue through the base helper.
        /// </summary>
        internal void ReplaceInstructionAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index) {
            ReplaceDomElementAt("urn:astm-org:CCR", "Instruction", index, newValue);
        }
    
        /// <summary>
        /// Foreach support; each GetEnumerator call creates a new InstructionEnumerator bound to
        /// the parent set in SetCollectionParents.
        /// </summary>
        public class InstructionCollection : IEnumerable {
            InstructionsType parent;

            internal InstructionsType Parent {
                set {
                    parent = value;
                }
            }
            
            System.Collections.IEnumerator IEnumerable.GetEnumerator() {
                return GetEnumerator();
            }

            public InstructionEnumerator GetEnumerator()
            {
                return new InstructionEnumerator((InstructionsType) parent);
            }
        }
        
        /// <summary>
        /// Steps by index and reads the parent's DOM on every access rather than holding a
        /// snapshot.
        /// </summary>
        public class InstructionEnumerator : IEnumerator
        {
            private readonly InstructionsType parent;
            private int nIndex;
            
            public InstructionEnumerator(InstructionsType par) 
            {
                parent = par;
                nIndex = -1;
            }
            
            public GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Current 
            {
                get 
                {
                    return parent.GetInstructionAt(nIndex);
                }
            }
            
            public void Reset() 
            {
                nIndex = -1;
            }
            
            /// <summary>
            /// Advances, then checks InstructionCount. With three children the loop yields indices
            /// 0, 1 and 2, and stops when 3 &lt; 3 fails.
            /// </summary>
            public bool MoveNext() 
            {
                nIndex++;
                return (nIndex < parent.InstructionCount);
            }

            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }

        }
    }
}
