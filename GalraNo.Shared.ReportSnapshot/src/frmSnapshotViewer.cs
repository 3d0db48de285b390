/*
 * A search window over stored report snapshots. On load it reads every snapshot into moSnapshots
 * through moMisc and moODBC, then fills the creator and report-title combos from that list, so
 * BuildList must run before SetUpControls. Find filters the cached list by description prefix,
 * creator, title and creation-date range, sorts it by the remembered column and direction, and
 * rebuilds the list view. A double-click stores the hidden report id and raises EventCallback so
 * the caller can read ReportId. A right-click menu offers select-all and a permission-checked
 * delete, which reloads and redisplays the list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.Epm.Utilities;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Security;
using GalraNo.Epm.Base;
using GalraNo.Epm.Components.Images;

namespace GalraNo.Shared.ReportSnapshot
{
    public partial class frmSnapshotViewer : NGEPMBaseForm
    {
        /// <summary>
        /// Subscribers are called after a double-click has stored a report id, so the handler can
        /// read ReportId.
        /// </summary>
        public delegate void FormDelegate();
        public event FormDelegate EventCallback;
        MITAREXMisc moMisc;
        NGEPMCDB moODBC = new NGEPMCDB();
        NGSnapshotLists moSnapshots;
        MITAREXSecurity moSecurity;
        /// <summary>
        /// Index of the list view column to sort by, matching the switch in PopulateListView; 4 is
        /// the Created column.
        /// </summary>
        int iSortColumn = 4;
        string msReportId;
        /// <summary>
        /// Starts false, so the first Find with the default column lists the newest snapshots
        /// first.
        /// </summary>
        bool mbIsSortAscending;
        /// <summary>
        /// Set by ResizeForm so the form is enlarged only on the first search.
        /// </summary>
        bool mbIsFromResized;

        public frmSnapshotViewer()
        {
        }

        /// <summary>
        /// InitializeComponent runs first so the designer controls exist before the load handler
        /// uses them; the three collaborators are shared with NGSnapshotLists and the permission
        /// check.
        /// </summary>
        public frmSnapshotViewer(MITAREXMisc pMisc, NGEPMCDB pODBC, MITAREXSecurity pSecurity)
        {
            InitializeComponent();
            this.moMisc = pMisc;
            this.moODBC = pODBC;
            this.moSecurity = pSecurity;
        }

        /// <summary>
        /// Load Events of Form loading
        /// </summary>
        private void frmSnapshotViewer_Load(object sender, EventArgs e)
        {
            // The form opens collapsed to the search criteria with the results group hidden;
            // PopulateListView expands it.
            this.Size = new System.Drawing.Size(922, 180);
            groupBoxListView.Visible = false;

            // Start: R8.0.0 - Image Saving in DB
            // For Creating Icon From DB
            pictureBoxDisplay.Image = new Bitmap(MITAREXImages.GetImage("SHARED", "TOOLBAR", "SNAPSHOT"), new Size(35, 35));
            this.Icon = GraphicsHelper.ImageToIcon(pictureBoxDisplay.Image);
            
           // Stop: R8.0.0 - Image Saving in DB

            //Assigning MDI Parent
            if (System.Windows.Forms.Application.OpenForms.Count > 0 &&
                System.Windows.Forms.Application.OpenForms[0].IsMdiContainer)
            {
                // The form joins the first open form as an MDI child only when that form is an MDI
                // container; otherwise it stays top level.
                this.MdiParent = System.Windows.Forms.Application.OpenForms[0];
            }
            // Column clicks drive the sort; this handler is wired here rather than in the
            // designer.
            lvwSnapshotReports.ColumnClick += new ColumnClickEventHandler(ColumnClick);
            // Must come before SetUpControls, which reads moSnapshots.
            BuildList();
            SetUpControls();
        }

        /// <summary>
        /// Returns the report id selected
        /// </summary>
        public string ReportId
        {
            get
            {
                // Stays null until a row has been double-clicked.
                return msReportId;
            }
        }

        /// <summary>
        /// Builds the list of snapshots
        /// </summary>
        void BuildList()
        {
            // Each call replaces the cached list with a fresh load, which is how a delete becomes
            // visible.
            moSnapshots = new NGSnapshotLists(moMisc, moODBC);
        }

        /// <summary>
        /// Sets up the dropdowns on the serach criteria.
        /// </summary>
        void SetUpControls()
        {
            // Puts a blank record at index 0 so each combo gets an empty first entry, which
            // ClearForm reselects to mean no filter.
            moSnapshots.Insert(0, new NGSnapshotList());

            // GroupBy keeps the first record for each distinct creator in first-seen order, so the
            // blank record stays first. Example: snapshots by A, A, B give the items blank, A, B.
            cboUserNames.DataSource = moSnapshots.GroupBy(x => x.CreatedBy)
                                                 .Select(g => g.First())
                                                 .ToList();
            this.cboUserNames.DisplayMember = "CreatedBy";


            // Same de-duplication as above, keyed on report name, for the title combo.
            cboReportTypes.DataSource = moSnapshots.GroupBy(x => x.ReportName)
                                                   .Select(g => g.First())
                                                   .ToList();
            this.cboReportTypes.DisplayMember = "ReportName";
        }

        private void ResizeForm()
        {
            this.Size = new System.Drawing.Size(922, 386);
            groupBoxListView.Size = new System.Drawing.Size(882, 223);
            lvwSnapshotReports.Size = new System.Drawing.Size(865, 196);
            mbIsFromResized = true;
        }
        /// <summary>
        /// Populates the list view.
        /// </summary>
        void PopulateListView()
        {
            //Resizing the form for viewing the List Values.
            groupBoxListView.Visible = true;
            // Only the first search resizes; later searches leave the size alone.
            if (!mbIsFromResized)
            {
                ResizeForm();
            }
            // Clear also removes the columns, so they are re-added every time. Their indexes (0
            // zero-width dummy through 7 hidden ReportID) must match the sort cases and the
            // SubItems[7] reads elsewhere.
            lvwSnapshotReports.Clear();
            lvwSnapshotReports.View = View.Details;
            lvwSnapshotReports.Columns.Add("Dummy Column", 0, HorizontalAlignment.Left);
            lvwSnapshotReports.Columns.Add("Description", 180, HorizontalAlignment.Left);
            lvwSnapshotReports.Columns.Add("Report Title", 190, HorizontalAlignment.Left);
            lvwSnapshotReports.Columns.Add("Creator", 105, HorizontalAlignment.Left);
            lvwSnapshotReports.Columns.Add("Created", 131, HorizontalAlignment.Left);
            lvwSnapshotReports.Columns.Add("Last Run By", 105, HorizontalAlignment.Left);
            lvwSnapshotReports.Columns.Add("Last Run On", 131, HorizontalAlignment.Left);
            lvwSnapshotReports.Columns.Add("ReportID", 0, HorizontalAlignment.Left);

            //Filtering the List,to remove empty record of List
            var results = from i in moSnapshots
                          where i.CreatedBy != null
                          select i;

            //Checking conditions based on search criteria
            if (txtDescription.Text.ToString() != "")
            {
                // Case-insensitive prefix match, so "mon" matches "Monthly sales". The query is
                // deferred, so these lambdas read the control text when the foreach enumerates,
                // not when added.
                results = results.Where(i => i.ReportDescription.StartsWith(this.txtDescription.Text.ToString(),
                                             StringComparison.CurrentCultureIgnoreCase));
            }
            // Exact, case-sensitive comparison with the combo text; an empty combo text adds no
            // filter.
            if (cboUserNames.Text.ToString() != "")
            {
                results = results.Where(i => i.CreatedBy == cboUserNames.Text.ToString());
            }
            if (cboReportTypes.Text.ToString() != "")
            {
                results = results.Where(i => i.ReportName == cboReportTypes.Text.ToString());
            }
            // The date filter is added only when the picker text parses. The first eight
            // characters of CreateTimestamp must parse as a date, and a timestamp shorter than
            // eight characters makes Substring throw during enumeration.
            if (CheckDate(dtpFromDate.Text.ToString()))
            {
                results = results.Where(i => DateTime.Parse(i.CreateTimestamp.Substring(0, 8)) >=
                                             DateTime.Parse(dtpFromDate.Text.ToString()));
            }

            if (CheckDate(dtpToDate.Text.ToString()))
            {
                // An inclusive upper bound: a snapshot created on the chosen To date still matches
                // when both sides parse to the same date.
                results = results.Where(i => DateTime.Parse(i.CreateTimestamp.Substring(0, 8)) <=
                                             DateTime.Parse(dtpToDate.Text.ToString()));
            }

            //Sorting the results on the basis on Coumn Click Event.
            switch (iSortColumn)
            {
                // Case numbers are list view column indexes. Columns 0 and 7 have no case, so
                // sorting on them leaves the filtered order unchanged.
                case 1: if (mbIsSortAscending)
                    {
                        results = results.OrderBy(x => x.ReportDescription);
                    }
                    else
                    {
                        results = results.OrderByDescending(x => x.ReportDescription);
                    }
                    break;

                case 2: if (mbIsSortAscending)
                    {
                        results = results.OrderBy(x => x.ReportName);
                    }
                    else
                    {
                        results = results.OrderByDescending(x => x.ReportName);
                    }
                    break;

                case 3: if (mbIsSortAscending)
                    {
                        results = results.OrderBy(x => x.CreatedBy);
                    }
                    else
                    {
                        results = results.OrderByDescending(x => x.CreatedBy);
                    }
                    break;

                case 4: if (mbIsSortAscending)
                    {
                        // Parsed as DateTime so the order is chronological rather than textual; a
                        // timestamp that won't convert throws when the list view is filled.
                        results = results.OrderBy(x => Convert.ToDateTime(x.CreateTimestamp));
                    }
                    else
                    {
                        results = results.OrderByDescending(x => Convert.ToDateTime(x.CreateTimestamp));
                    }
                    break;

                case 5: if (mbIsSortAscending)
                    {
                        results = results.OrderBy(x => x.LastRanBy);
                    }
                    else
                    {
                        results = results.OrderByDescending(x => x.LastRanBy);
                    }
                    break;

                case 6: if (mbIsSortAscending)
                    {
                        // Same date conversion for the last-run column.
                        results = results.OrderBy(x => Convert.ToDateTime(x.LastRanByTimestamp));
                    }
                    else
                    {
                        results = results.OrderByDescending(x => Convert.ToDateTime(x.LastRanByTimestamp));
                    }
                    break;
            }
            // Iterating the list and adding each item to the list view.
            foreach (NGSnapshotList list in results)
            {
                // Sub-item order must follow the column order: an empty string for the dummy
                // column first and the report id last at index 7.
                ListViewItem item = new ListViewItem(new string[] { "", list.ReportDescription, list.ReportName,list.CreatedBy,
                                                                        list.CreateTimestamp, list.LastRanBy,list.LastRanByTimestamp , list.ReportId});
                lvwSnapshotReports.Items.Add(item);
            }
        }

        /// <summary>
        /// Clear From, sets all the resolves back to default
        /// </summary>
        void ClearForm()
        {
            // Index 0 is the blank placeholder, so the combos return to no filter. Clearing the
            // list view removes its columns too, and the form stays expanded.
            txtDescription.Text = "";
            cboReportTypes.SelectedIndex = 0;
            cboUserNames.SelectedIndex = 0;
            this.dtpFromDate.Text = null;
            this.dtpToDate.Text = null;
            lvwSnapshotReports.Clear();
        }

        /// <summary>
        /// Checks whether the input date string can be parsed as DataTime
        /// </summary>
        /// <param name="sInputDate"></param>
        /// <returns></returns>
        bool CheckDate(string sInputDate)
        {
            // Any exception from DateTime.Parse, including on empty text, yields false, which is
            // how an unset picker skips its filter.
            bool IsDate = true;
            try
            {
                DateTime dt = DateTime.Parse(sInputDate);
            }
            catch
            {
                IsDate = false;
            }
            return IsDate;
        }
        private void DeleteReprots()
        {
            //Checks the count of Seleted Items
            if (lvwSnapshotReports.SelectedItems.Count >= 1)
            {
                //cheks the user permissions for deleting
                if (moSecurity.CheckOperation(PermPosOperation.ngSnapshotDelete))
                {
                    DialogResult result = MessageBox.Show("Are you sure you want to delete the selected Report(s)?", "Report Snapshots", MessageBoxButtons.YesNo, MessageBoxIcon.Question);

                    if (result == DialogResult.Yes)
                    {
                        // Builds a quoted, comma-separated id list. Example: ids 12 and 15 give
                        // '12','15', and the trailing comma is then removed to leave '12','15'.
                        StringBuilder ReportIdToDelete = new StringBuilder();
                        foreach (ListViewItem item in lvwSnapshotReports.SelectedItems)
                        {
                            ReportIdToDelete.Append("'");
                            ReportIdToDelete.Append(item.SubItems[7].Text);
                            ReportIdToDelete.Append("',");
                        }
                        // At least one item is selected here, so a comma always exists to remove.
                        int index = ReportIdToDelete.ToString().LastIndexOf(',');
                        ReportIdToDelete.Remove(index, 1);
                        moSnapshots.DeleteSnapshots(ReportIdToDelete.ToString());
                        // Reloads from the database and redisplays with the current filters and
                        // sort. The combos keep their earlier data sources, since SetUpControls is
                        // not run again.
                        BuildList();
                        PopulateListView();
                    }
                }
                else
                {
                    MessageBox.Show("Current user does not have rights to delete.", "Report Snapshots",
                        MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1);
                }
            }
            else
            {
                MessageBox.Show("No Report(s) selected", "Report Snapshots", MessageBoxButtons.OK,
                    MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1);
            }
        }

        #region Events
        /// <summary>
        /// Event for DoucbleClick on ListView Item
        /// </summary>
        void lvwSnapshotReports_DoubleClick(object sender, EventArgs e)
        {
            //Getting the Report id on which selected item when double clicked.
            if (this.lvwSnapshotReports.SelectedIndices.Count > 0)
            {
                // Reads the hidden ReportID column of the focused item, which need not be the
                // first selected one when several rows are selected.
                msReportId = lvwSnapshotReports.Items[lvwSnapshotReports.FocusedItem.Index].SubItems[7].Text;

                if (msReportId != null)
                {
                    // With no subscriber the double-click only stores the id.
                    if (EventCallback != null)
                        EventCallback();
                }
            }
            else
            {
                // In silent mode the warning is suppressed and nothing happens.
                if (!moMisc.SilentMode)
                {
                    MessageBox.Show("No item selected", "Report Snapshots", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1);
                }
            }
        }

        void btnFind_Click(object sender, EventArgs e)
        {
            PopulateListView();
        }

        void btnCLear_Click(object sender, EventArgs e)
        {
            ClearForm();
        }

        void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Event For Right Mouse Up on List View item to show the pop up menu
        /// </summary>
        void lvwSnapshotReports_MouseUp(object sender, MouseEventArgs e)
        {
            switch (e.Button)
            {
                // A new menu is built on every right-click and its handlers are attached after
                // Show is called.
                case (System.Windows.Forms.MouseButtons.Right):
                    {
                        //Building a Context menu
                        ContextMenu myContext = new System.Windows.Forms.ContextMenu();

                        //Assigning the menu items for Pop up Menu.
                        MenuItem menItemSelectAll = new MenuItem("Select All");
                        MenuItem menItemDelete = new MenuItem("Delete");

                        myContext.MenuItems.Clear();
                        myContext.MenuItems.Add(menItemSelectAll);
                        myContext.MenuItems.Add(menItemDelete);

                        //Display the Pop Up Menu
                        myContext.Show(lvwSnapshotReports, e.Location, LeftRightAlignment.Right);

                        //Assigning clickEvents
                        menItemSelectAll.Click += new System.EventHandler(this.menuSelectAll_Click);
                        menItemDelete.Click += new System.EventHandler(this.menuDelete_Click);
                    }
                    break;
            }
        }

        void menuSelectAll_Click(object sender, EventArgs e)
        {
            foreach (ListViewItem item in lvwSnapshotReports.Items)
            {
                // Marks every row, so a following Delete covers all listed snapshots.
                item.Selected = true;
            }
        }

        void menuDelete_Click(object sender, EventArgs e)
        {
            DeleteReprots();
        }

        /// <summary>
        /// Event of Column Click of List View it Sorts the ListView based on ColumnIndex.
        /// </summary>
        void ColumnClick(object o, ColumnClickEventArgs e)
        {
            // Clicking the current sort column flips the direction; a different column starts
            // ascending. Example: from the default (column 4, descending), clicking Created gives
            // ascending, then clicking Creator gives column 3 ascending.
            int col = e.Column;
            if (col == iSortColumn)
            {
                //Getting the the sort direction
                if (mbIsSortAscending)
                {
                    mbIsSortAscending = false;
                }
                else
                {
                    mbIsSortAscending = true;
                }
            }
            else
            {
                mbIsSortAscending = true;
            }
            iSortColumn = col;

            // Repopulating reapplies the current filters as well as the new sort.
            PopulateListView();
        }
        #endregion
    }
}
