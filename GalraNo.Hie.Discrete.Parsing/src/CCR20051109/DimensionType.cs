/*
 * Wraps an XML element in the urn:astm-org:CCR namespace and manages its Description child
 * elements, on top of what it inherits from MeasureType. Nothing is cached: every accessor queries
 * the DOM and returns a new CodedDescriptionType wrapper around the matching child node, so edits
 * made through a wrapper go straight into the document. Children can be reached by index, by a
 * node cursor or through MyDescriptions, whose enumerator reads items by index against the live
 * count.
 */
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class DimensionType : MeasureType
	{
		internal DimensionType(XmlDocument doc): base(doc)
		{
			// The field initializer builds MyDescriptions without an owner, so every constructor
			// must link it here; an unlinked collection would pass a null owner to its enumerator.
			SetCollectionParents();
		}
  
		internal DimensionType(XmlNode node): base(node)
		{
			SetCollectionParents();

		}
  
		internal DimensionType(Node node): base(node)
		{
			SetCollectionParents();
		}
  
		internal DimensionType(Document                   doc,
		                       string namespaceURI, string prefix,
		                       string name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
  
		internal override void AdjustPrefix()
		{
			{
				XmlNode curNode;
				// Walks every Description child in document order. For each one it fixes the
				// prefix of the element itself, then uses a temporary wrapper to fix its
				// descendants. The inherited part of the element is handled only after the loop.
				for (curNode = GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description"); curNode != null; curNode = GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode))
				{
					InternalAdjustPrefix(curNode, true);
					CodedDescriptionType tempCodedDescriptionType = new CodedDescriptionType(curNode);
					tempCodedDescriptionType.AdjustPrefix();
				}
			}
			base.AdjustPrefix();
		}
		
		private void SetCollectionParents()
		{
			MyDescriptions.Parent = this;
		}
		
		internal class DescriptionCollection : System.Collections.IEnumerable
		{
			internal DimensionType Parent
			{
				set
				{
					parent = value;
				}
				
			}
			private DimensionType parent;
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			internal DescriptionEnumerator GetEnumerator()
			{
				return new DescriptionEnumerator(parent);
			}
		}
		
		internal class DescriptionEnumerator : System.Collections.IEnumerator
		{
			private readonly DimensionType parent;
			private int nIndex;
			
			internal DescriptionEnumerator(DimensionType par)
			{
				parent = par;
				nIndex = -1;
			}
			
			internal CodedDescriptionType Current
			{
				get
				{
					return parent.GetDescriptionAt(nIndex);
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
            /// Resets the enumeration
            /// 
            /// </summary>
			public void  Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				// The increment comes before the comparison, so the -1 start puts the first call
				// on index 0. With one Description, the first call returns true (0 < 1) and the
				// second returns false (1 < 1). The count is re-read on each call, so removing
				// children during enumeration shortens the walk.
				nIndex++;
				return nIndex < parent.DescriptionCount;
			}
		}
		internal DescriptionCollection MyDescriptions = new DescriptionCollection();
		/// <summary>
		/// These bounds of one are only reported; the add, insert and replace methods below never
		/// consult them.
		/// </summary>
		internal static int DescriptionMinCount => 1;

	    internal static int DescriptionMaxCount => 1;

	    internal int DescriptionCount => DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Description");

	    internal CodedDescriptionType Description => GetDescriptionAt(0);

	    internal static int GetDescriptionMinCount()
		{
			return 1;
		}
		
		internal static int GetDescriptionMaxCount()
		{
			return 1;
		}
		
		internal int GetDescriptionCount()
		{
			return DomChildCount(Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		
		internal bool HasDescription()
		{
			return HasDomChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		
		internal CodedDescriptionType NewDescription()
		{
			// The element is created in the owning document but is not attached. It becomes a
			// child only after it is passed to AddDescription, InsertDescriptionAt or
			// ReplaceDescriptionAt.
			return new CodedDescriptionType((XmlNode) domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
		}
		
		internal CodedDescriptionType GetDescriptionAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Description", index));
		}
		internal  XmlNode GetStartingDescriptionCursor()
		{
			return GetDomFirstChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}
		
		internal XmlNode GetAdvancedDescriptionCursor(XmlNode curNode)
		{
			return GetDomNextChild(Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
		}
		
		internal CodedDescriptionType GetDescriptionValueAtCursor(XmlNode curNode)
		{
			// A null cursor means a walk advanced with GetAdvancedDescriptionCursor has gone past
			// the last Description, so reading from it is rejected.
			if (curNode == null)
			{
				throw (new XmlException("Out of range"));
			}
			return new CodedDescriptionType(curNode);
		}
		
		internal CodedDescriptionType GetDescription()
		{
			return GetDescriptionAt(0);
		}
		
		internal void  RemoveDescriptionAt(int index)
		{
			RemoveDomChildAt(Node.NodeType.Element, "urn:astm-org:CCR", "Description", index);
		}
		
		internal void  RemoveDescription()
		{
			// Removes only the first Description, unlike RemoveDirection, which loops until no
			// Direction is left.
			RemoveDescriptionAt(0);
		}
		
		internal void  AddDescription(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Description", newValue);
		}
		
		internal void  InsertDescriptionAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}
		
		internal void  ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}
	}
}
