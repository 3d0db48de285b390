using System;
using System.Collections;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.Parser
{
	/// <summary>A node map for fast access of parser results</summary>
	internal sealed class NodeMap : IEnumerable
	{
		private Hashtable m_items;
		private int m_count;

		#region constructors

		internal NodeMap()
		{
			m_count = 0;		//current number of items in the map
			m_items = new Hashtable();
		}
		#endregion

		#region internal methods

		internal void Clear()
		{
			m_count = 0;
			m_items = new Hashtable();
		}

		/// <summary>Puts values into the map</summary>
		/// <param name="name">The name of the node</param>
		/// <param name="term">The matching terminal in the FSM</param>
		internal void Put(string name, FSMTerminal term)
		{
			// The cast needs every value in the table to be an ArrayList; a missing name gives
			// null and starts a new list.
			ArrayList list = (ArrayList) m_items[name];
			
			if (list == null)
			{
				list = new ArrayList();
				m_items[name] = list;
			}

			list.Add(term);
			// Counts terminals, not names, so two Puts under one name give a Count of 2.
			m_count++;
		}
		#endregion

		#region Count

		internal int Count { get { return m_count; } }

		#endregion
		#region internal GetTerminals

		/// <summary>Gets an array of terminals for a given name</summary>
		/// <param name="name">The name of the terminal to look for</param>
		/// <returns>An array of terminal definitions</returns>
		internal FSMTerminal[] GetTerminals(string name)
		{
			ArrayList list = (ArrayList) m_items[name];

			// Returns null rather than an empty array when the name has no terminals, so callers
			// must check for null.
			if (list != null && list.Count > 0)
			{
				FSMTerminal[] results = new FSMTerminal[list.Count];

				for (int i = 0; i < list.Count; i++)
				{
					results[i] = (FSMTerminal) list[i];
				}
				return results;
			}
			return null;
		}
		#endregion

		#region IEnumerable Members

		/// <summary>Gets an enumerator for the node map</summary>
		/// <returns>An enumerator for the nodes</returns>
		public IEnumerator GetEnumerator()
		{
			return new NodeMapEnumerator(m_items.GetEnumerator());
		}
		#endregion

		#region internal class NodeMapEnumerator

		/// <summary>
		/// Walks the hashtable and then each name's list in turn, so the order follows the
		/// hashtable and is not the insertion order.
		/// </summary>
		private class NodeMapEnumerator : IEnumerator
		{
			private IEnumerator eTable;
			private IEnumerator eLst;
			
			internal NodeMapEnumerator(IEnumerator eTable)
			{
				this.eTable = eTable;
			}

			#region IEnumerator Members

			public object Current				
			{
				get
				{
					// Before the first MoveNext, or after Reset, no list is active, so Current
					// throws.
					if (eTable == null || eLst == null)
					{
						throw new InvalidOperationException();
					}
					return eLst.Current;
				}
			}

			public bool MoveNext()				
			{
				// Finish the current list before moving on to the next name.
				if (eLst != null && eLst.MoveNext())
				{
					return true;
				}

				while(eTable.MoveNext())
				{
					ArrayList lst = (ArrayList) ((DictionaryEntry) eTable.Current).Value;

					eLst = lst.GetEnumerator();
					
					// Skips names whose list is empty and carries on to the next entry.
					if (eLst.MoveNext())
					{
						return true;
					}

				}
				return false;

			}

			public void Reset()					
			{
				// Clearing the list enumerator makes Current throw again until MoveNext is called.
				eLst = null;
				eTable.Reset();
			}

			#endregion
		}
		#endregion
	}
}
