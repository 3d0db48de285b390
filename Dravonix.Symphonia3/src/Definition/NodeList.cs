using System.Collections;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// List of FSM nodes, holding at most one node per term
	/// </summary>
	internal sealed class NodeList: System.Collections.IEnumerable
	{
		private ArrayList m_elements;

		internal NodeList()
		{
			m_elements = new ArrayList();
		}

		/// <summary>
		/// Only the first node for a given term is kept; a later node with an equal term is dropped
		/// without notice, so insertion order decides which node survives.
		/// </summary>
		internal void Insert(FSMNode node)
		{
			// use the http://www.w3c.org/TR/xmlschema-2/#isDeterministic definition
			// this means that no two nodes share the same symbol grammar
			// also, nodes shareing the same symbol grammar are considered to be superimposed
			foreach(FSMNode n in m_elements)
				if(n.term == node.term)
					return;

			m_elements.Add(node);
		}

		internal int Count 
		{
			get{ return m_elements.Count;}
		}

		internal FSMNode this[int i]
		{
			get{ return (FSMNode)m_elements[i]; }
		}

		public System.Collections.IEnumerator GetEnumerator()
		{
			return m_elements.GetEnumerator();
		}
	}
}
