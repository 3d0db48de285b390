/*
 * Wraps one XML element in the surescripts messaging namespace and gives typed access to its three
 * child elements, ItemDescriptionLong, ItemNumber and CodeListQualifier, each stored as element
 * text. Every getter reads the DOM through the Node base helpers at call time, and every add,
 * insert, replace or remove edits the DOM directly, so no values are cached in the object. Each
 * child kind gets the same set of members: static occurrence limits, a live count, indexed and
 * cursor reads, edits, and a nested collection whose enumerator indexes back into this object. The
 * constructors must link those collections to this instance before they can be enumerated.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using System.Xml;

    /// <summary>
    ///
    ///			Information identifying a drug product.
    ///		
    /// </summary>
    /// <remarks>
    ///
    ///			Information identifying a drug product.
    ///		
    /// XPath: DrugProductCodedType
    /// Minimum Occurrences: 0
    /// Maximum Occurrences: 1
    ///
    /// </remarks>
    internal class DrugProductCodedType : Node
    {
        /// <summary>
        /// Enumerable views over the three child kinds. They hold no items, only a back reference
        /// set by SetCollectionParents, and they walk the live DOM.
        /// </summary>
        internal ItemDescriptionLongCollection MyItemDescriptionLongs = new ItemDescriptionLongCollection();
        internal ItemNumberCollection MyItemNumbers = new ItemNumberCollection();
        internal CodeListQualifierCollection MyCodeListQualifiers = new CodeListQualifierCollection();

        /// <summary>
        /// Every constructor ends with SetCollectionParents. Without it the collections keep a null
        /// parent, and the first MoveNext on their enumerators would throw a
        /// NullReferenceException.
        /// </summary>
        internal DrugProductCodedType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        internal DrugProductCodedType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal DrugProductCodedType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal DrugProductCodedType(Document doc, System.String namespaceURI, System.String prefix, System.String name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Walks every child of each of the three kinds in turn and passes each one to
        /// InternalAdjustPrefix with true. All three hold plain text, so no child wrapper is built
        /// and nothing is recursed into.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", curNode))
			{
                InternalAdjustPrefix(curNode, true);
            }
            for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", curNode))
			{
                InternalAdjustPrefix(curNode, true);
            }
            for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode))
			{
                InternalAdjustPrefix(curNode, true);
            }
        }

        /// <summary>
        /// Marks the element with an xsi:type attribute in the XMLSchema-instance namespace whose
        /// value is the literal DrugProductCoded. The cast throws InvalidCastException if this
        /// wrapper holds a node that is not an element.
        /// </summary>
        internal void SetXsiType()
        {
            System.Xml.XmlElement domElement = (System.Xml.XmlElement) domNode;
            domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DrugProductCoded");
        }

        private void SetCollectionParents()
        {
            MyItemDescriptionLongs.Parent = this;
            MyItemNumbers.Parent = this;
            MyCodeListQualifiers.Parent = this;
        }

        /// <remarks>
        ///			DrugProductCodedType.Item Description Long
        ///		 Minimum Occurrences: 1 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugProductCoded']
        /// </remarks>
        internal static int ItemDescriptionLongMinCount { get { return 1; } }

        /// <remarks>
        ///			DrugProductCodedType.Item Description Long
        ///		 Minimum Occurrences: 1 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugProductCoded']
        /// </remarks>
        internal static int ItemDescriptionLongMaxCount { get { return 1; } }
        /// <summary>
        /// Counts the matching child elements each time it is read, so it reflects adds and removes
        /// at once; GetItemDescriptionLongCount returns the same number. The static limits of 1 and
        /// 1 above are not checked by any add or insert method here.
        /// </summary>
        internal int ItemDescriptionLongCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong"); } }
        /// <summary>
        ///
        ///			Serialized Value: 2013010118-169077
        ///		.
        /// </summary>
        /// <remarks>
        ///
        ///			Serialized Value: 2013010118-169077
        ///		
        /// XPath: Property[Name='ItemDescriptionLong']
        /// Minimum Occurrences: 1
        /// Maximum Occurrences: 1
        ///
        /// </remarks>
        internal an__255M ItemDescriptionLong {
            // Gives the same result as GetItemDescriptionLong: the value at index 0, read through
            // GetItemDescriptionLongAt.
            get {
                return GetItemDescriptionLongAt(0);
            } 
        }
        /// <remarks>
        ///DrugProductCodedType.Item Description Long ()
        ///		 Minimum Occurrences: 1 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugProductCoded']
        /// </remarks>
		internal static int GetItemDescriptionLongMinCount() {
			return 1;
		}

        /// <remarks>
        ///DrugProductCodedType.Item Description Long ()
        ///		 Minimum Occurrences: 1 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugProductCoded']
        /// </remarks>
		internal static int GetItemDescriptionLongMaxCount() {
			return 1;
		}

		internal int GetItemDescriptionLongCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong" );
		}

		internal bool HasItemDescriptionLong() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong");
		}

		/// <summary>
		/// Returns a fresh value built with its no-argument constructor. Nothing is added to the
		/// DOM until the value is passed to AddItemDescriptionLong or InsertItemDescriptionLongAt.
		/// </summary>
		internal an__255M NewItemDescriptionLong() {
			return new an__255M();
		}

		/// <summary>
		/// Finds the index-th ItemDescriptionLong child and builds a new value from that node's
		/// text. Changing the returned object therefore does not touch the DOM; write changes back
		/// with ReplaceItemDescriptionLongAt.
		/// </summary>
		internal an__255M GetItemDescriptionLongAt(int index) {
			return new an__255M( GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong",index)));
		}

		/// <summary>
		/// Cursor walk: start here, pass each non-null node to GetItemDescriptionLongValueAtCursor,
		/// then advance with GetAdvancedItemDescriptionLongCursor until it returns null. Unlike the
		/// enumerator, this walk does not recount the children at each step.
		/// </summary>
		internal System.Xml.XmlNode GetStartingItemDescriptionLongCursor() {
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong" );
        }

		internal System.Xml.XmlNode GetAdvancedItemDescriptionLongCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", curNode);
		}

		/// <summary>
		/// A null cursor, which is how the walk signals its end, is rejected with an XmlException
		/// instead of yielding a value. This path reads InnerText directly rather than going
		/// through GetDomNodeValue.
		/// </summary>
		internal an__255M GetItemDescriptionLongValueAtCursor(System.Xml.XmlNode curNode) {
			if ( curNode == null ) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new an__255M(curNode.InnerText);
		}

        internal an__255M GetItemDescriptionLong() {
            return GetItemDescriptionLongAt(0);
        }

		internal void RemoveItemDescriptionLongAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong",index);
		}

        /// <summary>
        /// Removes only the first match; with one occurrence allowed, that is the whole field.
        /// </summary>
        internal void RemoveItemDescriptionLong() {
            RemoveItemDescriptionLongAt(0);
        }

		/// <summary>
		/// A value whose IsNull reports true is skipped, and null is returned instead of a node so
		/// callers can tell that nothing was appended. Otherwise the value's ToString text becomes
		/// the new element's content.
		/// </summary>
		internal System.Xml.XmlNode AddItemDescriptionLong(an__255M newValue) {
            if (!newValue.IsNull())
			    return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", newValue.ToString());
            return null;
		}

        /// <summary>
        /// Follows the same null rule as AddItemDescriptionLong, but a skipped value leaves no sign
        /// because this method returns nothing.
        /// </summary>
        internal void InsertItemDescriptionLongAt(an__255M newValue,int index) {
            if (!newValue.IsNull())
			    InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull check here: the value's ToString text is written at the given index
		/// whatever it holds.
		/// </summary>
		internal void ReplaceItemDescriptionLongAt(an__255M newValue,int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemDescriptionLong", index, newValue.ToString());
		}

		/// <summary>
		/// Only stores the parent. Each GetEnumerator call builds a new enumerator over that
		/// parent, so several walks can run at once.
		/// </summary>
		internal class ItemDescriptionLongCollection : IEnumerable {
			private DrugProductCodedType parent;
			internal DrugProductCodedType Parent {
				set { parent = value; }
			}


            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }



			internal ItemDescriptionLongEnumerator GetEnumerator() {
				return new ItemDescriptionLongEnumerator(parent);
			}
		}

		/// <summary>
		/// Keeps only a position; every value is read from the parent when Current is accessed.
		/// </summary>
		internal class ItemDescriptionLongEnumerator : IEnumerator {
			private readonly DrugProductCodedType parent;
			private int nIndex;

			internal ItemDescriptionLongEnumerator(DrugProductCodedType par) {
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Meaningful only after MoveNext has returned true. Each read calls
			/// GetItemDescriptionLongAt with the current index and returns a new value.
			/// </summary>
			internal an__255M Current {
				get {
					return(parent.GetItemDescriptionLongAt(nIndex));
				}
			}
			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Starts at -1 and steps once before comparing with the live count. With one child,
			/// the first call gives 0 &lt; 1 and returns true; the second gives 1 &lt; 1 and
			/// returns false. Removing children during the walk shortens it at once.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.ItemDescriptionLongCount);
			}

			object IEnumerator.Current {
				get {
					return(Current);
				}
			}


		}

        /// <summary>
        /// The ItemNumber limits are 0 and 1, so unlike ItemDescriptionLong this element may be
        /// absent. HasItemNumber tells whether one is present before index 0 is read.
        /// </summary>
        internal static int ItemNumberMinCount { get { return 0; } }

        internal static int ItemNumberMaxCount { get { return 1; } }
        internal int ItemNumberCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber"); } }
        /// <summary>
        ///
        ///			Serialized Value: 2013010118-169077
        ///		.
        /// </summary>
        /// <remarks>
        ///
        ///			Serialized Value: 2013010118-169077
        ///		
        /// XPath: Property[Name='ItemNumber']
        /// Minimum Occurrences: 0
        /// Maximum Occurrences: 1
        ///
        /// </remarks>
        internal an__35 ItemNumber {
            get {
                return GetItemNumberAt(0);
            } 
        }
        /// <remarks>
        ///DrugProductCodedType.Item Number ()
        ///		 Minimum Occurrences: 0 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugProductCoded']
        /// </remarks>
		internal static int GetItemNumberMinCount() {
			return 0;
		}

        /// <remarks>
        ///DrugProductCodedType.Item Number ()
        ///		 Minimum Occurrences: 0 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugProductCoded']
        /// </remarks>
		internal static int GetItemNumberMaxCount() {
			return 1;
		}

		internal int GetItemNumberCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber" );
		}

		internal bool HasItemNumber() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber");
		}

		internal an__35 NewItemNumber() {
			return new an__35();
		}

		/// <summary>
		/// Follows the same pattern as GetItemDescriptionLongAt, producing an an__35 from the
		/// child's text.
		/// </summary>
		internal an__35 GetItemNumberAt(int index) {
			return new an__35( GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber",index)));
		}

		internal System.Xml.XmlNode GetStartingItemNumberCursor() {
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber" );
        }

		internal System.Xml.XmlNode GetAdvancedItemNumberCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor; otherwise it wraps the node's InnerText.
		/// </summary>
		internal an__35 GetItemNumberValueAtCursor(System.Xml.XmlNode curNode) {
			if ( curNode == null ) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new an__35(curNode.InnerText);
		}

        internal an__35 GetItemNumber() {
            return GetItemNumberAt(0);
        }

		internal void RemoveItemNumberAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber",index);
		}

        internal void RemoveItemNumber() {
            RemoveItemNumberAt(0);
        }

		/// <summary>
		/// Skips null values and returns null, as AddItemDescriptionLong does. ItemNumberMaxCount
		/// is not consulted.
		/// </summary>
		internal System.Xml.XmlNode AddItemNumber(an__35 newValue) {
            if (!newValue.IsNull())
			    return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", newValue.ToString());
            return null;
		}

        internal void InsertItemNumberAt(an__35 newValue,int index) {
            if (!newValue.IsNull())
			    InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}

		/// <summary>
		/// Writes the ToString text even for a null value, unlike AddItemNumber and
		/// InsertItemNumberAt.
		/// </summary>
		internal void ReplaceItemNumberAt(an__35 newValue,int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ItemNumber", index, newValue.ToString());
		}

		/// <summary>
		/// Enumerates the ItemNumber children of its parent, which the owning constructor must
		/// already have set.
		/// </summary>
		internal class ItemNumberCollection : IEnumerable {
			private DrugProductCodedType parent;
			internal DrugProductCodedType Parent {
				set { parent = value; }
			}


            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }



			internal ItemNumberEnumerator GetEnumerator() {
				return new ItemNumberEnumerator(parent);
			}
		}

		internal class ItemNumberEnumerator : IEnumerator {
			private readonly DrugProductCodedType parent;
			private int nIndex;

			internal ItemNumberEnumerator(DrugProductCodedType par) {
				parent = par;
				nIndex = -1;
			}

			internal an__35 Current {
				get {
					return(parent.GetItemNumberAt(nIndex));
				}
			}
			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				// Rechecks ItemNumberCount on every step. With no ItemNumber child, the first call
				// compares 0 < 0 and returns false.
				return(nIndex < parent.ItemNumberCount);
			}

			object IEnumerator.Current {
				get {
					return(Current);
				}
			}


		}

        /// <summary>
        /// The code list qualifier may be absent (limits 0 and 1); its text is wrapped in
        /// CodeListQualifierType2 values.
        /// </summary>
        internal static int CodeListQualifierMinCount { get { return 0; } }

        internal static int CodeListQualifierMaxCount { get { return 1; } }
        internal int CodeListQualifierCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier"); } }
        /// <summary>
        ///
        ///			Serialized Value: 2013010118-169077
        ///		.
        /// </summary>
        /// <remarks>
        ///
        ///			Serialized Value: 2013010118-169077
        ///		
        /// XPath: Property[Name='CodeListQualifier']
        /// Minimum Occurrences: 0
        /// Maximum Occurrences: 1
        ///
        /// </remarks>
        internal CodeListQualifierType2 CodeListQualifier {
            get {
                return GetCodeListQualifierAt(0);
            } 
        }
        /// <remarks>
        ///DrugProductCodedType.Code List Qualifier ()
        ///		 Minimum Occurrences: 0 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugProductCoded']
        /// </remarks>
		internal static int GetCodeListQualifierMinCount() {
			return 0;
		}

        /// <remarks>
        ///DrugProductCodedType.Code List Qualifier ()
        ///		 Minimum Occurrences: 0 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugProductCoded']
        /// </remarks>
		internal static int GetCodeListQualifierMaxCount() {
			return 1;
		}

		internal int GetCodeListQualifierCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier" );
		}

		internal bool HasCodeListQualifier() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier");
		}

		internal CodeListQualifierType2 NewCodeListQualifier() {
			return new CodeListQualifierType2();
		}

		/// <summary>
		/// Builds a CodeListQualifierType2 from the child's text through its string constructor, so
		/// the result is detached from the DOM.
		/// </summary>
		internal CodeListQualifierType2 GetCodeListQualifierAt(int index) {
			return new CodeListQualifierType2( GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier",index)));
		}

		internal System.Xml.XmlNode GetStartingCodeListQualifierCursor() {
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier" );
        }

		internal System.Xml.XmlNode GetAdvancedCodeListQualifierCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", curNode);
		}

		internal CodeListQualifierType2 GetCodeListQualifierValueAtCursor(System.Xml.XmlNode curNode) {
			if ( curNode == null ) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new CodeListQualifierType2(curNode.InnerText);
		}

        internal CodeListQualifierType2 GetCodeListQualifier() {
            return GetCodeListQualifierAt(0);
        }

		internal void RemoveCodeListQualifierAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier",index);
		}

        internal void RemoveCodeListQualifier() {
            RemoveCodeListQualifierAt(0);
        }

		/// <summary>
		/// As with the other text children, a null value adds nothing and returns null; only the
		/// ToString text is stored.
		/// </summary>
		internal System.Xml.XmlNode AddCodeListQualifier(CodeListQualifierType2 newValue) {
            if (!newValue.IsNull())
			    return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", newValue.ToString());
            return null;
		}

        internal void InsertCodeListQualifierAt(CodeListQualifierType2 newValue,int index) {
            if (!newValue.IsNull())
			    InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}

		/// <summary>
		/// There is no IsNull check: the text is written as it is.
		/// </summary>
		internal void ReplaceCodeListQualifierAt(CodeListQualifierType2 newValue,int index) {
			ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "CodeListQualifier", index, newValue.ToString());
		}

		internal class CodeListQualifierCollection : IEnumerable {
			private DrugProductCodedType parent;
			internal DrugProductCodedType Parent {
				set { parent = value; }
			}


            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }



			internal CodeListQualifierEnumerator GetEnumerator() {
				return new CodeListQualifierEnumerator(parent);
			}
		}

		internal class CodeListQualifierEnumerator : IEnumerator {
			private readonly DrugProductCodedType parent;
			private int nIndex;

			internal CodeListQualifierEnumerator(DrugProductCodedType par) {
				parent = par;
				nIndex = -1;
			}

			internal CodeListQualifierType2 Current {
				get {
					return(parent.GetCodeListQualifierAt(nIndex));
				}
			}
			public void Reset() {
				nIndex = -1;
			}

			public bool MoveNext() {
				nIndex++;
				// Like the other two enumerators, it indexes the parent by position and stops once
				// the index reaches CodeListQualifierCount, which is read fresh at each step.
				return(nIndex < parent.CodeListQualifierCount);
			}

			object IEnumerator.Current {
				get {
					return(Current);
				}
			}


		}
    }
}
