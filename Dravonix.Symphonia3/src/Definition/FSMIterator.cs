/*
 * Steps forward through an FSMTerminalList by index and keeps the current terminal in val. val is
 * null on an empty list or once inc moves past the last entry, and End reports the same
 * out-of-range state.
 */
using System;

using Dravonix.Symphonia3.Definition.Validation;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Definition
{
	internal sealed class FSMIterator
	{
		private FSMTerminalList m_parent;
		private int m_count;

		internal FSMTerminal val;

		internal FSMIterator(FSMTerminalList list)
		{
			m_parent = list;
			m_count = 0;
			if (m_count == list.Count)
				val = null;
			else
				val = m_parent[m_count];
		}

		internal void inc()
		{
			++m_count;
			if (m_count < m_parent.Count)
				val = m_parent[m_count];
			else
				val = null;
		}

		internal bool End
		{
			get
			{
				return (m_count < 0 || m_count >= m_parent.Count);
			}
		}
	}
}
