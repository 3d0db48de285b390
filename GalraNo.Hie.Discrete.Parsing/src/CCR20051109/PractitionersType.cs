/*
 * Wraps a CCR Practitioners XML element and exposes its repeated Practitioner children in the
 * urn:astm-org:CCR namespace as ActorReferenceType wrappers, built on demand over the live DOM
 * nodes. Reads, counts, inserts, replacements and removals are passed to the Node helpers with the
 * element kind, namespace and local name, so no copy of the children is held. The nested
 * collection and enumerator walk the same children by index. The cursor methods walk them node by
 * node until a null node ends the walk.
 */
using System;
using System.Xml;
using System.Collections;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class PractitionersType : Node
	{
		/// <summary>
		/// Enumerable view for foreach. Each constructor points it back at this instance through
		/// SetCollectionParents, because its enumerators read the children through that parent. The
		/// field initializer runs before the constructor bodies, so the collection already exists
		/// when its parent is set.
		/// </summary>
		internal PractitionersType.PractitionerCollection MyPractitioners = new PractitionersType.PractitionerCollection();
		internal PractitionersType(XmlDocument doc) : base(doc)
		{
			SetCollectionParents();
		}
		internal PractitionersType(XmlNode node) : base(node)
		{
			SetCollectionParents();
		}
		internal PractitionersType(Node node) : base(node)
		{
			SetCollectionParents();
		}

		internal PractitionersType(Document doc, String namespaceURI, String prefix, String name) : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Walks each Practitioner child in document order. The base adjusts that element's prefix,
		/// and then the element is wrapped and recursed into so that its own descendants are
		/// handled too.
		/// </summary>
		override internal void AdjustPrefix()
		{
			for (XmlNode childArray = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Practitioner");childArray != null;childArray = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Practitioner", childArray))
			{
				InternalAdjustPrefix(childArray, true);
				ActorReferenceType tempActorReferenceType = new ActorReferenceType(childArray);
				tempActorReferenceType.AdjustPrefix();
			}
		}

		private void SetCollectionParents()
		{
			MyPractitioners.Parent = this;
		}

		// Min, Max and Count for Practitioner property
		internal static int PractitionerMinCount
		{
			get
			{
				return 1;
			}

		}
		/// <summary>
		/// Occurrence bounds as constants: at least 1, with int.MaxValue standing for no upper
		/// limit. The add, insert and remove methods here do not consult them.
		/// </summary>
		internal static int PractitionerMaxCount
		{
			get
			{
				return int.MaxValue;
			}

		}
		/// <summary>
		/// Recomputed from the DOM on every read, so it follows any add or remove at once.
		/// </summary>
		internal int PractitionerCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Practitioner");
			}

		}

		/// <summary>
		/// Resolves to the same node as GetPractitioner and GetPractitionerAt(0), which is the
		/// first Practitioner child.
		/// </summary>
		internal ActorReferenceType Practitioner
		{
			get
			{
				return GetPractitionerAt(0);
			}

		}


		internal static int GetPractitionerMinCount()
		{
			return PractitionerMinCount;
		}

		internal static int GetPractitionerMaxCount()
		{
			return PractitionerMaxCount;
		}

		internal int GetPractitionerCount()
		{
			return PractitionerCount;
		}

		internal bool HasPractitioner()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Practitioner");
		}

		/// <summary>
		/// Creates an element in the owning document without attaching it. It joins the tree only
		/// when passed to AddPractitioner, InsertPractitionerAt or ReplacePractitionerAt.
		/// </summary>
		internal ActorReferenceType NewPractitioner()
		{
			return new ActorReferenceType(domNode.OwnerDocument.CreateElement("Practitioner", "urn:astm-org:CCR"));
		}

		internal ActorReferenceType GetPractitionerAt(int index)
		{
			return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Practitioner", index));
		}

		/// <summary>
		/// Cursor walk: start here, read with GetPractitionerValueAtCursor, advance with
		/// GetAdvancedPractitionerCursor, and stop once the node is null.
		/// </summary>
		internal XmlNode GetStartingPractitionerCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Practitioner");
		}

		internal XmlNode GetAdvancedPractitionerCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Practitioner", curNode);
		}

		/// <summary>
		/// A null cursor marks the end of the walk and is turned into an XmlException instead of a
		/// wrapper around null.
		/// </summary>
		internal ActorReferenceType GetPractitionerValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			return new ActorReferenceType(curNode);
		}

		internal ActorReferenceType GetPractitioner()
		{
			return GetPractitionerAt(0);
		}

		internal void RemovePractitionerAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Practitioner", index);
		}

		/// <summary>
		/// Removes index 0 until HasPractitioner reports none left. With three Practitioner
		/// children the loop runs three times.
		/// </summary>
		internal void RemovePractitioner()
		{
			while (HasPractitioner())
			{
				RemovePractitionerAt(0);
			}
		}

		internal void AddPractitioner(ActorReferenceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Practitioner", newValue);
		}

		internal void InsertPractitionerAt(ActorReferenceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Practitioner", index, newValue);
		}

		internal void ReplacePractitionerAt(ActorReferenceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Practitioner", index, newValue);
		}



		internal class PractitionerCollection : System.Collections.IEnumerable
		{
			private PractitionersType parent;

			internal PractitionersType Parent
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
				return (System.Collections.IEnumerator) ((PractitionersType.PractitionerEnumerator) GetEnumerator());
			}



			/// <summary>
			/// Custom Strongly Typed Enumerator: Calls Custom Strongly Typed GetEnumerator.
			/// </summary>
			internal new PractitionersType.PractitionerEnumerator GetEnumerator()
			{
				return new PractitionersType.PractitionerEnumerator(parent);
			}
		} // End of PractitionerCollection class definition

		/// <summary>
		/// Index-based enumerator that starts at -1, so the first MoveNext lands on 0. With three
		/// children, MoveNext returns true at 0, 1 and 2 and false at 3.
		/// </summary>
		internal class PractitionerEnumerator : System.Collections.IEnumerator
		{
			private readonly PractitionersType parent;
			private int nIndex;

			internal PractitionerEnumerator(PractitionersType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>
			/// Builds a fresh wrapper for the child at the current index on every read.
			/// </summary>
			internal ActorReferenceType Current
			{
				get
				{
					return parent.GetPractitionerAt(nIndex);
				}

			}

			public void Reset()
			{
				nIndex = -1;
			}

			/// <summary>
			/// PractitionerCount is re-read on each step, so children added or removed during a
			/// loop move the point where it stops.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return nIndex < parent.PractitionerCount;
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
		} // End of PractitionerEnumerator class definition
	}
}
