/*
 * Wraps CCR result elements in an XML DOM as typed objects, so callers can read and edit the
 * Result, Procedure, Substance and Test children of an element by position instead of walking XML
 * nodes by hand. Every accessor builds a fresh wrapper over a child element found by its local
 * name in the urn:astm-org:CCR namespace, so the DOM stays the only store of data and the wrappers
 * hold no copies. Each repeated child gets a static min/max count, a live count, indexed get,
 * insert, replace and remove, a cursor walk over XmlNode values, and an enumerable collection
 * whose enumerator re-reads the DOM on every step. AdjustPrefix walks the same children
 * recursively, calling the static Node.InternalAdjustPrefix on each one and then the child
 * wrapper's own AdjustPrefix.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    /// <summary>
    /// Wrapper for an element whose children are one or more Result elements; it adds no state
    /// beyond the wrapped DOM node and the MyResults view.
    /// </summary>
    internal class ResultsType : Node 
    {
   
        /// <summary>
        /// Enumerable view over the Result children, usable with foreach; it stores nothing but a
        /// back-reference to this wrapper, which every constructor sets through
        /// SetCollectionParents.
        /// </summary>
        internal ResultsType.ResultCollection MyResults = new ResultsType.ResultCollection();

        /// <summary>
        /// The four constructors differ only in how the base class obtains its DOM node; each then
        /// wires MyResults to this instance, because an enumerator built before that would have a
        /// null parent.
        /// </summary>
        internal ResultsType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }
        internal ResultsType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }
        internal ResultsType(Node node) : base(node)
        {
            SetCollectionParents();
        }
        internal ResultsType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Visits each Result child in document order, fixes its prefix with the static helper,
        /// then wraps it and recurses so its own descendants are handled too.
        /// </summary>
        internal override void AdjustPrefix()
        {
            XmlNode l_IdxResult;
            ResultType __ResultType;

            // A null node marks the end of the walk, so an element with no Result children leaves
            // the loop at once.
            l_IdxResult = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result");
            while (l_IdxResult!=null)
            {
                // The node's own prefix is handled here and the wrapper's AdjustPrefix below
                // handles its children, so both calls are needed for the whole subtree.
                Node.InternalAdjustPrefix(l_IdxResult, true);
                __ResultType = new ResultType(l_IdxResult);
                __ResultType.AdjustPrefix();
                l_IdxResult = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result", l_IdxResult);
            }
        }
        /// <summary>
        /// Called from every constructor; the Parent setter is the only way the collection learns
        /// which element to read.
        /// </summary>
        private void SetCollectionParents()
        {
            MyResults.Parent = this;
        }


        #region "Result (ResultType) operations"

        /// <summary>
        /// Schema bounds for Result: at least one, no upper limit. They are plain constants;
        /// nothing in this class reads them when adding or removing.
        /// </summary>
        internal static int ResultMinCount
        {
            get
            {
                return 1;
            }
        }


        internal static int ResultMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }


        internal int ResultCount
        {
            get
            {
                return GetResultCount();
            }
        }


        internal ResultType Result
        {
            get
            {
                return GetResult();
            }
        }


        /// <summary>
        /// Method forms of the two static bounds above, returning the same 1 and int.MaxValue.
        /// </summary>
        internal static int GetResultMinCount()
        {

            return 1;
        }


        internal static int GetResultMaxCount()
        {

            return int.MaxValue;
        }


        /// <summary>
        /// Counts only element children named Result in the CCR namespace, so text nodes and other
        /// elements are not included; the enumerator calls this again on every step.
        /// </summary>
        internal int GetResultCount()
        {

            return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Result");
        }


        internal bool HasResult()
        {

            return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result");
        }


        /// <summary>
        /// Creates an unattached Result element owned by the same XmlDocument; it is not in the
        /// tree until passed to AddResult, InsertResultAt or ReplaceResultAt.
        /// </summary>
        internal ResultType NewResult()
        {
            return new ResultType((XmlNode)domNode.OwnerDocument.CreateElement("Result", "urn:astm-org:CCR"));
        }


        /// <summary>
        /// Index counts only matching Result elements, so index 1 is the second Result even when
        /// other elements sit between them. The returned wrapper is new on each call but refers to
        /// the same DOM node.
        /// </summary>
        internal ResultType GetResultAt(int index)
        {

            return new ResultType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Result", index));
        }


        /// <summary>
        /// Cursor walk: start here, pass the node to GetAdvancedResultCursor to move on, and read
        /// it with GetResultValueAtCursor. The loop in AdjustPrefix treats a null node as the end.
        /// </summary>
        internal XmlNode GetStartingResultCursor()
        {

            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result");
        }


        /// <summary>
        /// Moves from curNode to the next Result sibling; unlike indexed access, this does not
        /// count from the first child on each step.
        /// </summary>
        internal XmlNode GetAdvancedResultCursor(XmlNode curNode)
        {

            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result", curNode);

        }


        /// <summary>
        /// A null cursor means the walk has passed the last Result, and it is reported as an
        /// XmlException rather than returning a wrapper over nothing.
        /// </summary>
        internal ResultType GetResultValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new ResultType(curNode);
        }


        /// <summary>
        /// Shorthand for the first Result, which is what the Result property returns.
        /// </summary>
        internal ResultType GetResult()
        {

            return GetResultAt(0);
        }


        /// <summary>
        /// Removes the index-th Result; later Results then shift down by one, so callers removing
        /// several in a loop must account for the renumbering.
        /// </summary>
        internal void RemoveResultAt(int index)
        {

            RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Result", index);
        }


        /// <summary>
        /// Empties the Result list by removing index 0 until none are left. With three Results the
        /// loop runs three times, because each removal moves the next one to index 0.
        /// </summary>
        internal void RemoveResult()
        {
            while (HasResult())
            {
                RemoveResultAt(0);
            }
        }


        /// <summary>
        /// Appends newValue's element as the last Result child; pair with NewResult to build a new
        /// entry.
        /// </summary>
        internal void AddResult(ResultType newValue)
        {

            AppendDomElement("urn:astm-org:CCR", "Result", newValue);
        }


        /// <summary>
        /// Places newValue so that it becomes Result number index, counted among Result elements
        /// only.
        /// </summary>
        internal void InsertResultAt(ResultType newValue, int index)
        {

            InsertDomElementAt("urn:astm-org:CCR", "Result", index, newValue);
        }


        /// <summary>
        /// Swaps the index-th Result for newValue while the other Results keep their positions.
        /// </summary>
        internal void ReplaceResultAt(ResultType newValue, int index)
        {

            ReplaceDomElementAt("urn:astm-org:CCR", "Result", index, newValue);
        }

        #endregion

        /// <summary>
        /// Non-generic IEnumerable so foreach over MyResults yields ResultType wrappers; each
        /// GetEnumerator call starts a fresh walk.
        /// </summary>
        internal class ResultCollection : System.Collections.IEnumerable
        {
            private ResultsType parent;
            internal ResultsType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal ResultsType.ResultEnumerator GetEnumerator()
            {
                return new ResultsType.ResultEnumerator(parent);
            }
        }
        /// <summary>
        /// Index-based enumerator that keeps no snapshot: MoveNext re-reads the live count and
        /// Current fetches by index, so edits made during enumeration show up at once and can shift
        /// or skip items.
        /// </summary>
        internal class ResultEnumerator : System.Collections.IEnumerator
        {
            private readonly ResultsType parent;
            private int nIndex;
            internal ResultEnumerator(ResultsType par)
            {
                parent = par;
                // Starts before the first item, as IEnumerator requires; Current is only
                // meaningful after MoveNext has returned true.
                nIndex = -1;
            }
            /// <summary>
            /// Builds a new wrapper on each read by looking up the Result at nIndex.
            /// </summary>
            internal ResultType Current
            {
                get
                {
                    return parent.GetResultAt(nIndex);
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            /// <summary>
            /// Advance first, then compare. With two Results the calls give 0&lt;2 true, 1&lt;2
            /// true, 2&lt;2 false, ending after the second item.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.ResultCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }
        }
    }
    /// <summary>
    /// Has the same members and behaviour as ResultsType, over the same CCR Result children; only
    /// the type name differs, so code expecting one cannot be given the other.
    /// </summary>
    internal class ResultsType2 : Node 
    {
   
        /// <summary>
        /// Same role as MyResults in ResultsType: a foreach view whose parent is set by the
        /// constructors.
        /// </summary>
        internal ResultsType2.ResultCollection MyResults = new ResultsType2.ResultCollection();

        internal ResultsType2(XmlDocument doc) : base(doc)	
        {
            SetCollectionParents();
        }
        internal ResultsType2(XmlNode node) : base(node)	
        {
            SetCollectionParents();
        }
        internal ResultsType2(Node node) : base(node)	
        {
            SetCollectionParents();
        }
        internal ResultsType2(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)	
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Same recursive walk as ResultsType.AdjustPrefix: each Result child gets the static
        /// prefix fix and then its own AdjustPrefix.
        /// </summary>
        internal override void AdjustPrefix()	
        {
            XmlNode l_IdxResult;
            ResultType __ResultType;

            l_IdxResult = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result");
            while (l_IdxResult!=null)
            {
                Node.InternalAdjustPrefix(l_IdxResult, true);
                __ResultType = new ResultType(l_IdxResult);
                __ResultType.AdjustPrefix();
                l_IdxResult = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result", l_IdxResult);
            }
        }
        /// <summary>
        /// Must run in every constructor, or enumerating MyResults would use a null parent.
        /// </summary>
        private void SetCollectionParents()	
        {
            MyResults.Parent = this;
        }


        #region "Result (ResultType) operations"

        /// <summary>
        /// Same bounds as ResultsType: at least one Result, unbounded above, and not checked by the
        /// mutators here.
        /// </summary>
        internal static int ResultMinCount
        {
            get
            {
                return 1;
            }
        }


        internal static int ResultMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }


        internal int ResultCount
        {
            get
            {
                return GetResultCount();
            }
        }


        internal ResultType Result
        {
            get
            {
                return GetResult();
            }
        }


        internal static int GetResultMinCount()
        {

            return 1;
        }


        internal static int GetResultMaxCount()
        {

            return int.MaxValue;
        }


        /// <summary>
        /// Live count of CCR Result element children, re-read by the enumerator on each MoveNext.
        /// </summary>
        internal int GetResultCount()
        {

            return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Result");
        }


        internal bool HasResult()
        {

            return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result");
        }


        /// <summary>
        /// The new element belongs to this document but stays detached until it is added, inserted
        /// or used in a replace.
        /// </summary>
        internal ResultType NewResult()
        {
            return new ResultType((XmlNode)domNode.OwnerDocument.CreateElement("Result", "urn:astm-org:CCR"));
        }


        /// <summary>
        /// Index is among Result elements only; each call returns a fresh wrapper over the same
        /// node.
        /// </summary>
        internal ResultType GetResultAt(int index)
        {

            return new ResultType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Result", index));
        }


        internal XmlNode GetStartingResultCursor()
        {

            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result");
        }


        internal XmlNode GetAdvancedResultCursor(XmlNode curNode)
        {

            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Result", curNode);

        }


        /// <summary>
        /// A null cursor, the signal that the walk has run past the last Result, raises
        /// XmlException.
        /// </summary>
        internal ResultType GetResultValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new ResultType(curNode);
        }


        internal ResultType GetResult()
        {

            return GetResultAt(0);
        }


        internal void RemoveResultAt(int index)
        {

            RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Result", index);
        }


        /// <summary>
        /// Repeatedly removes index 0 until HasResult is false, which clears every Result whatever
        /// the count.
        /// </summary>
        internal void RemoveResult()
        {
            while (HasResult())
            {
                RemoveResultAt(0);
            }
        }


        internal void AddResult(ResultType newValue)
        {

            AppendDomElement("urn:astm-org:CCR", "Result", newValue);
        }


        internal void InsertResultAt(ResultType newValue, int index)
        {

            InsertDomElementAt("urn:astm-org:CCR", "Result", index, newValue);
        }


        internal void ReplaceResultAt(ResultType newValue, int index)
        {

            ReplaceDomElementAt("urn:astm-org:CCR", "Result", index, newValue);
        }

        #endregion

        /// <summary>
        /// foreach support over the Result children; each enumeration starts from index -1.
        /// </summary>
        internal class ResultCollection : System.Collections.IEnumerable
        {
            private ResultsType2 parent;
            internal ResultsType2 Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            public ResultsType2.ResultEnumerator GetEnumerator()
            {
                return new ResultsType2.ResultEnumerator(parent);
            }
        }
        /// <summary>
        /// Keeps no snapshot; count and items are read from the DOM on each step.
        /// </summary>
        internal class ResultEnumerator : System.Collections.IEnumerator
        {
            private readonly ResultsType2 parent;
            private int nIndex;
            internal ResultEnumerator(ResultsType2 par)
            {
                parent = par;
                nIndex = -1;
            }
            public ResultType Current
            {
                get
                {
                    return parent.GetResultAt(nIndex);
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            /// <summary>
            /// Returns false once nIndex reaches the live count, so removing a Result during the
            /// loop ends it early or skips the item that shifted into place.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.ResultCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }
        }
    }
    /// <summary>
    /// Wrapper for a Result element: its own repeated Procedure, Substance and Test children, on
    /// top of whatever the coded-data base class provides.
    /// </summary>
    internal class ResultType : CCRCodedDataObjectType 
    {
   
        /// <summary>
        /// Three independent foreach views, one per child kind, all pointing back to this wrapper
        /// once SetCollectionParents has run.
        /// </summary>
        internal ResultType.ProcedureCollection MyProcedures = new ResultType.ProcedureCollection();
        internal ResultType.SubstanceCollection MySubstances = new ResultType.SubstanceCollection();
        internal ResultType.TestCollection MyTests = new ResultType.TestCollection();

        internal ResultType(XmlDocument doc) : base(doc)	
        {
            SetCollectionParents();
        }
        internal ResultType(XmlNode node) : base(node)	
        {
            SetCollectionParents();
        }
        internal ResultType(Node node) : base(node)	
        {
            SetCollectionParents();
        }
        internal ResultType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)	
        {
            SetCollectionParents();
        }
        /// <summary>
        /// Fixes prefixes for Procedure, then Substance, then Test children, each recursively, and
        /// finally hands over to the base class for its own part.
        /// </summary>
        internal override void AdjustPrefix()	
        {
            XmlNode l_IdxProcedure;
            ProcedureType __ProcedureType;

            XmlNode l_IdxSubstance;
            CodedDescriptionType __CodedDescriptionType;

            XmlNode l_IdxTest;
            TestType __TestType;


            // Procedure children are wrapped as ProcedureType so that their nested content is
            // adjusted as well.
            l_IdxProcedure = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Procedure");
            while (l_IdxProcedure!=null)
            {
                Node.InternalAdjustPrefix(l_IdxProcedure, true);
                __ProcedureType = new ProcedureType(l_IdxProcedure);
                __ProcedureType.AdjustPrefix();
                l_IdxProcedure = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", l_IdxProcedure);
            }

            // Substance children use CodedDescriptionType as their wrapper, not a type of their
            // own.
            l_IdxSubstance = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Substance");
            while (l_IdxSubstance!=null)
            {
                Node.InternalAdjustPrefix(l_IdxSubstance, true);
                __CodedDescriptionType = new CodedDescriptionType(l_IdxSubstance);
                __CodedDescriptionType.AdjustPrefix();
                l_IdxSubstance = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Substance", l_IdxSubstance);
            }

            // Test children are wrapped as TestType and recursed into like the others.
            l_IdxTest = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Test");
            while (l_IdxTest!=null)
            {
                Node.InternalAdjustPrefix(l_IdxTest, true);
                __TestType = new TestType(l_IdxTest);
                __TestType.AdjustPrefix();
                l_IdxTest = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Test", l_IdxTest);
            }

            // Runs after the three loops above, so the elements this class manages are adjusted
            // before the base class's AdjustPrefix runs.
            base.AdjustPrefix();
        }
        /// <summary>
        /// Sets the parent of all three collections; leaving any out would leave that collection's
        /// enumerator with a null parent.
        /// </summary>
        private void SetCollectionParents()	
        {
            MyProcedures.Parent = this;
            MySubstances.Parent = this;
            MyTests.Parent = this;
        }


        #region "Procedure (ProcedureType) operations"

        /// <summary>
        /// Procedure is optional (zero allowed) and unbounded; these constants are reported only.
        /// </summary>
        internal static int ProcedureMinCount
        {
            get
            {
                return 0;
            }
        }


        internal static int ProcedureMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }


        internal int ProcedureCount
        {
            get
            {
                return GetProcedureCount();
            }
        }


        internal ProcedureType Procedure
        {
            get
            {
                return GetProcedure();
            }
        }


        internal static int GetProcedureMinCount()
        {

            return 0;
        }


        internal static int GetProcedureMaxCount()
        {

            return int.MaxValue;
        }


        /// <summary>
        /// Counts CCR Procedure elements only, ignoring Substance, Test and any other children.
        /// </summary>
        internal int GetProcedureCount()
        {

            return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Procedure");
        }


        internal bool HasProcedure()
        {

            return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Procedure");
        }


        /// <summary>
        /// Returns a detached Procedure element owned by this document; attach it with
        /// AddProcedure, InsertProcedureAt or ReplaceProcedureAt.
        /// </summary>
        internal ProcedureType NewProcedure()
        {
            return new ProcedureType((XmlNode)domNode.OwnerDocument.CreateElement("Procedure", "urn:astm-org:CCR"));
        }


        internal ProcedureType GetProcedureAt(int index)
        {

            return new ProcedureType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", index));
        }


        internal XmlNode GetStartingProcedureCursor()
        {

            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Procedure");
        }


        internal XmlNode GetAdvancedProcedureCursor(XmlNode curNode)
        {

            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", curNode);

        }


        /// <summary>
        /// Turns a cursor from GetStartingProcedureCursor or GetAdvancedProcedureCursor into a
        /// wrapper; a null cursor means the end and raises XmlException.
        /// </summary>
        internal ProcedureType GetProcedureValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new ProcedureType(curNode);
        }


        internal ProcedureType GetProcedure()
        {

            return GetProcedureAt(0);
        }


        internal void RemoveProcedureAt(int index)
        {

            RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Procedure", index);
        }


        /// <summary>
        /// Clears all Procedures by removing index 0 until none remain, relying on the shift after
        /// each removal.
        /// </summary>
        internal void RemoveProcedure()
        {
            while (HasProcedure())
            {
                RemoveProcedureAt(0);
            }
        }


        internal void AddProcedure(ProcedureType newValue)
        {

            AppendDomElement("urn:astm-org:CCR", "Procedure", newValue);
        }


        internal void InsertProcedureAt(ProcedureType newValue, int index)
        {

            InsertDomElementAt("urn:astm-org:CCR", "Procedure", index, newValue);
        }


        internal void ReplaceProcedureAt(ProcedureType newValue, int index)
        {

            ReplaceDomElementAt("urn:astm-org:CCR", "Procedure", index, newValue);
        }

        #endregion

        #region "Substance (CodedDescriptionType) operations"

        /// <summary>
        /// Substance is optional and allows at most one, which is why the Substance accessors work
        /// with index 0.
        /// </summary>
        internal static int SubstanceMinCount
        {
            get
            {
                return 0;
            }
        }


        /// <summary>
        /// Upper bound of 1 as a constant; AddSubstance and InsertSubstanceAt do not consult it.
        /// </summary>
        internal static int SubstanceMaxCount
        {
            get
            {
                return 1;
            }
        }


        internal int SubstanceCount
        {
            get
            {
                return GetSubstanceCount();
            }
        }


        internal CodedDescriptionType Substance
        {
            get
            {
                return GetSubstance();
            }
        }


        internal static int GetSubstanceMinCount()
        {

            return 0;
        }


        internal static int GetSubstanceMaxCount()
        {

            return 1;
        }


        /// <summary>
        /// For a schema-valid Result this is 0 or 1.
        /// </summary>
        internal int GetSubstanceCount()
        {

            return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Substance");
        }


        internal bool HasSubstance()
        {

            return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Substance");
        }


        /// <summary>
        /// Creates a detached Substance element wrapped as CodedDescriptionType; it still has to be
        /// added to this Result.
        /// </summary>
        internal CodedDescriptionType NewSubstance()
        {
            return new CodedDescriptionType((XmlNode)domNode.OwnerDocument.CreateElement("Substance", "urn:astm-org:CCR"));
        }


        internal CodedDescriptionType GetSubstanceAt(int index)
        {

            return new CodedDescriptionType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Substance", index));
        }


        internal XmlNode GetStartingSubstanceCursor()
        {

            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Substance");
        }


        internal XmlNode GetAdvancedSubstanceCursor(XmlNode curNode)
        {

            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Substance", curNode);

        }


        internal CodedDescriptionType GetSubstanceValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new CodedDescriptionType(curNode);
        }


        /// <summary>
        /// Returns the first, and under the schema bound the only, Substance.
        /// </summary>
        internal CodedDescriptionType GetSubstance()
        {

            return GetSubstanceAt(0);
        }


        internal void RemoveSubstanceAt(int index)
        {

            RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Substance", index);
        }


        /// <summary>
        /// Removes just the Substance at index 0 rather than looping like RemoveProcedure, so with
        /// one Substance, the schema maximum, the Result is left with none.
        /// </summary>
        internal void RemoveSubstance()
        {

            RemoveSubstanceAt(0);
        }


        /// <summary>
        /// Appends the Substance after any existing one; the max count of 1 is not checked here.
        /// </summary>
        internal void AddSubstance(CodedDescriptionType newValue)
        {

            AppendDomElement("urn:astm-org:CCR", "Substance", newValue);
        }


        internal void InsertSubstanceAt(CodedDescriptionType newValue, int index)
        {

            InsertDomElementAt("urn:astm-org:CCR", "Substance", index, newValue);
        }


        internal void ReplaceSubstanceAt(CodedDescriptionType newValue, int index)
        {

            ReplaceDomElementAt("urn:astm-org:CCR", "Substance", index, newValue);
        }

        #endregion

        #region "Test (TestType) operations"

        /// <summary>
        /// Test is optional and unbounded, like Procedure.
        /// </summary>
        internal static int TestMinCount
        {
            get
            {
                return 0;
            }
        }


        internal static int TestMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }


        internal int TestCount
        {
            get
            {
                return GetTestCount();
            }
        }


        internal TestType Test
        {
            get
            {
                return GetTest();
            }
        }


        internal static int GetTestMinCount()
        {

            return 0;
        }


        internal static int GetTestMaxCount()
        {

            return int.MaxValue;
        }


        /// <summary>
        /// Live count of CCR Test children, which TestEnumerator reads again on each step.
        /// </summary>
        internal int GetTestCount()
        {

            return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Test");
        }


        internal bool HasTest()
        {

            return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Test");
        }


        /// <summary>
        /// Detached Test element in this document, ready for AddTest, InsertTestAt or
        /// ReplaceTestAt.
        /// </summary>
        internal TestType NewTest()
        {
            return new TestType((XmlNode)domNode.OwnerDocument.CreateElement("Test", "urn:astm-org:CCR"));
        }


        internal TestType GetTestAt(int index)
        {

            return new TestType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Test", index));
        }


        internal XmlNode GetStartingTestCursor()
        {

            return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Test");
        }


        internal XmlNode GetAdvancedTestCursor(XmlNode curNode)
        {

            return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Test", curNode);

        }


        internal TestType GetTestValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
            {
                throw new XmlException("Out of range");
            }

            return new TestType(curNode);
        }


        internal TestType GetTest()
        {

            return GetTestAt(0);
        }


        internal void RemoveTestAt(int index)
        {

            RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Test", index);
        }


        /// <summary>
        /// Removes index 0 until HasTest is false, so every Test goes whatever the count.
        /// </summary>
        internal void RemoveTest()
        {
            while (HasTest())
            {
                RemoveTestAt(0);
            }
        }


        internal void AddTest(TestType newValue)
        {

            AppendDomElement("urn:astm-org:CCR", "Test", newValue);
        }


        internal void InsertTestAt(TestType newValue, int index)
        {

            InsertDomElementAt("urn:astm-org:CCR", "Test", index, newValue);
        }


        internal void ReplaceTestAt(TestType newValue, int index)
        {

            ReplaceDomElementAt("urn:astm-org:CCR", "Test", index, newValue);
        }

        #endregion

        /// <summary>
        /// foreach view over Procedure children; it holds only the parent reference set by
        /// SetCollectionParents.
        /// </summary>
        internal class ProcedureCollection : System.Collections.IEnumerable
        {
            private ResultType parent;
            internal ResultType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal ResultType.ProcedureEnumerator GetEnumerator()
            {
                return new ResultType.ProcedureEnumerator(parent);
            }
        }
        /// <summary>
        /// Reads by index from the live DOM, so adding or removing Procedures during enumeration
        /// changes what later steps see.
        /// </summary>
        internal class ProcedureEnumerator : System.Collections.IEnumerator
        {
            private readonly ResultType parent;
            private int nIndex;
            internal ProcedureEnumerator(ResultType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal ProcedureType Current
            {
                get
                {
                    return parent.GetProcedureAt(nIndex);
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            /// <summary>
            /// With no Procedures the first call compares 0 &lt; 0 and returns false, so foreach
            /// runs zero times.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.ProcedureCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }
        }

        /// <summary>
        /// foreach view over the Substance child, which under the schema bound yields at most one
        /// item.
        /// </summary>
        internal class SubstanceCollection : System.Collections.IEnumerable
        {
            private ResultType parent;
            internal ResultType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            internal ResultType.SubstanceEnumerator GetEnumerator()
            {
                return new ResultType.SubstanceEnumerator(parent);
            }
        }
        /// <summary>
        /// Same index-and-live-count scheme as the other enumerators, applied to Substance
        /// children.
        /// </summary>
        internal class SubstanceEnumerator : System.Collections.IEnumerator
        {
            private readonly ResultType parent;
            private int nIndex;
            internal SubstanceEnumerator(ResultType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal CodedDescriptionType Current
            {
                get
                {
                    return parent.GetSubstanceAt(nIndex);
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            /// <summary>
            /// Each call re-reads SubstanceCount, so a Substance removed mid-walk ends the loop.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.SubstanceCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }
        }

        /// <summary>
        /// foreach view over Test children; GetEnumerator is public here, unlike the Procedure and
        /// Substance collections, but it behaves the same way.
        /// </summary>
        internal class TestCollection : System.Collections.IEnumerable
        {
            private ResultType parent;
            internal ResultType Parent
            {
                set
                {
                    parent = value;
                }
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }
            public ResultType.TestEnumerator GetEnumerator()
            {
                return new ResultType.TestEnumerator(parent);
            }
        }
        /// <summary>
        /// Starts at -1; Current calls GetTestAt with nIndex and is only meaningful after MoveNext
        /// has returned true.
        /// </summary>
        internal class TestEnumerator : System.Collections.IEnumerator
        {
            private readonly ResultType parent;
            private int nIndex;
            internal TestEnumerator(ResultType par)
            {
                parent = par;
                nIndex = -1;
            }
            public TestType Current
            {
                get
                {
                    return parent.GetTestAt(nIndex);
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            /// <summary>
            /// Increment, then compare with the live TestCount. With one Test, the first call gives
            /// true (0&lt;1) and the second false (1&lt;1).
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.TestCount);
            }
            object System.Collections.IEnumerator.Current
            {
                get { return Current; }
            }
        }
    }
}
