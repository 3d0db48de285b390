/*
 * Shows a patient's documents in one checkable grid: EHR documents, ICS images and local files
 * picked from disk. PopulateWithData builds a ModelSelectUserDocuments, handing it this control as
 * presenter, and rows arrive through the Documents, ICSImages and Files setters. Each row's Tag
 * holds the underlying object and its icon cell's Tag holds an ImageIndexes value, which filtering
 * and icon sorting both read. Checking a row writes IsSelected onto that object and moves the
 * model's NumberChecked by one, which drives the count label and OnStateChanged. Search text and
 * check-all/uncheck-all clear the grid and raise events so the host can refill it.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using Infragistics.Win.UltraWinDock;
using System.Collections.Generic;

using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI.Custom_Controls
{
    /// <summary>
    /// Control provides users access to documents for a given patient
    /// this control is similar to the UserPanel in the GaldaRel classic UI
    /// </summary>
    class ocxMixedUserDocuments : ocxUserControlBase, iSelectUserDocumentsPresenter
    {
        #region Constants

        /// <summary>
        /// FileOk splits this on commas, trims, upper-cases and prefixes a dot, so "JPG" becomes
        /// ".JPG" before being compared with the chosen file's extension.
        /// </summary>
        private const string DEFAULT_ACCEPTABLE_EXTENSIONS = "JPG,JPEG,HTML,HTM,PDF,RTF,DOC,DOCX,GIF,BMP,TIF,TIFF,TXT,JP2,PCX";

        #endregion

        #region Private Enumerations

        /// <summary>
        /// Positions of the four columns in m_grdAttachments; SetupControls and every CreateItemRow
        /// overload add cells in this same order.
        /// </summary>
        private enum ColIndexes
        {
            enCheck = 0,
            enIcon = 1,
            enEncounterDate = 2,
            enName = 3,

        }

        /// <summary>
        /// Serves both as image keys in imageList1 (by enum name) and as filter values: the filter
        /// combo's selected index is cast straight to this enum. That works because the combo items
        /// are inserted in this order, with "All" at 0. enCrystalRep shares the value 1 with enDoc,
        /// so crystal reports sort and filter together with documents. enSummary has no combo
        /// entry.
        /// </summary>
        private enum ImageIndexes
        {
            enRefresh = 0,
            enDoc = 1,
            enCrystalRep = 1,
            enEMRImg = 2,
            enICSImg = 3,
            enEMail = 4,
            enAttachment = 5,
            enPatientEducation = 6,
            enSummary = 7
        }


        #endregion Enumerations

        #region Events

        /// <summary>
        /// Raised by m_btnAddFile_Click with the chosen path; the returned ExternalDocument becomes
        /// the new grid row.
        /// </summary>
        public event evtAddExternalUserDocuemnt OnAddNewExternalDocument;
        public event evtRemoveExternalUserDocument OnRemoveExternalDocument;
        public event evtOnDocumentSelected OnDocumentedSelected;
        /// <summary>
        /// Raised whenever the selection count label is refreshed and at the end of
        /// PopulateWithData.
        /// </summary>
        public event SelectDocumentsStateChanged OnStateChanged;
        public event evtOnICSImageSelected onICSImageSelected;
        /// <summary>
        /// Raised with the search text after the grid has been cleared, so the handler is expected
        /// to refill the grid through the presenter setters.
        /// </summary>
        public event evtOnFilterChanged onFilterChanged;
        /// <summary>
        /// Given an encounter id, returns that encounter's date as a string; an empty or null
        /// result makes the row read "Not associated".
        /// </summary>
        public event GetItem GetEncounter;
        /// <summary>
        /// Raised with true or false by the check-all menu items after the grid has been cleared.
        /// </summary>
        public event evtOnCheckAll OnAllItemsChecked;

        #endregion

        #region Members

        /// <summary>
        /// IDs that restrict the grid: when non-empty, only matching documents and images are
        /// added, pre-checked and read-only. Matching ignores case.
        /// </summary>
        private List<string> m_docList = new List<string>();
        /// <summary>
        /// Null until PopulateWithData runs with both IDs; NumberChecked tolerates null, but the
        /// Documents, ICSImages and ExternalFiles getters read it directly and so need the model to
        /// exist.
        /// </summary>
        private ModelSelectUserDocuments m_Model = null;
        #endregion

        #region Constructors

        /// <summary>
        /// Images are stored under the enum names as string keys, so lookups by
        /// ImageIndexes.X.ToString() find them whatever order they were added in.
        /// </summary>
        public ocxMixedUserDocuments()
            : base()
        {
            try
            {
                InitializeComponent();

                ocxNothingSelected1.Visible = false;
                ocxNothingSelected1.Dock = System.Windows.Forms.DockStyle.Fill;

                var b = new Bitmap(Resources.png_msword_16_4);
                // Each icon is copied into a new Bitmap and made transparent before it goes into
                // the image list.
                b.MakeTransparent();
                imageList1.Images.Add(ImageIndexes.enDoc.ToString(), b);
                imageList1.Images.Add(ImageIndexes.enDoc.ToString(), b);

                imageList1.Images.Add(ImageIndexes.enEMRImg.ToString(), Resources.png_EMRImage_16_16);
                b = new Bitmap(Resources.png_ICSImage);
                b.MakeTransparent();
                imageList1.Images.Add(ImageIndexes.enICSImg.ToString(), b);

                b = new Bitmap(Resources.imgNewMsg_16x16);
                b.MakeTransparent();
                imageList1.Images.Add(ImageIndexes.enEMail.ToString(), b);

                b = new Bitmap(Resources.png_summary_16_6);
                b.MakeTransparent();
                imageList1.Images.Add(ImageIndexes.enSummary.ToString(), b);

                b = new Bitmap(Resources.png_drafts_16_12);
                b.MakeTransparent();
                imageList1.Images.Add(ImageIndexes.enAttachment.ToString(), b);

                b = new Bitmap(Resources.png_stock_refresh_16_1);
                b.MakeTransparent();
                imageList1.Images.Add(ImageIndexes.enRefresh.ToString(), b);

                b = new Bitmap(Resources.patient_education);
                b.MakeTransparent();
                imageList1.Images.Add(ImageIndexes.enPatientEducation.ToString(), b);

                if (OnStateChanged != null)
                {
                    OnStateChanged();
                }
                // Runs after InitializeComponent because it clears and rebuilds the designer
                // grid's columns and wires handlers onto designer controls.
                SetupControls();
            }
            catch (Exception ex)
            {
                // A failure here is routed to the shared handler and the control is left partly
                // set up.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);

            }
        }



        #endregion Constructors

        #region Methods
        /// <summary>
        /// Builds the grid columns in ColIndexes order, wires grid, filter, search and file-dialog
        /// handlers, and fills the filter combo in the order ImageIndexes expects.
        /// </summary>
        private void SetupControls()
        {
            m_grdAttachments.RowHeadersVisible = false;
            m_grdAttachments.ColumnHeadersVisible = true;

            m_grdAttachments.Columns.Clear();

            // The check column comes first so its index matches ColIndexes.enCheck.
            var idx = m_grdAttachments.Columns.Add(new DataGridViewCheckBoxColumn());
            ((DataGridViewCheckBoxColumn)m_grdAttachments.Columns[idx]).TrueValue = true;
            ((DataGridViewCheckBoxColumn)m_grdAttachments.Columns[idx]).TrueValue = false;

            idx = m_grdAttachments.Columns.Add(new DataGridViewImageColumn());
            m_grdAttachments.Columns[idx].HeaderText = "Type";
            // The icon column's Tag stores its current sort order; SortByIcons does nothing while
            // it is None, which is how it starts.
            m_grdAttachments.Columns[1].Tag = SortOrder.None;
            // Columns added by name and header are text columns, which the grid sorts on its own
            // when their header is clicked.
            m_grdAttachments.Columns.Add("Encounter", "Encounter");
            m_grdAttachments.Columns.Add("Name", "Name");

            m_grdAttachments.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
            // The Name column takes whatever width the other auto-sized columns leave.
            m_grdAttachments.Columns[3].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            m_grdAttachments.CellBorderStyle = DataGridViewCellBorderStyle.None;
            m_grdAttachments.AllowUserToAddRows = false;
            m_grdAttachments.AllowUserToOrderColumns = true;
            m_grdAttachments.AllowUserToResizeColumns = false;
            m_grdAttachments.AllowUserToResizeRows = false;
            m_grdAttachments.MultiSelect = false;
            m_grdAttachments.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            // Only the icon column is sorted by this code; other header clicks just reset the icon
            // sort state.
            m_grdAttachments.ColumnHeaderMouseClick += new DataGridViewCellMouseEventHandler(m_grdAttachments_ColumnHeaderMouseClick);
            // Together with the next handler, this makes a checkbox click commit at once and raise
            // CellValueChanged, instead of waiting until the cell loses focus.
            m_grdAttachments.CurrentCellDirtyStateChanged += new EventHandler(m_grdAttachments_CurrentCellDirtyStateChanged);
            m_grdAttachments.CellValueChanged += new DataGridViewCellEventHandler(m_grdAttachments_CellValueChanged);

            m_cmbFilter.Items.Insert(0, "All");
            m_cmbFilter.Items.Insert(1, "EHR Documents");
            m_cmbFilter.Items.Insert(2, "EHR Image");
            m_cmbFilter.Items.Insert(3, "ICS Images");
            m_cmbFilter.Items.Insert(4, "E-mail");
            m_cmbFilter.Items.Insert(5, "Local Files");
            m_cmbFilter.Items.Insert(6, "Patient Education");
            // Set before the SelectedIndexChanged handler is attached, so the initial selection
            // does not run a filter pass over the still-empty grid.
            m_cmbFilter.SelectedIndex = 0;
            m_cmbFilter.SelectedIndexChanged += new EventHandler(m_cmbFilter_SelectedIndexChanged);

            m_txtSrch.TextChanged += new EventHandler(m_txtSrch_TextChanged);

            openFileDialog1.FileName = "";
            openFileDialog1.Title = "Select Documents to Export";
            // Entries alternate description and pattern, joined with "|" as OpenFileDialog
            // expects; the first pair is the default filter.
            openFileDialog1.Filter = string.Join("|", new string[]{"All file attachments",
                                                    "*.pdf;*.doc;*.docx;*.rtf;*.bmp;*.jpg;*.jpeg;*.tif;*.tiff;*.gif;*.txt;*.jp2;*pcx",
                                                    "Adobe Acrobat files", "*.pdf",
                                                    "Office documents", "*.doc;*.docx;*.rtf",
                                                    "Images", "*.bmp;*.jpg;*.jpeg;*.tif;*.tiff;*.gif",
                                                    "Text files",  "*.txt",
                                                    "HTML files", "*.html;*.htm",
                                                    "PCX files", "*.pcx", 
                                                    "JPEG 2000 files", "*.jp2",
                                                    "All files", "*.*"});
            // The typed or picked name is checked against DEFAULT_ACCEPTABLE_EXTENSIONS before the
            // dialog may close.
            openFileDialog1.FileOk += new System.ComponentModel.CancelEventHandler(openFileDialog1_FileOk);
        }

        /// <summary>
        /// Runs once the committed checkbox value has changed; only the check column updates
        /// selection, and the grid is repainted afterwards.
        /// </summary>
        private void m_grdAttachments_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            DataGridViewRow selRow = m_grdAttachments.Rows[e.RowIndex];
            if (e.ColumnIndex == (int)ColIndexes.enCheck)
            {
                CheckRow(selRow);
                m_grdAttachments.Invalidate();
            }
        }

        /// <summary>
        /// Commits a pending checkbox edit right away, which raises CellValueChanged for the click.
        /// </summary>
        private void m_grdAttachments_CurrentCellDirtyStateChanged(object sender, EventArgs e)
        {
            if (m_grdAttachments.IsCurrentCellDirty)
            {
                m_grdAttachments.CommitEdit(DataGridViewDataErrorContexts.Commit);
            }
        }

        /// <summary>
        /// Setting e.Cancel keeps the dialog open. For example, "scan.pdf" gives ".PDF", which is
        /// in the list, so it is accepted; "notes.xml" gives ".XML" and the dialog stays open. A
        /// name with no extension gives an empty string and is also refused.
        /// </summary>
        private void openFileDialog1_FileOk(object sender, System.ComponentModel.CancelEventArgs e)
        {
            string acceptableExtensions = DEFAULT_ACCEPTABLE_EXTENSIONS;
            List<string> extensions = new List<string>();
            foreach (string ext in acceptableExtensions.Split(','))
            {
                extensions.Add("." + ext.Trim().ToUpper());
            }
            string getExtension = Path.GetExtension(openFileDialog1.FileName).ToUpper();
            e.Cancel = !extensions.Contains(getExtension);
        }

        #region Form Events
        /// <summary>
        /// Owner-draw painter for filter items: the item index, cast to ImageIndexes, picks the
        /// icon by name, so "All" at index 0 draws the refresh icon. The icon sits 5 pixels in, and
        /// the text starts right after it.
        /// </summary>
        private void m_cmbFilter_DrawItem(Object sender, System.Windows.Forms.DrawItemEventArgs e)
        {
            String text = m_cmbFilter.Items[e.Index] as String;
            if (text == null)
                return;

            var img = imageList1.Images[((ImageIndexes)e.Index).ToString()];
            int x = e.Bounds.X + 5;
            int y = (e.Bounds.Height - img.Height) / 2;
            e.Graphics.DrawImage(img, new Point(x, y));
            e.Graphics.DrawString(text, this.Font,
                              new SolidBrush(Color.Black),
                              new PointF(x + img.Width, e.Bounds.Y));
        }

        /// <summary>
        /// The combo index is cast straight to ImageIndexes, relying on the item order set in
        /// SetupControls.
        /// </summary>
        private void m_cmbFilter_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.SuspendLayout();
            ImageIndexes currVal = (ImageIndexes)m_cmbFilter.SelectedIndex;
            FilterByType(currVal);
            this.ResumeLayout();
        }

        /// <summary>
        /// Each cell of the types grid must carry an ImageIndexes value in its Tag; that grid is
        /// hidden by the designer.
        /// </summary>
        private void m_grdvTypes_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            ImageIndexes currVal = (ImageIndexes)m_grdvTypes.Rows[e.RowIndex].Cells[e.ColumnIndex].Tag;
            this.SuspendLayout();
            FilterByType(currVal);
            this.ResumeLayout();
        }

        /// <summary>
        /// Shows rows whose icon tag equals idx, or every row when idx is 0 ("All"), and hides the
        /// rest. The label then shows only the checked rows that remain visible; NumberChecked in
        /// the model is left unchanged. For example, with three e-mail rows of which two are
        /// checked, choosing E-mail shows "2 items selected".
        /// </summary>
        private void FilterByType(ImageIndexes idx)
        {
            this.SuspendLayout();
            int tally = 0;

            ScrollBars sbBars = m_grdAttachments.ScrollBars;
            // Scroll bars are removed while many rows change visibility and put back afterwards.
            m_grdAttachments.ScrollBars = ScrollBars.None;
            foreach (DataGridViewRow row in m_grdAttachments.Rows)
            {
                if (idx == 0 || (ImageIndexes)row.Cells[((int)ColIndexes.enIcon)].Tag == idx)
                {
                    row.Visible = true;
                    // EditedFormattedValue is used so a checkbox edit that has not been committed
                    // yet still counts.
                    if ((bool)row.Cells[(int)ColIndexes.enCheck].EditedFormattedValue)
                        tally++;
                }
                else
                {
                    row.Visible = false;
                }
            }

            m_grdAttachments.ScrollBars = sbBars;
            UpdateNumberOfSelections(tally);
            this.ResumeLayout();
        }

        /// <summary>
        /// Clears sort glyphs on every other column, then handles the clicked one.
        /// </summary>
        private void m_grdAttachments_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            // Clear all other header columns sorting
            for (int j = 0; j < m_grdAttachments.Columns.Count; j++)
            {
                if (j != e.ColumnIndex)
                {
                    m_grdAttachments.Columns[j].HeaderCell.SortGlyphDirection = SortOrder.None;
                }
            }

            // Now sort the datagridview based on the selected column
            if (e.ColumnIndex == (int)ColIndexes.enIcon)
            {
                // Toggles the stored order: None or Descending becomes Ascending and Ascending
                // becomes Descending, so the first click sorts ascending. The grid's own Tag keeps
                // the order that applied before the click.
                SortOrder sort = (SortOrder)m_grdAttachments.Columns[(int)ColIndexes.enIcon].Tag;
                m_grdAttachments.Columns[(int)ColIndexes.enIcon].Tag = sort == SortOrder.Ascending ? SortOrder.Descending : SortOrder.Ascending;
                m_grdAttachments.Tag = sort;
                SortByIcons();
            }
            else if (e.ColumnIndex != (int)ColIndexes.enCheck)
            {
                // A text column was clicked, so the icon order is reset to None and later
                // SortByIcons calls, such as after a search, leave the grid order alone.
                m_grdAttachments.Columns[(int)ColIndexes.enIcon].Tag = SortOrder.None;
            }
        }

        /// <summary>
        /// Insertion sort on the icon tag: each row goes in front of the first already placed row
        /// whose tag is at least its own (ascending) or at most its own (descending). Equal tags
        /// end up reversed. For example, tags 2a, 1, 2b ascending give [2a], then [1, 2a], then [1,
        /// 2b, 2a]. The grid is then cleared and the detached rows are added again in the new
        /// order.
        /// </summary>
        private void SortByIcons()
        {
            SortOrder sort = (SortOrder)m_grdAttachments.Columns[1].Tag;
            if (sort == SortOrder.None)
                return;
            List<DataGridViewRow> newRows = new List<DataGridViewRow>();
            foreach (DataGridViewRow row in m_grdAttachments.Rows)
            {
                bool added = false;
                for (int j = 0; j < newRows.Count; j++)
                {
                    if (sort == SortOrder.Ascending && (ImageIndexes)newRows[j].Cells[(int)ColIndexes.enIcon].Tag >= (ImageIndexes)row.Cells[1].Tag ||
                        sort == SortOrder.Descending && (ImageIndexes)newRows[j].Cells[(int)ColIndexes.enIcon].Tag <= (ImageIndexes)row.Cells[1].Tag)
                    {
                        newRows.Insert(j, row);
                        added = true;
                        break;
                    }
                }
                if (!added)
                    newRows.Add(row);
            }

            this.SuspendLayout();
            m_grdAttachments.Rows.Clear();

            foreach (DataGridViewRow row in newRows)
            {
                m_grdAttachments.Rows.Add(row);
            }
            this.ResumeLayout();

        }


        /// <summary>
        /// Nothing happens without a subscriber. Otherwise the grid is emptied, the handler refills
        /// it for the new text, and the current icon order and type filter are reapplied to the new
        /// rows.
        /// </summary>
        private void m_txtSrch_TextChanged(object sender, EventArgs e)
        {
            if (onFilterChanged != null)
            {
                this.SuspendLayout();
                m_grdAttachments.Rows.Clear();
                onFilterChanged(m_txtSrch.Text);
                SortByIcons();
                ImageIndexes currVal = (ImageIndexes)m_cmbFilter.SelectedIndex;
                FilterByType(currVal);
                this.ResumeLayout();
            }

        }

        private void m_grdAttachments_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            // Header clicks arrive with row index -1 and are ignored.
            if (e.RowIndex < 0)
            {
                return;
            }

            DataGridViewRow selRow = m_grdAttachments.Rows[e.RowIndex];

            if (e.ColumnIndex == (int)ColIndexes.enCheck)
            {
                CheckRow(selRow);
            }
        }

        /// <summary>
        /// Reads the checkbox's pending value, copies it to IsSelected on whichever kind of object
        /// the row's Tag holds, then moves the checked count by one in the matching direction.
        /// </summary>
        private void CheckRow(DataGridViewRow selRow)
        {
            bool val = (bool)selRow.Cells[(int)ColIndexes.enCheck].EditedFormattedValue;
            Object oTag = selRow.Tag;

            if (oTag is IEmrPatientDocument)
            {
                IEmrPatientDocument doc = (IEmrPatientDocument)oTag;
                doc.IsSelected = val;
            }
            else if (oTag is IICSImage)
            {
                IICSImage img = (IICSImage)oTag;
                img.IsSelected = val;
            }
            else if (oTag is ModelSelectUserDocuments.ExternalDocument)
            {
                ModelSelectUserDocuments.ExternalDocument doc = (ModelSelectUserDocuments.ExternalDocument)oTag;
                doc.IsSelected = val;
            }
            UpdateNumberOfSelections(val);
        }

        /// <summary>
        /// Adjusts the model's counter by one and refreshes the label from it. When there is no
        /// model, NumberChecked reads 0 and ignores writes, so the label stays at "No items
        /// selected".
        /// </summary>
        private void UpdateNumberOfSelections(bool checkedFlag)
        {
            if (checkedFlag)
            {
                NumberChecked++;
            }
            else
            {
                NumberChecked--;
            }
            UpdateNumberOfSelections(NumberChecked);

        }
        /// <summary>
        /// Only formats the label and raises OnStateChanged; it never writes NumberChecked, so
        /// FilterByType can show a per-filter tally.
        /// </summary>
        private void UpdateNumberOfSelections(int number)
        {
            if (number == 0)
            {
                lblNumberSelected.Text = "No items selected";
            }
            else if (number == 1)
            {
                lblNumberSelected.Text = "1 item selected";
            }
            else
            {
                lblNumberSelected.Text = number.ToString() + " items selected";
            }
            if (this.OnStateChanged != null)
                OnStateChanged();
        }

        #endregion	//	Form events

        #endregion

        #region iSelectUserDocumentsPresenter Members

        /// <summary>
        /// Must be set before rows are added to take effect. A null value is ignored and keeps the
        /// previous list; otherwise the array is copied.
        /// </summary>
        public string[] DocumentSubList
        {
            set
            {
                if (value != null)
                {
                    m_docList = new List<string>(value);
                }
            }
        }


        //this is the main grid in this form
        public NGWebObject[] Documents
        {
            get
            {
                if (this.DesignMode)
                { return null; }
                return m_Model.Documents;
            }
            // Appends rows without clearing. With a sub-list, the add button, count label, filter
            // and context menu are turned off; listed documents are marked selected and counted,
            // and unlisted ones are set unselected and skipped. The icon follows the runtime type
            // and defaults to the document icon.
            set
            {
                if (value != null && value.Length > 0)
                {
                    if (m_docList.Count > 0)
                    {
                        m_btnAddFile.Visible = false;
                        lblNumberSelected.Visible = false;
                        m_cmbFilter.Enabled = false;
                        m_grdAttachments.ContextMenuStrip = null;
                    }

                    foreach (NGWebObject doc in value)
                    {
                        if (m_docList.Count > 0)
                        {
                            if (m_docList.Any(s => s.Equals(doc.Id, StringComparison.OrdinalIgnoreCase)))
                            {
                                doc.IsSelected = true;
                                UpdateNumberOfSelections(true);
                            }
                            else
                            {
                                doc.IsSelected = false;
                                continue;
                            }
                        }
                        ImageIndexes iType = ImageIndexes.enDoc;
                        if (doc is Documents.EMRCrystalReport)
                            iType = ImageIndexes.enDoc;
                        else if (doc is Documents.EMRImage)
                            iType = ImageIndexes.enEMRImg;
                        else if (doc is Documents.PatientEMail)
                            iType = ImageIndexes.enEMail;
                        else if (doc is Documents.PatientEducation)
                            iType = ImageIndexes.enPatientEducation;

                        m_grdAttachments.Rows.Add(this.CreateItemRow(doc, iType));
                    }
                }
            }
        }




        public List<IICSImage> ICSImages
        {
            get
            {
                if (this.DesignMode)
                { return null; }
                return m_Model.ICSImages;
            }
            set
            {
                // Unlike Documents, images not in the sub-list are skipped without touching their
                // IsSelected, and listed images get a read-only checked box here rather than in
                // CreateItemRow.
                bool hasDocId = m_docList != null && m_docList.Count > 0;

                if (value != null && value.Count > 0)
                {
                    if (m_docList.Count > 0)
                    {
                        m_btnAddFile.Visible = false;
                        lblNumberSelected.Visible = false;
                        m_cmbFilter.Enabled = false;
                        m_grdAttachments.ContextMenuStrip = null;
                    }

                    foreach (IICSImage img in value)
                    {
                        if (hasDocId)
                        {
                            if (m_docList.Any(s => s.Equals(img.DocumentId, StringComparison.OrdinalIgnoreCase)))
                            {
                                img.IsSelected = true;
                                DataGridViewRow row = this.CreateItemRow(img);
                                DataGridViewCheckBoxCell chkbox = (DataGridViewCheckBoxCell)row.Cells[0];
                                chkbox.ReadOnly = true;
                                chkbox.Value = true;
                                m_grdAttachments.Rows.Add(row);
                                UpdateNumberOfSelections(true);
                            }
                        }
                        else
                        {
                            m_grdAttachments.Rows.Add(this.CreateItemRow(img));
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Collects the paths of the model's external files that are currently selected, in the
        /// model's order.
        /// </summary>
        public string[] ExternalFiles
        {
            get
            {
                if (this.DesignMode)
                { return null; }

                List<string> retFiles = new List<string>();
                foreach (ModelSelectUserDocuments.ExternalDocument doc in m_Model.Files)
                {
                    if (doc.IsSelected)
                        retFiles.Add(doc.Path);
                }
                return retFiles.ToArray();
            }
        }
        //This is for external files
        public List<ModelSelectUserDocuments.ExternalDocument> Files
        {
            // Appends one attachment row per file, with no sub-list filtering.
            set
            {
                if (value != null && value.Count > 0)
                {
                    foreach (ModelSelectUserDocuments.ExternalDocument file in value)
                    {
                        m_grdAttachments.Rows.Add(this.CreateItemRow(file));
                    }
                }
            }
        }

        /// <summary>
        /// Every object passed must implement IEmrPatientDocument, since the cast is unconditional.
        /// The check cell starts from IsSelected, and it is read-only while a sub-list is active.
        /// </summary>
        private DataGridViewRow CreateItemRow(NGWebObject doc, ImageIndexes imgIndex)
        {
            IEmrPatientDocument dest = (IEmrPatientDocument)doc;

            string encounterDate = string.Empty;

            DataGridViewRow row = new DataGridViewRow();
            row.Tag = doc;

            DataGridViewCheckBoxCell chk = new DataGridViewCheckBoxCell();
            chk.ThreeState = false;
            chk.ValueType = typeof(bool);
            chk.TrueValue = true;
            chk.FalseValue = false;
            chk.Value = dest.IsSelected;

            row.Cells.Add(chk);

            if (m_docList.Count > 0)
            {
                chk.ReadOnly = true;
            }

            DataGridViewImageCell ico = new DataGridViewImageCell();
            ico.Value = imageList1.Images[imgIndex.ToString()];
            ico.Tag = imgIndex;
            row.Cells.Add(ico);

            DataGridViewTextBoxCell txt = new DataGridViewTextBoxCell();

            // The encounter string is parsed with Convert.ToDateTime using the current culture,
            // and the cell type is set to DateTime so the grid's own Encounter sort compares
            // dates. Without a GetEncounter handler, the cell always reads "Not associated".
            if (GetEncounter != null)
            {
                encounterDate = GetEncounter(dest.EncounterId);
                if (String.IsNullOrEmpty(encounterDate))
                    txt.Value = null;
                else
                    txt.Value = Convert.ToDateTime(encounterDate);
            }
            if (txt.Value == null || Convert.ToString(txt.Value) == String.Empty)
                txt.Value = "Not associated";
            else
                txt.ValueType = typeof(DateTime);

            row.Cells.Add(txt);
            txt.ReadOnly = true;

            txt = new DataGridViewTextBoxCell();
            txt.Value = dest.Name;
            row.Cells.Add(txt);
            txt.ReadOnly = true;

            row.Tag = doc;
            return row;
        }
        /// <summary>
        /// Builds an ICS image row like the document version, but keeps the encounter value as the
        /// returned string, and only the handler's result (or its absence) decides "Not
        /// associated".
        /// </summary>
        private DataGridViewRow CreateItemRow(IICSImage img)
        {
            DataGridViewRow row = new DataGridViewRow();
            row.Tag = img;

            DataGridViewCheckBoxCell chk = new DataGridViewCheckBoxCell();
            chk.ThreeState = false;
            chk.ValueType = typeof(bool);
            chk.TrueValue = true;
            chk.FalseValue = false;
            chk.Value = img.IsSelected;

            row.Cells.Add(chk);

            DataGridViewImageCell ico = new DataGridViewImageCell();
            ico.Value = imageList1.Images[ImageIndexes.enICSImg.ToString()];
            ico.Tag = ImageIndexes.enICSImg;
            row.Cells.Add(ico);

            DataGridViewTextBoxCell txt = new DataGridViewTextBoxCell();
            if (GetEncounter != null)
            {
                txt.Value = GetEncounter(img.EncounterId);
            }
            if (txt.Value == null || txt.Value == String.Empty)
                txt.Value = "Not associated";
            row.Cells.Add(txt);
            txt.ReadOnly = true;

            txt = new DataGridViewTextBoxCell();
            txt.Value = img.Name;
            row.Cells.Add(txt);
            txt.ReadOnly = true;
            return row;
        }
        /// <summary>
        /// External files have no encounter; the full path is shown as the tooltip of the name
        /// cell.
        /// </summary>
        private DataGridViewRow CreateItemRow(ModelSelectUserDocuments.ExternalDocument file)
        {
            DataGridViewRow row = new DataGridViewRow();
            row.Tag = file;

            DataGridViewCheckBoxCell chk = new DataGridViewCheckBoxCell();
            chk.ThreeState = false;
            chk.ValueType = typeof(bool);
            chk.TrueValue = true;
            chk.FalseValue = false;
            chk.Value = file.IsSelected;

            row.Cells.Add(chk);

            DataGridViewImageCell ico = new DataGridViewImageCell();
            ico.Value = imageList1.Images[ImageIndexes.enAttachment.ToString()];
            ico.Tag = ImageIndexes.enAttachment;
            row.Cells.Add(ico);

            DataGridViewTextBoxCell txt = new DataGridViewTextBoxCell();
            txt.Value = "Not associated";
            row.Cells.Add(txt);
            txt.ReadOnly = true;

            txt = new DataGridViewTextBoxCell();
            txt.Value = file.Name;
            txt.ToolTipText = file.Path;
            row.Cells.Add(txt);
            txt.ReadOnly = true;
            return row;
        }

        public PatientEncounter[] Encounters
        {
            set
            {
            }
        }

        /// <summary>
        /// The count lives in the model. It reads 0 and ignores writes in design mode or before
        /// PopulateWithData has created the model.
        /// </summary>
        public int NumberChecked
        {
            get
            {
                if (this.DesignMode || m_Model == null)
                { return 0; }

                return m_Model.NumberChecked;
            }
            set
            {
                if (this.DesignMode || m_Model == null)
                {
                    return;
                }
                m_Model.NumberChecked = value;
            }
        }

        /// <summary>
        /// Missing IDs show the "No Patient Selected" overlay and return true without creating a
        /// model. The finally block still raises OnStateChanged and resumes layout, even on that
        /// early return. Otherwise the model is built with this control as presenter and the
        /// session globals passed by ref; any exception is handled and gives false.
        /// </summary>
        public bool PopulateWithData(string patientId, string practiceId)
        {
            bool retVal = true;
            try
            {
                this.SuspendLayout();
                if (string.IsNullOrEmpty(patientId) || string.IsNullOrEmpty(practiceId))
                {
                    //alert to pick a patient.
                    ocxNothingSelected1.Visible = true;
                    ocxNothingSelected1.lblHeader.Text = "No Patient Selected";
                    ocxNothingSelected1.lblText.Text = "Please select the patient to whom you would like to send documents to their online account";
                    return true;
                }

                ocxNothingSelected1.Visible = false;
                GaldaRelSessionGlobals objGlobals = new GaldaRelSessionGlobals();
                objGlobals.CurrentPractice = Session.CurrentPractice;
                objGlobals.CurrentUser = Session.CurrentUser;
                objGlobals.CurrentEnterprise = Session.CurrentEnterprise;
                m_Model = new ModelSelectUserDocuments(this, patientId, practiceId, ref objGlobals);
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                retVal = false;
            }
            finally
            {
                if (OnStateChanged != null)
                {
                    OnStateChanged();
                }
                this.ResumeLayout();
            }

            return retVal;
        }
        #endregion

        /// <summary>
        /// FileOk has already vetted the extension. The new row is selected and made current, and
        /// it is counted as one more checked item.
        /// </summary>
        private void m_btnAddFile_Click(object sender, EventArgs e)
        {
            if (openFileDialog1.ShowDialog() == DialogResult.OK)
            {
                if (OnAddNewExternalDocument != null)
                {
                    int index = m_grdAttachments.Rows.Add(CreateItemRow(OnAddNewExternalDocument(openFileDialog1.FileName)));
                    DataGridViewRow requiredrow = m_grdAttachments.Rows[index];
                    requiredrow.Selected = true;
                    m_grdAttachments.CurrentCell = requiredrow.Cells[0];
                    UpdateNumberOfSelections(true);
                }
            }
        }

        /// <summary>
        /// The grid is cleared and the handler is expected to set every item's selection and re-add
        /// the rows. The label is then refreshed from the model's count whether or not a handler
        /// ran.
        /// </summary>
        private void checkallToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Cursor = Cursors.WaitCursor;
            this.SuspendLayout();
            if (OnAllItemsChecked != null)
            {
                m_grdAttachments.Rows.Clear();
                OnAllItemsChecked(true);
            }
            this.ResumeLayout();
            UpdateNumberOfSelections(NumberChecked);
            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Same flow as check-all with false.
        /// </summary>
        private void uncheckAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Cursor = Cursors.WaitCursor;
            this.SuspendLayout();
            if (OnAllItemsChecked != null)
            {
                m_grdAttachments.Rows.Clear();
                OnAllItemsChecked(false);
            }
            UpdateNumberOfSelections(NumberChecked);
            this.ResumeLayout();
            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // The container owns imageList1 and contextMenuStrip1, which InitializeComponent
            // created with it.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Forms Designer generated code
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Sits over the grid at the same location and size and is shown only when no patient is
        /// given.
        /// </summary>
        private ocxNothingSelected ocxNothingSelected1;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.TextBox m_txtSrch;
        private System.Windows.Forms.DataGridView m_grdAttachments;
        private System.Windows.Forms.Label label1;
        /// <summary>
        /// Hidden by the designer and placed where the filter combo sits.
        /// </summary>
        private System.Windows.Forms.DataGridView m_grdvTypes;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox m_cmbFilter;
        private System.Windows.Forms.Button m_btnAddFile;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private System.Windows.Forms.Label lblNumberSelected;
        /// <summary>
        /// Holds the check-all items; it is detached from the grid while a document sub-list is
        /// active.
        /// </summary>
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem checkallToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem uncheckAllToolStripMenuItem;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.ocxNothingSelected1 = new ocxNothingSelected();
            this.m_txtSrch = new System.Windows.Forms.TextBox();
            this.m_grdAttachments = new System.Windows.Forms.DataGridView();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.checkallToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.uncheckAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.label1 = new System.Windows.Forms.Label();
            this.m_grdvTypes = new System.Windows.Forms.DataGridView();
            this.label2 = new System.Windows.Forms.Label();
            this.m_cmbFilter = new System.Windows.Forms.ComboBox();
            this.m_btnAddFile = new System.Windows.Forms.Button();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.lblNumberSelected = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.ocxNothingSelected1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_grdAttachments)).BeginInit();
            this.contextMenuStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_grdvTypes)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // imageList1
            // 
            this.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // ocxNothingSelected1
            // 
            this.ocxNothingSelected1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ocxNothingSelected1.HeaderLabel = "Label1";
            this.ocxNothingSelected1.InstructionsText = "Label1";
            this.ocxNothingSelected1.Location = new System.Drawing.Point(3, 58);
            this.ocxNothingSelected1.Margin = new System.Windows.Forms.Padding(2);
            this.ocxNothingSelected1.Name = "ocxNothingSelected1";
            this.ocxNothingSelected1.Size = new System.Drawing.Size(280, 146);
            this.ocxNothingSelected1.TabIndex = 1;
            this.ocxNothingSelected1.Visible = false;
            // 
            // m_txtSrch
            // 
            this.m_txtSrch.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_txtSrch.Location = new System.Drawing.Point(53, 3);
            this.m_txtSrch.Name = "m_txtSrch";
            this.m_txtSrch.Size = new System.Drawing.Size(230, 20);
            this.m_txtSrch.TabIndex = 2;
            // 
            // m_grdAttachments
            // 
            this.m_grdAttachments.AccessibleRole = System.Windows.Forms.AccessibleRole.None;
            this.m_grdAttachments.AllowUserToAddRows = false;
            this.m_grdAttachments.AllowUserToDeleteRows = false;
            this.m_grdAttachments.AllowUserToResizeRows = false;
            this.m_grdAttachments.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_grdAttachments.BackgroundColor = System.Drawing.SystemColors.ControlLightLight;
            this.m_grdAttachments.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_grdAttachments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.m_grdAttachments.ContextMenuStrip = this.contextMenuStrip1;
            this.m_grdAttachments.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter;
            this.m_grdAttachments.Location = new System.Drawing.Point(3, 58);
            this.m_grdAttachments.Name = "m_grdAttachments";
            this.m_grdAttachments.RowHeadersVisible = false;
            this.m_grdAttachments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.m_grdAttachments.Size = new System.Drawing.Size(280, 146);
            this.m_grdAttachments.TabIndex = 7;
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.checkallToolStripMenuItem,
            this.uncheckAllToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(141, 48);
            // 
            // checkallToolStripMenuItem
            // 
            this.checkallToolStripMenuItem.Name = "checkallToolStripMenuItem";
            this.checkallToolStripMenuItem.Size = new System.Drawing.Size(140, 22);
            this.checkallToolStripMenuItem.Text = "&Check all";
            this.checkallToolStripMenuItem.Click += new System.EventHandler(this.checkallToolStripMenuItem_Click);
            // 
            // uncheckAllToolStripMenuItem
            // 
            this.uncheckAllToolStripMenuItem.Name = "uncheckAllToolStripMenuItem";
            this.uncheckAllToolStripMenuItem.Size = new System.Drawing.Size(140, 22);
            this.uncheckAllToolStripMenuItem.Text = "&Un-check all";
            this.uncheckAllToolStripMenuItem.Click += new System.EventHandler(this.uncheckAllToolStripMenuItem_Click);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(3, 4);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(44, 13);
            this.label1.TabIndex = 1;
            this.label1.Text = "&Search:";
            // 
            // m_grdvTypes
            // 
            this.m_grdvTypes.AllowUserToAddRows = false;
            this.m_grdvTypes.AllowUserToDeleteRows = false;
            this.m_grdvTypes.AllowUserToResizeColumns = false;
            this.m_grdvTypes.AllowUserToResizeRows = false;
            this.m_grdvTypes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.m_grdvTypes.BackgroundColor = System.Drawing.SystemColors.Control;
            this.m_grdvTypes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_grdvTypes.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken;
            this.m_grdvTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.m_grdvTypes.ColumnHeadersVisible = false;
            this.m_grdvTypes.Location = new System.Drawing.Point(53, 29);
            this.m_grdvTypes.MultiSelect = false;
            this.m_grdvTypes.Name = "m_grdvTypes";
            this.m_grdvTypes.RowHeadersVisible = false;
            this.m_grdvTypes.ScrollBars = System.Windows.Forms.ScrollBars.None;
            this.m_grdvTypes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect;
            this.m_grdvTypes.ShowEditingIcon = false;
            this.m_grdvTypes.ShowRowErrors = false;
            this.m_grdvTypes.Size = new System.Drawing.Size(86, 23);
            this.m_grdvTypes.TabIndex = 4;
            this.m_grdvTypes.Visible = false;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(3, 33);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(32, 13);
            this.label2.TabIndex = 5;
            this.label2.Text = "&Filter:";
            // 
            // m_cmbFilter
            // 
            this.m_cmbFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_cmbFilter.Location = new System.Drawing.Point(53, 29);
            this.m_cmbFilter.Name = "m_cmbFilter";
            this.m_cmbFilter.Size = new System.Drawing.Size(137, 21);
            this.m_cmbFilter.TabIndex = 6;
            // 
            // m_btnAddFile
            // 
            this.m_btnAddFile.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnAddFile.Location = new System.Drawing.Point(208, 210);
            this.m_btnAddFile.Name = "m_btnAddFile";
            this.m_btnAddFile.Size = new System.Drawing.Size(75, 23);
            this.m_btnAddFile.TabIndex = 8;
            this.m_btnAddFile.Text = "&Browse...";
            this.m_btnAddFile.UseVisualStyleBackColor = true;
            this.m_btnAddFile.Click += new System.EventHandler(this.m_btnAddFile_Click);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            // 
            // lblNumberSelected
            // 
            this.lblNumberSelected.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lblNumberSelected.AutoSize = true;
            this.lblNumberSelected.Location = new System.Drawing.Point(3, 215);
            this.lblNumberSelected.Name = "lblNumberSelected";
            this.lblNumberSelected.Size = new System.Drawing.Size(91, 13);
            this.lblNumberSelected.TabIndex = 8;
            this.lblNumberSelected.Text = "No items selected";
            // 
            // ocxMixedUserDocuments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.ocxNothingSelected1);
            this.Controls.Add(this.lblNumberSelected);
            this.Controls.Add(this.m_btnAddFile);
            this.Controls.Add(this.m_cmbFilter);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.m_grdvTypes);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.m_grdAttachments);
            this.Controls.Add(this.m_txtSrch);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "ocxMixedUserDocuments";
            this.Size = new System.Drawing.Size(286, 236);
            ((System.ComponentModel.ISupportInitialize)(this.ocxNothingSelected1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_grdAttachments)).EndInit();
            this.contextMenuStrip1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_grdvTypes)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
