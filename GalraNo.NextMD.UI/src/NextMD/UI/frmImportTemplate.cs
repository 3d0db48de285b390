using System;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Templates;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// Lists completed assignments; double-clicking one opens the import dialog, after which the
    /// whole list is reloaded.
    /// </summary>
    [DesignerCategory("Form")]
    class frmImportTemplate : FormBase
    {
        private ListViewColumnSorter lvwColumnSorter;
        private bool m_ListViewEventsEnabled;
        private NextMDTemplateAssignmentCollection m_Assignments;
        private NextMDPatient m_Patient;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Panel m_pnlFill;
        private System.Windows.Forms.ListView m_lvTempsByPatient;
        private System.Windows.Forms.ColumnHeader m_colPatient;
        private System.Windows.Forms.ColumnHeader m_colTemplate;
        private System.Windows.Forms.ColumnHeader m_colAssigned;
        private System.Windows.Forms.ColumnHeader m_colCompleted;

        #region Constructors
        public frmImportTemplate()
        {
            InitializeComponent();

            // Create an instance of the ListView column sorter and 
            // assign it to the ListView control.
            lvwColumnSorter = new ListViewColumnSorter();
            // The sorter starts with Order None, so its Compare returns 0 for every pair until a
            // column header is clicked. Until then the row order comes from SortByPatientName and
            // the order rows are added in.
            this.m_lvTempsByPatient.ListViewItemSorter = lvwColumnSorter;
        }
        #endregion

        #region Methods

        /// <summary>
        /// The list is filled after base.OnShown, so the form is already on screen while the
        /// assignments load.
        /// </summary>
        protected override void OnShown(EventArgs e)
        {
            Logger.Info("frmImportTemplate showing");
            
            base.OnShown(e);

            PopulatePatientTemplateList();
        }

        private void PopulatePatientTemplateList()
        {
            // The double-click handler is detached while the list is rebuilt and reattached only
            // after every row has been added. This keeps a double-click from acting on a
            // half-filled list.
            ListViewEventsEnabled = false;
            
            this.ResetPatientList();

            using (ClientDatabaseConnection dataAccess = new ClientDatabaseConnection())
                m_Assignments = new NextMDTemplateAssignmentCollection(dataAccess, Session.CurrentPractice,
                    Session.LastEnrollmentCheckPatientId, NextMDTemplateState.Complete);

            // This gives the initial row order, because the column sorter is inert until a header
            // is clicked.
            m_Assignments.SortByPatientName();

            foreach (NextMDTemplateAssignment item in m_Assignments)
                AddToPatientList(item);

            // This reattaches the handler detached at the start of the method.
            ListViewEventsEnabled = true;
        }

        private void ResetPatientList()
        {
            m_lvTempsByPatient.Items.Clear();
        }

        /// <summary>
        /// Gets and sets whether or not list view events are raised
        /// </summary>
        bool ListViewEventsEnabled
		{
            get { return m_ListViewEventsEnabled; }
            set
            {
                // Subscribing and unsubscribing happen only when the value actually changes.
                // Setting true twice would otherwise attach the handler twice and open the import
                // dialog twice per double-click. The field starts false, so the first true
                // attaches exactly once.
                if (value != m_ListViewEventsEnabled)
                {
                    if (value == true)
                    {
                        this.m_lvTempsByPatient.DoubleClick += new EventHandler(m_lvTempsByPatient_DoubleClick);
                    }
                    else
                    {
                        this.m_lvTempsByPatient.DoubleClick -= new EventHandler(m_lvTempsByPatient_DoubleClick);
                    }
                }
                m_ListViewEventsEnabled = value;
            }

        }
        #endregion

        #region Event Handlers

        /// <summary>
        /// Clicking the column already being sorted flips the direction. Clicking a different
        /// column sorts it ascending.
        /// </summary>
        private void m_lvTempsByPatient_ColumnClick(object sender, ColumnClickEventArgs e)
		{
            // Determine if clicked column is already the column that is
            // being sorted.
            if (e.Column == lvwColumnSorter.SortColumn)
            {
                // Reverse the current sort direction for this column.
                if (lvwColumnSorter.Order == SortOrder.Ascending)
                {
                    lvwColumnSorter.Order = SortOrder.Descending;
                }
                else
                {
                    lvwColumnSorter.Order = SortOrder.Ascending;
                }
            }
            else
            {
                // Set the column number that is to be sorted; default to ascending.
                lvwColumnSorter.SortColumn = e.Column;
                lvwColumnSorter.Order = SortOrder.Ascending;
            }

            // Perform the sort with these new sort options.
            this.m_lvTempsByPatient.Sort();
        }

		private void m_lvTempsByPatient_DoubleClick(object sender, EventArgs e)
		{
			NextMDTemplateAssignment assignment;

			// The Tag holds the assignment set by AddToPatientList.
			assignment = (NextMDTemplateAssignment) m_lvTempsByPatient.SelectedItems[0].Tag;

			// The patient is loaded only once and then kept for the life of the form.
			if (m_Patient == null)
			{
				using (ClientDatabaseConnection dataAccess = new ClientDatabaseConnection())
					m_Patient = new NextMDPatient(dataAccess, assignment.NXPatientID);
			}

			using (frmImportPatientTemplate2 frm = Factory.CreateInstance<frmImportPatientTemplate2>())
			{
				if (frm != null)
				{
					// The dialog is keyed by the assignment's Id, taken through its NGWebObject
					// base.
					frm.TemplateSetAssignmentId = ((NGWebObject)assignment).Id;
					WinFormsUtility.ShowFormModal(frm);
				}
			}

            // The list is reloaded after the dialog closes so it shows the current set of
            // completed assignments.
            PopulatePatientTemplateList();
		}

        #endregion

        /// <summary>
        /// Builds one row: "Last, First", then the form name, then the local short dates. A missing
        /// name part is shown as "-", so an empty first name gives "Smith, -".
        /// </summary>
        private void AddToPatientList(NextMDTemplateAssignment item)
        {
            ListViewItem lvi;
            System.Text.StringBuilder sb;

            try
            {
                lvi = new ListViewItem();
                lvi.Tag = item;
                sb  = new System.Text.StringBuilder();

                if(string.IsNullOrEmpty(item.PatientLastName))
                {
                    sb.Append("-");
                }
                else
                {
                    sb.Append(item.PatientLastName);
                }
                sb.Append(", ");

                if(string.IsNullOrEmpty(item.PatientFirstName))
                {
                    sb.Append("-");
                }
                else
                {
                    sb.Append(item.PatientFirstName);
                }

                lvi.Text = sb.ToString();
                lvi.SubItems.Add(item.Name);

                // Dates are converted to local time before formatting. A date without a value adds
                // an empty subitem.
                if (item.DateAssigned.HasValue)
                    lvi.SubItems.Add(UtilityFunctions.GetLocalDateTime(item.DateAssigned).Value.ToShortDateString());
                else
                    lvi.SubItems.Add(string.Empty);
                if (item.DateCompleted.HasValue)
                    lvi.SubItems.Add(UtilityFunctions.GetLocalDateTime(item.DateCompleted).Value.ToShortDateString());
                else
                    lvi.SubItems.Add(string.Empty);

                m_lvTempsByPatient.Items.Add(lvi);
            }
            catch (Exception ex)
            {
                // The error dialog is turned off only for this call, so one bad row is handled
                // without interrupting the user and the remaining rows are still added. The
                // caller's ShowGUI setting is restored afterwards.
                bool showGUI = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = showGUI;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmImportTemplate));
            this.m_pnlFill = new System.Windows.Forms.Panel();
            this.m_lvTempsByPatient = new System.Windows.Forms.ListView();
            this.m_colPatient = new System.Windows.Forms.ColumnHeader();
            this.m_colTemplate = new System.Windows.Forms.ColumnHeader();
            this.m_colAssigned = new System.Windows.Forms.ColumnHeader();
            this.m_colCompleted = new System.Windows.Forms.ColumnHeader();
            this.m_pnlFill.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_pnlFill
            // 
            this.m_pnlFill.Controls.Add(this.m_lvTempsByPatient);
            resources.ApplyResources(this.m_pnlFill, "m_pnlFill");
            this.m_pnlFill.Name = "m_pnlFill";
            // 
            // m_lvTempsByPatient
            // 
            this.m_lvTempsByPatient.AllowColumnReorder = true;
            this.m_lvTempsByPatient.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.m_colPatient,
            this.m_colTemplate,
            this.m_colAssigned,
            this.m_colCompleted});
            resources.ApplyResources(this.m_lvTempsByPatient, "m_lvTempsByPatient");
            this.m_lvTempsByPatient.FullRowSelect = true;
            this.m_lvTempsByPatient.Name = "m_lvTempsByPatient";
            this.m_lvTempsByPatient.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.m_lvTempsByPatient.UseCompatibleStateImageBehavior = false;
            this.m_lvTempsByPatient.View = System.Windows.Forms.View.Details;
            this.m_lvTempsByPatient.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.m_lvTempsByPatient_ColumnClick);
            // 
            // m_colPatient
            // 
            resources.ApplyResources(this.m_colPatient, "m_colPatient");
            // 
            // m_colTemplate
            // 
            resources.ApplyResources(this.m_colTemplate, "m_colTemplate");
            // 
            // m_colAssigned
            // 
            resources.ApplyResources(this.m_colAssigned, "m_colAssigned");
            // 
            // m_colCompleted
            // 
            resources.ApplyResources(this.m_colCompleted, "m_colCompleted");
            // 
            // frmImportTemplate
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlFill);
            this.Name = "frmImportTemplate";
            this.m_pnlFill.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }    
    // This class is an implementation of the 'IComparer' interface.
    public class ListViewColumnSorter : System.Collections.IComparer
    {
        // Specifies the column to be sorted
        private int ColumnToSort;
        // Specifies the order in which to sort (i.e. 'Ascending').
        private SortOrder OrderOfSort;
        // Case insensitive comparer object
        private System.Collections.CaseInsensitiveComparer ObjectCompare;

        // Class constructor.  Initializes various elements
        public ListViewColumnSorter()
        {
            // Initialize the column to '0'
            ColumnToSort = 0;

            // Initialize the sort order to 'none'
            OrderOfSort = SortOrder.None;

            // Initialize the CaseInsensitiveComparer object
            ObjectCompare = new System.Collections.CaseInsensitiveComparer();
        }

        // This method is inherited from the IComparer interface.  It compares the two objects passed using a case insensitive comparison.
        //
        // x: First object to be compared
        // y: Second object to be compared
        //
        // The result of the comparison. "0" if equal, negative if 'x' is less than 'y' and positive if 'x' is greater than 'y'
        //
        public int Compare(object x, object y)
        {
            int compareResult;
            ListViewItem listviewX, listviewY;

            // Cast the objects to be compared to ListViewItem objects
            listviewX = (ListViewItem)x;
            listviewY = (ListViewItem)y;

            // Compare the two items
            DateTime dateX, dateY;
            if (DateTime.TryParse(listviewX.SubItems[ColumnToSort].Text, out dateX) && DateTime.TryParse(listviewY.SubItems[ColumnToSort].Text, out dateY))
                compareResult = DateTime.Compare(dateX, dateY);
            else
                compareResult = ObjectCompare.Compare(listviewX.SubItems[ColumnToSort].Text, listviewY.SubItems[ColumnToSort].Text);

            // Calculate correct return value based on object comparison
            if (OrderOfSort == SortOrder.Ascending)
            {
                // Ascending sort is selected, return normal result of compare operation
                return compareResult;
            }
            else if (OrderOfSort == SortOrder.Descending)
            {
                // Descending sort is selected, return negative result of compare operation
                return (-compareResult);
            }
            else
            {
                // Return '0' to indicate they are equal
                return 0;
            }
        }

        // Gets or sets the number of the column to which to apply the sorting operation. (Defaults to '0').
        public int SortColumn
        {
            set
            {
                ColumnToSort = value;
            }
            get
            {
                return ColumnToSort;
            }
        }

        // Gets or sets the order of sorting to apply (for example, 'Ascending' or 'Descending'). (Defaults to 'None')
        public System.Windows.Forms.SortOrder Order
        {
            set
            {
                OrderOfSort = value;
            }
            get
            {
                return OrderOfSort;
            }
        }
    }
}
