/*
 * Shows a practice's queue of online-form assignments in a read-only grid, and for other message
 * categories appointment requests or inbox communications. It marks rows the session may not open
 * as restricted and turns user actions into events for the hosting screen. A
 * PopulateControlWithData overload loads the collection for a category into m_Data and binds it.
 * It keeps the selected row by Id across reloads and tags each row with a bool that the formatting
 * and menu handlers read. Sorting is done on the bound collection itself, and the column's sort
 * glyph is the state that GetGridSortColumnIndex and SetGridSorting write and read as a signed
 * column index. Most actions act only in the myQueue category and are handed out through events
 * rather than done here.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.NextMD.Templates;

namespace GalraNo.NextMD.UI
{
    public partial class ctlEmrWorkFlowGenericGrid : ocxUserControlBase
    {
        /// <summary>
        /// Holds the collection from the last successful load. Its runtime type depends on the
        /// category: a template assignment, appointment request or communications collection. Code
        /// that casts it with "as" gets null when the type does not match.
        /// </summary>
        private object m_Data;
        /// <summary>
        /// Direction applied by the last SortColumn call. The header click toggles from this single
        /// value, not per column, and it starts as Ascending, the enum's default.
        /// </summary>
        private ListSortDirection m_CurrentSortDir;
        /// <summary>
        /// Id of the row selected before a reload or sort. Empty means nothing was selected, and
        /// RestoreSelection then clears the selection.
        /// </summary>
        private string m_CurrentSelectionId = string.Empty;
        /// <summary>
        /// Category whose data is loaded. Every click and menu handler switches on it, and most of
        /// them act only for myQueue.
        /// </summary>
        private MessageCategories m_CurrentCategory;

        public ctlEmrWorkFlowGenericGrid()
        {
            InitializeComponent();
            
            // Starts as Inbox, while the grid is laid out for myQueue just below. The real
            // category is set by the first PopulateControlWithData call.
            m_CurrentCategory = MessageCategories.Inbox;
            lblCurrentBranch.Text = String.Empty;
            lblNoItems.Text = String.Empty;
            // The designer adds exactly four columns, so the "more than four" test in FormatGrid
            // fails here and this call only refreshes the grid.
            FormatGrid(MessageCategories.myQueue);
            SetUnresrtictedColumns(new int[] { m_colReceived.Index });
            // Hooked in code rather than in the designer. It must be in place before data is bound
            // so that restricted rows are masked on their first paint.
            dataGridView1.CellFormatting += new DataGridViewCellFormattingEventHandler(dataGridView1_CellFormatting);
        }

        /// <summary>
        /// Changes only the displayed value, never the bound object. Rows whose Tag is still null,
        /// because they have not yet been tagged by a populate call, are shown unchanged.
        /// </summary>
        private void dataGridView1_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (dataGridView1.Rows[e.RowIndex].Tag != null)
            {
                // The Received column stays readable for restricted rows. Every other cell of a
                // row tagged true shows the placeholder text.
                if (e.ColumnIndex != m_colReceived.Index && ((bool)dataGridView1.Rows[e.RowIndex].Tag))
                {
                    e.Value = "***Restricted***";
                } 
            } 
        }

        public MessageCategories CurrentCategory { get { return m_CurrentCategory; } }

        /// <summary>
        /// Null when the grid has no current row or when the bound item is not an NGWebObject.
        /// </summary>
        public NGWebObject CurrentItem
        {
            get
            {
                if (dataGridView1.CurrentRow == null) return null;
                return dataGridView1.CurrentRow.DataBoundItem as NGWebObject;
            }
        }

        /// <summary>
        /// Opens its own database connection for the load and disposes it afterwards. Any failure,
        /// including opening the connection, is passed to the exception handler and not thrown.
        /// </summary>
        public void PopulateControlWithData(MessageCategories currentCategory, UserRoutingRule rule, string nxPracticeId)
        {
            try
            {
                using (Data.ClientDatabaseConnection cdb = new Data.ClientDatabaseConnection())
                {
                    PopulateControlWithData(cdb, currentCategory, rule, nxPracticeId);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Same as the single-rule overload but takes a rule collection, and the collection
        /// overload that it calls loads data only for myQueue.
        /// </summary>
        public void PopulateControlWithData(MessageCategories currentCategory, UserRoutingRulesCollection rules, string nxPracticeId)
        {
            try
            {
                using (Data.ClientDatabaseConnection cdb = new Data.ClientDatabaseConnection())
                {
                    PopulateControlWithData(cdb, currentCategory, rules, nxPracticeId);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Only myQueue loads anything here. For any other category, m_Data keeps its previous
        /// contents, itemsExist stays false and the empty-queue message is shown.
        /// </summary>
        public void PopulateControlWithData(Data.ClientDatabaseConnection cdb, MessageCategories currentCategory, UserRoutingRulesCollection rules, string nxPracticeId)
        {
            try
            {
                // The selection must be captured before DataSource is replaced, because afterwards
                // the old rows and their bound items are gone.
                StoreSelection();
                this.SuspendLayout();
                m_CurrentCategory = currentCategory;
                switch (currentCategory)
                {
                    case MessageCategories.myQueue:
                        // Loads the assignments for the current user filtered by the rule
                        // collection. The result becomes the list that the grid binds to and that
                        // SortColumn sorts.
                        m_Data = new NextMDTemplateAssignmentCollection(cdb, nxPracticeId, Session.CurrentUser.Id, rules);
                        break;
                }

                bool itemsExist = false;
                switch (currentCategory)
                {
                    case MessageCategories.myQueue:
                        itemsExist = (m_Data as NextMDTemplateAssignmentCollection).Count != 0;
                        break;
                }

                // Exactly one of the grid and the message label is visible. An empty queue shows
                // the label in place of an empty grid.
                dataGridView1.Visible = itemsExist;
                lblNoItems.Visible = !itemsExist;

                if (itemsExist)
                {
                    // Without this, binding would add a column for every public property of the
                    // items next to the designer's columns.
                    dataGridView1.AutoGenerateColumns = false;
                    dataGridView1.DataSource = m_Data;
                    FormatGrid(currentCategory);
                    // Reapplies the user's saved layout after the columns are set. Sorting may run
                    // as part of this through SetGridSorting.
                    RecallGridSettings();
                    dataGridView1.Refresh();
                    // Runs after binding, so the row matching m_CurrentSelectionId is found among
                    // the new rows.
                    RestoreSelection();
                    foreach (DataGridViewRow r in dataGridView1.Rows)
                    {
                        // The bool stored in Tag is what CellFormatting uses to mask cells.
                        // Setting it on every load means no row keeps a stale flag.
                        r.Tag = Session.IsRestrictedItem((NGWebObject)r.DataBoundItem);
                        if ((bool)r.Tag)
                        {
                            r.DefaultCellStyle.Font = RestrictedItemsFont;
                            r.DefaultCellStyle.ForeColor = Color.Red;
                        }
                    } 
                }
                else
                {
                    lblNoItems.Text = "There are no patient items in this queue that require your attention at this time";
                }
            }
            catch (Exception ex)
            {
                // A failed load shows the text of the exception chain in the label, and the error
                // is also passed to the handler.
                lblNoItems.Text = UtilityFunctions.RecursiveExceptionMessage(ex );
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            finally
            {
                // Pairs with the SuspendLayout above. It runs on success, on an empty result and
                // on failure alike.
                this.ResumeLayout();
            }
        }
        
        /// <summary>
        /// Loads data for the category named by the rule's online identity or settings.
        /// Appointments are limited to New and Grouped statuses, and inbox communications go back
        /// to DateTime.MinValue, so no lower date limit applies.
        /// </summary>
        public void PopulateControlWithData(Data.ClientDatabaseConnection cdb, MessageCategories currentCategory, UserRoutingRule rule, string nxPracticeId)
        {
            try
            {
                StoreSelection();
                this.SuspendLayout();
                m_CurrentCategory = currentCategory;
                switch (currentCategory)
                {
                    case MessageCategories.myQueue:
                        // Only assignments in the eReviewedOnPaper state are loaded for this rule.
                        m_Data = new NextMDTemplateAssignmentCollection(cdb, nxPracticeId, new NextMDTemplateState[] { NextMDTemplateState.eReviewedOnPaper }, rule);
                        // Here the saved layout is recalled inside the load switch, before the new
                        // data source is bound and before FormatGrid runs.
                        RecallGridSettings();
                        break;
                    case  MessageCategories.Appointments:
                        m_Data = NextMDAppointmentRequestCollection.GetByOnlineIdentity(cdb, nxPracticeId, rule.OnlineIdentityId, new [] { GalraNo.GaldaRel.Appointments.AppointmentStatuses.New, GalraNo.GaldaRel.Appointments.AppointmentStatuses.Grouped });
                        break;
                    case MessageCategories.Inbox:
                        m_Data = NextMDCommunicationsCollection.GetByRecipient(cdb, nxPracticeId, rule.OnlineIdentityId, DeliveryAddressType.Inbox, true, true, DateTime.MinValue);
                        break;
                }

               

                // Each category reads Count from its own collection type. A category not listed
                // leaves itemsExist false.
                bool itemsExist = false;
                switch (currentCategory)
                {
                    case MessageCategories.myQueue:
                        itemsExist = (m_Data as NextMDTemplateAssignmentCollection).Count != 0;
                        break;
                    case MessageCategories.Appointments:
                        itemsExist = (m_Data as NextMDAppointmentRequestCollection).Count != 0;
                        break;
                    case MessageCategories.Inbox:
                        itemsExist = (m_Data as NextMDCommunicationsCollection).Count != 0;
                        break;
                }

                dataGridView1.Visible = itemsExist;
                lblNoItems.Visible = !itemsExist;

                if (itemsExist)
                {
                    dataGridView1.AutoGenerateColumns = false;
                    dataGridView1.DataSource = m_Data;
                    FormatGrid(currentCategory);
                    dataGridView1.Refresh();
                    RestoreSelection();
                    foreach (DataGridViewRow r in dataGridView1.Rows)
                    {
                        r.Tag = Session.IsRestrictedItem((NGWebObject)r.DataBoundItem);
                        if ((bool)r.Tag)
                        {
                            r.DefaultCellStyle.Font = RestrictedItemsFont;
                            r.DefaultCellStyle.ForeColor = Color.Red;
                        }
                    } 
                }
                else
                {
                    lblNoItems.Text = "There are no patient items in this queue that require your attention at this time";
                }

            }
            catch (Exception ex)
            {
                lblNoItems.Text = UtilityFunctions.RecursiveExceptionMessage(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            finally
            {
                this.ResumeLayout();
            }
        }

        /// <summary>
        /// myQueue rebuilds the four designer columns, while Appointments, Group and Inbox each
        /// append an Id and a Name column. Exceptions are passed to the handler and not thrown.
        /// </summary>
        private void FormatGrid(MessageCategories currentCategory)
        {
            try
            {
                switch (currentCategory)
                {
                    case MessageCategories.myQueue:
                        // More than four columns means columns from another category were
                        // appended. In that case the grid is cleared and the designer columns are
                        // put back, with Received first.
                        if (dataGridView1.Columns.Count > 4)
                        {
                            dataGridView1.Columns.Clear();
                            dataGridView1.AllowUserToAddRows = false;
                            dataGridView1.AllowUserToDeleteRows = false;
                            dataGridView1.AllowUserToOrderColumns = true;
                            dataGridView1.AllowUserToResizeRows = false;
                            dataGridView1.Columns.AddRange(new DataGridViewColumn[] { m_colReceived, m_colFrom, FirstName, m_colSubject });
                            dataGridView1.MultiSelect = false;
                            dataGridView1.RowTemplate.DefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(3)));
                            dataGridView1.Dock = DockStyle.Fill;
                        }
                        break;
                    case MessageCategories.Appointments:
                        dataGridView1.Columns.Add(new DGColumn("Id", "id"));
                        dataGridView1.Columns.Add(new DGColumn("Name", "Name"));
                        break;
                    case MessageCategories.Group:
                        dataGridView1.Columns.Add(new DGColumn("Id", "id"));
                        dataGridView1.Columns.Add(new DGColumn("Name", "Name"));
                        break;
                    case MessageCategories.Inbox:
                        dataGridView1.Columns.Add(new DGColumn("Id", "id"));
                        dataGridView1.Columns.Add(new DGColumn("Name", "Name"));
                        break;
                }
                dataGridView1.Refresh();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Raised with the chosen record when the user imports, opens or adds a queue item to the
        /// chart.
        /// </summary>
        public event EvtNextmdEMRWorkflowItemSelected OnItemSelected;
        
        /// <summary>
        /// Does nothing when no handler is attached.
        /// </summary>
        private void FireEvent(NGWebObject rec)
        {
            if (OnItemSelected == null)  return; 
            OnItemSelected.Invoke(rec);
        }

        private void dataGridView1_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                switch (m_CurrentCategory)
                {
                    case MessageCategories.myQueue:
                        if (OnPatientSelected != null)
                        {
                            // When a handler is attached, it raises OnPatientSelected with the EMR
                            // person id and then notifies NextMDServices with that id and the
                            // assignment.
                            OnPatientSelected((dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment).EMRPersonID);
                            NextMDServices.FireInboxItemSelected((dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment).EMRPersonID, dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment);
                        } 
                        break;
                }
            }
            catch (Exception ex)
            {
                // ShowGUI is turned off before the error is reported and is not restored
                // afterwards.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        private void dataGridView1_CellContentDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
           
        }

        /// <summary>
        /// Wired to CellContentClick. When OnPatientSelected has a handler, it raises it with the
        /// EMR person id and then notifies NextMDServices with the assignment's NXPatientID. With
        /// no handler, NextMDServices is not notified either.
        /// </summary>
        private void dataGridView1_CellContentClick_1(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                switch (m_CurrentCategory)
                {
                    case MessageCategories.myQueue:
                        if (OnPatientSelected != null)
                        {
                            OnPatientSelected((dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment).EMRPersonID);
                            NextMDServices.FireInboxItemSelected((dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment).NXPatientID, dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment);
                        } 
                        break;
                }
            }
            catch (Exception ex)
            {
                // On failure, for example when there is no current row, NextMDServices gets an
                // empty id and a null item so that listeners see nothing selected.
                NextMDServices.FireInboxItemSelected(string.Empty, null);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Header clicks sort only in myQueue. Because the toggle uses the last direction used on
        /// any column, the first click after start sorts descending. A later click on another
        /// column reverses whatever the previous sort was.
        /// </summary>
        private void dataGridView1_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                switch (m_CurrentCategory)
                {
                    case MessageCategories.myQueue:
                        StoreSelection();
                        if (m_CurrentSortDir == ListSortDirection.Ascending)
                        {
                            SortColumn(e.ColumnIndex, ListSortDirection.Descending);
                        }
                        else
                        {
                            SortColumn(e.ColumnIndex, ListSortDirection.Ascending);
                        }

                        RestoreSelection();
                        // Saves the layout after the new sort glyph is set, so the sort is part of
                        // what is saved.
                        SaveGridSettings();
                        break;
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Reads only the first selected row, since MultiSelect is off. When the selected row has
        /// no bound item, the previously stored id is kept.
        /// </summary>
        private void StoreSelection()
        {
            DataGridViewSelectedRowCollection selectedRows = dataGridView1.SelectedRows;
            if (selectedRows == null || selectedRows.Count == 0)
            {
                m_CurrentSelectionId = String.Empty;
                return;
            }

            object rec = selectedRows[0].DataBoundItem;

            if (rec != null)
            {
                m_CurrentSelectionId = ((NGWebObject)rec).Id;
            }
        }

        /// <summary>
        /// Scans every row for the stored id and makes a match both selected and current. With no
        /// match, the selection left by binding is not changed.
        /// </summary>
        private void RestoreSelection()
        {
            if (m_CurrentSelectionId == String.Empty)
            {
                dataGridView1.ClearSelection();
                return;
            }

            foreach (DataGridViewRow row in dataGridView1.Rows)
            {
                if (UtilityFunctions.GuidCompare(((NGWebObject)row.DataBoundItem).Id, m_CurrentSelectionId))
                {
                    row.Selected = true;
                    dataGridView1.CurrentCell = row.Cells[0];
                }
            }
        }

        /// <summary>
        /// Clears the glyph on every column first, so that at most one column shows a direction.
        /// GetGridSortColumnIndex depends on this to report a single sort. The sort runs on the
        /// bound NextMDTemplateAssignmentCollection by the column's DataPropertyName, so it needs
        /// myQueue data to be loaded.
        /// </summary>
        private void SortColumn(Int32 columnIndex, ListSortDirection sortOrder)
        {
            foreach (DataGridViewColumn dc in dataGridView1.Columns)
            {
                dc.HeaderCell.SortGlyphDirection = SortOrder.None;
            }
            SortOrder direction;

            if (sortOrder == ListSortDirection.Ascending)
            {
                m_CurrentSortDir = ListSortDirection.Ascending;
                direction = SortOrder.Ascending;
            }
            else
            {
                m_CurrentSortDir = ListSortDirection.Descending;
                direction = SortOrder.Descending;
            }

            (m_Data as NextMDTemplateAssignmentCollection).Sort(dataGridView1.Columns[columnIndex].DataPropertyName, m_CurrentSortDir);

            // The glyph is set after the sort and is the only record of which column is sorted.
            dataGridView1.Columns[columnIndex].HeaderCell.SortGlyphDirection = direction;
            dataGridView1.Refresh();
        }

        /// <summary>
        /// In myQueue, a restricted item shows a message and stops. Otherwise OnFireGotoChart is
        /// raised with the EMR person id. Failures, such as having no current row, are reported
        /// with the GUI off.
        /// </summary>
        private void gotoPatientChartToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                switch (m_CurrentCategory)
                {
                    case MessageCategories.myQueue:
                        if (IsRestrictedItem((NGWebObject)dataGridView1.CurrentRow.DataBoundItem)) return;
                        if (OnFireGotoChart != null)
                        {
                            OnFireGotoChart((dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment).EMRPersonID);
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Raised with the EMR person id when a queue row is clicked.
        /// </summary>
        public event NextMDServices.NextMDServicesPatientSelected OnPatientSelected;

        /// <summary>
        /// Raised with the EMR person id from the Go To Patient Chart menu item or from GoToChart.
        /// </summary>
        public event NextMDServices.NextMDServicesPatientSelected OnFireGotoChart;

        private void dataGridView1_CellContentDoubleClick_1(object sender, DataGridViewCellEventArgs e)
        {

        }

        /// <summary>
        /// The control does not reload itself here; it only raises OnRefreshNow, and DeleteSelected
        /// calls this too after saving.
        /// </summary>
        private void refreshDataToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (OnRefreshNow != null)
            {
                OnRefreshNow();
            } 
        }

        public event EvtNextmdEMRWorkflowEvent OnRefreshNow;

        /// <summary>
        /// The restriction check comes before the event, and the event carries no arguments.
        /// </summary>
        private void sendTemplateSetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (IsRestrictedItem((NGWebObject)dataGridView1.CurrentRow.DataBoundItem)) return;
            
            if (OnSendTemplate != null)
            {
                OnSendTemplate();
            } 
        }

        public event EvtNextmdEMRWorkflowEvent OnSendTemplate;

        private void revokeTemplateSetToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (IsRestrictedItem((NGWebObject)dataGridView1.CurrentRow.DataBoundItem)) return;
            
            if (OnRevokeTemplate != null)
            {
                OnRevokeTemplate();
            } 
        }

        public event EvtNextmdEMRWorkflowEvent OnRevokeTemplate;

        /// <summary>
        /// Reads a signed column index such as "2" for ascending or "-2" for descending on column
        /// 2. The sign is taken from the first character rather than the parsed number, so "-0"
        /// still gives a descending sort on column 0.
        /// </summary>
        protected override void SetGridSorting(DataGridView grid, String sortColumnInd)
        {
            if (String.IsNullOrEmpty(sortColumnInd)) return ;

            try
            {
                Int32 colIndex = Int32.Parse(sortColumnInd);
                // Abs drops the sign that was parsed, so column 2 is used for both "2" and "-2".
                colIndex = Math.Abs(colIndex);

                if (sortColumnInd[0] == '-')
                { // descending for -ve numbers
                    SortColumn(colIndex, ListSortDirection.Descending);
                }
                else
                {
                    SortColumn(colIndex, ListSortDirection.Ascending);
                }

            }
            catch
            {
            }

            return ;
        }


        /// <summary>
        /// Writes the format that SetGridSorting reads. The first column with an ascending glyph
        /// gives "3", a descending glyph gives "-3", and no glyph gives an empty string. It uses
        /// the column's Index, not its display position.
        /// </summary>
        protected override String GetGridSortColumnIndex(DataGridView grid)
        {
            foreach (DataGridViewColumn column in dataGridView1.Columns)
            {
                if (column.HeaderCell.SortGlyphDirection == SortOrder.Ascending)
                    return "" + column.Index;
                else
                    if (column.HeaderCell.SortGlyphDirection == SortOrder.Descending)
                        return "-" + column.Index;
            }

            return string.Empty;
        }

        /// <summary>
        /// Counts every item in the loaded assignment collection, and 0 before any data has been
        /// loaded.
        /// </summary>
        public int NumberUnread
        {
            get
            {
                if (m_Data == null) return 0;
                return (m_Data as NextMDTemplateAssignmentCollection).Count;
            }
        }

        /// <summary>
        /// Import acts only in myQueue with a current row. A restricted item shows a message and
        /// stops, and any other item goes to OnItemSelected.
        /// </summary>
        private void toolStripMenuItem2_Click(object sender, EventArgs e)
        {
            if (dataGridView1.CurrentRow == null) return;
            NGWebObject rec = null;

            switch (m_CurrentCategory)
            {
                case MessageCategories.myQueue:
                    rec = (NGWebObject)dataGridView1.CurrentRow.DataBoundItem;
                    break;
                default:
                    return;
            }

            if (IsRestrictedItem((NGWebObject)dataGridView1.CurrentRow.DataBoundItem)) return;
            
            FireEvent(rec);
        }

        private void toolStripMenuItem3_Click(object sender, EventArgs e)
        {
            CreateTaskItem();
        }

        /// <summary>
        /// Wired to CellClick and does the same as the content-click handler. When
        /// OnPatientSelected has a handler, it raises it with the EMR person id and notifies
        /// NextMDServices with the NXPatientID.
        /// </summary>
        private void dataGridView1_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                switch (m_CurrentCategory)
                {
                    case MessageCategories.myQueue:
                        if (OnPatientSelected != null)
                        {
                            OnPatientSelected((dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment).EMRPersonID);
                            NextMDServices.FireInboxItemSelected((dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment).NXPatientID, dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment);
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                NextMDServices.FireInboxItemSelected(string.Empty, null);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Open calls this with e set to null. In that case a current row is required; for a real
        /// double click, a header row index of -1 is ignored. In both cases the record comes from
        /// CurrentRow.
        /// </summary>
        private void dataGridView1_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e == null ? dataGridView1.CurrentRow == null : e.RowIndex < 0) return;
            NGWebObject rec = null;

            switch (m_CurrentCategory)
            {
                case MessageCategories.myQueue:
                    rec = (NGWebObject)dataGridView1.CurrentRow.DataBoundItem;
                    break;
                default:
                    return;
            }

            // A restricted item is not opened. The user is asked to forward it, and choosing OK
            // runs the same path as the Forward menu item.
            if (rec != null && Session.IsRestrictedItem(rec))
            {
                if (MessageBox.Show("You do not have access, please forward to the appropriate person.", "View Message", MessageBoxButtons.OKCancel, MessageBoxIcon.Error) ==
                    DialogResult.OK)
                {
                    forwardToolStripMenuItem_Click(this, null);
                }
                return;
            }
            // Layout is suspended around the event so that changes made by the handlers are laid
            // out once.
            this.SuspendLayout();
            FireEvent(rec);
            this.ResumeLayout();
        }

        /// <summary>
        /// After the user confirms, the record is flagged IsDeleted and saved on a new connection
        /// rather than removed from the grid. The grid changes only when a refresh handler
        /// repopulates it.
        /// </summary>
        public void DeleteSelected()
        {
            if (dataGridView1.CurrentRow == null) return;
            if (MessageBox.Show("Are you sure you want to delete selected item?", GalraNo.NextMD.UI.Properties.Resources.GalraNo, MessageBoxButtons.YesNo,
                            MessageBoxIcon.Question) == DialogResult.Yes)
            {
                NGWebObject rec = (NGWebObject)dataGridView1.CurrentRow.DataBoundItem;
                rec.IsDeleted = true;
                using (Data.ClientDatabaseConnection cdb = new Data.ClientDatabaseConnection())
                {
                    rec.Save(cdb, Session.CurrentUser);
                }

                refreshDataToolStripMenuItem_Click(this, null);
            }
        }

        /// <summary>
        /// Raised with the current assignment from CreateTaskItem, and the event type is shared
        /// with OnForwardItem.
        /// </summary>
        public event EvtNextmdEMRWorkflowSendTask OnSendTask;

        /// <summary>
        /// Does nothing without a current row. The bound item is cast to NextMDTemplateAssignment,
        /// so with other data the cast fails and the error is shown with the GUI turned on.
        /// </summary>
        public void CreateTaskItem()
        {
            try
            {
                if (dataGridView1.CurrentRow == null) return;

                if (OnSendTask != null)
                {
                    OnSendTask((NextMDTemplateAssignment)dataGridView1.CurrentRow.DataBoundItem);
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Checks restriction silently through Session, with no message box, and hands unrestricted
        /// myQueue items to OnItemSelected.
        /// </summary>
        public void AddToChart()
        {
            if (dataGridView1.CurrentRow == null) return;
            switch (m_CurrentCategory)
            {
                case MessageCategories.myQueue:
                    if (!Session.IsRestrictedItem((NGWebObject)dataGridView1.CurrentRow.DataBoundItem))
                    {
                        FireEvent((NGWebObject)dataGridView1.CurrentRow.DataBoundItem);
                    } 
                    break;
            }
        }

        /// <summary>
        /// Passes null sender and arguments, which the menu handler does not read.
        /// </summary>
        public void GoToChart()
        {
            gotoPatientChartToolStripMenuItem_Click(null, null);
        }


        /// <summary>
        /// Unlike the menu item, this raises OnSendTemplate without a current row or a restriction
        /// check.
        /// </summary>
        public void ComposeNew()
        {
            if (OnSendTemplate != null)
            {
                OnSendTemplate();
            }
        }

        /// <summary>
        /// Runs the double-click path with null arguments, so it acts on the current row. Failures
        /// are reported with the GUI off.
        /// </summary>
        public void Open()
        {
            try
            {
                dataGridView1_CellDoubleClick(this, null);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Settings are saved only when Session.CurrentUserId parses as an integer. An id such as
        /// "abc" saves nothing.
        /// </summary>
        public void SaveGridSettings()
        {
            Int32 userId;
            if (Int32.TryParse(Session.CurrentUserId, out userId))
            {
                SaveGridSettings(userId);
            }
        }

        /// <summary>
        /// The settings are keyed by the user, this control's Name and the grid's Name. Any failure
        /// is ignored.
        /// </summary>
        public void SaveGridSettings(int forUserId)
        {
            try
            {
                SaveGridControlSettings(dataGridView1, forUserId, Name, dataGridView1.Name);
            }
            catch { }
        }

        /// <summary>
        /// When the user id does not parse, it falls back to -1. For example "abc" recalls the
        /// settings stored for -1, while save skips that case.
        /// </summary>
        public void RecallGridSettings()
        {
            Int32 userId;
            if (Int32.TryParse(Session.CurrentUserId, out userId))
            {
                RecallGridSettings(userId);
            }
            else
            {
                RecallGridSettings(-1);
            }
        }

        public void RecallGridSettings(int forUserId)
        {
            try
            {
                RecallGridControlSettings(dataGridView1, forUserId, Name, dataGridView1.Name);
            }
            catch { }
        }

        private void dataGridView1_DataSourceChanged(object sender, EventArgs e)
        {
        }

        private void dataGridView1_BindingContextChanged(object sender, EventArgs e)
        {
        }

        private void dataGridView1_SelectionChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// A null item counts as not restricted. A restricted item shows the access message and
        /// returns true, so the caller stops.
        /// </summary>
        private bool IsRestrictedItem(NGWebObject item)
        {
            if (item != null && Session.IsRestrictedItem(item))
            {
                MessageBox.Show("*** Access Restricted ***\n\r\n\rUnable to proceed", "View Message", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Needs both a handler and a current row. The bound item is cast to
        /// NextMDTemplateAssignment before OnForwardItem is raised.
        /// </summary>
        private void forwardToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (OnForwardItem != null && dataGridView1.CurrentRow != null)
            {
                OnForwardItem((NextMDTemplateAssignment)dataGridView1.CurrentRow.DataBoundItem);
            }
        }

        public event EvtNextmdEMRWorkflowSendTask OnForwardItem;

        /// <summary>
        /// Reports the current assignment's NXPatientID to NextMDServices, or an empty id and null
        /// when there is no row. If the row's item is not a NextMDTemplateAssignment, the null
        /// dereference is caught and the empty selection is reported.
        /// </summary>
        public virtual void FireOnInboxSelected()
        {
            try
            {
                if (dataGridView1.CurrentRow != null)
                {
                    var tmp = dataGridView1.CurrentRow.DataBoundItem as NextMDTemplateAssignment;
                    NextMDServices.FireInboxItemSelected(tmp.NXPatientID, tmp);
                }
                else NextMDServices.FireInboxItemSelected(string.Empty, null);
            }
            catch (Exception)
            {
                NextMDServices.FireInboxItemSelected(string.Empty, null);
            }
        }

    }
}
