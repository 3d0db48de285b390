/*
 * Wraps an XML element and exposes its Actor child elements in the urn:astm-org:CCR namespace as
 * ActorType wrappers, with counting, indexed and cursor access, insertion, replacement and removal
 * passed to the base Node's DOM helpers. A new ActorType is built around the matching child node
 * on each access, so no list of actors is kept here. MyActors lets callers use foreach over the
 * actors, and every constructor points it back at this instance.
 */
using System.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	internal class ActorsType: Utils.Xml.Node
	{
		/// <summary>
		/// Its Parent is set by each constructor, and its enumerators read the live Actor children
		/// through this instance.
		/// </summary>
		internal ActorsType.ActorCollection MyActors = new ActorsType.ActorCollection();
		
		internal ActorsType(XmlDocument doc): base(doc)
		{
			SetCollectionParents();
		}
		
		internal ActorsType(XmlNode node): base(node)
		{
			SetCollectionParents();
		}
		
		internal ActorsType(Utils.Xml.Node node): base(node)
		{
			SetCollectionParents();
		}
		
		internal ActorsType(Utils.Xml.Document doc, string namespaceURI, string prefix, 
			string name): base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}
		
		internal override void AdjustPrefix()
		{
			XmlNode tmpNode;
			
			// Adjusts the prefix of each Actor child node first, then wraps that node so the
			// actor's own content is adjusted as well.
			for (tmpNode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Actor"); tmpNode != null; tmpNode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Actor", tmpNode))
			{
				InternalAdjustPrefix(tmpNode, true);
				ActorType tmpActor = new ActorType(tmpNode);
				tmpActor.AdjustPrefix();
			}
		}
		
		private void SetCollectionParents()
		{
			this.MyActors.Parent = this;
		}
		
		/// <summary>
		/// The bounds are constants, and the matching Get methods below return the same values.
		/// </summary>
		internal static int ActorMinCount
		{
			get
			{
				return 1;
			}
		}
		
		internal static int ActorMaxCount
		{
			get
			{
				return System.Int32.MaxValue;
			}
		}
		
		internal int ActorCount
		{
			get
			{
				return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Actor");
			}
		}
		
		internal ActorType Actor
		{
			get
			{
				return GetActorAt(0);
			}
		}
		
		internal static int GetActorMinCount()
		{
			return 1;
		}
		
		internal static int GetActorMaxCount()
		{
			return System.Int32.MaxValue;
		}
		
		internal int GetActorCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Actor");
		}
		
		internal bool HasActor()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Actor");
		}
		
		/// <summary>
		/// The new element belongs to the owner document but is not yet attached. Pass it to
		/// AddActor, InsertActorAt or ReplaceActorAt to place it.
		/// </summary>
		internal ActorType NewActor()
		{
			return new ActorType((XmlNode)domNode.OwnerDocument.CreateElement("Actor", "urn:astm-org:CCR"));
		}
		
		internal ActorType GetActorAt(int index)
		{
			return new ActorType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Actor", index));
		}
		
		/// <summary>
		/// To walk the actors, start here and advance until the cursor is null.
		/// GetActorValueAtCursor throws XmlException when given a null cursor.
		/// </summary>
		internal XmlNode GetStartingActorCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Actor");
		}
		
		internal XmlNode GetAdvancedActorCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Actor", curNode);
		}
		
		internal ActorType GetActorValueAtCursor(XmlNode curNode)
		{
			if (curNode == null)
			{
				throw new XmlException("Out of range");
			}
			
			return new ActorType(curNode);
		}
		
		internal ActorType GetActor()
		{
			return GetActorAt(0);
		}
		
		internal void RemoveActorAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Actor", index);
		}
		
		internal void RemoveActor()
		{
			// Removes every Actor child by taking index 0 while any remain. With none present, it
			// does nothing.
			while (HasActor())
			{
				RemoveActorAt(0);
			}
		}
		
		internal void AddActor(ActorType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Actor", newValue);
		}
		
		internal void InsertActorAt(ActorType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Actor", index, newValue);
		}
		
		internal void ReplaceActorAt(ActorType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Actor", index, newValue);
		}
		
		internal class ActorEnumerator: System.Collections.IEnumerator
		{
			private readonly ActorsType parent;
			private int nIndex;
			
			internal ActorEnumerator(ActorsType par)
			{
				parent = par;
				// Starting at -1 makes the first MoveNext land on index 0.
				nIndex = -1;
			}
			
			public ActorType Current
			{
				get
				{
					return parent.GetActorAt(nIndex);
				}
			}

			public void Reset()
			{
				nIndex = -1;
			}
			
			public bool MoveNext()
			{
				nIndex++;
				// The count is read again on each call, so the enumerator follows the current DOM.
				// With 2 actors, MoveNext returns true at 0, true at 1 and false at 2.
				return nIndex < parent.ActorCount;
			}
			object System.Collections.IEnumerator.Current
			{
				get
				{
					return Current;
				}
			}
		}
		
		internal class ActorCollection: System.Collections.IEnumerable
		{
			/// <summary>
			/// This stays null until the Parent setter runs.
			/// </summary>
			private ActorsType parent;
			internal ActorsType Parent
			{
				set
				{
					parent = value;
				}
			}
			
			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}
			
			public ActorsType.ActorEnumerator GetEnumerator()
			{
				return new ActorsType.ActorEnumerator(parent);
			}
		}
	}
}
