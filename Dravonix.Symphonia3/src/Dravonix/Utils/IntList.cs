/*
 * Growable list of ints used as an index path and a stack, with value equality over its live
 * elements.
 */
namespace Dravonix.Utils
{
	internal sealed class IntList
	{
		private int[] m_elements;
		private int m_count;
	    
		public IntList()
		{
			m_count = 0;
			// Starts with room for three and doubles when full, so the fourth AddTail grows the
			// array to 6 and the seventh to 12.
			m_elements = new int[3];
            
		}
        
		public int Count
		{
			get { return m_count; }
		}
        
		public void AddTail(int i)
		{
			if (m_count >= m_elements.Length)
			{
				int[] old = m_elements;
				m_elements = new int[old.Length * 2];
				
				System.Array.Copy(old, 0, m_elements, 0, old.Length);
			}
			
			m_elements[m_count] = i;
			m_count++;
		}
        
		/// <summary>
		/// Copies only the first m_count elements, in reverse, so spare capacity is dropped and the
		/// next AddTail grows the array again.
		/// </summary>
		public void ReverseList()
		{
			if (m_count > 1)
			{
				int[] newlist = new int[m_count];
				
				int j = m_count - 1;
				int i = 0;
				while (j >= 0)
				{
					newlist[i] = m_elements[j];
					j--;
					i++;
				}
				m_elements = newlist;
			}
		}
        
		public int RemoveTail()
		{
			if (m_count == 0)
			{
				throw new System.IndexOutOfRangeException();
			}
            
			m_count--;
			return m_elements[m_count];
		}
        
		public int Back
		{
			get { return m_elements[m_count - 1]; }
		}
        
		/// <summary>
		/// Throws only on an empty list; otherwise the index goes straight to the backing array.
		/// </summary>
		public int this[int index]
		{
			get
			{
				if (m_count == 0)
				{
					throw new System.IndexOutOfRangeException();
				}
				
				return m_elements[index];
			}
		}
        
		/// <summary>
		/// Keeps the array and its old values; only the count is reset.
		/// </summary>
		public void Clear()
		{
			m_count = 0;
		}
        
		/// <summary>
		/// Compares only the first Count elements, so capacity and values left over after Clear or
		/// RemoveTail do not affect equality; GetHashCode uses the same range to stay consistent.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj is IntList) 
			{
				IntList list = (IntList) obj;
				if (m_count != list.m_count)
				{
					return false;
				}

				for (int i = 0; i < m_count; i++)
				{
					if (m_elements[i] != list.m_elements[i])
					{
						return false;
					}
				}

				return true;
			} 
			return false;
		}

		public override int GetHashCode()
		{
			unchecked
			{
				int hash = m_count;
				for (int i = 0; i < m_count; i++)
				{
					hash = hash * 31 + m_elements[i];
				}
				return hash;
			}
		}
	}
}
