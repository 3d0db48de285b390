/*
 * Sorts ListView rows by the text in one column, comparing the column's values as dates when the
 * column type is Date or DateTime. The column, sender and direction are static, so a new comparer
 * for the same list and column reverses the previous direction, and any other choice resets the
 * sort to ascending.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using System.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// This class takes care of the sorting of listview items
	/// when clicking on the header.
	/// </summary>
	internal class ListViewItemComparer: IComparer
	{
		private static int m_CmprColumn = -1;
		private static object m_Sender = null;
		private static bool m_Ascending = true;
		private DbType m_colType;

		public ListViewItemComparer(object sender, int column, DbType colType)
		{
			if(column == m_CmprColumn && sender == m_Sender)
				m_Ascending = !m_Ascending;
			else	m_Ascending = true;

			m_Sender = sender;
			m_colType = colType;
			m_CmprColumn = column;
		}

		public int Compare(object item1, object item2)
		{
			ListViewItem objItem1 = (ListViewItem) item1;
			ListViewItem objItem2 = (ListViewItem) item2;

			string itemText1;
			string itemText2;

			// Descending order is produced by swapping the two texts rather than negating the
			// result.
			if(m_Ascending)
			{
				itemText1 = objItem1.SubItems[m_CmprColumn].Text;
				itemText2 = objItem2.SubItems[m_CmprColumn].Text;
			}
			else
			{
				itemText1 = objItem2.SubItems[m_CmprColumn].Text;
				itemText2 = objItem1.SubItems[m_CmprColumn].Text;
			}


			// Date columns are compared as dates
			if(m_colType == DbType.Date || m_colType == DbType.DateTime)
			{
				// If either text fails to parse as a date, the exception is swallowed and the
				// plain string comparison below decides the order.
				try
				{
					DateTime compareObj1 = DateTime.Parse(itemText1);
					DateTime compareObj2 = DateTime.Parse(itemText2);

					if(compareObj1 == compareObj2)
						return 0;
					else if(compareObj1 > compareObj2)
						return 1;
					else
						return -1;
				}
				catch {} 
			}

			return String.Compare(itemText1, itemText2);
		}// Compare
	} // class
} // namespace
