/*
 * Wraps a CCR element whose repeated Problem children in the urn:astm-org:CCR namespace are
 * exposed as ProblemType wrappers, with the same members and behaviour as ProblemsType, over the
 * live DOM nodes. Every operation hands the element kind, namespace and local name to the Node
 * helpers, so nothing is cached. The nested collection and enumerator index through the children,
 * and the cursor methods step node by node until null. The collection's GetEnumerator and the
 * enumerator's Current are public here, where ProblemsType declares them internal.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class ProblemsType2 : Node
	{
		/// <summary>
		/// Enumerable view. Every constructor sets its parent to this instance through
		/// SetCollectionParents, and its enumerators read Problems through that parent.
		/// </summary>
		internal ProblemsType2.ProblemCollection MyProblems = new ProblemsType2.ProblemCollection();
		internal ProblemsType2(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal ProblemsType2(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal ProblemsType2(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal ProblemsType2(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Adjusts the prefix of each Problem child, then wraps it so ProblemType can recurse into
		/// its Episodes and inherited elements.
		/// </summary>
		override internal void AdjustPrefix()
		{
			for (XmlNode childArray = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Problem");childArray != null;childArray = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Problem", childArray))
			{
				InternalAdjustPrefix(childArray, true);
				ProblemType tempProblemType = new ProblemType(childArray);
				tempProblemType.AdjustPrefix();
			}
		}

		private void SetCollectionParents()
		{
			MyProblems.Parent = this;
		}

        // Min, Max and Count for Problem property
		internal static int ProblemMinCount
		{
			get
			{
				return 1;
			}

		}
		/// <summary>
		/// Constant bounds of one to int.MaxValue Problem elements. The methods below do not
		/// enforce them.
		/// </summary>
		internal static int ProblemMaxCount
		{
			get
			{
				return int.MaxValue;
			}

		}
		/// <summary>
		/// Taken from the DOM each time, so it tracks additions and removals at once.
		/// </summary>
		internal int ProblemCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Problem");
			}

		}

		internal ProblemType Problem
		{
			get
			{
				return GetProblemAt(0);
			}

		}


		internal static int GetProblemMinCount()
		{
			return ProblemMinCount;
		}

		internal static int GetProblemMaxCount()
		{
			return ProblemMaxCount;
		}

		internal int GetProblemCount()
		{
			return ProblemCount;
		}


		internal bool HasProblem()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Problem");
		}

		/// <summary>
		/// Returns a new Problem element owned by the same document but not yet inserted.
		/// AddProblem, InsertProblemAt or ReplaceProblemAt attaches it.
		/// </summary>
		internal ProblemType NewProblem()
		{
			return new ProblemType(domNode.OwnerDocument.CreateElement("Problem", "urn:astm-org:CCR"));
		}

		internal ProblemType GetProblemAt(int index)
		{
			return new ProblemType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Problem", index));
		}

		/// <summary>
		/// Starts a node-by-node walk that GetAdvancedProblemCursor continues until it yields null.
		/// </summary>
		internal XmlNode GetStartingProblemCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Problem");
		}

		internal XmlNode GetAdvancedProblemCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Problem", curNode);
		}

		/// <summary>
		/// Converts the null end-of-walk cursor into an XmlException.
		/// </summary>
		internal ProblemType GetProblemValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new ProblemType(curNode);
		}

		internal ProblemType GetProblem()
		{
			return GetProblemAt(0);
		}

		internal void RemoveProblemAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Problem", index);
		}

		/// <summary>
		/// Deletes index 0 repeatedly until HasProblem is false. Five children take five passes.
		/// </summary>
		internal void RemoveProblem()
		{
			while (HasProblem())
			{
				RemoveProblemAt(0);
			}
		}

		internal void AddProblem(ProblemType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Problem", newValue);
		}

		internal void InsertProblemAt(ProblemType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Problem", index, newValue);
		}

		internal void ReplaceProblemAt(ProblemType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Problem", index, newValue);
		}



		internal class ProblemCollection : System.Collections.IEnumerable
		{
			private ProblemsType2 parent;

			internal ProblemsType2 Parent
			{
				set
				{
					parent = value;
				}

			}

			/// <summary> 
			/// IEnumerable Interface Implementation:
			///   Declaration for "public System.Collections.IEnumerator GetEnumerator()"
			///   is REQUIRED for C# to recognize this class as implementing IEnumerable.
			/// </summary>
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return (System.Collections.IEnumerator) ((ProblemsType2.ProblemEnumerator) GetEnumerator());
			}



			/// <summary>
			/// Custom Strongly Typed Enumerator: Calls Custom Strongly Typed GetEnumerator.
			/// </summary>
			public ProblemsType2.ProblemEnumerator GetEnumerator()
			{
				return new ProblemsType2.ProblemEnumerator(parent);
			}
		} // End of ProblemCollection class definition

		/// <summary>
		/// Starts before the first child at -1. With two Problem children, MoveNext returns true at
		/// 0 and 1 and false at 2.
		/// </summary>
		internal class ProblemEnumerator : System.Collections.IEnumerator
		{
			private readonly ProblemsType2 parent;
			private int nIndex;

			internal ProblemEnumerator(ProblemsType2 par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Creates a fresh wrapper for the child at nIndex on every access.
			/// </summary>
			public ProblemType Current
			{
				get
				{
					return parent.GetProblemAt(nIndex);
				}

			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Compares against a freshly read ProblemCount on each call.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.ProblemCount;
			}

			/// <summary> 
			/// IEnumerator Interface Implementation:
			///   Explicit Declaration for "object IEnumerator.Current {get;}"
			///   is REQUIRED for C# to recognize the enumerator as implementing IEnumerator.
			/// </summary>
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}

			}
		} // End of ProblemEnumerator class definition
	}
}
