/*
 * Wraps an element that holds FamilyProblemHistory children in the urn:astm-org:CCR namespace and
 * returns each one as a FamilyHistoryType. Each entry's family members and problems are therefore
 * reached through that class's accessors. Nothing is cached: every count, lookup, cursor step and
 * removal goes to the live child nodes. Each constructor ties the nested collection to this
 * instance, so foreach over MyFamilyProblemHistorys reads entries by index. AdjustPrefix descends
 * through the entries into their own children.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	using System.Collections;

	// The parent element for family history entries.
	internal class FamilyHistoryType2 : Node {
		/// <summary>
		/// Same enumerable-view pattern as in FamilyHistoryType; note that the element name is
		/// FamilyProblemHistory while the wrapper type is FamilyHistoryType.
		/// </summary>
		internal FamilyHistoryType2.FamilyProblemHistoryCollection MyFamilyProblemHistorys	= new FamilyHistoryType2.FamilyProblemHistoryCollection();

		// Constructor
		internal FamilyHistoryType2(XmlDocument doc) : base(doc)
		{
			this.SetCollectionParents();
		}

		// Constructor
		internal FamilyHistoryType2(XmlNode node) : base(node)
		{
			this.SetCollectionParents();
		}

		// Constructor
		internal FamilyHistoryType2(Node node) : base(node)
		{
			this.SetCollectionParents();
		}

		// Constructor
		internal FamilyHistoryType2(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}

		// adjustPrefix
		internal override void AdjustPrefix() {
			// Each FamilyProblemHistory child is adjusted, and then a temporary FamilyHistoryType
			// over it adjusts that entry's FamilyMember and Problem children and calls its base
			// part. One call here therefore reaches three levels of the tree.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory");
		         curNode!=null;
		         curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory", curNode))
		    {
				Node.InternalAdjustPrefix(curNode, true);
				FamilyHistoryType tempFamilyHistoryField = new FamilyHistoryType(curNode);
				tempFamilyHistoryField.AdjustPrefix();
			}
		}

		private void SetCollectionParents()
		{
			MyFamilyProblemHistorys.Parent = this;
		}

		// FamilyProblemHistory
		internal static int FamilyProblemHistoryMinCount { get { return 1; } }
		internal static int FamilyProblemHistoryMaxCount { get { return System.Int32.MaxValue; } }
		internal int FamilyProblemHistoryCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory"); } }
		internal FamilyHistoryType FamilyProblemHistory { get { return this.GetFamilyProblemHistoryAt(0); } }

		/// <summary>
		/// The minimum here is 1, unlike the zero minimums in FamilyHistoryType. It is only
		/// reported: nothing in this class checks counts against it.
		/// </summary>
		internal static int GetFamilyProblemHistoryMinCount() { return 1; }

		internal static int GetFamilyProblemHistoryMaxCount() { return System.Int32.MaxValue; } 

		// Returns countFamilyProblemHistory
		internal int GetFamilyProblemHistoryCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory");
		}

		// hasFamilyProblemHistory
		internal bool HasFamilyProblemHistory()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory");
		}

		// Creates a wrapper object
		internal FamilyHistoryType NewFamilyProblemHistory()
		{
			// The new FamilyProblemHistory element is created in the owning document but left
			// detached until it is added, inserted or used in a replace.
			return new FamilyHistoryType(domNode.OwnerDocument.CreateElement("FamilyProblemHistory", "urn:astm-org:CCR"));
		}

		internal FamilyHistoryType GetFamilyProblemHistoryAt(int index)
		{
			// Wraps the child at that index as a FamilyHistoryType; the property
			// FamilyProblemHistory, GetFamilyProblemHistory and the enumerator's Current all use
			// this with a new wrapper each time.
			return new FamilyHistoryType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory", index));
		}
		internal XmlNode GetStartingFamilyProblemHistoryCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory");
		}
		internal XmlNode GetAdvancedFamilyProblemHistoryCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory", curNode);
		}
		internal FamilyHistoryType GetFamilyProblemHistoryValueAtCursor(XmlNode curNode)
		{
			if (null == curNode)
			{
				// A null cursor, the value that ends a walk started with
				// GetStartingFamilyProblemHistoryCursor, is rejected instead of being wrapped.
				throw new System.Xml.XmlException("Out of range");
			}
			return new FamilyHistoryType(curNode);
		}
		internal FamilyHistoryType GetFamilyProblemHistory()
		{
			return GetFamilyProblemHistoryAt(0);
		}

		// RemoveFamilyProblemHistoryAt() method
		internal void RemoveFamilyProblemHistoryAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyProblemHistory", index);
		}

		// RemoveFamilyProblemHistory() method
		internal void RemoveFamilyProblemHistory()
		{
			// Removes index 0 repeatedly, because the next entry then becomes the first. Three
			// entries mean three calls, and the loop ends when HasFamilyProblemHistory is false.
			while (HasFamilyProblemHistory())
				RemoveFamilyProblemHistoryAt(0);
		}

		// addFamilyProblemHistory() method
		internal void AddFamilyProblemHistory(FamilyHistoryType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "FamilyProblemHistory", newValue);
		}

		// insertFamilyProblemHistoryAt() method
		internal void InsertFamilyProblemHistoryAt(FamilyHistoryType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "FamilyProblemHistory", index, newValue);
		}

		// replaceFamilyProblemHistoryAt() method
		internal void ReplaceFamilyProblemHistoryAt(FamilyHistoryType newValue, int index)
		{
			// Add, insert and replace use the same CCR namespace and FamilyProblemHistory name as
			// the read methods, so placed entries show up in later counts and lookups.
			ReplaceDomElementAt("urn:astm-org:CCR", "FamilyProblemHistory", index, newValue);
		}

		internal class FamilyProblemHistoryCollection : System.Collections.IEnumerable {
			private FamilyHistoryType2 parent;
			internal FamilyHistoryType2 Parent { set { this.parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			public FamilyHistoryType2.FamilyProblemHistoryEnumerator GetEnumerator() { return new FamilyHistoryType2.FamilyProblemHistoryEnumerator(parent); }
		}

		internal class FamilyProblemHistoryEnumerator : IEnumerator
		{
			private readonly FamilyHistoryType2 parent;
			private int nIndex;
			internal FamilyProblemHistoryEnumerator(FamilyHistoryType2 par)
			{
				this.parent = par;
				// Starts at -1 so the first MoveNext moves to index 0.
				this.nIndex = -1;
			}

			public FamilyHistoryType Current
			{
				get
				{
					return this.parent.GetFamilyProblemHistoryAt(nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// The entry count is queried again on each step, so a foreach stops at the current
				// number of entries. With one entry it yields index 0 and then returns false at
				// index 1.
				return nIndex < this.parent.FamilyProblemHistoryCount;
			}

	        object IEnumerator.Current {
	            get {
	                return Current;
	            }
	        }
	    }

	} // Close class
} // Close namespace
