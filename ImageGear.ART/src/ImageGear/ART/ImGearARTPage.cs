namespace ImageGear.ART
{
	using ImageGear.Core;
	using ImageGear.Formats;
	using ImageGear.ART.XML;
	using System;
	using System.Collections;
	using System.Collections.Generic;
	using System.Drawing.Drawing2D;
	using System.Drawing.Imaging;
	using ArtRendering;

	/// <include file='articxmldoc.xml' path='doc/classes/class[@name="ImGearARTPageEnumerator"]/*' />
	public class ImGearARTPageEnumerator
	{
		private int				index;
		private ImGearARTPage artPage;

		public ImGearARTPageEnumerator(ImGearARTPage artPage)
		{
			this.artPage = artPage;
			index = -1;
		}

		public bool MoveNext()
		{
			index++;
			return(index < artPage.MarkCount);
		}

		/// <summary>
		/// Maps the flat index onto groups in array order. Each earlier group's count is subtracted
		/// until the remainder falls inside one group; empty groups are skipped. Example: with
		/// counts 2, 0 and 3, index 3 gives item 1 of the third group.
		/// </summary>
		public ImGearARTMark Current
		{
			get
			{
				int markNumber = index;

				foreach(ImGearARTGroup group in artPage.Groups)
				{
					if(markNumber - group.Count >= 0 || group.Count == 0)
					{
						markNumber = markNumber - group.Count;
					}
					else
					{
						return(group[markNumber]);
					}
				}
				return(null);
			}
		}
	}
}

namespace ArtRendering
{
	using ImageGear.Core;
	using ImageGear.Formats;
	using ImageGear.ART.XML;
	using System;
	using System.Collections;
	using ImageGear.ART;
	using System.Collections.Generic;

	internal class MarkEntry
	{
		private	bool		_Selected;
		public ImGearARTMark		mark;
		public ImGearARTCoordinatesType	coordinatesType;
		public int				markId;

		public MarkEntry(ImGearARTMark mark, ImGearARTCoordinatesType _Type, int nMarkID)
		{
			this.mark = mark;
			coordinatesType = _Type; 
			markId = nMarkID;
		}
		public bool Selected
		{
			get
			{
				return _Selected;
			}
			set
			{
				_Selected = value;
			}
		}
	}

	internal class MarkEntryList : IEnumerable
	{
		internal ArrayList items = new ArrayList();
		public MarkEntryList()
		{
		}

		/// <summary>
		/// Moves entries whose ids are listed, separated by semicolons, to the front in the order
		/// given. Ids that fail to parse become -1. Only the first min(ids, items) positions are
		/// filled, each from the entries at or after it.
		/// </summary>
		internal void ApplyOrder(String markIDList)
		{
			// The trimmed string is not assigned back, so an input of spaces only is not treated
			// as empty.
			markIDList.Trim();

			// The list of webimage ids to update zOrder
			if(markIDList.Length == 0)
				return;

			String[]			webImageIDs = markIDList.Split(new Char[]{';'});
			int				size  = System.Math.Min(webImageIDs.Length, items.Count);

			// Reorder items with markIds as specified
			for(int i1 = 0 ; i1 < size ; i1++)
			{
				Object	obj = null;
				for(int i2 = i1 ; i2 < items.Count ; i2++)
				{
					int		webImageIDInteger = -1;
					try
					{
						webImageIDInteger = Int32.Parse(webImageIDs[i1]);
					}
					catch(System.Exception )
					{
						webImageIDInteger = -1;
					}
					if(((MarkEntry)items[i2]).markId == webImageIDInteger)
					{
						obj = items[i2];
						break;
					}
				}
				if(obj != null)
				{
					// Swap Items
					items.Remove(obj);
					items.Insert(i1, obj);
				}
			}
		}
		internal int Add(MarkEntry	markData)
		{
			return(items.Add(markData));
		}

		internal void InsertAt(int index, MarkEntry markData)
		{
			items.Insert(index, markData);
		}
		public void RemoveAt(int index)
		{
			if(index >= 0 && index < items.Count)
			{
				items.RemoveAt(index);
			}
		}

		public void ClearAll()
		{
			if(items != null)
			{
				items.Clear();
			}
		}

		// removes the item from the list
		public bool RemoveItem(Object Item)
		{
			// Compares references and removes only the first match; it returns false when the item
			// is absent.
			for(int i = 0 ; i < items.Count ; i++)
			{
				if(items[i] == Item)
				{
					items.RemoveAt(i);
					return(true);
				}
			}
			return(false);
		}

		internal MarkEntry GetAt(int index)
		{
			MarkEntry markData = (MarkEntry) items[index];

			return(markData);
		}

		public MarkEntry this[int index]
		{
			get
			{
				return((MarkEntry) items[index]);
			}
		}

		public int Count
		{
			get
			{
				return(items.Count);
			}
		}

        public IEnumerator GetEnumerator()
        {
	        return (items.GetEnumerator());
        }
	}

	// Summary:
	//     An enumerator used to enumerate the marks of an ART object.
	internal class PageIdEnumerator : IImGearARTMarkIDEnumerator, IEnumerator
	{
		private int				index;
		private ImGearARTPage artPage;

		#region ENUMERATION


		// Summary:
		//     Initializes a new instance of the PageIdEnumerator class.
		public PageIdEnumerator(ImGearARTPage ARTPage)
		{
			artPage = ARTPage;
			index = -1;
		}

		// Summary:
		//     Moves the enumerator to the next item.
		public bool MoveNext()
		{
			index++;
			return(index < artPage.MarkCount);
		}
		
		// Summary:
		//     Gets the current object in the enumeration.
		public object Current
		{
			get
			{
				// Uses the same group-by-group index mapping as ImGearARTPageEnumerator.Current,
				// but returns the mark id, or -1 past the end.
				int markNumber = index;
				MarkEntry markData;

				foreach(ImGearARTGroup group in artPage.Groups)
				{
					if(markNumber - group.Count >= 0 || group.Count == 0)
					{
						markNumber = markNumber - group.Count;
					}
					else
					{
						markData = group.GetEntry(markNumber);
						return (markData.markId);
					}
				}
				return(-1);
			}
		}

		// Summary:
		//     Resets the enumerator to first entry.
		public void Reset()
		{
			index = -1;
		}

		#endregion
	}
}
