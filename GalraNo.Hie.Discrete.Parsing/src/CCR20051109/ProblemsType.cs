/*
 * Wraps a CCR Problems XML element and exposes its repeated Problem children in the
 * urn:astm-org:CCR namespace as ProblemType wrappers created on demand over the live DOM nodes.
 * Counting, lookup, insertion, replacement and removal are delegated to the Node helpers with the
 * element kind, namespace and local name, so the DOM stays the only store. The nested collection
 * and enumerator walk the children by index. The cursor methods walk them node by node until a
 * null node is returned.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class ProblemsType : Node
	{
		/// <summary>
		/// Enumerable view for foreach. SetCollectionParents, called from every constructor, gives
		/// it this instance as the parent its enumerators read from.
		/// </summary>
		internal ProblemsType.ProblemCollection MyProblems = new ProblemsType.ProblemCollection();
		internal ProblemsType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal ProblemsType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal ProblemsType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal ProblemsType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// For each Problem child, the base adjusts its prefix. The child is then wrapped as a
		/// ProblemType whose own AdjustPrefix handles Episodes and the inherited elements.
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
		/// Bounds: at least one Problem, and int.MaxValue as the open upper limit. They are
		/// constants that the edit methods here do not check.
		/// </summary>
		internal static int ProblemMaxCount
		{
			get
			{
				return int.MaxValue;
			}

		}
		/// <summary>
		/// Recounted from the DOM on each access.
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
		/// Creates an unattached Problem element in the owning document. Add, insert or replace it
		/// to place it in the tree.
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
		/// Begins a cursor walk. Advance with GetAdvancedProblemCursor, read with
		/// GetProblemValueAtCursor, and end when the node is null.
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
		/// Throws XmlException on the null cursor that ends a walk.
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
		/// Keeps removing index 0 while any Problem child remains. Four children mean four
		/// iterations.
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
			private ProblemsType parent;

			internal ProblemsType Parent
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
				return (System.Collections.IEnumerator) ((ProblemsType.ProblemEnumerator) GetEnumerator());
			}



			/// <summary>
			/// Custom Strongly Typed Enumerator: Calls Custom Strongly Typed GetEnumerator.
			/// </summary>
			internal new ProblemsType.ProblemEnumerator GetEnumerator()
			{
				return new ProblemsType.ProblemEnumerator(parent);
			}
		} // End of ProblemCollection class definition

		/// <summary>
		/// Begins at -1 so the first MoveNext reaches index 0. For two Problem children, MoveNext
		/// returns true at 0 and 1 and false at 2.
		/// </summary>
		internal class ProblemEnumerator : System.Collections.IEnumerator
		{
			private readonly ProblemsType parent;
			private int nIndex;

			internal ProblemEnumerator(ProblemsType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Fetches and wraps the child at nIndex anew on each read.
			/// </summary>
			internal ProblemType Current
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
			/// ProblemCount is read again on every step, so edits during the loop shift its end.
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
