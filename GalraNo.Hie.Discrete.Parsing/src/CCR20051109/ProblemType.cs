/*
 * Extends the coded-data-object wrapper for a CCR Problem element with access to its optional
 * Episodes child in the urn:astm-org:CCR namespace, returned as EpisodesType wrappers over the
 * live DOM node. Reads and edits go through the Node helpers keyed by element kind, namespace and
 * the name Episodes, so nothing is cached here. The nested collection and enumerator step through
 * the same children by index. The cursor methods step node by node until a null node ends the
 * walk.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class ProblemType : CCRCodedDataObjectType
	{
		/// <summary>
		/// Enumerable view that SetCollectionParents wires back to this instance in every
		/// constructor. Its enumerators read Episodes through that parent.
		/// </summary>
		internal ProblemType.EpisodesCollection MyEpisodess = new ProblemType.EpisodesCollection();
		internal ProblemType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal ProblemType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal ProblemType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal ProblemType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Adjusts the prefix on each Episodes child and recurses into it first. It then calls the
		/// base so the elements this type inherits are adjusted as well.
		/// </summary>
		override internal void AdjustPrefix()
		{
			for (XmlNode childArray = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Episodes");childArray != null;childArray = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Episodes", childArray))
			{
				InternalAdjustPrefix(childArray, true);
				EpisodesType tempEpisodesType = new EpisodesType(childArray);
				tempEpisodesType.AdjustPrefix();
			}
			base.AdjustPrefix();
		}

		private void SetCollectionParents()
		{
			MyEpisodess.Parent = this;
		}

        // Min, Max and Count for Episodes property
		internal static int EpisodesMinCount
		{
			get
			{
				return 0;
			}

		}
		/// <summary>
		/// Occurrence bounds: zero or one Episodes element. The add and insert methods here do not
		/// check them.
		/// </summary>
		internal static int EpisodesMaxCount
		{
			get
			{
				return 1;
			}

		}
		/// <summary>
		/// Counted from the DOM on every read, so it reflects edits immediately.
		/// </summary>
		internal int EpisodesCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Episodes");
			}

		}

		internal EpisodesType Episodes
		{
			get
			{
				return GetEpisodesAt(0);
			}

		}


		internal static int GetEpisodesMinCount()
		{
			return EpisodesMinCount;
		}

		internal static int GetEpisodesMaxCount()
		{
			return EpisodesMaxCount;
		}

		internal int GetEpisodesCount()
		{
			return EpisodesCount;
		}


		internal bool HasEpisodes()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Episodes");
		}

		/// <summary>
		/// Makes an Episodes element in the owning document that is not yet in the tree.
		/// AddEpisodes, InsertEpisodesAt or ReplaceEpisodesAt places it.
		/// </summary>
		internal EpisodesType NewEpisodes()
		{
			return new EpisodesType(domNode.OwnerDocument.CreateElement("Episodes", "urn:astm-org:CCR"));
		}

		internal EpisodesType GetEpisodesAt(int index)
		{
			return new EpisodesType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Episodes", index));
		}

		/// <summary>
		/// Start of a cursor walk. Pair it with GetAdvancedEpisodesCursor and
		/// GetEpisodesValueAtCursor, and stop at null.
		/// </summary>
		internal XmlNode GetStartingEpisodesCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Episodes");
		}

		internal XmlNode GetAdvancedEpisodesCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Episodes", curNode);
		}

		/// <summary>
		/// Rejects the null end-of-walk cursor with an XmlException.
		/// </summary>
		internal EpisodesType GetEpisodesValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new EpisodesType(curNode);
		}

		internal EpisodesType GetEpisodes()
		{
			return GetEpisodesAt(0);
		}

		internal void RemoveEpisodesAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Episodes", index);
		}

		/// <summary>
		/// Removes only the first Episodes child, which covers the single one the bounds allow.
		/// </summary>
		internal void RemoveEpisodes()
		{
			RemoveEpisodesAt(0);
		}

		internal void AddEpisodes(EpisodesType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Episodes", newValue);
		}

		internal void InsertEpisodesAt(EpisodesType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Episodes", index, newValue);
		}

		internal void ReplaceEpisodesAt(EpisodesType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Episodes", index, newValue);
		}



		internal class EpisodesCollection : System.Collections.IEnumerable
		{
			private ProblemType parent;

			internal ProblemType Parent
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
				return (System.Collections.IEnumerator) ((ProblemType.EpisodesEnumerator) GetEnumerator());
			}



			/// <summary>
			/// Custom Strongly Typed Enumerator: Calls Custom Strongly Typed GetEnumerator.
			/// </summary>
			internal new ProblemType.EpisodesEnumerator GetEnumerator()
			{
				return new ProblemType.EpisodesEnumerator(parent);
			}
		} // End of EpisodesCollection class definition

		/// <summary>
		/// Starts at -1 so the first MoveNext moves to 0. With one Episodes child, MoveNext returns
		/// true at 0 and false at 1.
		/// </summary>
		internal class EpisodesEnumerator : System.Collections.IEnumerator
		{
			private readonly ProblemType parent;
			private int nIndex;

			internal EpisodesEnumerator(ProblemType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Returns a new wrapper for the indexed child on every read.
			/// </summary>
			internal EpisodesType Current
			{
				get
				{
					return parent.GetEpisodesAt(nIndex);
				}

			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// Re-reads EpisodesCount on each step instead of caching it.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.EpisodesCount;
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
		} // End of EpisodesEnumerator class definition
	}
}
