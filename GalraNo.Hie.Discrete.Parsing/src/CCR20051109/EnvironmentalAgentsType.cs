using System;
using System.Collections;
using System.Xml;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Wrapper class for the ccr:EnvironmentalAgentsType element declared in the Schema.
	/// </summary>
	internal class EnvironmentalAgentsType : Node
	{
		/// <summary>
		/// Lets callers use foreach over the agents; each enumeration reads the live document
		/// through this parent.
		/// </summary>
		internal EnvironmentalAgentCollection MyEnvironmentalAgents = new EnvironmentalAgentCollection ();

		internal EnvironmentalAgentsType (XmlDocument doc) : base (doc)
		{
			SetCollectionParents ();
		}

		internal EnvironmentalAgentsType (XmlNode node) : base (node)
		{
			SetCollectionParents ();
		}

		internal EnvironmentalAgentsType (Node node) : base (node)
		{
			SetCollectionParents ();
		}

		internal EnvironmentalAgentsType (Document doc, string namespaceURI, string prefix, string name) : base (doc, namespaceURI, prefix, name)
		{
			SetCollectionParents ();
		}

		internal override void AdjustPrefix ()
		{
			// Walks only the agent children in the CCR namespace, fixing each one's prefix and
			// then its own descendants through a temporary wrapper.
			for (XmlNode curNode = GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent"); curNode != null; curNode = GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent", curNode)) {
				InternalAdjustPrefix (curNode, true);
				// The wrapper holds the same node, so adjusting it changes the element in this
				// document.
				CCRCodedDataObjectType tmpNode = new CCRCodedDataObjectType (curNode);
				tmpNode.AdjustPrefix ();
			}
		}

		private void SetCollectionParents ()
		{

			// Every constructor must run this, because the enumerator takes its parent from here
			// and would have none otherwise.
			MyEnvironmentalAgents.Parent = this;
		}

		/// <summary>
		/// Minimum number of EnvironmentalAgent objects required to exist
		/// </summary>
		internal static int EnvironmentalAgentMinCount { get { return 1; }}

		/// <summary>
		/// Maximum number of EnvironmentalAgent objects permitted to exist
		/// </summary>
		internal static int EnvironmentalAgentMaxCount { get { return Int32.MaxValue; }}

		/// <summary>
		/// Number of existing EnvironmentalAgent objects
		/// </summary>
		internal int EnvironmentalAgentCount { get { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent" ); }}

		/// <summary>
		/// Retrieves the first child EnvironmentalAgent node.
		/// The Get method asserts if the node does not exist.
		/// </summary>
		internal CCRCodedDataObjectType EnvironmentalAgent {
			get {
				// Fetches index 0, so it behaves exactly like GetEnvironmentalAgent, including
				// when no agent exists.
				return GetEnvironmentalAgentAt (0);
			}
		}

		/// <summary>
		/// Returns the minimum number of EnvironmentalAgent objects required in order to comply with the Schema
		/// </summary>
		internal static int GetEnvironmentalAgentMinCount() { return 1; }

		/// <summary>
		/// Returns the maximum number of EnvironmentalAgent objects permitted to be created in order to comply with the Schema
		/// </summary>
		internal static int GetEnvironmentalAgentMaxCount() { return Int32.MaxValue; }

		/// <summary>
		/// Returns the number of existing EnvironmentalAgent objects
		/// </summary>
		internal int GetEnvironmentalAgentCount() { return DomChildCount (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent"); }

		/// <summary>
		/// Returns true if an optional/mulivalue property exists
		/// </summary>
		internal bool HasEnvironmentalAgent() { return HasDomChild (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent" ); }

		/// <summary>
		/// Creates, but does not insert, a new CCRCodedDataObjectType
		/// </summary>
		internal CCRCodedDataObjectType NewEnvironmentalAgent()
		{
			// The element is created by the owning document so it can later be added to this one,
			// but it stays detached until Add, Insert or Replace is called.
			return new CCRCodedDataObjectType ((XmlNode) domNode.OwnerDocument.CreateElement ("EnvironmentalAgent", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Returns the EnvironmentalAgent object at the index specified
		/// </summary>
		internal CCRCodedDataObjectType GetEnvironmentalAgentAt (int index)
		{
			return new CCRCodedDataObjectType (GetDomChildAt (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent", index));
		}

		/// <summary>
		/// Returns starting cursor position for enumeration of EnvironmentalAgent objects. Order is not guaranteed to be consistent.
		/// </summary>
		internal XmlNode GetStartingEnvironmentalAgentCursor()
		{
			return GetDomFirstChild (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent");
		}

		/// <summary>
		/// Returns next cursor position for enumeration of EnvironmentalAgent objects. 
		/// </summary>
		internal XmlNode GetAdvancedEnvironmentalAgentCursor (XmlNode curNode)
		{
			return GetDomNextChild (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent", curNode);
		}

		/// <summary>
		/// Returns EnvironmentalAgent object at cursor position. 
		/// </summary>
		internal CCRCodedDataObjectType GetEnvironmentalAgentValueAtCursor (XmlNode curNode)
		{
			// A null cursor means the walk has run past the last agent, so it is rejected here
			// instead of being wrapped.
			if (curNode == null)
				throw new XmlException ("Out of range");
			return new CCRCodedDataObjectType (curNode);
		}

		/// <summary>
		/// Returns the FIRST EnvironmentalAgent object. Order is not guaranteed to remain consistent
		/// </summary>
		internal CCRCodedDataObjectType GetEnvironmentalAgent ()
		{
			return GetEnvironmentalAgentAt (0);
		}

		/// <summary>
		/// Delete the EnvironmentalAgent object at the given position
		/// </summary>
		internal void RemoveEnvironmentalAgentAt (int index)
		{
			// Later agents move down by one, so an index held by a caller points to the next agent
			// after this call.
			RemoveDomChildAt (NodeType.Element, "urn:astm-org:CCR", "EnvironmentalAgent", index);
		}

		/// <summary>
		/// Delete the EnvironmentalAgent object. Order is not guaranteed to remain consistent
		/// </summary>
		internal void RemoveEnvironmentalAgent ()
		{
			// Always removes index 0 until none are left, which avoids the index shifting that a
			// forward loop over positions would cause; with no agents this does nothing.
			while(HasEnvironmentalAgent())
			{
				RemoveEnvironmentalAgentAt (0);
			}
		}

		/// <summary>
		/// Adds a EnvironmentalAgent object. Maximum occurrences of this object is unbounded
		/// </summary>
		internal void AddEnvironmentalAgent (CCRCodedDataObjectType newValue)
		{
			AppendDomElement ("urn:astm-org:CCR", "EnvironmentalAgent", newValue);
		}

		/// <summary>
		/// Insert a EnvironmentalAgent object. Maximum occurrences of this object is unbounded
		/// </summary>
		internal void InsertEnvironmentalAgentAt (CCRCodedDataObjectType newValue, int index)
		{
			// Agents from the given index onward move up by one place.
			InsertDomElementAt ("urn:astm-org:CCR", "EnvironmentalAgent", index, newValue);
		}

		/// <summary>
		/// Replaces a EnvironmentalAgent object. Maximum occurrences of this object is unbounded
		/// </summary>
		internal void ReplaceEnvironmentalAgentAt (CCRCodedDataObjectType newValue, int index)
		{
			ReplaceDomElementAt ("urn:astm-org:CCR", "EnvironmentalAgent", index, newValue);
		}

		internal class EnvironmentalAgentCollection : IEnumerable
		{
			private EnvironmentalAgentsType parent;
			internal EnvironmentalAgentsType Parent {
				set { parent = value; }
			}
			#region IEnumerable Members

			IEnumerator IEnumerable.GetEnumerator ()
			{
				return GetEnumerator ();
			}

			#endregion

			internal EnvironmentalAgentEnumerator GetEnumerator ()
			{
				return new EnvironmentalAgentEnumerator (parent);
			}
		}

		internal class EnvironmentalAgentEnumerator : IEnumerator
		{
			private readonly EnvironmentalAgentsType parent;
			private int nIndex;

			internal EnvironmentalAgentEnumerator (EnvironmentalAgentsType par)
			{
				parent = par;
				// Starts before the first element, so the first MoveNext lands on index 0.
				nIndex = -1;
			}

			internal CCRCodedDataObjectType Current {
				// Looks up by position on every read, so Current reflects the document as it is
				// now rather than a snapshot taken when the walk began.
				get { return (parent.GetEnvironmentalAgentAt (nIndex)); }
			}

			#region IEnumerator Members

			public void Reset ()
			{
				nIndex = -1;
			}

			public bool MoveNext ()
			{
				nIndex++;
				// Each step re-counts the elements in the document, so adding or removing agents
				// during a walk changes what is visited; with no agents the first call returns
				// false.
				return (nIndex < parent.EnvironmentalAgentCount);
			}

			object IEnumerator.Current {
				get { return (Current); }
			}

			#endregion
		}

	}
}
