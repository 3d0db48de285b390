/*
 * Holds FSMTerminal items in insertion order in an ArrayList. Insert and Append add at the end,
 * the indexer casts back to FSMTerminal, and enumeration yields the items in the order they were
 * added.
 */
using System.Collections;

namespace Dravonix.Symphonia3.Definition
{
	sealed class FSMTerminalList : IEnumerable
	{
		private ArrayList m_elements;

		internal FSMTerminalList()
		{
			m_elements = new ArrayList();
		}

		internal void Insert(FSMTerminal node) {m_elements.Add(node);}
		internal int Count { get{return m_elements.Count;} }
		internal FSMTerminal this[int i] { get{return (FSMTerminal)m_elements[i];} }
		internal void Clear() {m_elements.Clear();}
		internal void Append(FSMTerminalList list)
		{
			foreach(FSMTerminal term in list) m_elements.Add(term);
		}

		public IEnumerator GetEnumerator() {return m_elements.GetEnumerator();}
	}
}
