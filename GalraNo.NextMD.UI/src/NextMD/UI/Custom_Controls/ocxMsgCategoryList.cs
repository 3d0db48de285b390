/*
 * Shows the message categories read from the client database as a one-column list and reports the
 * user's selection as MessageCategories values. OnLoad adds one item per category and keeps its
 * enum value and description in a private ListItemData tag. SelectedItems reads those tags back. A
 * double-click on the inner list is raised again as this control's own DoubleClick, and a resize
 * keeps the column as wide as the list.
 */
using System;
using GalraNo.NextMD.Communications;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.UI.Custom_Controls
{
	internal partial class ocxMsgCategoryList : ocxUserControlBase
	{
		public ocxMsgCategoryList()
		{
			InitializeComponent();
		}

		public bool AllowMultiSelect
		{
			get { return m_lvCategories.MultiSelect; }
			set { m_lvCategories.MultiSelect = value; }
		}

		protected override void OnLoad(System.EventArgs e)
		{
			base.OnLoad(e);

			MessageCategoryCollection categoryCol;
			ListViewItem lviItem;
			ListItemData itemData;

			using (ClientDatabaseConnection dbConn = new ClientDatabaseConnection())
				categoryCol = new MessageCategoryCollection(dbConn);

			foreach (MessageCategory cat in categoryCol)
			{
				itemData = new ListItemData();
				// Convert.ToInt32 throws if the Id cannot be converted, which ends OnLoad before
				// the rest of the items are added.
				itemData.EnumValue = (MessageCategories)Convert.ToInt32(cat.Id);
				itemData.Text = cat.Description;
				lviItem = new ListViewItem();
				lviItem.Tag = itemData;

				lviItem.Text = itemData.ToString();
				this.m_lvCategories.Items.Add(lviItem);
				m_lvCategories.Sort();
			}

			m_lvCategories.DoubleClick += m_lvCategories_DoubleClick;
			m_lvCategories.Resize += m_lvCategories_Resize;
		}

		void m_lvCategories_Resize(object sender, EventArgs e)
		{
			this.m_ColDescription.Width = m_lvCategories.Width;
		}

		private void m_lvCategories_DoubleClick(object sender, System.EventArgs e)
		{
			this.OnDoubleClick(System.EventArgs.Empty);
		}

		public List<MessageCategories> SelectedItems
		{
			get
			{
				List<MessageCategories> retVal = new List<MessageCategories>();
				// A new list is built on each read, and it is empty when nothing is selected.
				foreach (ListViewItem item in m_lvCategories.SelectedItems)
					retVal.Add(((ListItemData)item.Tag).EnumValue);
				return retVal;
			}
		}

		private class ListItemData
		{
			public MessageCategories EnumValue;

			public string Text;

			public override string ToString()
			{
				return this.Text;
			}
		}
	}
}
