/*
 * Shows a practice's providers in a list view that the user can search, filter and sort, and
 * records which providers are selected or checked. On load, the async loader's FetchData handler
 * builds a ProviderListDataModel, counts the providers and loads them only when the count is below
 * a configured threshold. PopulateControls then either fills the list or disables it until a
 * search is run. Each search refetches the model, keeping the providers that are already selected.
 * Selection and check changes are written back to the model. Event handlers for the list and the
 * show-hidden checkbox are attached and detached through two private properties, so that
 * programmatic changes to the list do not feed back into the model.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.NextMD.Audit;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Practice;
using GalraNo.UI;
using GalraNo.Util;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Managers;

namespace GalraNo.NextMD.UI
{
	internal sealed partial class ocxProviderList : ocxUserControlBase
	{
		/// <summary>
		/// Indices into m_ilImages, which must match the order in which LoadResImages adds the
		/// images.
		/// </summary>
		private const int IMG_FLASHLIGHT = 0;
		private const int IMG_HIDDEN = 1;

		bool m_AllowShowHidden;
		bool m_Checkboxes;
		bool m_ShowDeletedEventsEnabled;
		bool m_ListEventsEnabled;
		ProviderListDataModel m_Model;
		string m_PracticeId;
		bool m_ShowDeleted;
		private ocxAsyncLoader m_DataLoader;
    private ImageList m_ilImages;
    private Panel m_pnlBottom;
    private Panel m_pnlFill;
    private ListView m_lvProviders;
    private ColumnHeader m_ColRowHeader;
    private ColumnHeader m_ColName;
    private CheckBox m_chkShowHidden;
    private Label m_lblEnterSearchString;
    private Panel m_pnlTop;
    private TextBox m_txtSearchString;
    private Label m_lblSearch;
    private NextMDConfig m_Config;
    private Button m_btnSearch;
    private ListViewPersistenceManager m_ListViewPersist;
    private CheckBox m_chkShowRenderingOnly;

		public ocxProviderList()
		{
			InitializeComponent();

			m_AllowShowHidden = true;
			m_Checkboxes = false;

			m_ColRowHeader.Text = string.Empty;
		}

		public string PracticeId
		{
			get { return m_PracticeId; }
			set { m_PracticeId = value; }
		}

		/// <summary>
		/// Runs on the loader's fetch step and creates a fresh model on each run. The model starts
		/// with a size of -1, so IsLargeDataset is false here for any threshold of zero or more,
		/// and Fetch always runs. Fetch then counts the providers and loads them only if the count
		/// is below the threshold.
		/// </summary>
		void m_DataLoader_FetchData(object sender, FetchDataEventArgs e)
		{
			// Fetch most global data now to obviate having to show progress bar for subsequent smaller data fetches.

			m_Model				= new ProviderListDataModel();
			m_Model.PracticeId	= m_PracticeId;

			// int.Parse throws if the stored setting is not an integer; the default of 100 applies
			// only when the setting is absent.
			m_Model.LargeSetThreshold = int.Parse(m_Config.GetSetting("Providers/LargeDatasetThreshold", "100"));
			if (m_Model.IsLargeDataset == false)
			{
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                {
                    m_Model.Fetch(cdb);
                }
			}
		}

		/// <summary>
		/// Runs after FetchData. With a threshold of 100 and 250 providers, the model holds no
		/// collection, so the list is left disabled and the prompt label is shown until a search
		/// fills it.
		/// </summary>
		void m_DataLoader_PopulateControls(object sender, PopulateControlsEventArgs e)
		{
			// Events must be turned off in order to avoid NGMD-3424 and NGMD-3443 that can occur
			// by clearing the checkboxes in the list when first populating the list and that tend to occur
			// additionally when a user is clicking next to the checkboxes when the user is not closer-to-text
			// than to the column border.  This handles the issue where checkboxes are cleared in the list
			// when the list is first populated.  (The bug, is by the way, that the list notifies of a selected
			// index change when it should not at that point.)

			ShowDeletedEventsEnabled = false;
			ListEventsEnabled = false;

			m_lvProviders.CheckBoxes = m_Checkboxes;

			if (m_Model.IsLargeDataset == true)
			{
				// Do not populate the list until after a filtering string is entered.

				m_lvProviders.Enabled = false;
				m_lblEnterSearchString.Enabled = true;
				m_lblEnterSearchString.Visible = true;
			}
			else
			{
				// Populate the list now.

				Populate();
				m_lvProviders.Enabled = true;
				m_lblEnterSearchString.Visible = false;
			}
			ListEventsEnabled = true;
			ShowDeletedEventsEnabled = true;
		}

		/// <summary>
		/// Detaches its own handler while repopulating, then restores whatever attachment state was
		/// in place before.
		/// </summary>
		private void m_chkShowHidden_CheckedChanged(object sender, EventArgs e)
		{
			bool bEnabled = ShowDeletedEventsEnabled;
			ShowDeletedEventsEnabled = false;

			try
			{
				m_ShowDeleted = m_chkShowHidden.Checked;
				this.Populate();
			}
			finally
			{
				ShowDeletedEventsEnabled = bEnabled;
			}
		}

		/// <summary>
		/// Images are loaded before the DesignMode check so that the designer also shows them.
		/// Checked is set before its handler is attached, so this initial value does not trigger a
		/// search.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			LoadResImages();

			if (this.DesignMode == true)
				return;

			m_txtSearchString.KeyPress += new KeyPressEventHandler(m_txtSearchString_KeyPress);

			m_DataLoader.FetchData += new GalraNo.GaldaRel.UI.FetchDataEventHandler(m_DataLoader_FetchData);
			m_DataLoader.PopulateControls += new GalraNo.GaldaRel.UI.PopulateControlsEventHandler(m_DataLoader_PopulateControls);
			m_chkShowRenderingOnly.Checked = true;
			m_chkShowRenderingOnly.CheckedChanged += new EventHandler(m_chkShowRenderingOnly_CheckedChanged);

			m_DataLoader.StartPopulate();
		}

		private void m_txtSearchString_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r')
				Search();
		}

		private void m_lvProviders_SelectedIndexChanged(object sender, EventArgs e)
		{
			SyncSelectedItems();
		}

		/// <summary>
		/// Clicking the column that is already sorted toggles its direction. Clicking a different
		/// column sorts it ascending and moves the sort icon to it. The old icon is cleared before
		/// comparer.Column is overwritten, because the old column index is still needed.
		/// </summary>
		private void m_lvProviders_ColumnClick(object sender, ColumnClickEventArgs e)
		{
			ListViewItemComparer comparer = (ListViewItemComparer)m_lvProviders.ListViewItemSorter;

			if (comparer.Column == e.Column)
			{
				switch (comparer.Direction)
				{
					case SortOrder.Ascending:
						comparer.Direction = SortOrder.Descending;
						break;

					case SortOrder.Descending:
						comparer.Direction = SortOrder.Ascending;
						break;

					case SortOrder.None:
						comparer.Direction = SortOrder.Ascending;
						break;
				}
			}
			else
			{
				comparer.Direction = SortOrder.Ascending;
				m_lvProviders.Columns[comparer.Column].ImageIndex = -1;
				m_lvProviders.Columns[e.Column].ImageIndex = IMG_FLASHLIGHT;
			}

			comparer.Column = e.Column;
			m_lvProviders.Sort();
		}

		private void m_lvProviders_ItemChecked(object sender, ItemCheckedEventArgs e)
		{
			SyncSelectedItems();
		}

		/// <summary>
		/// In the designer, only Enabled changes, so the checkbox stays visible for layout work. At
		/// run time, the checkbox is shown or hidden instead.
		/// </summary>
		public bool AllowShowHidden
		{
			get { return m_AllowShowHidden; }
			set
			{
				m_AllowShowHidden = value;

				if (this.DesignMode == true)
					m_chkShowHidden.Enabled = m_AllowShowHidden;
				else
					m_chkShowHidden.Visible = m_AllowShowHidden;
			}
		}

		public bool Checkboxes
		{
			get { return m_Checkboxes; }
			set
			{
				m_Checkboxes = value;
				if (this.DesignMode == false)
					this.Populate();
			}
		}

		/// <summary>
		/// The inequality check means repeated sets of the same value never attach a handler twice
		/// or detach one that was never attached.
		/// </summary>
		private bool ListEventsEnabled
		{
			get { return m_ListEventsEnabled; }
			set
			{
				if (value != m_ListEventsEnabled)
				{
					if (value == true)
					{
						m_lvProviders.SelectedIndexChanged	+= new EventHandler(m_lvProviders_SelectedIndexChanged);
						m_lvProviders.ColumnClick			+= new ColumnClickEventHandler(m_lvProviders_ColumnClick);
						m_lvProviders.ItemChecked			+= new ItemCheckedEventHandler(m_lvProviders_ItemChecked);
					}
					else
					{
						m_lvProviders.SelectedIndexChanged	-= new EventHandler(m_lvProviders_SelectedIndexChanged);
						m_lvProviders.ColumnClick			-= new ColumnClickEventHandler(m_lvProviders_ColumnClick);
						m_lvProviders.ItemChecked			-= new ItemCheckedEventHandler(m_lvProviders_ItemChecked);
					}
				}

				m_ListEventsEnabled = value;
			}
		}

		private void LoadResImages()
		{
			m_ilImages.ImageSize = new Size(16, 16);
			m_ilImages.Images.Add(GalraNo.NextMD.UI.Properties.Resources.icoFlashlight);
			m_ilImages.Images.Add(GalraNo.NextMD.UI.Properties.Resources.icoHidden);
		}

		/// <summary>
		/// A new ListViewItem already holds an empty subitem at index 0, which sits under the
		/// row-header column. The name is added at index 1, which is why the comparer sorts column
		/// 1 by default.
		/// </summary>
		private ListViewItem NewListViewItem(string text)
		{
			ListViewItem item = new ListViewItem()
			{
				SubItems = { text }
			};

			return item;
		}

		/// <summary>
		/// Rebuilds every row from m_Model.Providers and does nothing until a collection has been
		/// loaded. List events are turned off during the rebuild, so setting Selected or Checked
		/// from the model does not call SyncSelectedItems, and the prior event state is restored in
		/// the finally block.
		/// </summary>
		private void Populate()
		{
			bool populateEnabled = this.ListEventsEnabled;

			if (m_Model == null || m_Model.Providers == null)
				return;

			this.ListEventsEnabled = false;
			m_lvProviders.SuspendLayout();
			m_lvProviders.CheckBoxes = m_Checkboxes;

			try
			{
				m_lvProviders.Items.Clear();

				foreach (NextMDProvider provider in m_Model.Providers)
				{
					// This evaluates to "not deleted, or deleted items are being shown".
					bool show = !provider.IsDeleted;
					show |= provider.IsDeleted && m_ShowDeleted;

					if (show == true)
					{
						ListViewItem item = NewListViewItem(provider.Name);
						if (provider.IsDeleted == true)
						{
							item.ForeColor = Color.Silver;
							// The hidden icon is used only without checkboxes; deleted rows are
							// still greyed either way.
							if (!m_lvProviders.CheckBoxes)
								item.ImageIndex = IMG_HIDDEN;
						}

						if (m_Checkboxes == true)
							item.Checked = provider.IsSelected;
						else
							item.Selected = provider.IsSelected;

						item.Tag = new ListViewItemData(provider);
						if (m_chkShowRenderingOnly.Checked)
						{
							// Add only providers that have the rendering flag on
							if (provider.Rendering)
							{
								m_lvProviders.Items.Add(item);
							}
						}
						else
							// Add all providers
							m_lvProviders.Items.Add(item);
					}
				}

				// The sorter is created on the first fill only, so later fills keep the user's
				// chosen column and direction.
				if (m_lvProviders.ListViewItemSorter == null)
				{
					m_lvProviders.ListViewItemSorter = new ListViewItemComparer();
					m_lvProviders.Sort();
					m_lvProviders.Columns[((ListViewItemComparer)m_lvProviders.ListViewItemSorter).Column].ImageIndex = IMG_FLASHLIGHT;
				}
			}
			finally
			{
				m_lvProviders.ResumeLayout(true);
				this.ListEventsEnabled = populateEnabled;
			}
		}

		/// <summary>
		/// An empty or null search string reloads the full provider list rather than a filtered
		/// one. Providers that are already selected survive the refetch.
		/// </summary>
		private void Populate(string searchString)
		{
			if (m_Model == null)
				return;

            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
			{
				m_Model.Fetch(cdb, searchString);
			}

			m_lblEnterSearchString.Visible = false;
			m_lvProviders.Enabled = true;
			this.Populate();
		}

		/// <summary>
		/// Reads the model created in FetchData, so it is not available before the loader has run.
		/// </summary>
		public NextMDProvidersCollection Providers
		{
			get { return m_Model.Providers; }
		}

		public bool ShowDeleted
		{
			get { return m_ShowDeleted; }
			set
			{
				m_ShowDeleted = value;
				if (this.DesignMode == false)
					this.Populate();
			}
		}

		private bool ShowDeletedEventsEnabled
		{
			get { return m_ShowDeletedEventsEnabled; }
			set
			{
				if (value != m_ShowDeletedEventsEnabled)
				{
					if (value == true)
						m_chkShowHidden.CheckedChanged += new EventHandler(m_chkShowHidden_CheckedChanged);
					else
						m_chkShowHidden.CheckedChanged -= new EventHandler(m_chkShowHidden_CheckedChanged);
				}

				m_ShowDeletedEventsEnabled = value;
			}
		}

		/// <summary>
		/// Builds the selection from checked rows in checkbox mode and from selected rows
		/// otherwise. Providers that have no row in the list, such as hidden deleted ones or
		/// non-rendering ones under the filter, end up unselected in the model.
		/// </summary>
		private void SyncSelectedItems()
		{
			NextMDProvidersCollection selected = new NextMDProvidersCollection();
			foreach (ListViewItem item in m_lvProviders.Items)
			{
				if (m_Checkboxes == true)
				{
					if (item.Checked == true)
						selected.Add(((ListViewItemData)item.Tag).Provider);
				}
				else
				{
					if (item.Selected == true)
						selected.Add(((ListViewItemData)item.Tag).Provider);
				}
			}

			m_Model.SetSelectedProviders(selected);
		}
		
		private void m_btnSearch_Click(object sender, EventArgs e)
		{
			Search();
		}

		/// <summary>
		/// With empty text, all providers are fetched. For example, "ab*c" becomes "%ab%c%", while
		/// a lone "*" becomes "%". The text is selected afterwards so that the next typed query
		/// replaces it.
		/// </summary>
		private void Search()
		{
			if (m_txtSearchString.TextLength == 0)
			{
				Populate(String.Empty);
				return;
			}

			string s = string.Empty;
			// A lone asterisk matches everything. Otherwise asterisks become % wildcards and the
			// search string is wrapped in % characters so that matches can be found in the middle of the string.
			if (m_txtSearchString.Text == "*")
				s = "%";
			else
				s = "%" + m_txtSearchString.Text.Replace('*', '%') + "%";

			Populate(s);
			m_txtSearchString.SelectAll();
		}

		/// <summary>
		/// The rendering filter is applied in Populate, but this reruns the full search so that the
		/// model is refetched first.
		/// </summary>
		void m_chkShowRenderingOnly_CheckedChanged(object sender, EventArgs e)
		{
			// Search to update all the providers
			this.Search();
		}
	}

	/// <summary>
	/// Holds the providers for one practice along with their selection flags. It decides whether
	/// the set is large enough to defer loading until a search is made.
	/// </summary>
	internal sealed class ProviderListDataModel
	{
		int m_DataSetSize;
		int m_LargeSetThreshold;
		string m_PracticeId;
		NextMDProvidersCollection m_Providers;

		public ProviderListDataModel()
		{
			m_DataSetSize		= -1; // Use -1 to force Fetch of all data now to avoid NGMD-3395.
			m_LargeSetThreshold	= 100;
		}

		/// <summary>
		/// A user whose unlimited flag is not set is counted with CountAllNextMD instead of
		/// CountAll, and the same flag, inverted, is passed to the collection constructor. The
		/// collection is loaded only when the count is below the threshold.
		/// </summary>
		public void Fetch(ClientDatabaseConnection cdb)
		{
			NextMDSessionGlobals sessionGlobals = new NextMDSessionGlobals();
			SecurityManager securityMan = new SecurityManager(sessionGlobals);
		
			bool unlimited = securityMan.IsUnlimitedProviders;
			
			m_DataSetSize = unlimited ? NextMDProvidersBaseCollection<NextMDProvider>.CountAll(cdb, m_PracticeId) : NextMDProvidersBaseCollection<NextMDProvider>.CountAllNextMD(cdb, m_PracticeId);

			if (this.IsLargeDataset == false)
				m_Providers	= new NextMDProvidersCollection(cdb, m_PracticeId, !unlimited);
		}

		/// <summary>
		/// The existing collection is pruned with an index loop that advances only past kept items.
		/// For example, [A selected, B, C selected] becomes [A, C]. New results [B, D, A] are then
		/// appended unless the collection's Contains already finds them, giving [A, C, B, D].
		/// </summary>
		public void Fetch(ClientDatabaseConnection cdb, string search)
		{
			NextMDSessionGlobals sessionGlobals = new NextMDSessionGlobals();
			SecurityManager securityMan = new SecurityManager(sessionGlobals);

			bool unlimited = securityMan.IsUnlimitedProviders;

			NextMDProvidersCollection providers;

			if (string.IsNullOrEmpty(search))
				providers = new NextMDProvidersCollection(cdb, m_PracticeId, !unlimited);
			else
				providers = new NextMDProvidersCollection(cdb, m_PracticeId, search, !unlimited);

			// It's important not to replace the selected providers in the list, so only clear out NON-selected providers.

			if (m_Providers == null)
				m_Providers = new NextMDProvidersCollection();

			int i = 0;

			while (i < m_Providers.Count)
			{
				if (m_Providers[i].IsSelected == true)
					i++;
				else
					m_Providers.RemoveAt(i);
			}

			foreach (NextMDProvider p in providers)
			{
				if (m_Providers.Contains(p) == false)
					m_Providers.Add(p);
			}
		}

		/// <summary>
		/// Stays false until Fetch sets a real count, because the constructor starts the size at
		/// -1.
		/// </summary>
		public bool IsLargeDataset
		{
			get { return (m_DataSetSize >= m_LargeSetThreshold); }
		}

		public int LargeSetThreshold
		{
			get { return m_LargeSetThreshold; }
			set { m_LargeSetThreshold = value; }
		}

		public string PracticeId
		{
			get { return m_PracticeId; }
			set { m_PracticeId = value; }
		}

		public NextMDProvidersCollection Providers
		{
			get { return m_Providers; }
			set { m_Providers = value; }
		}

		/// <summary>
		/// Overwrites IsSelected on every provider held by the model, so any provider not in the
		/// given collection becomes unselected.
		/// </summary>
		public void SetSelectedProviders(NextMDProvidersCollection selected)
		{
			// Only search and set for current.

			foreach (NextMDProvider p in m_Providers)
				p.IsSelected = selected.Contains(p);
		}
	}

	internal sealed partial class ocxProviderList : ocxUserControlBase
	{
		/// <summary>
		/// Stored in each row's Tag so that SyncSelectedItems can map a row back to its provider.
		/// </summary>
		class ListViewItemData
		{
			public NextMDProvider	Provider;

			public ListViewItemData()
			{
			}

			public ListViewItemData(NextMDProvider provider)
			{
				this.Provider = provider;
			}
		}

		class ListViewItemComparer : System.Collections.IComparer
		{
			private SortOrder	m_Direction;
			private int m_Column;

			public ListViewItemComparer()
			{
				m_Column	= 1;
				m_Direction = SortOrder.Ascending;
			}

			public SortOrder Direction
			{
				get { return m_Direction; }
				set { m_Direction = value; }
			}

			public int Column
			{
				get { return m_Column; }
				set { m_Column = value; }
			}

			// Compare the items in the list view based on a column.
			int System.Collections.IComparer.Compare(object x, object y)
			{
				int result = 0;

				ListViewItem left		= (ListViewItem)x;
				ListViewItem right		= (ListViewItem)y;

				// Check if column is a check column ( first or index 0) and do a special compare
				
					if (m_Column == 0)
					{
						if (left.Checked && !right.Checked) result = 1;
						else if (!left.Checked && right.Checked) result = -1;
						else result = 0;
					}
					else
						result = left.SubItems[m_Column].Text.CompareTo(right.SubItems[m_Column].Text);
				

				if (this.m_Direction == SortOrder.Descending)
					result = result * -1;
				
				return result;
			}
		}
	}
}
