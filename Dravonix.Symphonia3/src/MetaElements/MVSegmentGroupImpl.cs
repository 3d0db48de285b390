/*
 * Presents one segment group definition as a read-only view for callers. Its name and its choice
 * and unordered flags are read straight from the SegmentGroupDefn, and the owning message set
 * supplies MessageSetName. Items are built lazily: the constructor only sizes a cache array to the
 * definition's item count, and GetMessageItem(int) creates each MVMessageItemImpl on first
 * request. Lookup by name defers to the index lookup, so both paths share that cache.
 */
using System;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.MetaElements
{
	/// <summary>MVSegmentGroup implementation</summary>
	internal sealed class MVSegmentGroupImpl : IMVSegmentGroup, IMVMessageElement, IMVMessageItemCollection
	{

		private MVMessageSetImpl m_msgSet;
		private SegmentGroupDefn m_group;
		private MVMessageItemImpl[] m_items;
		private MVMessageItemCollection m_itemCollection;


		#region IMVSegmentGroup Members
		public string Name 
		{
			get 
			{
				return m_group.name;
			}
		}
		
		public string MessageSetName 
		{
			get 
			{
				return m_msgSet.Name; 
			}
		}
		
		public bool ChoiceGroup 
		{
			get 
			{
				return m_group.choiceGroup;
			}
		}
		
		public bool UnorderedGroup
		{
			get 
			{
				return m_group.unorderedGroup;
			}
		}
		#endregion

		#region IMVMessageElement Members

		public MetaType MetaType { get { return Symphonia3.MetaType.Group; } }
		#endregion

		#region constructors

		internal MVSegmentGroupImpl(MVMessageSetImpl msgSet, SegmentGroupDefn group)
		{
			m_msgSet = msgSet;
			m_group = group;
			//create items that we can look up quickly
			m_items = new MVMessageItemImpl[m_group.items.Length];
			m_itemCollection = new MVMessageItemCollection(this);
		}
		#endregion

		#region helper methods

		/// <summary>Creation of MVMessageItem objects</summary>
		private MVMessageItemImpl CreateItem(int index)
		{
			return new MVMessageItemImpl(m_msgSet, m_group.items[index]);

		}
		
		#endregion

		#region IMVMessageItemCollection

		public IMVMessageItem GetMessageItem(int index)
		{
			
			if (index < 0) 
			{
				throw new ArgumentOutOfRangeException("index", index, 
					"Specified index "+index+" is less than zero"); 
			}

			if (index >= m_items.Length) 
			{
				throw new ArgumentOutOfRangeException("index", index,
					"Specified index "+index+" is too high");
			}
			// Slots stay null until first asked for, so later calls for the same index return the
			// same instance.
			if (m_items[index] == null)
			{
				m_items[index] = CreateItem(index);
			}
			
			return m_items[index];
		}


		public IMVMessageItem GetMessageItem(string name)
		{
			if (name == null || name.Length == 0) 
			{ 
				throw new ArgumentException("Specified name is null or empty"); 
			}
            
			// The bound equals m_group.items.Length, set in the constructor, and the first name
			// that matches wins.
			for (int i=0;i<m_items.Length;i++)
			{
				if (m_group.items[i].name.ToUpper().Equals(name.ToUpper()))
					return GetMessageItem(i);
			}

			// An unknown name throws rather than returning null.
			throw new ArgumentException("Message item "+name+" not found in segment group");
		} 

		public int MessageItemCount 
		{ 
			get	
			{
				// Gives the full definition count even before any item has been created.
				return m_group.items.Length; 
			}
		}

		
		
			

		#region MessageItems
		
		public MVMessageItemCollection MessageItems
		{
			get
			{
				return m_itemCollection;
			}
		}
		#endregion


		#endregion

		

		
	}
}
