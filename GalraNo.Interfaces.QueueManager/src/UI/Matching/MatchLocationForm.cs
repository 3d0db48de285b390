/*
 * Dialog that lists a practice's non-deleted locations from the database and lets the user pick
 * one, exposing the pick as SelectedLocationID. The list is filled with every location at
 * construction and refilled on each Search click or each change to the search text; every refill
 * clears the list and disables OK first. OK is enabled again only when an item is activated.
 * Confirming by OK or by double-click copies the first selected item's id. The FormSettings setter
 * applies stored layout to the form, and the getter and the close handler read the current layout
 * back.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    using System.Linq;
    using LocalUserSettings;

    /// <summary>
    /// Displays a form for matching the location.
    /// </summary>
    public partial class MatchLocationForm : Form
    {
        /// <summary>
        /// Stays empty until OK or a double-click reads an id from a selected item. A click with no
        /// selection leaves the previous value in place.
        /// </summary>
        string selectedLocationId = string.Empty;
        private FormSetting formSettings = new FormSetting();

        public MatchLocationForm()
        {
            InitializeComponent();

            // Runs the show-all query during construction, so creating the form queries the
            // database and the list is already full when the dialog opens.
            showAllButton_Click(null, null);
        }

        public FormSetting FormSettings
        {
            get
            {
                // The getter reads the form's current state into the settings before returning
                // them, so callers get the live layout rather than only what was last applied.
                this.formSettings.Load(this);
                return this.formSettings;
            }
            set
            {
                this.formSettings = value;
                // Replacing the settings applies them to the form immediately.
                this.formSettings.Apply(this);
            }
        }

        public string SelectedLocationID
        {
            get { return this.selectedLocationId; }
        }

        /// <summary>
        /// Gets the search token from the user input.
        /// </summary>
        /// <returns>A string representing the search token.</returns>
        string GetSearchToken()
        {
            // Surrounding spaces are dropped, so "  Main " searches for "Main", and input of only
            // spaces becomes empty, which means show all.
            return locationTextBox.Text.Trim();
        }

        /// <summary>
        /// Fills the results grid from a SmartDataTable.
        /// </summary>
        /// <param name="locationsSmartTable">SmartDataTable; the source location(s) for filling the grid.</param>
        void FillLocationsFromTable(SmartDataTable locationsSmartTable)
        {
            // Clearing also disables OK, because the previously activated item no longer exists.
            ClearResults();
            
            for (int i = 0; i < locationsSmartTable.Count; i++)
            {
                SmartRow locationSmartRow = locationsSmartTable[i];
                AddListViewItemFromSmartRow(locationSmartRow);
            }
        }

        void ClearResults()
        {
            locationListView.Items.Clear();
            okButton.Enabled = false;
        }

        /// <summary>
        /// Adds a list view item from the smart row.
        /// </summary>
        /// <param name="smartRow">SmartRow; the source row for the new list view item.</param>
        void AddListViewItemFromSmartRow(SmartRow smartRow)
        {
            try
            {
                string id = smartRow["location_id"].GetString();
                string name = smartRow["location_name"].GetString();
                string addressLine1 = smartRow["address_line_1"].GetString();
                string addressLine2 = smartRow["address_line_2"].GetString();
                string city = smartRow["city"].GetString();
                string state = smartRow["state"].GetString();
                string zip = smartRow["zip"].GetString();

                // The name fills the main column; the array must follow the SubItemColumns order
                // set in InitializeComponent: id, two address lines, city, state, zip.
                locationListView.Items.Add(new Infragistics.Win.UltraWinListView.UltraListViewItem(name, new object[] { id, addressLine1, addressLine2, city, state, zip }));
            }
            catch (Exception excp)
            {
                // A row that cannot be read is logged and skipped, so the list can hold fewer
                // items than the table has rows.
                Logger.Error("MatchLocationForm.AddListViewItemFromSmartRow threw exception: " + excp);
            }
        }

        /// <summary>
        /// Gets the matching locations table for the given search term.
        /// </summary>
        /// <param name="searchTerm">String; the search criteria.</param>
        /// <returns>A SmartDataTable of matching locations.</returns>
        SmartDataTable GetLocationsTable(string searchTerm)
        {
            List<SmartParam> parametersList = new List<SmartParam>();
            
            string sql = @"SELECT location_mstr.*
                FROM location_mstr INNER JOIN practice_location_xref ON 
                 location_mstr.location_id = practice_location_xref.location_id
                WHERE location_mstr.delete_ind = 'N' AND 
                practice_location_xref.practice_id = @practiceId";

            // An empty term adds no name filter and returns all of the practice's locations;
            // "Main" becomes the pattern "%Main%", matching names that contain it anywhere.
            if (searchTerm != string.Empty)
            {
                sql += " AND location_mstr.location_name LIKE @searchTerm";
                parametersList.Add(new SmartParam("@searchTerm", "%" + searchTerm + "%"));
            }

            sql += " ORDER BY location_mstr.location_name";

            // The practice filter is always bound, from the current session user, whether or not a
            // search term was given.
            parametersList.Add(new SmartParam("@practiceId", UserSession.Instance.User.PracticeId));

            // The table is built while the client is open; the client is disposed as the method
            // returns.
            using (var dBC = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable locationsTable = new SmartDataTable(sql, dBC, parametersList.ToArray());
                return locationsTable;
            }
        }

        void okButton_Click(object sender, EventArgs e)
        {
            // Without a selection, OK returns early, leaving selectedLocationId unchanged.
            if (locationListView.SelectedItems == null ||
                locationListView.SelectedItems.Count == 0)
            {
                return;
            }
               
            // Only the first selected item is used, even though the list allows extended
            // selection.
            this.selectedLocationId = (string)locationListView.SelectedItems[0].SubItems["id"].Value; 
        }

        void showAllButton_Click(object sender, EventArgs e)
        {
            SmartDataTable matchingLocationsTable = GetLocationsTable("");
            FillLocationsFromTable(matchingLocationsTable);
        }
        
        void searchButton_Click(object sender, EventArgs e)
        {
            string searchText = GetSearchToken();
            SmartDataTable matchingLocationsTable = GetLocationsTable(searchText);
            FillLocationsFromTable(matchingLocationsTable);
        }

        private void locationListView_ItemActivated(object sender, Infragistics.Win.UltraWinListView.ItemActivatedEventArgs e)
        {
            // Activating any item is what makes OK clickable; ClearResults turns it off again on
            // each refill.
            this.okButton.Enabled = true;
        }

        private void locationTextBox_ValueChanged(object sender, EventArgs e)
        {
            // Each change to the text runs a full search, so every keystroke triggers a new
            // database query.
            searchButton_Click(null, null);
        }

        private void locationListView_ItemDoubleClick(object sender, Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs e)
        {
            // Reuses the OK handler to capture the id, then sets the result and closes the form
            // directly, because the OK button's own DialogResult is not involved here.
            this.okButton_Click(null, null);
            this.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.Close();
        }

        private void MatchLocationForm_FormClosed(object sender, FormClosedEventArgs e)
        {
            // The layout is read back on close so that the settings object reflects the final
            // state, however the dialog was closed.
            this.formSettings.Load(this);
        }
    }
}
