/*
 * Holds the repeats of an item in a growable array, storing each segment as its SegmentToken and
 * any other element as itself. Add and SetItem store entries and turn each SegmentImplBase into
 * its token. GetItem and GetSegment turn a token back into an element and, when the token holds no
 * segment, ask the SegmentSerializer for it with the shared IPostLoadSegmentUpdater.
 * GetItemNoCreate never asks the serializer. numItems is the logical count and can be smaller than
 * the array.
 */
using System;
using Dravonix.Symphonia3.MessageComponents;

namespace Dravonix.Symphonia3.Serialization
{
	/// <summary>
	/// RepeatingItemCollection
	/// </summary>
	internal sealed class RepeatingItemCollection
	{
		private static readonly int DEFAULT_SIZE = 5;
		object[] realItems;
		int numItems;
		SegmentSerializer serializer;
		IPostLoadSegmentUpdater updater;

		internal RepeatingItemCollection(SegmentSerializer serializer, IPostLoadSegmentUpdater updater)
		{
			this.serializer = serializer;
			this.updater = updater;
			realItems = new object[DEFAULT_SIZE];
			numItems = 0;
		}
		
		/// <summary>
		/// Counts all size slots as present at once, and each stays null until SetItem fills it, so
		/// GetItem returns null for it.
		/// </summary>
		internal RepeatingItemCollection(SegmentSerializer serializer, IPostLoadSegmentUpdater updater, int size)
		{
			this.serializer = serializer;
			this.updater = updater;
			realItems = new object[size];
			numItems = size;
		}

		internal InternalElement GetItem(int index)
		{
			InternalElement ret = null;

			object value = realItems[index];

			if (value != null)
			{
				if (value is InternalElement)
				{
					ret = (InternalElement)value;
				}
				else
				{
					SegmentToken tok = (SegmentToken)value;
          
					ret = tok.Segment;
					if (null == ret)
					{
						ret = serializer.GetSegment(tok, updater, index);
					}
				}
			}

			return ret;
		}

        internal InternalElement GetSegment(SegmentToken token)
        {
            InternalElement ret = token.Segment;
            
            if (null == ret)
			{        
			    // Searches the array for the token's slot so the serializer receives its repeat
			    // index; a token not held here gives null.
			    int index = Array.IndexOf(realItems, token);
			    
			    if (index >= 0)
			    {    			    
				    ret = serializer.GetSegment(token, updater, index);
				}
			}

			return ret;
        }
        
		internal InternalElement GetItemNoCreate(int index)
		{
			InternalElement ret = null;

			object value = realItems[index];

			if (value != null)
			{
				if (value is InternalElement)
				{
					ret = (InternalElement)value;
				}
				else
				{
					ret = ((SegmentToken)value).Segment;
				}
			}

			return ret;
		}

		internal int Count
		{
			get 
			{
				return numItems;
			}		
		}

		internal void Clear(bool empty)
		{
			if (empty)
			{
				realItems = new object[DEFAULT_SIZE];
				numItems = 0;
			}
			else
			{
				// Keeps the count but drops every stored item, so each index below Count reads as
				// null until it is set again.
				realItems = new object[numItems];
			}
		}

		internal void RemoveElementAt(int index)
		{
			if (index + 1 == numItems)
			{
				realItems[index] = null;			
			}
			else
			{
				// Shifts later items down one place, e.g. removing index 1 of 4 moves items 2 and
				// 3 to slots 1 and 2, then nulls the last slot.
				for (int i = index + 1; i < numItems; i ++)
				{
					realItems[i - 1] = realItems[i];
				}
				realItems[numItems - 1] = null;
			}
			numItems --;			
		}

		internal void ClearItem(int index)
		{
			realItems[index] = null;
		}

		internal void Add(InternalElement elem)
		{
			if (realItems.Length == numItems)
			{
				// Grows to twice the length plus DEFAULT_SIZE, e.g. 5 slots become 15, so an array
				// of size 0 from the sized constructor still gains room.
				object[] newItems = new object[realItems.Length * 2 + DEFAULT_SIZE];
				Array.Copy(realItems, 0, newItems, 0, realItems.Length);
				realItems = newItems;
			}

			SetItem(numItems ++, elem);
		}

		internal void SetItem(int index, InternalElement elem)
		{
			// Stores a segment as its token so that GetItem can reload it through the serializer
			// later.
			if (elem is SegmentImplBase)
			{
				SegmentToken ret = ((SegmentImplBase)elem).Token;
				realItems[index] = ret;
			}
			else 
			{
				realItems[index] = elem;
			}
		}

		internal InternalElement[] ToArray()
		{
			InternalElement[] ret = new InternalElement[numItems];

			for (int i = 0; i < numItems; i ++)
			{
				ret[i] = GetItem(i);
			}

			return ret;
		}

		internal object GetObject(int index)
		{
			return realItems[index];
		}
	}
}
