namespace ImageGear.ART
{
	using System.Collections;
	using ArtRendering;
	using ImageGear.ART;

	/// <include file='articxmldoc.xml' path='doc/classes/class[@name="ImGearARTGroupEnumerator"]/*' />
	public class ImGearARTGroupEnumerator
	{
		private int				index;
		private ImGearARTGroup	group;

		public ImGearARTGroupEnumerator(ImGearARTGroup artGroup)
		{
			group = artGroup;
			index = -1;
		}

		/// <summary>
		/// The count is read on every call, so removing marks during enumeration skips or ends
		/// early.
		/// </summary>
		public bool MoveNext()
		{
			index++;
			return(index < group.Count);
		}

		public ImGearARTMark Current
		{
			get
			{
				// An index outside the range gives null, because the group indexer checks bounds.
				return group[index];
			}
		}
	}
}

namespace ArtRendering
{
	using System.Collections;
	using ImageGear.ART;

	// Summary:
	//     An enumerator used to enumerate the marks of an ART object.
	internal class GroupIdEnumerator : IImGearARTMarkIDEnumerator, IEnumerator
	{
		private int				index;
		private ImGearARTGroup	group;

		#region ENUMERATION


		// Summary:
		//     Initializes a new instance of the GroupIdEnumerator class.
		public GroupIdEnumerator(ImGearARTGroup ARTGroup)
		{
			group = ARTGroup;
			index = -1;
		}

		// Summary:
		//     Moves the enumerator to the next item.
		public bool MoveNext()
		{
            index++;
            return (index < group.Count);
		}
		
