/*
 * Wraps an XML element in the urn:astm-org:CCR namespace that holds a list of Direction child
 * elements. Nothing is cached: each accessor returns a new DirectionType wrapper over the live
 * child node. Items can be reached by index, by node cursor or through MyDirections, whose
 * enumerator reads by index against the current count. Constructors link that collection to this
 * instance, and AdjustPrefix recurses into each Direction.
 */
using System;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class DirectionsType : Node
	{
		internal DirectionsType(XmlDocument doc): base(doc)
		{
			SetCollectionParents();
		}
  
		internal DirectionsType(XmlNode node): base(node)
		{
			SetCollectionParents();

		}
  
		internal DirectionsType(Node node): base(node)
		{
			SetCollectionParents();
		}
  
		internal DirectionsType(Document                   doc,
		                        string namespaceURI, string prefix,
		                        string name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
  
		internal override void AdjustPrefix()
		{
			{
				XmlNode curNode;
				// Fixes the prefix of each Direction element, then lets a temporary DirectionType
				// wrapper fix its descendants. Unlike DimensionType, no inherited adjustment
				// follows the loop.
				for (curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Direction"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Direction", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					DirectionType tempDirectionType = new DirectionType(curNode);
					tempDirectionType.AdjustPrefix();
				}
			}
		}

        private void SetCollectionParents()
		{
			// This must run in every constructor, because the field initializer leaves
			// MyDirections without an owner.
			MyDirections.Parent = this;
		}

        internal class DirectionCollection : System.Collections.IEnumerable
		{
			internal DirectionsType Parent
			{
				set
				{
					parent = value;
				}
				
			}
			private DirectionsType parent;
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal DirectionEnumerator GetEnumerator()
			{
				return new DirectionEnumerator(parent);
			}
        }
		
		internal class DirectionEnumerator : System.Collections.IEnumerator
		{
			private readonly DirectionsType parent;
			private int nIndex;
			
			internal DirectionEnumerator(DirectionsType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal DirectionType Current
			{
				get
				{
					return parent.GetDirectionAt(nIndex);
				}
				
			}
			
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
				
			}

            /// <summary>
            ///Resets the enumeration
            /// </summary>
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// The limit is re-read from the DOM on every step. With three Directions, the
				// calls return true for indexes 0, 1 and 2, and false at 3.
				return nIndex < parent.DirectionCount;
			}
		}
		internal DirectionCollection MyDirections = new DirectionCollection();
		internal static int DirectionMinCount => 1;

	    /// <summary>
	    /// An upper bound of Int32.MaxValue stands for an unbounded list. Neither bound is checked
	    /// by the methods that add, insert or remove.
	    /// </summary>
	    internal static int DirectionMaxCount => int.MaxValue;

	    internal int DirectionCount => DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Direction");

	    internal DirectionType Direction => GetDirectionAt(0);

	    internal static int GetDirectionMinCount()
		{
			return 1;
		}
		
		internal static int GetDirectionMaxCount()
		{
			return Int32.MaxValue;
		}
		
		internal int GetDirectionCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Direction");
		}
		
		internal bool HasDirection()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Direction");
		}
		
		internal DirectionType NewDirection()
		{
			// The new element stays detached until it is passed to AddDirection, InsertDirectionAt
			// or ReplaceDirectionAt.
			return new DirectionType((XmlNode) domNode.OwnerDocument.CreateElement("Direction", "urn:astm-org:CCR"));
		}
		
		internal DirectionType GetDirectionAt(int index)
		{
			return new DirectionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Direction", index));
		}
		internal  XmlNode GetStartingDirectionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Direction");
		}
		
		internal XmlNode GetAdvancedDirectionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Direction", curNode);
		}
		
		internal DirectionType GetDirectionValueAtCursor(XmlNode curNode)
		{
			// GetAdvancedDirectionCursor yields null after the last Direction, which is what ends
			// the walk in AdjustPrefix, so a null cursor is rejected here instead of being
			// wrapped.
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return new DirectionType(curNode);
		}
		
		internal DirectionType GetDirection()
		{
			return GetDirectionAt(0);
		}
		
		internal void  RemoveDirectionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Direction", index);
		}
		
		internal void  RemoveDirection()
		{
			// Always removes index 0, because the remaining Directions shift down after each
			// removal. The loop stops once none is left, so an element with no Directions is
			// simply left unchanged.
			while (HasDirection())
			{
				RemoveDirectionAt(0);
			}
		}
		
		internal void  AddDirection(DirectionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Direction", newValue);
		}
		
		internal void  InsertDirectionAt(DirectionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Direction", index, newValue);
		}
		
		internal void  ReplaceDirectionAt(DirectionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Direction", index, newValue);
		}
	}
}
