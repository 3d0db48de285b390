/*
 * Wraps one DOM element and exposes its FamilyMember and Problem children in the urn:astm-org:CCR
 * namespace as FamilyMemberType and ProblemType2 wrappers, which are built on demand over the live
 * XML. No child data is cached. Counts, index lookups, cursor steps and removals all query the
 * element's children each time, so reads reflect edits made through any wrapper on the same nodes.
 * Each constructor links the two nested collections back to this instance, and foreach over them
 * then reads items through this node's index lookups. AdjustPrefix walks both child lists and then
 * defers to the base class.
 */
namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109 {
	using System.Xml;
	using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
	using System.Collections;

	// Describes, diseases, severity of those diseases that a person's blood relatives have had and may still be suffering from.
	internal class FamilyHistoryType : CCRCodedDataObjectType {
		/// <summary>
		/// Enumerable view, not a store: its enumerator reads members from this node by index, so
		/// it only works once a constructor has set its Parent.
		/// </summary>
		internal FamilyHistoryType.FamilyMemberCollection MyFamilyMembers		= new FamilyHistoryType.FamilyMemberCollection();
		internal FamilyHistoryType.ProblemCollection      MyProblems		= new FamilyHistoryType.ProblemCollection();

		// Constructor
		internal FamilyHistoryType(XmlDocument doc) : base(doc)
		{
			// The field initializers have already created both collections when this body runs, so
			// this call only has to point them back at this instance; every constructor ends with
			// it.
			this.SetCollectionParents();
		}

		// Constructor
		internal FamilyHistoryType(XmlNode node) : base(node)
		{
			this.SetCollectionParents();
		}

		// Constructor
		internal FamilyHistoryType(Node node) : base(node)
		{
			this.SetCollectionParents();
		}

		// Constructor
		internal FamilyHistoryType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
			this.SetCollectionParents();
		}

		// adjustPrefix
		internal override void AdjustPrefix() {
			// Family members are handled first, then problems, then the base class's own part.
			// Each child node is adjusted and then wrapped so the wrapper can recurse into that
			// child's descendants. The wrapper is then dropped, because it only serves the
			// recursion.
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember");
		         curNode!=null;
		         curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember", curNode))
		    {
				Node.InternalAdjustPrefix(curNode, true);
				FamilyMemberType tempFamilyMemberField = new FamilyMemberType(curNode);
				tempFamilyMemberField.AdjustPrefix();
			}
			for (XmlNode curNode=this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
		         curNode!=null;
		         curNode=this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem", curNode))
		    {
				Node.InternalAdjustPrefix(curNode, true);
				ProblemType2 tempProblemField = new ProblemType2(curNode);
				tempProblemField.AdjustPrefix();
			}
			base.AdjustPrefix();
		}

		/// <summary>
		/// Shared by all four constructors; without it the enumerators would be built with a null
		/// parent.
		/// </summary>
		private void SetCollectionParents()
		{
			MyFamilyMembers.Parent = this;
			MyProblems.Parent = this;
		}

		// FamilyMember
		internal static int FamilyMemberMinCount { get { return 0; } }
		/// <summary>
		/// The upper bound is Int32.MaxValue and the minimum is zero, so an element with no
		/// FamilyMember child is allowed; these limits are only reported, and nothing in this class
		/// checks counts against them.
		/// </summary>
		internal static int FamilyMemberMaxCount { get { return System.Int32.MaxValue; } }
		internal int FamilyMemberCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember"); } }
		/// <summary>
		/// Shorthand for index 0, the first FamilyMember child; it gives the same result as
		/// GetFamilyMember().
		/// </summary>
		internal FamilyMemberType FamilyMember { get { return this.GetFamilyMemberAt(0); } }

		internal static int GetFamilyMemberMinCount() { return 0; }

		internal static int GetFamilyMemberMaxCount() { return System.Int32.MaxValue; } 

		// Returns countFamilyMember
		internal int GetFamilyMemberCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember");
		}

		// hasFamilyMember
		internal bool HasFamilyMember()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember");
		}

		// Creates a wrapper object
		internal FamilyMemberType NewFamilyMember()
		{
			// The element is created in the owning document with the CCR namespace but is not
			// attached to any parent; the wrapper has to be passed to AddFamilyMember,
			// InsertFamilyMemberAt or ReplaceFamilyMemberAt before this node can see it.
			return new FamilyMemberType(domNode.OwnerDocument.CreateElement("FamilyMember", "urn:astm-org:CCR"));
		}

		internal FamilyMemberType GetFamilyMemberAt(int index)
		{
			// Each call builds a new wrapper; the FamilyMember property, GetFamilyMember and the
			// enumerator's Current all go through here.
			return new FamilyMemberType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember", index));
		}
		internal XmlNode GetStartingFamilyMemberCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember");
		}
		/// <summary>
		/// For a cursor walk, start with GetStartingFamilyMemberCursor, read with
		/// GetFamilyMemberValueAtCursor, pass the current node here to step on, and stop when null
		/// comes back, as the AdjustPrefix loop does.
		/// </summary>
		internal XmlNode GetAdvancedFamilyMemberCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember", curNode);
		}
		internal FamilyMemberType GetFamilyMemberValueAtCursor(XmlNode curNode)
		{
			if (null == curNode)
			{
				// A null cursor, the value that ends a walk, is rejected here instead of being
				// wrapped.
				throw new System.Xml.XmlException("Out of range");
			}
			return new FamilyMemberType(curNode);
		}
		internal FamilyMemberType GetFamilyMember()
		{
			return GetFamilyMemberAt(0);
		}

		// RemoveFamilyMemberAt() method
		internal void RemoveFamilyMemberAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "FamilyMember", index);
		}

		// RemoveFamilyMember() method
		internal void RemoveFamilyMember()
		{
			// Always removes index 0, since the next member then becomes the first. With three
			// members this makes three calls, each at index 0, and it ends when HasFamilyMember
			// turns false; with none it makes no call.
			while (HasFamilyMember())
				RemoveFamilyMemberAt(0);
		}

		// addFamilyMember() method
		internal void AddFamilyMember(FamilyMemberType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "FamilyMember", newValue);
		}

		// insertFamilyMemberAt() method
		internal void InsertFamilyMemberAt(FamilyMemberType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "FamilyMember", index, newValue);
		}

		// replaceFamilyMemberAt() method
		internal void ReplaceFamilyMemberAt(FamilyMemberType newValue, int index)
		{
			// Add, insert and replace pass the same CCR namespace and FamilyMember name as the
			// read methods, so later counts and lookups include the placed value.
			ReplaceDomElementAt("urn:astm-org:CCR", "FamilyMember", index, newValue);
		}

		// Problem
		internal static int ProblemMinCount { get { return 0; } }
		internal static int ProblemMaxCount { get { return System.Int32.MaxValue; } }
		internal int ProblemCount { get { return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem"); } }
		/// <summary>
		/// The Problem members mirror the FamilyMember ones above, one for one, with ProblemType2
		/// as the wrapper; this property is index 0.
		/// </summary>
		internal ProblemType2 Problem { get { return this.GetProblemAt(0); } }

		internal static int GetProblemMinCount() { return 0; }

		internal static int GetProblemMaxCount() { return System.Int32.MaxValue; } 

		// Returns countProblem
		internal int GetProblemCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
		}

		// hasProblem
		internal bool HasProblem()
		{
			return this.HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
		}

		// Creates a wrapper object
		internal ProblemType2 NewProblem()
		{
			// Like NewFamilyMember, the new element stays detached until it is passed to
			// AddProblem, InsertProblemAt or ReplaceProblemAt.
			return new ProblemType2(domNode.OwnerDocument.CreateElement("Problem", "urn:astm-org:CCR"));
		}

		internal ProblemType2 GetProblemAt(int index)
		{
			return new ProblemType2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem", index));
		}
		internal XmlNode GetStartingProblemCursor()
		{
			return this.GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
		}
		internal XmlNode GetAdvancedProblemCursor(XmlNode curNode)
		{
			return this.GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem", curNode);
		}
		internal ProblemType2 GetProblemValueAtCursor(XmlNode curNode)
		{
			if (null == curNode)
			{
				throw new System.Xml.XmlException("Out of range");
			}
			return new ProblemType2(curNode);
		}
		internal ProblemType2 GetProblem()
		{
			return GetProblemAt(0);
		}

		// RemoveProblemAt() method
		internal void RemoveProblemAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem", index);
		}

		// RemoveProblem() method
		internal void RemoveProblem()
		{
			// Same index-0 loop as RemoveFamilyMember: it repeats until no Problem child is left.
			while (HasProblem())
				RemoveProblemAt(0);
		}

		// addProblem() method
		internal void AddProblem(ProblemType2 newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Problem", newValue);
		}

		// insertProblemAt() method
		internal void InsertProblemAt(ProblemType2 newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Problem", index, newValue);
		}

		// replaceProblemAt() method
		internal void ReplaceProblemAt(ProblemType2 newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Problem", index, newValue);
		}

		internal class FamilyMemberCollection : System.Collections.IEnumerable {
			private FamilyHistoryType parent;
			internal FamilyHistoryType Parent { set { this.parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			/// <summary>
			/// Each foreach gets a fresh enumerator positioned before the first item, so separate
			/// loops never share a position.
			/// </summary>
			public FamilyHistoryType.FamilyMemberEnumerator GetEnumerator() { return new FamilyHistoryType.FamilyMemberEnumerator(parent); }
		}

		internal class FamilyMemberEnumerator : IEnumerator
		{
			private readonly FamilyHistoryType parent;
			/// <summary>
			/// Starts at -1 so the first MoveNext lands on index 0; Current should be read only
			/// after MoveNext has returned true.
			/// </summary>
			private int nIndex;
			public FamilyMemberEnumerator(FamilyHistoryType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			public FamilyMemberType Current
			{
				get
				{
					// Builds a fresh wrapper on each read, so reading Current twice gives two
					// distinct objects.
					return this.parent.GetFamilyMemberAt(nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// The count is re-read from the DOM on every step rather than fixed at the start,
				// so adding or removing members during a foreach changes how far it runs. With two
				// members, MoveNext returns true for indices 0 and 1 and false at 2.
				return nIndex < this.parent.FamilyMemberCount;
			}

	        object IEnumerator.Current {
	            get {
	                return Current;
	            }
	        }
	    }

		internal class ProblemCollection : System.Collections.IEnumerable {
			private FamilyHistoryType parent;
			internal FamilyHistoryType Parent { set { this.parent = value; } }
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
			public FamilyHistoryType.ProblemEnumerator GetEnumerator() { return new FamilyHistoryType.ProblemEnumerator(parent); }
		}

		internal class ProblemEnumerator : IEnumerator
		{
			private readonly FamilyHistoryType parent;
			private int nIndex;
			internal ProblemEnumerator(FamilyHistoryType par)
			{
				this.parent = par;
				this.nIndex = -1;
			}

			public ProblemType2 Current
			{
				get
				{
					return this.parent.GetProblemAt(nIndex);
				}
			}

			public void Reset()
			{
				this.nIndex = -1;
			}

			public bool MoveNext()
			{
				this.nIndex++;
				// Same per-step count check as the member enumerator, made against ProblemCount.
				return nIndex < this.parent.ProblemCount;
			}

	        object IEnumerator.Current {
	            get {
	                return Current;
	            }
	        }
	    }

	} // Close class
} // Close namespace