		// Summary:
		//     Gets the current object in the enumeration.
		public object Current
		{
            get
            {
                // Returns the mark id, not the mark. GetEntry does not check bounds, so reading
                // Current before MoveNext or after the end throws.
                MarkEntry markData = group.GetEntry(index);
                return markData.markId;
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

namespace ImageGear.ART
{
	using System.Collections;
	using ArtRendering;

	/// <include file='articxmldoc.xml' path='doc/classes/class[@name="ImGearARTGroup"]/*' />
	public class ImGearARTGroup : IImGearARTMarkIDEnumerable, IEnumerable
	{
		private ImGearARTPage			_ParentPage;
		private string						_Name;
		private	string						_Description;
		internal ImGearARTPage ParentPage{get{return(_ParentPage);}set{_ParentPage=value;}}
		/// <summary>
		/// Entries here also appear in the page's markIDList, and RemoveAt takes them out of both
		/// lists.
		/// </summary>
		internal ArrayList markEntries	= new ArrayList();		// consists of MarkEntry elements
		private ImGearARTAccess						_ArtAccess	= ImGearARTAccess.UNLOCKED;

		// constructors
		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/constructor[@name="CLASS_ImGearARTGroup"]/*' />
		public ImGearARTGroup(string name, string description)
		{
			_Name = name;
			_Description = description;
			_ArtAccess = ImGearARTAccess.UNLOCKED;
		}


		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Name"]/*' />
		public string Name
		{
			get
			{
				return(_Name);
			}
			set
			{
				_Name = value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Description"]/*' />
		public string Description
		{
			get
			{
				return(_Description);
			}
			set
			{
				_Description = value;
			}
		}
		/// <include file='articxmldoc.xml' path='doc/members/member[@name="PROPERTY_Access"]/*' />
		public ImGearARTAccess Access
		{
			get
			{
				return _ArtAccess;
			}
			set
			{
				_ArtAccess = value;
			}
		}

		internal int AddEntry(MarkEntry markData)
		{
			return(markEntries.Add(markData));
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_RemoveAt"]/*' />
		public void RemoveAt(int index)
		{
			// An index out of range is silently ignored.
			if(markEntries != null && index >= 0 && index < markEntries.Count)
			{
				MarkEntry markData = (MarkEntry) markEntries[index];
				
				// retrieve the reverted mark before removing it
				if(markData.mark.Type == ImGearARTMarkType.ENCRYPTION)
					((ImGearARTEncryption)markData.mark).Decrypt();

				// remove from page
				_ParentPage.m_order.RemoveItem(markData);
				// mark is unbound
				markData.mark = null;
				// remove mark
				markEntries.RemoveAt(index);
			}
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_RemoveAll"]/*' />
		public void RemoveAll()
		{
			if(markEntries != null)
			{
				// Runs backwards so each removal does not shift the indexes still to be visited.
				for(int i = markEntries.Count-1; i >= 0; i--)
				{
					RemoveAt(i);
				}
			}
		}

		
		// Summary:
		//     Returns a marks data structure in the specified index.
		internal MarkEntry GetEntry(int index)
		{
			MarkEntry markData = (MarkEntry) markEntries[index];

			return(markData);
		}


		internal bool ContainsEntry(MarkEntry	markData)
		{
			foreach(MarkEntry data in markEntries)
			{
				if(data == markData)
				{
					return(true);
				}
			}
			return(false);
		}


		// Summary:
		//     Gets a mark in the specified index.
		public ImGearARTMark this[int index]
		{
			get
			{
				// Indexes out of range read as null and are ignored on write.
				if(index >= 0 && index < markEntries.Count)
				{
					MarkEntry markData = (MarkEntry) markEntries[index];

					return(markData.mark);
				}
				return(null);
			}
			set
			{
			
				if(index >= 0 && index < markEntries.Count)
				{
					MarkEntry markData = (MarkEntry) markEntries[index];

					markData.mark = value;
				}
			}
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/property[@name="PROPERTY_Count"]/*' />
		public int Count
		{
			get
			{
				return(markEntries.Count);
			}
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_UpdateZOrder"]/*' />
		internal void ReorderEntries(int newIndex)
		{
			ArrayList	items = new ArrayList();
			
			// Get move item, and remove it
			foreach(MarkEntry	mark in _ParentPage.m_order)
			{
				if(ContainsEntry(mark))
				{
					items.Add(mark);
				}
			}
			foreach(MarkEntry   item in items)
			{
				_ParentPage.m_order.RemoveItem(item);
			}
			
			// Update the z order by inserting it
			if(newIndex == -1)
			{
				foreach(MarkEntry item in items)
				{
					_ParentPage.m_order.Add(item);
				}
			}
			else
			{
				int i = 0;
				foreach(MarkEntry item in items)
				{
					_ParentPage.m_order.InsertAt(i++, item);
				}
			}
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_BringToFront"]/*' />
		public void BringToFront()
		{
			// Move Mark to the end of the list

			ReorderEntries( -1);
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_SendToBack"]/*' />
		public void SendToBack()
		{
			// Move Mark to the start of the list

			ReorderEntries(0);
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_Copy"]/*' />
		public void Copy()
		{
			// Create a clipboard version of the Page
			ImGearARTPage	clipboardPage = ImGearARTPage.CopyGroup(this, false);
			ImGearARTPage.CopyToClipboard(clipboardPage);
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_Cut"]/*' />
		public void Cut()
		{
			// Create a clipboard version of the Page
			ImGearARTPage	clipboardPage = ImGearARTPage.CopyGroup(this, true);
			ImGearARTPage.CopyToClipboard(clipboardPage);
		}

		
		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_Select"]/*' />
		public void Select(bool state)
		{
			foreach(MarkEntry markData in markEntries)
			{
				// Only the selection flag on each entry is changed; the marks themselves are
				// untouched.
				markData.Selected = state;
			}
		}


		// returns an enumerator (ImGearARTGroupEnumerator) to an ART mark list
		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroup"]/method[@name="METHOD_GetEnumerator"]/*' />
		public ImGearARTGroupEnumerator	GetEnumerator()
		{
			return(new ImGearARTGroupEnumerator(this));
		}


        /// <summary>
        /// !CAUTION!
        /// This interface member is for XML serialization purpose ONLY. Use ImGearARTGroup.GetEnumerator
        /// instead for value or reference enumeration.
        /// </summary>
        System.Collections.IEnumerator IEnumerable.GetEnumerator()
        {
            return new GroupIdEnumerator(this);
        }

        IImGearARTMarkIDEnumerator IImGearARTMarkIDEnumerable.GetEnumerator()
        {
            return new GroupIdEnumerator(this);
        }
	}
}

namespace ImageGear.ART
{
	using System.Collections;
	using ArtRendering;

	/// <include file='articxmldoc.xml' path='doc/classes/class[@name="ImGearARTGroupArray"]/*' />
	public class ImGearARTGroupArray : IEnumerable
	{
		private ArrayList _arrayList	= new ArrayList();
		private ImGearARTPage _page;
		internal ImGearARTGroupArray(ImGearARTPage page)
		{
			_page = page;
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/method[@name="METHOD_Add"]/*' />
		public int Add(ImGearARTGroup group)
		{
			// only add if unique name
			if(group.Name != null && Find(group.Name) == null)
			{
				int retVal = _arrayList.Add(group);
				// Adding a group attaches it to this page, which its RemoveAt needs.
				group.ParentPage = _page;
				return(retVal);
			}
			return(-1);
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/method[@name="METHOD_Remove_1"]/*' />
		public void RemoveAt(int index)
		{
			if(_arrayList != null && index >= 0 && index < _arrayList.Count && _page != null)
			{
                // The group's marks are removed from the page before the group is dropped, so no
                // page entries are left behind.
                _page.Groups[index].RemoveAll();
				_arrayList.RemoveAt(index);
			}
		}


		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/method[@name="METHOD_Remove_2"]/*' />
		public void Remove(ImGearARTGroup group)
		{
			if(_arrayList != null && _page != null)
			{
				group.RemoveAll();
				_arrayList.Remove(group);
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/method[@name="METHOD_Remove_3"]/*' />
		public void Remove(string name)
		{
			if(_arrayList != null && _page != null)
			{
				ImGearARTGroup group = _page.Groups[name];
				if(group != null)
					Remove(group);
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/method[@name="METHOD_RemoveAll"]/*' />
		public void RemoveAll()
		{
			if(_arrayList != null)
			{
				for(int i = _arrayList.Count - 1 ; i >= 0 ; i--)
				{
					RemoveAt(i);
				}
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/property[@name="PROPERTY_Item_1"]/*' />
		public ImGearARTGroup this[int index]
		{
			get
			{
				if(index >= 0 && index < _arrayList.Count)
				{
					ImGearARTGroup group = (ImGearARTGroup) _arrayList[index];

					return(group);
				}
				return(null);
			}
			set
			{
				if(index >= 0 && index < _arrayList.Count)
				{
					_arrayList[index] = value;
				}
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/method[@name="METHOD_Find"]/*' />
		public ImGearARTGroup	Find(string name)
		{
			if(name!=null)
			{
				foreach(ImGearARTGroup group in this._arrayList)
				{
					// The comparison is ordinal and case-sensitive, and the first match wins.
					if(group.Name==name)
					{
						return(group);
					}
				}
			}
			return(null);
		}

		internal int	IndexOfName(string name)
		{
			if(name!=null)
			{
				for(int i = 0; i < _arrayList.Count ; i++)
				{
					ImGearARTGroup group = (ImGearARTGroup) _arrayList[i];
					if(group.Name==name)
					{
						return(i);
					}
				}
			}
			return(-1);
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/method[@name="METHOD_GetGroup"]/*' />
		public	ImGearARTGroup	GetGroup(string name)
		{
			ImGearARTGroup	group = Find(name);

			// A missing name creates and adds a new group. A null name is never added, so the
			// group returned for null is detached.
			if(group == null)				// group with name not found
			{
				group = new ImGearARTGroup(name, null);
				Add(group);
			}
			return(group);
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/property[@name="PROPERTY_Item_2"]/*' />
		public ImGearARTGroup this[string name]
		{
			get
			{
				return(Find(name));
			}
		}

		/// <include file='articxmldoc.xml' path='doc/members/class[@name="ImGearARTGroupArray"]/property[@name="PROPERTY_Count"]/*' />
		public int Count
		{
			get
			{
				return _arrayList.Count;
			}
		}

		public IEnumerator GetEnumerator()
		{
			return _arrayList.GetEnumerator();
		}
	}
}
