using System.Collections;

namespace Dravonix.Symphonia3.Parser
{
	/// <summary >
	///		Map to track seen segment sequences for validating repeats
	/// </summary >
	internal sealed class SegmentSequencesMap
	{
		private Hashtable m_hashtable;

		internal SegmentSequencesMap()
		{
			m_hashtable = new Hashtable();
		}

		/// <summary >
		///		Gets a sequence number for the segment based on the segment tag. Each segment tag gets
		///		a different number so editing other tags won't impact the numbering scheme.
		/// </summary >
		/// <param name="tag">Tag ID of the segment</param >
		/// <returns >Seen sequence that this segment is in</returns >
		internal int GetSequenceNumber(string tag)
		{
			// A missing tag reads as null from Hashtable, so the first time a tag is seen it gets
			// 1.
			object o = m_hashtable[tag];

			// Can't find it, return 1
			if (o == null)
			{
				m_hashtable[tag] = 1;
				return 1;
			}

			// Otherwise return whatever we found and increment
			int result = (int) o + 1;
			m_hashtable[tag] = result;
			return result;
		}

		/// <summary >
		///		Remove the sequencing number off of a segment. This is so that we can handle
		///		segments embedded in repeats correctly, where a new sequence is supposed to start
		///		over from 1 each time
		/// </summary >
		/// <param name="tag">Tag to remove the sequence number from</param >
		internal void RemoveSegment(string tag)
		{
			// Decrementing to zero removes the key, so the next lookup starts again at 1.
			object o = m_hashtable[tag];
			if (o != null)
			{
				int count = (int) o - 1;
				if (count > 0)
				{
					m_hashtable[tag] = count;
				}
				else
				{
					m_hashtable.Remove(tag);
				}
			}
		}
	};
}
