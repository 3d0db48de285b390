/*
 * Gives typed access to one XML element and its four optional child elements:
 * RouteofAdministrationText, RouteofAdministrationCodeQualifier, RouteofAdministrationCode and
 * MultipleRouteofAdministrationModifier. It caches no values. Every count, read, add, insert,
 * remove and replace goes straight to the wrapped node's children through the inherited Node
 * helpers, which match children by node type, namespace URI and local name. Each constructor links
 * four nested collection objects back to the instance, so a foreach over them reads the DOM live
 * through the indexed getters. AdjustPrefix and SetXsiType change how the existing elements are
 * written out, not their values.
 */
using System.Xml;
using System.Collections;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
	/// <summary>
	/// A Node subclass whose only state is the wrapped DOM node. The members below translate
	/// between that node's children and the value wrappers an__50, TerminologyType, an__15 and
	/// ANDOR.
	/// </summary>
	internal class RouteofAdministrationType : Node
	{            
        /// <summary>
        /// Enumerable view over the RouteofAdministrationText children. It holds no items of its
        /// own and works only after a constructor has assigned its Parent.
        /// </summary>
        internal RouteofAdministrationTextCollection MyRouteofAdministrationTexts = new RouteofAdministrationTextCollection();
        /// <summary>
        /// Same pattern for the RouteofAdministrationCodeQualifier children, yielding
        /// TerminologyType values.
        /// </summary>
        internal RouteofAdministrationCodeQualifierCollection MyRouteofAdministrationCodeQualifiers = new RouteofAdministrationCodeQualifierCollection();
        /// <summary>
        /// Same pattern for the RouteofAdministrationCode children, yielding an__15 values.
        /// </summary>
        internal RouteofAdministrationCodeCollection MyRouteofAdministrationCodes = new RouteofAdministrationCodeCollection();
        /// <summary>
        /// Same pattern for the MultipleRouteofAdministrationModifier children, yielding ANDOR
        /// values.
        /// </summary>
        internal MultipleRouteofAdministrationModifierCollection MyMultipleRouteofAdministrationModifiers = new MultipleRouteofAdministrationModifierCollection();

		
		/// <summary>
		/// Each of the four constructors passes its argument to the matching Node constructor and
		/// then calls SetCollectionParents. The field initializers have already created the
		/// collections by then, so the body only needs to link them.
		/// </summary>
		internal RouteofAdministrationType(XmlDocument doc)
			: base(doc)
		{
			SetCollectionParents();
		}
		
		internal RouteofAdministrationType(XmlNode node)
			: base(node)
		{
			SetCollectionParents();
		}
		
		internal RouteofAdministrationType(Node node)
			: base(node)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Passes the document, namespace URI, prefix and local name unchanged to the base
		/// constructor. The collections are then linked exactly as in the other overloads.
		/// </summary>
		internal RouteofAdministrationType(Document doc, string namespaceURI, string prefix, string name)
			: base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		/// <summary>
		/// Runs InternalAdjustPrefix with true on every child element of the four known kinds, in
		/// this order: text, qualifier, code, modifier. Children with other names or namespaces are
		/// left alone. Each loop starts at the first match and steps from the current node with
		/// GetDomNextChild, so a kind with no children skips its loop body.
		/// </summary>
		internal override void AdjustPrefix()
		{
			for (XmlNode curChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText"); curChild != null; curChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText", curChild))
			{
				InternalAdjustPrefix(curChild, true);
			}

			for (XmlNode curChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier"); curChild != null; curChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier", curChild))
			{
				InternalAdjustPrefix(curChild, true);
			}

			for (XmlNode curChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode"); curChild != null; curChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode", curChild))
			{
				InternalAdjustPrefix(curChild, true);
			}

			for (XmlNode curChild = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier"); curChild != null; curChild = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier", curChild))
			{
				InternalAdjustPrefix(curChild, true);
			}
		}
		
		/// <summary>
		/// Writes a type attribute in the XML Schema instance namespace, with the value
		/// RouteofAdministration, onto the wrapped node. The cast requires domNode to be an
		/// XmlElement; any other node kind throws InvalidCastException before anything is written.
		/// Calling it again overwrites the same attribute instead of adding a second one.
		/// </summary>
		internal void SetXsiType()
		{
			XmlElement el = (XmlElement)domNode;
			el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "RouteofAdministration");
		}

        /// <summary>
        /// Gives each collection a back-reference to this instance. The enumerators they create
        /// read counts and values through that reference, so every constructor calls this before
        /// the collections can be enumerated.
        /// </summary>
        private void SetCollectionParents()
        {
            MyRouteofAdministrationTexts.Parent = this;
            MyRouteofAdministrationCodeQualifiers.Parent = this;
            MyRouteofAdministrationCodes.Parent = this;
            MyMultipleRouteofAdministrationModifiers.Parent = this;
        }

        #region RouteofAdministrationText Wrapper Methods

        /// <summary>
        /// A thin IEnumerable over this element's RouteofAdministrationText children. It stores
        /// only the parent and makes a fresh enumerator for each foreach.
        /// </summary>
        internal class RouteofAdministrationTextCollection : IEnumerable
        {
            private RouteofAdministrationType parent;
            internal RouteofAdministrationType Parent
            {
                set { parent = value; }
            }

            /// <summary>
            /// The non-generic interface method delegates to the typed GetEnumerator below, so both
            /// routes give the same kind of enumerator.
            /// </summary>
            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator)GetEnumerator();
            }

            internal RouteofAdministrationTextEnumerator GetEnumerator()
            {
                return new RouteofAdministrationTextEnumerator(parent);
            }

        }

        /// <summary>
        /// Walks RouteofAdministrationText children by position rather than holding node
        /// references, so each step reads the parent again.
        /// </summary>
        internal class RouteofAdministrationTextEnumerator : IEnumerator
        {
            private readonly RouteofAdministrationType parent;
            /// <summary>
            /// The value -1 means before the first item; MoveNext must return true once before
            /// Current refers to a real child.
            /// </summary>
            private int nIndex;

            internal RouteofAdministrationTextEnumerator(RouteofAdministrationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal an__50 Current
            {
                get
                {
                    // Builds a new an__50 from the child at nIndex on every read, so two reads of
                    // Current give two separate objects.
                    return (parent.GetRouteofAdministrationTextAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            /// <summary>
            /// Increments the index first, then compares it with the live child count. With no
            /// children, the first call moves to 0 and returns false. Because the count is
            /// recomputed on each call, removing children during a walk ends it sooner.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.RouteofAdministrationTextCount);
            }

            object IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// The static schema bounds are 0 and 1, so the element is optional and expected at most
        /// once. The add and insert methods never read these values; callers that must stay within
        /// them compare against the count first.
        /// </summary>
        internal static int RouteofAdministrationTextMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int RouteofAdministrationTextMaxCount
        {
            get
            {
                return 1;
            }
        }
        /// <summary>
        /// Counts matching child elements on every call; there is no stored number to keep in sync.
        /// </summary>
        internal int RouteofAdministrationTextCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText");
            }
        }
        /// <summary>
        /// A shortcut for index 0, the only position a maximum count of 1 allows.
        /// </summary>
        internal an__50 RouteofAdministrationText
        {
            get
            {
                return GetRouteofAdministrationTextAt(0);
            }
        }
        internal static int GetRouteofAdministrationTextMinCount()
        {
            return 0;
        }
        internal static int GetRouteofAdministrationTextMaxCount()
        {
            return 1;
        }
        /// <summary>
        /// Method form of the count property, with the same DOM query.
        /// </summary>
        internal int GetRouteofAdministrationTextCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText");
        }
        /// <summary>
        /// Tests only whether a matching child exists; it does not read or parse the value.
        /// </summary>
        internal bool HasRouteofAdministrationText()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText");
        }
        internal an__50 NewRouteofAdministrationText()
        {
            return new an__50();
        }
        /// <summary>
        /// Finds the index-th RouteofAdministrationText child, takes its value through
        /// GetDomNodeValue and wraps it in a new an__50. The index counts only children of this
        /// kind: with children Code, Text, the text child is index 0.
        /// </summary>
        internal an__50 GetRouteofAdministrationTextAt(int index)
        {
            return new an__50(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText", index)));
        }
        /// <summary>
        /// Starts a node-by-node walk. Keep passing the returned node to the advance method until
        /// it returns null. Each step moves on from the current node instead of searching again
        /// from index 0.
        /// </summary>
        internal XmlNode GetStartingRouteofAdministrationTextCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText");
        }
        internal XmlNode GetAdvancedRouteofAdministrationTextCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText", curNode);
        }
        /// <summary>
        /// Reads the node's InnerText directly rather than calling GetDomNodeValue. A null cursor,
        /// which is how a finished walk is marked, throws XmlException "Out of range".
        /// </summary>
        internal an__50 GetRouteofAdministrationTextValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new an__50(curNode.InnerText);
        }
        internal an__50 GetRouteofAdministrationText()
        {
            return GetRouteofAdministrationTextAt(0);
        }
        /// <summary>
        /// The index uses the same per-kind numbering as GetRouteofAdministrationTextAt, not the
        /// position among all children.
        /// </summary>
        internal void RemoveRouteofAdministrationTextAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText", index);
        }
        internal void RemoveRouteofAdministrationText()
        {
            RemoveRouteofAdministrationTextAt(0);
        }
        /// <summary>
        /// Appends a child whose content is newValue.ToString() and returns the new node. When
        /// newValue.IsNull() is true, nothing is written and the result is null, so callers must
        /// check before using the node. A null reference for newValue throws when IsNull is called.
        /// </summary>
        internal XmlNode AddRouteofAdministrationText(an__50 newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText", newValue.ToString());
            else
                return null;
        }
        /// <summary>
        /// Follows the same IsNull rule as the add method, but a null value just returns, with no
        /// node and no error.
        /// </summary>
        internal void InsertRouteofAdministrationTextAt(an__50 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText", index, newValue.ToString());
        }
        /// <summary>
        /// Unlike add and insert, this has no IsNull check: whatever newValue.ToString() yields is
        /// written at the index.
        /// </summary>
        internal void ReplaceRouteofAdministrationTextAt(an__50 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationText", index, newValue.ToString());
        }
        #endregion
        #region RouteofAdministrationCodeQualifier Wrapper Methods

        /// <summary>
        /// Enumerable over the RouteofAdministrationCodeQualifier children. Like the text
        /// collection, it stays empty of state apart from the parent set in SetCollectionParents.
        /// </summary>
        internal class RouteofAdministrationCodeQualifierCollection : IEnumerable
        {
            private RouteofAdministrationType parent;
            internal RouteofAdministrationType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator)GetEnumerator();
            }

            internal RouteofAdministrationCodeQualifierEnumerator GetEnumerator()
            {
                return new RouteofAdministrationCodeQualifierEnumerator(parent);
            }

        }

        /// <summary>
        /// Walks qualifier children by index through the parent, wrapping each one as
        /// TerminologyType.
        /// </summary>
        internal class RouteofAdministrationCodeQualifierEnumerator : IEnumerator
        {
            private readonly RouteofAdministrationType parent;
            private int nIndex;

            internal RouteofAdministrationCodeQualifierEnumerator(RouteofAdministrationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal TerminologyType Current
            {
                get
                {
                    // Calls the indexed getter each time, so the value reflects the DOM at the
                    // moment of reading, not at the moment MoveNext ran.
                    return (parent.GetRouteofAdministrationCodeQualifierAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            /// <summary>
            /// The end test uses the live qualifier count, so a child appended mid-walk is still
            /// visited if it lies past the current index.
            /// </summary>
            public bool MoveNext()
            {
                nIndex++;
                return (nIndex < parent.RouteofAdministrationCodeQualifierCount);
            }

            object IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Optional and single: the lower bound is 0 and the upper bound is 1, identical to the
        /// static methods below.
        /// </summary>
        internal static int RouteofAdministrationCodeQualifierMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int RouteofAdministrationCodeQualifierMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal int RouteofAdministrationCodeQualifierCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier");
            }
        }
        /// <summary>
        /// Reads the first qualifier; use HasRouteofAdministrationCodeQualifier first when the
        /// element may be absent.
        /// </summary>
        internal TerminologyType RouteofAdministrationCodeQualifier
        {
            get
            {
                return GetRouteofAdministrationCodeQualifierAt(0);
            }
        }
        internal static int GetRouteofAdministrationCodeQualifierMinCount()
        {
            return 0;
        }
        internal static int GetRouteofAdministrationCodeQualifierMaxCount()
        {
            return 1;
        }
        internal int GetRouteofAdministrationCodeQualifierCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier");
        }
        internal bool HasRouteofAdministrationCodeQualifier()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier");
        }
        /// <summary>
        /// Creates a TerminologyType with its parameterless constructor only. Nothing is added to
        /// the DOM until it is passed to an add, insert or replace method.
        /// </summary>
        internal TerminologyType NewRouteofAdministrationCodeQualifier()
        {
            return new TerminologyType();
        }
        internal TerminologyType GetRouteofAdministrationCodeQualifierAt(int index)
        {
            // The index counts only RouteofAdministrationCodeQualifier elements in the messaging
            // namespace. The matched node's value is converted through the TerminologyType string
            // constructor.
            return new TerminologyType(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier", index)));
        }
        internal XmlNode GetStartingRouteofAdministrationCodeQualifierCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier");
        }
        internal XmlNode GetAdvancedRouteofAdministrationCodeQualifierCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier", curNode);
        }
        /// <summary>
        /// The cursor path wraps InnerText rather than GetDomNodeValue, so mixing index reads and
        /// cursor reads goes through two different text accessors.
        /// </summary>
        internal TerminologyType GetRouteofAdministrationCodeQualifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new TerminologyType(curNode.InnerText);
        }
        internal TerminologyType GetRouteofAdministrationCodeQualifier()
        {
            return GetRouteofAdministrationCodeQualifierAt(0);
        }
        internal void RemoveRouteofAdministrationCodeQualifierAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier", index);
        }
        /// <summary>
        /// Removes index 0, which under a maximum of one is the whole element.
        /// </summary>
        internal void RemoveRouteofAdministrationCodeQualifier()
        {
            RemoveRouteofAdministrationCodeQualifierAt(0);
        }
        /// <summary>
        /// Writes the TerminologyType's string form as a new last qualifier child and returns it. A
        /// value whose IsNull is true yields null and leaves the DOM unchanged.
        /// </summary>
        internal XmlNode AddRouteofAdministrationCodeQualifier(TerminologyType newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier", newValue.ToString());
            else
                return null;
        }
        internal void InsertRouteofAdministrationCodeQualifierAt(TerminologyType newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier", index, newValue.ToString());
        }
        /// <summary>
        /// Writes newValue.ToString() at the index with no IsNull check.
        /// </summary>
        internal void ReplaceRouteofAdministrationCodeQualifierAt(TerminologyType newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCodeQualifier", index, newValue.ToString());
        }
        #endregion
        #region RouteofAdministrationCode Wrapper Methods

        /// <summary>
        /// Enumerable over the RouteofAdministrationCode children, yielding an__15 values through a
        /// fresh enumerator each time.
        /// </summary>
        internal class RouteofAdministrationCodeCollection : IEnumerable
        {
            private RouteofAdministrationType parent;
            internal RouteofAdministrationType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator)GetEnumerator();
            }

            internal RouteofAdministrationCodeEnumerator GetEnumerator()
            {
                return new RouteofAdministrationCodeEnumerator(parent);
            }

        }

        /// <summary>
        /// Same index-driven walk as the other enumerators, here over RouteofAdministrationCode
        /// children.
        /// </summary>
        internal class RouteofAdministrationCodeEnumerator : IEnumerator
        {
            private readonly RouteofAdministrationType parent;
            private int nIndex;

            internal RouteofAdministrationCodeEnumerator(RouteofAdministrationType par)
            {
                parent = par;
                // Starts before the first code child; Reset restores this same state.
                nIndex = -1;
            }

            internal an__15 Current
            {
                get
                {
                    return (parent.GetRouteofAdministrationCodeAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // Example: with one code child, the first call gives index 0 and true, and the
                // second gives index 1 and false.
                return (nIndex < parent.RouteofAdministrationCodeCount);
            }

            object IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// Bounds of 0 and 1 for the code element; both the property and the method forms return
        /// these constants.
        /// </summary>
        internal static int RouteofAdministrationCodeMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int RouteofAdministrationCodeMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal int RouteofAdministrationCodeCount
        {
            get
            {
                // A live DOM count, so the result changes as soon as code children are added or
                // removed.
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode");
            }
        }
        internal an__15 RouteofAdministrationCode
        {
            get
            {
                return GetRouteofAdministrationCodeAt(0);
            }
        }
        internal static int GetRouteofAdministrationCodeMinCount()
        {
            return 0;
        }
        internal static int GetRouteofAdministrationCodeMaxCount()
        {
            return 1;
        }
        internal int GetRouteofAdministrationCodeCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode");
        }
        internal bool HasRouteofAdministrationCode()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode");
        }
        internal an__15 NewRouteofAdministrationCode()
        {
            return new an__15();
        }
        /// <summary>
        /// Locates the index-th code child and passes its value through GetDomNodeValue into a new
        /// an__15.
        /// </summary>
        internal an__15 GetRouteofAdministrationCodeAt(int index)
        {
            return new an__15(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode", index)));
        }
        /// <summary>
        /// Cursor start for code children; a null result means there are none.
        /// </summary>
        internal XmlNode GetStartingRouteofAdministrationCodeCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode");
        }
        internal XmlNode GetAdvancedRouteofAdministrationCodeCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode", curNode);
        }
        /// <summary>
        /// A null cursor throws XmlException "Out of range"; otherwise the node's InnerText becomes
        /// an__15.
        /// </summary>
        internal an__15 GetRouteofAdministrationCodeValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new an__15(curNode.InnerText);
        }
        internal an__15 GetRouteofAdministrationCode()
        {
            return GetRouteofAdministrationCodeAt(0);
        }
        internal void RemoveRouteofAdministrationCodeAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode", index);
        }
        internal void RemoveRouteofAdministrationCode()
        {
            RemoveRouteofAdministrationCodeAt(0);
        }
        /// <summary>
        /// Appends the code only when newValue.IsNull() is false. Otherwise it returns null without
        /// touching the node.
        /// </summary>
        internal XmlNode AddRouteofAdministrationCode(an__15 newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode", newValue.ToString());
            else
                return null;
        }
        /// <summary>
        /// A value that reports IsNull is dropped without notice, so the child count stays the
        /// same.
        /// </summary>
        internal void InsertRouteofAdministrationCodeAt(an__15 newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode", index, newValue.ToString());
        }
        /// <summary>
        /// Replaces the code child at the index with newValue's string form, with no IsNull test
        /// before writing.
        /// </summary>
        internal void ReplaceRouteofAdministrationCodeAt(an__15 newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "RouteofAdministrationCode", index, newValue.ToString());
        }
        #endregion
        #region MultipleRouteofAdministrationModifier Wrapper Methods

        /// <summary>
        /// Enumerable over the MultipleRouteofAdministrationModifier children, yielding ANDOR
        /// values.
        /// </summary>
        internal class MultipleRouteofAdministrationModifierCollection : IEnumerable
        {
            private RouteofAdministrationType parent;
            internal RouteofAdministrationType Parent
            {
                set { parent = value; }
            }

            System.Collections.IEnumerator IEnumerable.GetEnumerator()
            {
                return (System.Collections.IEnumerator)GetEnumerator();
            }

            internal MultipleRouteofAdministrationModifierEnumerator GetEnumerator()
            {
                return new MultipleRouteofAdministrationModifierEnumerator(parent);
            }

        }

        /// <summary>
        /// Index-based walk over modifier children; it reads each value on demand through the
        /// parent.
        /// </summary>
        internal class MultipleRouteofAdministrationModifierEnumerator : IEnumerator
        {
            private readonly RouteofAdministrationType parent;
            private int nIndex;

            internal MultipleRouteofAdministrationModifierEnumerator(RouteofAdministrationType par)
            {
                parent = par;
                nIndex = -1;
            }

            internal ANDOR Current
            {
                get
                {
                    return (parent.GetMultipleRouteofAdministrationModifierAt(nIndex));
                }
            }
            public void Reset()
            {
                nIndex = -1;
            }
            public bool MoveNext()
            {
                nIndex++;
                // The end test compares against the modifier count read from the DOM on every
                // step.
                return (nIndex < parent.MultipleRouteofAdministrationModifierCount);
            }

            object IEnumerator.Current
            {
                get
                {
                    return (Current);
                }
            }
        }

        /// <summary>
        /// The modifier element is optional and allowed once: 0 and 1, repeated by the static
        /// methods below.
        /// </summary>
        internal static int MultipleRouteofAdministrationModifierMinCount
        {
            get
            {
                return 0;
            }
        }
        internal static int MultipleRouteofAdministrationModifierMaxCount
        {
            get
            {
                return 1;
            }
        }
        internal int MultipleRouteofAdministrationModifierCount
        {
            get
            {
                return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier");
            }
        }
        /// <summary>
        /// Returns the modifier at index 0; check HasMultipleRouteofAdministrationModifier when it
        /// may be missing.
        /// </summary>
        internal ANDOR MultipleRouteofAdministrationModifier
        {
            get
            {
                return GetMultipleRouteofAdministrationModifierAt(0);
            }
        }
        internal static int GetMultipleRouteofAdministrationModifierMinCount()
        {
            return 0;
        }
        internal static int GetMultipleRouteofAdministrationModifierMaxCount()
        {
            return 1;
        }
        internal int GetMultipleRouteofAdministrationModifierCount()
        {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier");
        }
        internal bool HasMultipleRouteofAdministrationModifier()
        {
            return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier");
        }
        /// <summary>
        /// Returns a new ANDOR from the parameterless constructor; the DOM is unchanged until it is
        /// added.
        /// </summary>
        internal ANDOR NewMultipleRouteofAdministrationModifier()
        {
            return new ANDOR();
        }
        /// <summary>
        /// Finds the index-th modifier child and wraps its GetDomNodeValue text in a new ANDOR.
        /// </summary>
        internal ANDOR GetMultipleRouteofAdministrationModifierAt(int index)
        {
            return new ANDOR(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier", index)));
        }
        internal XmlNode GetStartingMultipleRouteofAdministrationModifierCursor()
        {
            return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier");
        }
        /// <summary>
        /// Moves from curNode to the next modifier child; loop until this returns null.
        /// </summary>
        internal XmlNode GetAdvancedMultipleRouteofAdministrationModifierCursor(XmlNode curNode)
        {
            return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier", curNode);
        }
        /// <summary>
        /// Throws XmlException "Out of range" for a null cursor; otherwise wraps the node's
        /// InnerText as ANDOR.
        /// </summary>
        internal ANDOR GetMultipleRouteofAdministrationModifierValueAtCursor(XmlNode curNode)
        {
            if (curNode == null)
                throw new XmlException("Out of range");
            else
                return new ANDOR(curNode.InnerText);
        }
        internal ANDOR GetMultipleRouteofAdministrationModifier()
        {
            return GetMultipleRouteofAdministrationModifierAt(0);
        }
        internal void RemoveMultipleRouteofAdministrationModifierAt(int index)
        {
            RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier", index);
        }
        internal void RemoveMultipleRouteofAdministrationModifier()
        {
            RemoveMultipleRouteofAdministrationModifierAt(0);
        }
        /// <summary>
        /// Adds a modifier child only when the value is not IsNull, and returns the new node or
        /// null.
        /// </summary>
        internal XmlNode AddMultipleRouteofAdministrationModifier(ANDOR newValue)
        {
            if (!newValue.IsNull())
                return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier", newValue.ToString());
            else
                return null;
        }
        /// <summary>
        /// An IsNull value is ignored; otherwise the modifier is inserted at the given per-kind
        /// index.
        /// </summary>
        internal void InsertMultipleRouteofAdministrationModifierAt(ANDOR newValue, int index)
        {
            if (!newValue.IsNull())
                InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier", index, newValue.ToString());
        }
        /// <summary>
        /// Writes newValue.ToString() over the modifier at the index without checking IsNull.
        /// </summary>
        internal void ReplaceMultipleRouteofAdministrationModifierAt(ANDOR newValue, int index)
        {
            ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MultipleRouteofAdministrationModifier", index, newValue.ToString());
        }
        #endregion
	}
}
