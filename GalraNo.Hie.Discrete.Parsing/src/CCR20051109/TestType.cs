/*
 * Wraps one CCR element and gives typed access to four kinds of child elements in the
 * urn:astm-org:CCR namespace: Method, TestResult, Flag and ConfidenceValue. Every accessor queries
 * the DOM on each call, and reads return a new wrapper (TestResultType or CodedDescriptionType)
 * around the matching child node. The add, insert, replace and remove methods edit the children
 * directly. Each constructor points the four collection fields back at this instance, which lets
 * foreach over them walk the live children by index. AdjustPrefix visits the four child lists in a
 * fixed order, fixes each child's prefix, recurses into it, and then hands over to the base class.
 */
using System.Collections.Generic;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    /// <summary>
    /// Extends CCRCodedDataObjectType, so any children that class manages are handled by the
    /// base.AdjustPrefix call at the end of the override below, not by the four regions here.
    /// </summary>
    internal class TestType : CCRCodedDataObjectType
    {
        /// <summary>
        /// These collection fields hold no items of their own, only a back-reference set in
        /// SetCollectionParents, so enumerating them always reflects the current child elements
        /// rather than a snapshot.
        /// </summary>
        internal TestType.MethodCollection MyMethods = new TestType.MethodCollection();
        internal TestType.TestResultCollection MyTestResults = new TestType.TestResultCollection();
        internal TestType.FlagCollection MyFlags = new TestType.FlagCollection();
        internal TestType.ConfidenceValueCollection MyConfidenceValues = new TestType.ConfidenceValueCollection();

        /// <summary>
        /// Runs four passes, one per child name, in the order Method, TestResult, Flag,
        /// ConfidenceValue. Each pass walks matching children with the first/next cursor until
        /// GetDomNextChild returns null, so a missing kind just gives an empty pass.
        /// </summary>
        internal override void AdjustPrefix()
        {			
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method");
                curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method", curNode))
            {
                // The child element's own prefix is adjusted first; then a wrapper is built around
                // the same node so its AdjustPrefix can descend into that child's children.
                InternalAdjustPrefix(curNode, true);
                (new CodedDescriptionType(curNode)).AdjustPrefix();
            }
					
						
            // TestResult children are wrapped as TestResultType, unlike the other three kinds,
            // which all use CodedDescriptionType, so recursion follows that type's own layout.
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult");
                curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                (new TestResultType(curNode)).AdjustPrefix();
            }
					
						
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag");
                curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                (new CodedDescriptionType(curNode)).AdjustPrefix();
            }
					
						
            for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue");
                curNode != null;
                curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue", curNode))
            {
                InternalAdjustPrefix(curNode, true);
                (new CodedDescriptionType(curNode)).AdjustPrefix();
            }
					
				
            // The base class adjusts its own part only after all four child lists have been
            // processed.
            base.AdjustPrefix();
        }

        /// <summary>
        /// All four constructors differ only in how the base node is obtained, and each one ends
        /// with SetCollectionParents; a new constructor must do the same or its collections cannot
        /// be enumerated.
        /// </summary>
        internal TestType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }
        
        internal TestType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal TestType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node) : base(node)
        {
            SetCollectionParents();
        }
        
        internal TestType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }
        
        /// <summary>
        /// Without these assignments the collections' parent stays null, and the first MoveNext on
        /// their enumerators would throw a NullReferenceException when it reads the count.
        /// </summary>
        private void SetCollectionParents()
        {
            MyMethods.Parent = this;
            MyTestResults.Parent = this;
            MyFlags.Parent = this;
            MyConfidenceValues.Parent = this;
        }
								
        #region Method

        /// <summary>
        /// Method may appear any number of times, from none up to int.MaxValue. These bounds are
        /// only reported; the add and insert methods below do not read them.
        /// </summary>
        static internal int MethodMinCount
        {
            get
            {
                return 0;
            }
        }

        static internal int MethodMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }
				
        /// <summary>
        /// Recounted from the DOM on every read. The enumerators compare against this value, so
        /// adding or removing Method children during a foreach changes where iteration stops.
        /// </summary>
        internal int MethodCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method");
            }
        }

        /// <summary>
        /// Same as GetMethod(): always the first Method child. When none may exist, check HasMethod
        /// first, because the result wraps whatever GetDomChildAt gives for index 0.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Method
        {
            get
            {                
                return GetMethodAt(0);
            }
        }
        
        static internal int GetMethodMinCount()
        {
            return 0;
        }

        static internal int GetMethodMaxCount()
        {
            return int.MaxValue;
        }
        
        internal int GetMethodCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method");
        }
        
        internal bool HasMethod()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method");
        }

        /// <summary>
        /// Creates a Method element in the owning document in the CCR namespace but does not attach
        /// it to this node; it only becomes a child once passed to AddMethod, InsertMethodAt or
        /// ReplaceMethodAt.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType NewMethod()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(domNode.OwnerDocument.CreateElement("Method", "urn:astm-org:CCR"));
        }
        
        /// <summary>
        /// A fresh wrapper object is built on every call, so two calls with the same index give
        /// distinct objects around the same position.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetMethodAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method", index));
        }
        
        /// <summary>
        /// Cursor API: start here, advance with GetAdvancedMethodCursor, and stop when a null node
        /// comes back, as the loops in AdjustPrefix do.
        /// </summary>
        internal System.Xml.XmlNode GetStartingMethodCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method");
        }
        
        internal System.Xml.XmlNode GetAdvancedMethodCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method", curNode);
        }
        
        /// <summary>
        /// A null cursor is the end-of-list marker, so reading past the last child throws
        /// XmlException "Out of range" rather than returning an empty wrapper.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetMethodValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetMethod()
        {
            return GetMethodAt(0);
        }

        internal void RemoveMethodAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Method", index);
        }

        /// <summary>
        /// Clears every Method child by removing index 0 until none are left; with three children
        /// the loop removes three times and then HasMethod returns false.
        /// </summary>
        internal void RemoveMethod()
        {
            while (HasMethod())
                RemoveMethodAt(0);
        }

        /// <summary>
        /// Appends after any existing Method children, so the new one becomes index MethodCount -
        /// 1.
        /// </summary>
        internal void AddMethod(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Method", newValue);
        }

        /// <summary>
        /// Places newValue at the given position among Method children only; the index counts
        /// Method elements, not all child nodes.
        /// </summary>
        internal void InsertMethodAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "Method", index, newValue);
        }

        internal void ReplaceMethodAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Method", index, newValue);
        }

        /// <summary>
        /// Enumerable wrapper used by foreach; each GetEnumerator call creates a new enumerator, so
        /// several loops over MyMethods can run at once without sharing position.
        /// </summary>
        internal class MethodCollection : System.Collections.IEnumerable
        {

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
                return GetEnumerator();
			}

			#endregion
			
			private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType parent;

            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal MethodEnumerator GetEnumerator()
            {
                return (new MethodEnumerator(parent));
            }
        }

        internal class MethodEnumerator : System.Collections.IEnumerator
        {
            readonly private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType parent;
            private int nIndex;
            /// <summary>
            /// Starts before the first element, as IEnumerator requires, so MoveNext must be called
            /// before Current is read.
            /// </summary>
            internal MethodEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType par)
            {
                parent = par;
                nIndex = -1;
            }
            /// <summary>
            /// Reads the child at the current index on every access rather than caching it, so
            /// reading Current twice gives two wrapper objects.
            /// </summary>
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Current
            {
                get
                {
                    return (parent.GetMethodAt(nIndex));
                }
            }

            #region System.Collections.IEnumerator Members

            public void Reset()
            {
                nIndex = -1;
            }

            /// <summary>
            /// Advances first, then compares against the live count. With two Method children the
            /// calls return true (index 0), true (index 1), then false (index 2).
            /// </summary>
            public bool MoveNext()
            {
                nIndex ++;
                return(nIndex < parent.MethodCount);
            }

			/// <summary>
			/// Non-generic view required by IEnumerator; it just returns the typed Current above.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
                    return(Current);
				}
			}

            #endregion
        }

        #endregion

								
        #region TestResult

        /// <summary>
        /// TestResult is required exactly once: both the minimum and the maximum are 1. Nothing
        /// below checks this when adding or inserting.
        /// </summary>
        static internal int TestResultMinCount
        {
            get
            {
                return 1;
            }
        }

        static internal int TestResultMaxCount
        {
            get
            {
                return 1;
            }
        }
				
        internal int TestResultCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult");
            }
        }

        /// <summary>
        /// Returns the first TestResult child, which under the 1..1 bound is the only one expected.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType TestResult
        {
            get
            {                
                return GetTestResultAt(0);
            }
        }
        
        static internal int GetTestResultMinCount()
        {
            return 1;
        }

        static internal int GetTestResultMaxCount()
        {
            return 1;
        }
        
        internal int GetTestResultCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult");
        }
        
        internal bool HasTestResult()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult");
        }

        /// <summary>
        /// Builds a TestResult element wrapped as TestResultType; it stays detached until it is
        /// added, inserted or used to replace a child.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType NewTestResult()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType(domNode.OwnerDocument.CreateElement("TestResult", "urn:astm-org:CCR"));
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType GetTestResultAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult", index));
        }
        
        internal System.Xml.XmlNode GetStartingTestResultCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult");
        }
        
        internal System.Xml.XmlNode GetAdvancedTestResultCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult", curNode);
        }
        
        /// <summary>
        /// As with the other cursor readers, a null cursor throws XmlException "Out of range".
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType GetTestResultValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType GetTestResult()
        {
            return GetTestResultAt(0);
        }

        internal void RemoveTestResultAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "TestResult", index);
        }

        /// <summary>
        /// Unlike RemoveMethod, this removes only the child at index 0, matching the
        /// single-occurrence bound; any extra TestResult elements remain.
        /// </summary>
        internal void RemoveTestResult()
        {
            RemoveTestResultAt(0);
        }

        /// <summary>
        /// Appends without checking TestResultMaxCount, so calling this when a TestResult already
        /// exists leaves two children, and TestResult and GetTestResult keep returning the first.
        /// </summary>
        internal void AddTestResult(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "TestResult", newValue);
        }

        internal void InsertTestResultAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "TestResult", index, newValue);
        }

        internal void ReplaceTestResultAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "TestResult", index, newValue);
        }

        internal class TestResultCollection : System.Collections.IEnumerable
        {

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
                return GetEnumerator();
			}

			#endregion
			
			private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType parent;

            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType Parent
            {
                set
                {
                    parent = value;
                }
            }

            /// <summary>
            /// Gives a fresh enumerator over the parent's TestResult children; under the 1..1 bound
            /// a foreach normally runs once.
            /// </summary>
            internal TestResultEnumerator GetEnumerator()
            {
                return (new TestResultEnumerator(parent));
            }
        }

        internal class TestResultEnumerator : System.Collections.IEnumerator
        {
            readonly private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType parent;
            private int nIndex;
            internal TestResultEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestResultType Current
            {
                get
                {
                    return (parent.GetTestResultAt(nIndex));
                }
            }

            #region System.Collections.IEnumerator Members

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex ++;
                // Like the other enumerators, the count is read again on each step rather than
                // fixed when iteration starts.
                return(nIndex < parent.TestResultCount);
            }

			object System.Collections.IEnumerator.Current
			{
				get
				{
                    return(Current);
				}
			}

            #endregion
        }

        #endregion

								
        #region Flag

        /// <summary>
        /// Flag has the same 0 to int.MaxValue bounds as Method, and its accessors follow the same
        /// pattern, with children wrapped as CodedDescriptionType.
        /// </summary>
        static internal int FlagMinCount
        {
            get
            {
                return 0;
            }
        }

        static internal int FlagMaxCount
        {
            get
            {
                return int.MaxValue;
            }
        }
				
        internal int FlagCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag");
            }
        }

        /// <summary>
        /// First Flag child only; use FlagCollection or the cursor methods to reach later ones.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Flag
        {
            get
            {                
                return GetFlagAt(0);
            }
        }
        
        static internal int GetFlagMinCount()
        {
            return 0;
        }

        static internal int GetFlagMaxCount()
        {
            return int.MaxValue;
        }
        
        internal int GetFlagCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag");
        }
        
        internal bool HasFlag()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType NewFlag()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(domNode.OwnerDocument.CreateElement("Flag", "urn:astm-org:CCR"));
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetFlagAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag", index));
        }
        
        internal System.Xml.XmlNode GetStartingFlagCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag");
        }
        
        internal System.Xml.XmlNode GetAdvancedFlagCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag", curNode);
        }
        
        /// <summary>
        /// A null cursor here also throws XmlException "Out of range".
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetFlagValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetFlag()
        {
            return GetFlagAt(0);
        }

        internal void RemoveFlagAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Flag", index);
        }

        /// <summary>
        /// Removes every Flag child by taking index 0 repeatedly until HasFlag is false.
        /// </summary>
        internal void RemoveFlag()
        {
            while (HasFlag())
                RemoveFlagAt(0);
        }

        internal void AddFlag(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "Flag", newValue);
        }

        internal void InsertFlagAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            // The index counts Flag elements only, so position 0 means before the first existing
            // Flag.
            InsertDomElementAt("urn:astm-org:CCR", "Flag", index, newValue);
        }

        internal void ReplaceFlagAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "Flag", index, newValue);
        }

        internal class FlagCollection : System.Collections.IEnumerable
        {

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
                return GetEnumerator();
			}

			#endregion
			
			private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType parent;

            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal FlagEnumerator GetEnumerator()
            {
                // Each call builds a new FlagEnumerator bound to the parent set in
                // SetCollectionParents.
                return (new FlagEnumerator(parent));
            }
        }

        internal class FlagEnumerator : System.Collections.IEnumerator
        {
            readonly private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType parent;
            private int nIndex;
            internal FlagEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Current
            {
                get
                {
                    return (parent.GetFlagAt(nIndex));
                }
            }

            #region System.Collections.IEnumerator Members

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex ++;
                // Stops once the index reaches the current Flag count; with no Flag children the
                // first call returns false.
                return(nIndex < parent.FlagCount);
            }

			object System.Collections.IEnumerator.Current
			{
				get
				{
                    return(Current);
				}
			}

            #endregion
        }

        #endregion

								
        #region ConfidenceValue

        /// <summary>
        /// ConfidenceValue is optional and single: zero or one occurrence.
        /// </summary>
        static internal int ConfidenceValueMinCount
        {
            get
            {
                return 0;
            }
        }

        static internal int ConfidenceValueMaxCount
        {
            get
            {
                return 1;
            }
        }
				
        internal int ConfidenceValueCount
        {
            get
            {
                return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue");
            }
        }

        /// <summary>
        /// Returns the first ConfidenceValue child; check HasConfidenceValue first because the
        /// element is optional.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType ConfidenceValue
        {
            get
            {                
                return GetConfidenceValueAt(0);
            }
        }
        
        static internal int GetConfidenceValueMinCount()
        {
            return 0;
        }

        static internal int GetConfidenceValueMaxCount()
        {
            return 1;
        }
        
        internal int GetConfidenceValueCount()
        {
            return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue");
        }
        
        internal bool HasConfidenceValue()
        {
            return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue");
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType NewConfidenceValue()
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(domNode.OwnerDocument.CreateElement("ConfidenceValue", "urn:astm-org:CCR"));
        }
        
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetConfidenceValueAt(int index)
        {
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue", index));
        }
        
        internal System.Xml.XmlNode GetStartingConfidenceValueCursor()
        {
            return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue");
        }
        
        internal System.Xml.XmlNode GetAdvancedConfidenceValueCursor(System.Xml.XmlNode curNode)
        {
            return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue", curNode);
        }
        
        /// <summary>
        /// Note the doubled "Value" in this name, which comes from combining the element name with
        /// the ValueAtCursor suffix; a null cursor throws XmlException.
        /// </summary>
        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetConfidenceValueValueAtCursor(System.Xml.XmlNode curNode)
        {
            if (curNode == null)
                throw new System.Xml.XmlException("Out of range");
            return new GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType(curNode);
        }

        internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType GetConfidenceValue()
        {
            return GetConfidenceValueAt(0);
        }

        internal void RemoveConfidenceValueAt(int index)
        {
            RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ConfidenceValue", index);
        }

        /// <summary>
        /// Removes only index 0, in line with the maximum of one, instead of looping as RemoveFlag
        /// does.
        /// </summary>
        internal void RemoveConfidenceValue()
        {
            RemoveConfidenceValueAt(0);
        }

        /// <summary>
        /// Appends whether or not a ConfidenceValue is already present; ConfidenceValueMaxCount is
        /// not consulted.
        /// </summary>
        internal void AddConfidenceValue(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue)
        {
            AppendDomElement("urn:astm-org:CCR", "ConfidenceValue", newValue);
        }

        internal void InsertConfidenceValueAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            InsertDomElementAt("urn:astm-org:CCR", "ConfidenceValue", index, newValue);
        }

        internal void ReplaceConfidenceValueAt(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType newValue, int index)
        {
            ReplaceDomElementAt("urn:astm-org:CCR", "ConfidenceValue", index, newValue);
        }

        internal class ConfidenceValueCollection : System.Collections.IEnumerable
        {

			#region IEnumerable Members

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
                return GetEnumerator();
			}

			#endregion
			
			private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType parent;

            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType Parent
            {
                set
                {
                    parent = value;
                }
            }

            internal ConfidenceValueEnumerator GetEnumerator()
            {
                return (new ConfidenceValueEnumerator(parent));
            }
        }

        internal class ConfidenceValueEnumerator : System.Collections.IEnumerator
        {
            readonly private GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType parent;
            private int nIndex;
            internal ConfidenceValueEnumerator(GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.TestType par)
            {
                parent = par;
                nIndex = -1;
            }
            internal GalraNo.Hie.Discrete.Parsing.Types.CCR20051109.CodedDescriptionType Current
            {
                get
                {
                    return (parent.GetConfidenceValueAt(nIndex));
                }
            }

            #region System.Collections.IEnumerator Members

            public void Reset()
            {
                nIndex = -1;
            }

            public bool MoveNext()
            {
                nIndex ++;
                // With one ConfidenceValue child the calls return true and then false; with none
                // the first call returns false.
                return(nIndex < parent.ConfidenceValueCount);
            }

			object System.Collections.IEnumerator.Current
			{
				get
				{
                    return(Current);
				}
			}

            #endregion
        }

        #endregion
    }
}
