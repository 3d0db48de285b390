/*
 * Wraps an element in the surescripts messaging namespace that can hold one ID child. That child
 * is exposed as an IDOptionalType wrapper around the child node itself, not as copied text. Reads
 * and edits go straight to the DOM through the Node base helpers, and the nested collection and
 * enumerator walk the ID children by index against a live count. The constructors link the
 * collection to this instance, and AdjustPrefix descends into each ID child.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
    using System;
    using System.Collections;
    using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
    using System.Xml;

    /// <summary>
    ///
    ///			To be used to provide additional info on type of drug database such as MedDispense, FDB, Gold Standard, etc
    ///		An unique identification number for the database.
    ///		
    /// </summary>
    /// <remarks>
    ///
    ///			To be used to provide additional info on type of drug database such as MedDispense, FDB, Gold Standard, etc
    ///		An unique identification number for the database.
    ///		
    /// XPath: DrugReferenceIDType
    /// Minimum Occurrences: 0
    /// Maximum Occurrences: 1
    ///
    /// </remarks>
    internal class DrugReferenceIDType : Node
    {
        /// <summary>
        /// Holds only a back reference, set in every constructor through SetCollectionParents.
        /// Enumerating before that would dereference a null parent.
        /// </summary>
        internal IDCollection MyIDs = new IDCollection();

        internal DrugReferenceIDType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

        internal DrugReferenceIDType(XmlNode node) : base(node)
        {
            SetCollectionParents();
        }

        internal DrugReferenceIDType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        internal DrugReferenceIDType(Document doc, System.String namespaceURI, System.String prefix, System.String name) : base(doc, namespaceURI, prefix, name)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Besides adjusting the prefix of each ID child, it builds an IDOptionalType over that
        /// node and calls its AdjustPrefix, so the child's own content is handled too. The
        /// plain-text children of DrugProductCodedType need no such step.
        /// </summary>
        internal override void AdjustPrefix()
        {
            for(System.Xml.XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ID"); curNode != null; curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ID", curNode))
			{
                InternalAdjustPrefix(curNode, true);
                new IDOptionalType(curNode).AdjustPrefix();
            }
        }

        /// <summary>
        /// Sets xsi:type to the literal DrugReferenceIDType; the cast fails if the wrapped node is
        /// not an element.
        /// </summary>
        internal void SetXsiType()
        {
            System.Xml.XmlElement domElement = (System.Xml.XmlElement) domNode;
            domElement.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "DrugReferenceIDType");
        }

        private void SetCollectionParents()
        {
            MyIDs.Parent = this;
        }

        internal static int IDMinCount { get { return 0; } }

        internal static int IDMaxCount { get { return 1; } }
        /// <summary>
        /// Counted from the DOM on each read. The static limits of 0 and 1 are not checked by AddID
        /// or InsertIDAt.
        /// </summary>
        internal int IDCount { get { return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ID"); } }
        /// <summary>
        ///
        ///			Serialized Value: 2013010118-169077
        ///		.
        /// </summary>
        /// <remarks>
        ///
        ///			Serialized Value: 2013010118-169077
        ///		
        /// XPath: Property[Name='ID']
        /// Minimum Occurrences: 0
        /// Maximum Occurrences: 1
        ///
        /// </remarks>
        internal IDOptionalType ID {
            get {
                return GetIDAt(0);
            } 
        }
        /// <remarks>
        ///DrugReferenceIDType.ID ()
        ///		 Minimum Occurrences: 0 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugReferenceID']
        /// </remarks>
		internal static int GetIDMinCount() {
			return 0;
		}

        /// <remarks>
        ///DrugReferenceIDType.ID ()
        ///		 Minimum Occurrences: 0 Maximum Occurrences: 1
        ///		XPath: Parent[Name='DrugReferenceID']
        /// </remarks>
		internal static int GetIDMaxCount() {
			return 1;
		}

		internal int GetIDCount() {
			return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ID" );
		}

		internal bool HasID() {
			return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ID");
		}

		/// <summary>
		/// Creates an ID element in this node's owner document and the messaging namespace but does
		/// not attach it. Pass the result to AddID, InsertIDAt or ReplaceIDAt.
		/// </summary>
		internal IDOptionalType NewID() {
			return new IDOptionalType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("ID", "http://www.surescripts.com/messaging"));
		}

		/// <summary>
		/// Wraps the index-th ID child node itself rather than a copy of its text.
		/// </summary>
		internal IDOptionalType GetIDAt(int index) {
			return new IDOptionalType( GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ID",index));
		}

		internal System.Xml.XmlNode GetStartingIDCursor() {
			return GetDomFirstChild( NodeType.Element, "http://www.surescripts.com/messaging", "ID" );
        }

		internal System.Xml.XmlNode GetAdvancedIDCursor(System.Xml.XmlNode curNode) {
			return GetDomNextChild( NodeType.Element, "http://www.surescripts.com/messaging", "ID", curNode);
		}

		/// <summary>
		/// Throws XmlException for a null cursor, which is the end marker returned by
		/// GetAdvancedIDCursor.
		/// </summary>
		internal IDOptionalType GetIDValueAtCursor(System.Xml.XmlNode curNode) {
			if ( curNode == null ) {
				throw new System.Xml.XmlException("Out of range");
			}
			return new IDOptionalType(curNode);
		}

        internal IDOptionalType GetID() {
            return GetIDAt(0);
        }

		internal void RemoveIDAt(int index) {
			RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ID",index);
		}

        internal void RemoveID() {
            RemoveIDAt(0);
        }

		/// <summary>
		/// Unlike the text children elsewhere, there is no IsNull check here; the whole wrapper is
		/// handed to AppendDomElement.
		/// </summary>
		internal System.Xml.XmlNode AddID(IDOptionalType newValue) {
            return AppendDomElement("http://www.surescripts.com/messaging", "ID", newValue);
		}

        internal void InsertIDAt(IDOptionalType newValue,int index) {
            InsertDomElementAt("http://www.surescripts.com/messaging", "ID", index, newValue);
		}

		internal void ReplaceIDAt(IDOptionalType newValue,int index) {
			ReplaceDomElementAt("http://www.surescripts.com/messaging", "ID", index, newValue);
		}

		internal class IDCollection : IEnumerable {
			private DrugReferenceIDType parent;
			internal DrugReferenceIDType Parent {
				set { parent = value; }
			}


            IEnumerator IEnumerable.GetEnumerator()
            {
                return GetEnumerator();
            }



			internal IDEnumerator GetEnumerator() {
				return new IDEnumerator(parent);
			}
		}

		internal class IDEnumerator : IEnumerator {
			private readonly DrugReferenceIDType parent;
			private int nIndex;

			internal IDEnumerator(DrugReferenceIDType par) {
				parent = par;
				nIndex = -1;
			}

			internal IDOptionalType Current {
				get {
					return(parent.GetIDAt(nIndex));
				}
			}
			public void Reset() {
				nIndex = -1;
			}

			/// <summary>
			/// Increments from -1 and compares with IDCount read fresh, so a parent with one ID
			/// yields exactly one item.
			/// </summary>
			public bool MoveNext() {
				nIndex++;
				return(nIndex < parent.IDCount);
			}

			object IEnumerator.Current {
				get {
					return(Current);
				}
			}


		}
    }
}
