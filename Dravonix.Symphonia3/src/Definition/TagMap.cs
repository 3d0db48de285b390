using System;
using System.Collections;
using Dravonix.Symphonia3.Parser;

namespace Dravonix.Symphonia3.Definition
{
	/// <summary>
	/// Used to look up segments by their tags.
	/// This will contain a bunch of tags
	/// </summary>
	internal sealed class TagMap 
	{
		// Tags are grouped by their length; Find peeks the stream at each
		// known tag length, longest first, and returns the segments whose
		// tag matches the peeked text.
		
		// --------------
		// Private Fields
		// --------------

		bool m_published;

		// Hashtable mapping a string (the segment tag) to the segments
		// via an array.
		Hashtable m_segs;
		// Hashtable holding the distinct tag lengths
		Hashtable m_lengths;
		/// <summary>
		/// Tag lengths sorted longest first by Publish; Find relies on this order so a longer tag
		/// wins over a shorter tag that is its prefix.
		/// </summary>
		int[] m_lens;

		// constructor
		public TagMap()
		{
			m_segs = new Hashtable();
			m_lengths = new Hashtable();
		}
	
		// Returns an array of segments that have empty tags
		internal SegmentDefn[] EmptyTags
		{
			get
			{
				if (!m_published)
				{
					Publish();
				}

				// Returns null rather than an empty array both when nothing is inserted and when
				// no segment has an empty tag.
				if (m_segs.Count == 0) return null;

				if (m_segs.ContainsKey(""))
				{
					ArrayList segarr = (ArrayList)m_segs[""];
					SegmentDefn[] toReturn = new SegmentDefn[segarr.Count];

					segarr.CopyTo(toReturn);
					return toReturn;
				}
				else
				{
					return null;
				}
			}
		}


		// Insert a segment into the tag map
		internal void Insert(string tag, SegmentDefn seg)
		{
			ArrayList segarr = (ArrayList) m_segs[tag];
			if (segarr == null)
			{
				segarr = new ArrayList();
				m_segs[tag] = segarr;
			}
			segarr.Add(seg);

			// Empty tags never contribute a length, so Find never matches them; they are reachable
			// only through EmptyTags.
			if (tag.Length != 0) m_lengths[tag.Length] = tag.Length;

			// Any insert invalidates the sorted length array; the next EmptyTags or Find rebuilds
			// it.
			m_published = false;
		}

		// List out the tag lengths, sorted
		internal void Publish()
		{
			if (m_published) return;

			// Get an array of all the tag lengths
			m_lens = new int[m_lengths.Count];

			// 1. Copy hashtable keys into int array
			int ctr = 0;
			IDictionaryEnumerator enumx = m_lengths.GetEnumerator();
			while (enumx.MoveNext())
			{
				m_lens[ctr++] = (int)(enumx.Key);
			}

			// 2. Sort it from largest to smallest
			ctr = 0;
			int current, compare;
			// Selection-style swap sort, descending: lengths {3, 5, 2} become {5, 3, 2}.
			for (; ctr < m_lens.Length; ctr++)
			{
				for (current = ctr + 1; current < m_lens.Length; current++)
				{
					if (m_lens[current] > m_lens[ctr])
					{
						compare = m_lens[current];
						m_lens[current] = m_lens[ctr];
						m_lens[ctr] = compare;
					}
				}
			}

			m_published = true;
		}

		// search stream for tags - returns a list of segments that could be the next segment
		internal SegmentDefn[] Find(IParserStream stream)
		{
			int len;

			if (!m_published) Publish();
			if (m_segs.Count == 0) return null;

			for (int ctr = 0; ctr < m_lens.Length; ctr++)
			{
				len = m_lens[ctr];

				// For lengths {5, 3} on input "ABCDEFG", tries "ABCDE" then "ABC"; the first hit
				// returns.
				string test = stream.PeekStringLen(len);
				ArrayList segarr = (ArrayList)m_segs[test];

				if (segarr != null)
				{
					// Returns a copy so callers cannot alter the stored list.
					SegmentDefn[] segs = new SegmentDefn[segarr.Count];
					segarr.CopyTo(segs);
					return segs;
				}
			}
			return null;
		}
	} // class TagMap
}
