/*
 * Lets a user type a query, choose a search field, a language and one age group from the Search
 * button's context menu, and list the matching patient education documents in a grid. The menu
 * handlers only store choices in fields. OnSearchClicked, reached from the button or from Enter in
 * the combo box, passes those fields to PatientEducationBroswerBO.Instance.SearchForDocuments and
 * hands the returned array to DisplaySearchResults. Each grid row keeps its document in Tag, and
 * the selection, double-click and row-menu handlers read it back to raise DocumentSelectedEvent or
 * DocumentChosenEvent. Status text appears in a label that covers the grid and is visible only
 * while Message is non-empty.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.PatientEducation.Properties;

namespace GalraNo.EMR.PatientEducation
{
    public partial class QuickSearchControl : UserControl
    {
        /// <summary>
        /// Raised through DocumentChosenEvent when a row is double-clicked or when the row menu's
        /// Select item is clicked.
        /// </summary>
        public delegate void DocumentChosenHandler(object sender, PatientEducationDocument document);
        /// <summary>
        /// Raised through DocumentSelectedEvent whenever the grid selection changes, and again when
        /// View is picked from the row menu.
        /// </summary>
        public delegate void DocumentSelectedHandler(object sender, PatientEducationDocument document);

        /// <summary>
        /// Current search field. It defaults to Title and only the four search-mode menu handlers
        /// change it.
        /// </summary>
        private PatientEducationBroswerBO.SearchType _searchType =PatientEducationBroswerBO.SearchType.Title;
        /// <summary>
        /// Current search language. It defaults to English and only OnEnglishClicked and
        /// OnSpanishClicked change it.
        /// </summary>
        private PatientEducationDocument.DocumentLanguage _searchLanguage =PatientEducationDocument.DocumentLanguage.English;
        /// <summary>
        /// Holds at most one group, because OnAgeClicked clears the list before adding the clicked
        /// group. During construction AddAgeMenuItems fills it with the first group.
        /// </summary>
        private List<PatientEducationDocument.AgeGroup> _searchAgeGroups = new List<PatientEducationDocument.AgeGroup>();
        /// <summary>
        /// Never changed in the shown code, so every search passes Both (no gender filter).
        /// </summary>
        private PatientEducationDocument.PatientGender _searchGender = PatientEducationDocument.PatientGender.Both;
        public event DocumentSelectedHandler DocumentSelectedEvent;
        public event DocumentChosenHandler DocumentChosenEvent;
        /// <summary>
        /// One style instance is shared by every row whose file is missing, so all of those rows
        /// draw red text.
        /// </summary>
        private DataGridViewCellStyle _invalidDocumentStyle;

        public QuickSearchControl()
        {
            InitializeComponent();
            // Must run after InitializeComponent, because it adds items to ageToolStripMenuItem,
            // which is created there. It also selects the default age group.
            AddAgeMenuItems();
            _invalidDocumentStyle = new DataGridViewCellStyle();
            _invalidDocumentStyle.ForeColor = Color.Red;
            // Empty text hides the message label so that the grid beneath it shows.
            Message = string.Empty;
        }

        /// <summary>
        /// Builds one Age submenu item for each group in PatientEducationDocument.AgeGroups. Each
        /// item is tagged with its group and wired to OnAgeClicked.
        /// </summary>
        private void AddAgeMenuItems()
        {
            try
            {
                int i = 0;
                foreach (PatientEducationDocument.AgeGroup oGroup in PatientEducationDocument.AgeGroups)
                {
                    ToolStripMenuItem oChild = new ToolStripMenuItem();
                    oChild.Text = oGroup.Name;
                    oChild.Tag = oGroup;
                    oChild.Click += new EventHandler(OnAgeClicked);
                    ageToolStripMenuItem.DropDownItems.Add(oChild);

                    // The first group becomes the default: it is checked and stored in
                    // _searchAgeGroups, and then a separator is added so it stands apart from the
                    // rest. For example, groups A, B and C give the menu A, separator, B, C.
                    if (i == 0)
                    {
                        OnAgeClicked(oChild, null);
                        ageToolStripMenuItem.DropDownItems.Add(new ToolStripSeparator());
                        // Replaces the caption that OnAgeClicked just set, so the parent item
                        // reads "Age: " followed by the first group's name.
                        ageToolStripMenuItem.Text = "Age: " + oChild.Text;
                    }

                    i++;
                }
            }
            catch (Exception e)
            {
                ErrorHandler.HandleException(e, "Fail to add Age Menu Items.");
            }
        }

        private void OnAgeClicked(object sender, EventArgs e)
        {
            try
            {
                // Unchecks every submenu item and skips separators, so only the clicked item ends
                // up checked.
                foreach (object oChild in ageToolStripMenuItem.DropDownItems)
                {
                    if (oChild is ToolStripMenuItem)
                    {
                        ((ToolStripMenuItem)oChild).Checked = false;
                    }
                }

                // A sender that is not a ToolStripMenuItem makes the next line throw. The empty
                // catch then leaves _searchAgeGroups unchanged.
                ToolStripMenuItem oParent = sender as ToolStripMenuItem;
                oParent.Checked = true;

                // The list is cleared and refilled with only the clicked group, so a search
                // filters on exactly one age group.
                _searchAgeGroups.Clear();
                if (oParent.Checked)
                {
                    _searchAgeGroups.Add((PatientEducationDocument.AgeGroup)oParent.Tag);
                }

                // The parent Age item's caption is rebuilt from the chosen group by
                // GetSearchAgeString.
                ageToolStripMenuItem.Text = PatientEducationDocument.GetSearchAgeString(_searchAgeGroups);
            }
            catch (Exception)
            {
            }
        }
        
        /// <summary>
        /// The search-mode and language handlers only record the choice. Nothing is searched until
        /// OnSearchClicked runs, and OnSearchByMenuOpen redraws the checkmarks from these fields.
        /// </summary>
        private void OnIcd9Clicked(object sender, EventArgs e)
        {
            try
            {
                _searchType = PatientEducationBroswerBO.SearchType.ICD9;
            }
            catch (Exception)
            {
            }
        }

        private void OnCptClicked(object sender, EventArgs e)
        {
            try
            {
                _searchType = PatientEducationBroswerBO.SearchType.CPT;
            }
            catch (Exception)
            {
            }
        }

        private void OnTitleClicked(object sender, EventArgs e)
        {
            try
            {
                _searchType = PatientEducationBroswerBO.SearchType.Title;
            }
            catch (Exception)
            {
            }
        }

        private void OnTermsClicked(object sender, EventArgs e)
        {
            try
            {
                _searchType = PatientEducationBroswerBO.SearchType.Term;
            }
            catch (Exception)
            {
            }
        }

        private void OnEnglishClicked(object sender, EventArgs e)
        {
            try
            {
                _searchLanguage = PatientEducationDocument.DocumentLanguage.English;
            }
            catch (Exception)
            {
            }
        }

        private void OnSpanishClicked(object sender, EventArgs e)
        {
            try
            {
                _searchLanguage = PatientEducationDocument.DocumentLanguage.Spanish;
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Checkmarks are not kept when an item is clicked. Each time the menu opens, every
        /// top-level item is unchecked, and then the item matching _searchType and the item
        /// matching _searchLanguage are checked.
        /// </summary>
        private void OnSearchByMenuOpen(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                // This also unchecks the Age parent item. Its submenu children keep the checks
                // that OnAgeClicked set.
                foreach (ToolStripItem item in _searchModeContextMenu.Items)
                {
                    if (item is ToolStripMenuItem)
                    {
                        (item as ToolStripMenuItem).Checked = false;
                    }
                }

                switch (_searchType)
                {
                    case PatientEducationBroswerBO.SearchType.CPT:
                        cPTCodeToolStripMenuItem.Checked = true;
                        break;
                    case PatientEducationBroswerBO.SearchType.ICD9:
                        iCD9CodeToolStripMenuItem.Checked = true;
                        break;
                    case PatientEducationBroswerBO.SearchType.Term:
                        termsToolStripMenuItem.Checked = true;
                        break;
                    case PatientEducationBroswerBO.SearchType.Title:
                        titleToolStripMenuItem.Checked = true;
                        break;
                }

                switch (_searchLanguage)
                {
                    case PatientEducationDocument.DocumentLanguage.English:
                        englishToolStripMenuItem.Checked = true;
                        break;
                    case PatientEducationDocument.DocumentLanguage.Spanish:
                        spanishToolStripMenuItem.Checked = true;
                        break;
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Pressing Enter in the combo box runs the same search as the Search button.
        /// </summary>
        private void OnSearchTextBoxKeyDown(object sender, KeyEventArgs e)
        {
            try
            {
                if (e.KeyCode == Keys.Return || e.KeyCode == Keys.Return)
                {
                    OnSearchClicked(sender, EventArgs.Empty);
                }
            }
            catch (Exception)
            {
            }
        }

        private void OnSearchClicked(object sender, EventArgs e)
        {
            try
            {
                Cursor.Current = Cursors.WaitCursor;

                PatientEducationDocument[] oDocuments; 
                // The Message setter pumps messages, so this text is painted before the blocking
                // search call. For example, typing asthma in Title mode shows: Searching for
                // "asthma"  Title.
                Message = "Searching for \"" + _searchComboBox.Text + "\"  " + _searchType.ToString() + " ";
                
                    oDocuments = PatientEducationBroswerBO.Instance.SearchForDocuments(
                        _searchComboBox.Text, _searchType, _searchLanguage, _searchAgeGroups, _searchGender);

                // The message is cleared before the results are shown. DisplaySearchResults may
                // set it again to the no-results text when the search returns null.
                Message = String.Empty;
                DisplaySearchResults(oDocuments);
                _searchComboBox.Focus();

                // Only queries that returned at least one document are remembered, each one once,
                // in both the auto-complete source and the drop-down list.
                if (oDocuments != null && oDocuments.Length > 0)
                {
                    if (!_searchComboBox.AutoCompleteCustomSource.Contains(_searchComboBox.Text))
                    {
                        _searchComboBox.AutoCompleteCustomSource.Add(_searchComboBox.Text);
                    }

                    if (!_searchComboBox.Items.Contains(_searchComboBox.Text))
                    {
                        _searchComboBox.Items.Add(_searchComboBox.Text);
                    }
                }

                Cursor.Current = Cursors.Default;
            }
            catch (Exception exception)
            {
                ErrorHandler.HandleException(exception, "Fail to handle Search event.");
            }
        }
        
        private void DisplaySearchResults(PatientEducationDocument[] documents)
        {
            try
            {
                // Clearing is followed by adding the columns again, so each search rebuilds the
                // grid from scratch.
                _documentGridControl.Clear();

                // A null array shows the no-documents message. An empty array instead leaves the
                // columns in place with no rows and no message.
                if (documents == null)
                {
                    Message = "No Patient Education Documents Found";
                    return;
                }


                // The column order must match the values passed to CreateCells below: pointer,
                // title, category, blank.
                _documentGridControl.Columns.Add(_documentGridControl.PointerColumn);
                _documentGridControl.Columns.Add("_title", "Title");
                _documentGridControl.Columns.Add("_category", "Category");

                _documentGridControl.Columns.Add("_blank", string.Empty);

                _documentGridControl.Columns["_title"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                _documentGridControl.Columns["_category"].AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
                _documentGridControl.Columns["_blank"].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;

                // This blank 16x16 bitmap fills the pointer-column cell in every row.
                Bitmap bmp = new Bitmap(16, 16);

                _documentGridControl.SuspendLayout();
                foreach (PatientEducationDocument oDocument in documents)
                {
                    GalraNo.Controls.Grids.OutlookGridRow oRow = new GalraNo.Controls.Grids.OutlookGridRow();
                    oRow.CreateCells(_documentGridControl, bmp, oDocument.Title,
                        oDocument.Categories, string.Empty);
                    // The selection and menu handlers read the document back from Tag through the
                    // selected row index.
                    oRow.Tag = oDocument;
                    if (!oDocument.DoesFileExist)
                    {
                        oRow.DefaultCellStyle = _invalidDocumentStyle;
                    }

                    _documentGridControl.Rows.Add(oRow);
                }

                _documentGridControl.ResumeLayout();
                _documentGridControl.PerformLayout();

                // Only marks the Title header with a descending sort arrow.
                _documentGridControl.Columns["_title"].HeaderCell.SortGlyphDirection = SortOrder.Descending;
                // Selecting the first row makes it current. That can raise SelectionChanged, and
                // so DocumentSelectedEvent, for the first result.
                if (_documentGridControl.Rows.Count > 0)
                {
                    _documentGridControl.CurrentCell = _documentGridControl.Rows[0].Cells[0];
                    _documentGridControl.Rows[0].Selected = true;
                }
            }

            catch (Exception exception)
            {
                // The error is wrapped and rethrown so that the catch in OnSearchClicked reports
                // it through ErrorHandler.
                throw new Exception("Fail to display documents." , exception);
            }
        }

        private void OnSelectionChanged(object sender, EventArgs e)
        {
            try
            {
                // Only the first selected cell is used. With FullRowSelect on and MultiSelect off,
                // that cell belongs to the single selected row.
                if (_documentGridControl.SelectedCells.Count > 0)
                {
                    PatientEducationDocument oDocument = (PatientEducationDocument)
                        _documentGridControl.Rows[_documentGridControl.SelectedCells[0].RowIndex].Tag;

                    if (DocumentSelectedEvent != null)
                    {
                        DocumentSelectedEvent(this, oDocument);
                    }
                }
            }

            catch (Exception exception)
            {
                // Unlike the other row handlers, which swallow failures, this one reports them
                // through ErrorHandler.
                ErrorHandler.HandleException(exception, "Fail to handle document selection event");
            }
        }

        /// <summary>
        /// A double-click and the Select menu item both raise DocumentChosenEvent with the selected
        /// row's document.
        /// </summary>
        private void OnDoubleClicked(object sender, EventArgs e)
        {
            try
            {
                if (_documentGridControl.SelectedCells.Count > 0)
                {
                    PatientEducationDocument oDocument = (PatientEducationDocument)
                        _documentGridControl.Rows[_documentGridControl.SelectedCells[0].RowIndex].Tag;

                    if (DocumentChosenEvent != null)
                    {
                        DocumentChosenEvent(this, oDocument);
                    }
                }
            }

            catch (Exception)
            {
            }
        }

        private void OnGridMouseClicked(object sender, MouseEventArgs e)
        {
            try
            {
                if (e.Button == MouseButtons.Right)
                {
                    DataGridView.HitTestInfo oInfo =_documentGridControl.HitTest(e.X, e.Y);
                    if (oInfo == null)
                    {
                        return;
                    }

                    // A right-click moves the selection to the row under the pointer before the
                    // menu opens, so View and Select act on that row. A click below the last row
                    // gives RowIndex -1; the indexer then throws, and the empty catch ends the
                    // handler without showing the menu.
                    _documentGridControl.Rows[oInfo.RowIndex].Selected = true;
                    _documentContextMenu.Show(Cursor.Position);
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Handles the Select menu item. Callers set that item's caption and enabled state through
        /// SetSelectionMenuText and EnableSelectMenu.
        /// </summary>
        private void OnMapToTemplate(object sender, EventArgs e)
        {
            try
            {
                if (_documentGridControl.SelectedCells.Count > 0)
                {
                    PatientEducationDocument oDocument = (PatientEducationDocument)
                        _documentGridControl.Rows[_documentGridControl.SelectedCells[0].RowIndex].Tag;

                    if (DocumentChosenEvent != null)
                    {
                        DocumentChosenEvent(this, oDocument);
                    }
                }
            }

            catch (Exception)
            {
            }
        }

        /// <summary>
        /// View raises the same DocumentSelectedEvent as a selection change, announcing the
        /// selected document again.
        /// </summary>
        private void OnViewDocument(object sender, EventArgs e)
        {
            try
            {
                if (_documentGridControl.SelectedCells.Count > 0)
                {
                    PatientEducationDocument oDocument = (PatientEducationDocument)
                        _documentGridControl.Rows[_documentGridControl.SelectedCells[0].RowIndex].Tag;

                    if (DocumentSelectedEvent != null)
                    {
                        DocumentSelectedEvent(this, oDocument);
                    }
                }
            }

            catch (Exception)
            {
            }
        }

        #region Properties

        /// <summary>
        /// Setting non-empty text shows the message label over the grid, and setting empty text
        /// hides it. Application.DoEvents lets the change paint at once, even when the caller then
        /// blocks.
        /// </summary>
        public string Message
        {
            get 
            {
                return _messageLabel.Text;
            }

            set 
            {
                _messageLabel.Text = value;
                _messageLabel.Visible = (value != string.Empty);
                 Application.DoEvents();
            }
        }

        /// <summary>
        /// Caption of the row menu's Select item.
        /// </summary>
        public string SetSelectionMenuText
        {
            get
            {
                return selectToolStripMenuItem.Text;
            }

            set
            {
                selectToolStripMenuItem.Text = value;
            }
        }

        /// <summary>
        /// Whether the row menu's Select item can be clicked.
        /// </summary>
        public bool EnableSelectMenu
        {
            get
            {
                return selectToolStripMenuItem.Enabled;
            }

            set
            {
                selectToolStripMenuItem.Enabled = value;
            }
        }

        /// <summary>
        /// Shows or hides the title panel at the top of the control.
        /// </summary>
        public bool ShowTitle
        {
            get
            {
                return _titlePanel.Visible;
            }

            set
            {
                _titlePanel.Visible = value;
            }
        }

        #endregion
    }
}
