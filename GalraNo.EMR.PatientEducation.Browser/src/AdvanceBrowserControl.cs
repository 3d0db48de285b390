/*
 * A WinForms control for searching patient education documents, listing the hits in a grid,
 * previewing the selected one in a viewer and handing a chosen document to the host. The search
 * criteria are private fields: search type, language, age groups and gender. Menu handlers,
 * SearchByParams and SetSearchParameters update them, and SetSearchByTs echoes them into the
 * "Search By" button text. Search passes those fields to
 * PatientEducationBroswerBO.Instance.SearchForDocuments, and DisplaySearchResults rebuilds the
 * grid with each document stored in its row Tag. Grid or tree selection loads the viewer, and a
 * double-click, Enter or a tree choice raises DocumentChosenEvent.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Windows.Forms;
using GalraNo.Controls;
using GalraNo.Controls.Drawing;
using GalraNo.Controls.Grids;
using GalraNo.EMR.Cache;
using GalraNo.EMR.PatientEducation.Properties;

namespace GalraNo.EMR.PatientEducation
{
	/// <summary>
	/// Host-facing control; the host wires the exposed buttons, sets CanSave and ViewingMode, and
	/// listens to DocumentChosenEvent.
	/// </summary>
	public class AdvanceBrowserControl : UserControl
	{
		/// <summary>
		/// Document last picked in the grid or tree, or reported by the viewer after navigation;
		/// becomes null when the grid selection is empty and is what SelectedDocument returns.
		/// </summary>
		private PatientEducationDocument _activeDocument;
		/// <summary>
		/// Red-foreground row style given to results whose DoesFileExist is false.
		/// </summary>
		private DataGridViewCellStyle _invalidDocumentStyle;
		/// <summary>
		/// Current search type; menu handlers and SearchByParams change it and Search reads it.
		/// </summary>
		PatientEducationBroswerBO.SearchType _searchType = PatientEducationBroswerBO.SearchType.Term;
		private ViewMode _viewMode;
		PatientEducationDocument.PatientGender _searchGender = PatientEducationDocument.PatientGender.Both;
		/// <summary>
		/// Starting language only; the constructor's AddLanguageMenuItems call replaces it by
		/// selecting the fourth language item.
		/// </summary>
		PatientEducationDocument.DocumentLanguage _searchLanguage = PatientEducationDocument.DocumentLanguage.English;
		/// <summary>
		/// Gates SaveButton and SenToNextMDButton in EnableDocumentSelection; setting it does not
		/// refresh the buttons until the viewer next navigates.
		/// </summary>
		private bool _canSave;
		/// <summary>
		/// Selected age groups; the code only ever stores one group, and the menu check marks and
		/// SelectedSearchAge read element 0.
		/// </summary>
		private List<PatientEducationDocument.AgeGroup> _searchAgeGroups = new List<PatientEducationDocument.AgeGroup>();
		private IContainer components;

		/// <summary>
		/// Raised with the chosen document on grid double-click, Enter in the grid, or a tree
		/// choice.
		/// </summary>
		public event DocumentChosenHandler DocumentChosenEvent;

		/// <summary>
		/// Plain flag read by EnableDocumentSelection when the viewer reports a navigation.
		/// </summary>
		public bool CanSave
		{
			get
			{
				return this._canSave;
			}
			set
			{
				this._canSave = value;
			}
		}

		/// <summary>
		/// InitializeComponent must run first because the viewer and menu fields it creates are
		/// used by every following step. The age and language menus are built next, each
		/// preselecting an item. The three action buttons stay disabled until the viewer reports a
		/// valid document. Results panel and splitter stay hidden until a search returns rows.
		/// </summary>
		public AdvanceBrowserControl()
		{
			this.InitializeComponent();
			this._documentViewerControl.OnNavigateOut += new DocumentViewer.NavigateOut(this.OnNavigateOut);
			this._documentViewerControl.OnNavigated += new DocumentViewer.NavigatedHandler(this.OnNavigated);
			this.AddAgeMenuItems();
			this.AddLanguageMenuItems();
			this.SetSearchByTs();
			this._selectButton.Enabled = false;
			this._saveButton.Enabled = false;
			this._sendToNextMDButton.Enabled = false;
			this._invalidDocumentStyle = new DataGridViewCellStyle();
			this._invalidDocumentStyle.ForeColor = Color.Red;
			this._searchResultsPanel.Visible = false;
			this.ngSplitter2.Visible = false;
		}

		/// <summary>
		/// Joins language, search type, age text and gender text with " | ", e.g. "&lt;language&gt;
		/// | Term | &lt;age text&gt; | &lt;gender text&gt;", so the toolbar button shows all active
		/// criteria.
		/// </summary>
		public void SetSearchByTs()
		{
			this._searchByTsMenu.Text = string.Format("{0} | {1} | {2} | {3}", new object[]
			{
				this._searchLanguage.ToString(),
				this._searchType.ToString(),
				PatientEducationDocument.GetSearchAgeString(this._searchAgeGroups),
				PatientEducationDocument.GetSearchGenderString(this._searchGender)
			});
		}

		/// <summary>
		/// Language items are built from the enum names in declaration order. OnSearchByMenuOpen
		/// later checks the item at index (int)_searchLanguage, so it relies on the enum values
		/// running 0, 1, 2… in that order.
		/// </summary>
		private void AddLanguageMenuItems()
		{
			try
			{
				this._languageToolStripMenuItem.DropDownItems.Clear();
				string[] names = Enum.GetNames(typeof(PatientEducationDocument.DocumentLanguage));
				for (int i = 0; i < names.Length; i++)
				{
					string text = names[i];
					ToolStripMenuItem toolStripMenuItem = new ToolStripMenuItem();
					toolStripMenuItem.Size = new Size(153, 22);
					toolStripMenuItem.Text = text;
					toolStripMenuItem.Click += new EventHandler(this.OnSearchByLanguageClicked);
					this._languageToolStripMenuItem.DropDownItems.Add(toolStripMenuItem);
				}
				// Preselects the fourth language item, which sets _searchLanguage and the menu
				// caption; with fewer than four enum names this index throws and the catch reports
				// it.
				this.OnSearchByLanguageClicked((ToolStripMenuItem)this._languageToolStripMenuItem.DropDownItems[3], null);
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "Fail to add Language Menu Items.");
			}
		}

		/// <summary>
		/// Adds one menu item per entry of PatientEducationDocument.AgeGroups, carrying the
		/// AgeGroup in Tag so OnAgeClicked and SetSearchAgeMenuItems can match it by reference.
		/// </summary>
		private void AddAgeMenuItems()
		{
			try
			{
				for (int i = 0; i < PatientEducationDocument.AgeGroups.Count; i++)
				{
					PatientEducationDocument.AgeGroup ageGroup = PatientEducationDocument.AgeGroups[i];
					ToolStripMenuItem toolStripMenuItem = new ToolStripMenuItem();
					toolStripMenuItem.Text = ageGroup.Name;
					toolStripMenuItem.Tag = ageGroup;
					toolStripMenuItem.Click += new EventHandler(this.OnAgeClicked);
					this.AgeToolStripMenuItem.DropDownItems.Add(toolStripMenuItem);
					// Group 0 is checked as the default before the separator is added, so the
					// separator sits between it and the other groups.
					if (i == 0)
					{
						this.OnAgeClicked(toolStripMenuItem, null);
						this.AgeToolStripMenuItem.DropDownItems.Add(new ToolStripSeparator());
						// Overrides the caption OnAgeClicked just set from GetSearchAgeString with
						// an "Age: " prefix.
						this.AgeToolStripMenuItem.Text = "Age: " + toolStripMenuItem.Text;
					}
				}
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "Fail to add Age Menu Items.");
			}
		}

		/// <summary>
		/// After the viewer navigates, the viewer's current document becomes the active one, so
		/// SelectedDocument follows in-viewer navigation too.
		/// </summary>
		private void OnNavigated()
		{
			this._activeDocument = this._documentViewerControl.GetCurrentDocument();
			this.EnableDocumentSelection();
		}

		private void EnableDocumentSelection()
		{
			// Save needs both CanSave and a valid viewer document; Send mirrors Save, while Select
			// needs only a valid document.
			this.SaveButton.Enabled = (this.CanSave && this._documentViewerControl.IsValidDocument());
			this.SenToNextMDButton.Enabled = this.SaveButton.Enabled;
			this.SelectButton.Enabled = this._documentViewerControl.IsValidDocument();
		}

		private void OnNavigateOut()
		{
			// When the viewer navigates away from a document, the tree's highlight is cleared so
			// it no longer points at a stale entry.
			this._documentTreeControl.ClearSelection();
		}

		private void OnControlLoad(object sender, EventArgs e)
		{
			try
			{
				// On Load the status label shows the database status from the business object,
				// replacing the designer's "Ready".
				this._statusLabel.Text = PatientEducationBroswerBO.Instance.DatabaseInfoStatus;
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "Fail to load control.");
			}
		}

		private void OnSearchClicked(object sender, EventArgs e)
		{
			// User-initiated search: shows a message box when nothing is found and does not reload
			// the viewer.
			this.Search(true, false);
		}

		/// <summary>
		/// showMessage decides whether an empty result pops a message box; reloadDocument re-shows
		/// _activeDocument in the viewer after the grid is rebuilt.
		/// </summary>
		private void Search(bool showMessage, bool reloadDocument)
		{
			try
			{
				Cursor.Current = Cursors.WaitCursor;
				PatientEducationDocument[] array = PatientEducationBroswerBO.Instance.SearchForDocuments(this._searchTextBox.Text, this._searchType, this._searchLanguage, this._searchAgeGroups, this._searchGender);
				Cursor.Current = Cursors.Default;
				this.DisplaySearchResults(array, showMessage);
				this._searchTextBox.Focus();
				// The search text joins the autocomplete source and the drop-down history only
				// when the search returned at least one document; the Contains checks keep each
				// entry once.
				if (array != null && array.Length > 0)
				{
					if (!this._searchTextBox.AutoCompleteCustomSource.Contains(this._searchTextBox.Text))
					{
						this._searchTextBox.AutoCompleteCustomSource.Add(this._searchTextBox.Text);
					}
					if (!this._searchTextBox.Items.Contains(this._searchTextBox.Text))
					{
						this._searchTextBox.Items.Add(this._searchTextBox.Text);
					}
				}
				if (reloadDocument)
				{
					// Reloading needs both a selected grid cell and a non-null active document.
					if (this._documentGridControl.SelectedCells.Count > 0 && this._activeDocument != null)
					{
						this._documentViewerControl.LoadDocument(this._activeDocument);
					}
				}
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "Fail to handle Search event.");
			}
		}

		/// <summary>
		/// String criteria arrive from outside: type and language are parsed case-insensitively and
		/// left unchanged if parsing fails. The age and gender sentinels "Patient Date of Birth"
		/// and "Patient Gender" take values from the current patient. The search then runs without
		/// a message box and reloads the viewer.
		/// </summary>
		public void SearchByParams(string searchtext, string searchType, string searchLanguage, string searchAge, string gender)
		{
			try
			{
				PatientEducationBroswerBO.SearchType searchType2;
				if (Enum.TryParse<PatientEducationBroswerBO.SearchType>(searchType, true, out searchType2))
				{
					this._searchType = searchType2;
				}

                // Missing age means the group named "All Ages"; any other name is looked up with
                // GetAgeGroup.
                if (string.IsNullOrEmpty(searchAge))
                {
                    searchAge = "All Ages";
                    this._searchAgeGroups.Clear();
                    this._searchAgeGroups.Add(PatientEducationDocument.GetAgeGroup(searchAge));
                }
				else if (searchAge == "Patient Date of Birth")
				{
					this.SetCurrentPersonAge();
				}
				else
				{
					this._searchAgeGroups.Clear();
					this._searchAgeGroups.Add(PatientEducationDocument.GetAgeGroup(searchAge));
				}

				PatientEducationDocument.DocumentLanguage documentLanguage;
				if (Enum.TryParse<PatientEducationDocument.DocumentLanguage>(searchLanguage, true, out documentLanguage))
				{
					this._searchLanguage = documentLanguage;
				}

				if (gender == "Patient Gender")
				{
					this.SetCurrentPersonGender();
				}
				else
				{
					// Resets to Both first so an empty gender string means Both. If TryParse fails
					// it writes the enum's zero value into the field rather than leaving Both.
					this._searchGender = PatientEducationDocument.PatientGender.Both;

					if (!string.IsNullOrEmpty(gender))
					    Enum.TryParse<PatientEducationDocument.PatientGender>(gender, true, out this._searchGender);
					this.CheckGenderCheckbox();
				}
				// Runs again for the "Patient Gender" branch too; it reapplies the current gender,
				// so menu check marks and captions match _searchGender either way.
				this.CheckGenderCheckbox();
				this.SetSearchByTs();

				// The text is set before Search because Search reads _searchTextBox.Text.
				this._searchTextBox.Text = searchtext;
				this.Search(false, true);
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		/// <summary>
		/// Syncs the gender menu to _searchGender by calling the matching click handler, which also
		/// reassigns the same value and refreshes the toolbar text.
		/// </summary>
		private void CheckGenderCheckbox()
		{
			if (this._searchGender == PatientEducationDocument.PatientGender.Female)
			{
				this.FemaleStripMenuItem_Click(null, null);
			}
			else if (this._searchGender == PatientEducationDocument.PatientGender.Male)
			{
				this.MaleStripMenuItem_Click(null, null);
			}
			else
			{
				this.GenderBothStripMenuItem_Click(null, null);
			}
		}

		/// <summary>
		/// With no patient or empty person_id the gender is left as is. Sex "m"/"f" is compared
		/// case-insensitively; any other value selects Both.
		/// </summary>
		public void SetCurrentPersonGender()
		{
			if (CurrentEnv.PatientInfo == null || CurrentEnv.person_id == null || CurrentEnv.person_id == string.Empty)
			{
				return;
			}
			if (CurrentEnv.PatientInfo.sex.ToLower() == "m")
			{
				this.MaleStripMenuItem_Click(null, null);
			}
			else if (CurrentEnv.PatientInfo.sex.ToLower() == "f")
			{
				this.FemaleStripMenuItem_Click(null, null);
			}
			else
			{
				this.GenderBothStripMenuItem_Click(null, null);
			}
		}

		/// <summary>
		/// Derives one age group from the patient's date of birth read as yyyyMMdd. If parsing
		/// fails (leaving DateTime.MinValue) the current groups are kept. Ages under two are
		/// measured in months and matched against month-based groups.
		/// </summary>
		public void SetCurrentPersonAge()
		{
			if (CurrentEnv.PatientInfo == null || CurrentEnv.person_id == null || CurrentEnv.person_id == string.Empty)
			{
				return;
			}
			try
			{
				int num = 0;
				string patientDOB = PatientEducationDbHelper.Instance.GetPatientDOB(CurrentEnv.PatientInfo.person_id);
				DateTime dateTime;
				DateTime.TryParseExact(patientDOB, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out dateTime);
				if (dateTime != DateTime.MinValue)
				{
					// Whole years, less one if this year's birthday has not come yet: year
					// difference 14, birth month 9, current month 3 gives 13.
					num = DateTime.Today.Year - dateTime.Year;
					if (DateTime.Now.Month < dateTime.Month || (DateTime.Now.Month == dateTime.Month && DateTime.Now.Day < dateTime.Day))
					{
						num--;
					}
				}
				else
				{
					return;
				}
				this._searchAgeGroups.Clear();
				bool flag = false;
				// Under two years the count switches to months, less one if the day of month is
				// not reached. Birth month 11 day 20, current month 2 day 10 of the next year: 2 −
				// 11 + 12 = 3, minus 1 = 2 months.
				if (num < 2)
				{
					flag = true;
					num = DateTime.Now.Month - dateTime.Month + 12 * (DateTime.Now.Year - dateTime.Year);
					if (DateTime.Now.Day < dateTime.Day)
					{
						num--;
					}
				}
				// Starts at index 1, skipping the default group 0. The first group with matching
				// IsMonth whose inclusive StartAge..EndAge range holds the number wins. With no
				// match the list stays empty and SetSearchAgeMenuItems falls back to group 0.
				for (int i = 1; i < PatientEducationDocument.AgeGroups.Count; i++)
				{
					PatientEducationDocument.AgeGroup ageGroup = PatientEducationDocument.AgeGroups[i];
					if (flag == ageGroup.IsMonth && ageGroup.StartAge <= num && ageGroup.EndAge >= num)
					{
						this._searchAgeGroups.Add(ageGroup);
						break;
					}
				}
				this.SetSearchAgeMenuItems();
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		/// <summary>
		/// Makes the age menu reflect _searchAgeGroups; an empty list is first filled with
		/// AgeGroups[0] so the menu and search never run without a group.
		/// </summary>
		private void SetSearchAgeMenuItems()
		{
			if (this._searchAgeGroups == null || this._searchAgeGroups.Count == 0)
			{
				this._searchAgeGroups.Add(PatientEducationDocument.AgeGroups[0]);
			}
			foreach (object obj in this.AgeToolStripMenuItem.DropDownItems)
			{
				if (obj is ToolStripMenuItem)
				{
					((ToolStripMenuItem)obj).Checked = (((ToolStripMenuItem)obj).Tag == this._searchAgeGroups[0]);
				}
			}
			this.AgeToolStripMenuItem.Text = PatientEducationDocument.GetSearchAgeString(this._searchAgeGroups);
		}

		/// <summary>
		/// The toggle of Checked is only transient; OnSearchByMenuOpen recomputes all type check
		/// marks from _searchType each time the menu opens.
		/// </summary>
		private void OnSearchByIcd9Clicked(object sender, EventArgs e)
		{
			try
			{
				(sender as ToolStripMenuItem).Checked = !(sender as ToolStripMenuItem).Checked;
				this._searchType = PatientEducationBroswerBO.SearchType.ICD9;
				this.SetSearchByTs();
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		/// <summary>
		/// Same pattern as the ICD9 handler, selecting CPT as the search type.
		/// </summary>
		private void OnSearchByCptClicked(object sender, EventArgs e)
		{
			try
			{
				(sender as ToolStripMenuItem).Checked = !(sender as ToolStripMenuItem).Checked;
				this._searchType = PatientEducationBroswerBO.SearchType.CPT;
				this.SetSearchByTs();
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		/// <summary>
		/// Same pattern, selecting Title.
		/// </summary>
		private void OnSearchByTitleClicked(object sender, EventArgs e)
		{
			try
			{
				(sender as ToolStripMenuItem).Checked = !(sender as ToolStripMenuItem).Checked;
				this._searchType = PatientEducationBroswerBO.SearchType.Title;
				this.SetSearchByTs();
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		/// <summary>
		/// Same pattern, selecting Term.
		/// </summary>
		private void OnSearchByTermClicked(object sender, EventArgs e)
		{
			try
			{
				(sender as ToolStripMenuItem).Checked = !(sender as ToolStripMenuItem).Checked;
				this._searchType = PatientEducationBroswerBO.SearchType.Term;
				this.SetSearchByTs();
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}


		/// <summary>
		/// Single-choice language pick: all items are unchecked, the clicked one checked. Its text,
		/// an enum name from AddLanguageMenuItems, is parsed back into _searchLanguage. Failures
		/// are swallowed silently.
		/// </summary>
		private void OnSearchByLanguageClicked(object sender, EventArgs e)
		{
			try
			{
				this.ClearLanguageSelection();
				(sender as ToolStripMenuItem).Checked = true;
				this._searchLanguage = (PatientEducationDocument.DocumentLanguage)Enum.Parse(typeof(PatientEducationDocument.DocumentLanguage), ((ToolStripMenuItem)sender).Text);
				this._languageToolStripMenuItem.Text = "Language: [" + this._searchLanguage.ToString() + "]";
				this.SetSearchByTs();
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Runs just before the "Search By" drop-down shows. It clears every check mark, including
		/// on the language, age and gender parent items, then rechecks the type item matching
		/// _searchType and the language item at index (int)_searchLanguage.
		/// </summary>
		private void OnSearchByMenuOpen(object sender, EventArgs e)
		{
			try
			{
				foreach (object obj in this._searchByTsMenu.DropDownItems)
				{
					if (obj is ToolStripMenuItem)
					{
						(obj as ToolStripMenuItem).Checked = false;
					}
				}
				if (this._searchType == PatientEducationBroswerBO.SearchType.CPT)
				{
					this.cPTCodeToolStripMenuItem.Checked = true;
				}
				else if (this._searchType == PatientEducationBroswerBO.SearchType.ICD9)
				{
					this.iCD9CodeToolStripMenuItem.Checked = true;
				}
				else if (this._searchType == PatientEducationBroswerBO.SearchType.Term)
				{
					this.termsToolStripMenuItem.Checked = true;
				}
				else if (this._searchType == PatientEducationBroswerBO.SearchType.Title)
				{
					this.titleToolStripMenuItem.Checked = true;
				}
				this.ClearLanguageSelection();
				((ToolStripMenuItem)this._languageToolStripMenuItem.DropDownItems[(int)this._searchLanguage]).Checked = true;
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		/// <summary>
		/// Gender items act as an exclusive choice; CheckGenderCheckbox and SetCurrentPersonGender
		/// call these handlers with null arguments to set the gender programmatically.
		/// </summary>
		private void MaleStripMenuItem_Click(object sender, EventArgs e)
		{
			try
			{
				this.MaleStripMenuItem.Checked = true;
				this.FemaleStripMenuItem.Checked = false;
				this.GenderBothStripMenuItem.Checked = false;
				this._searchGender = PatientEducationDocument.PatientGender.Male;
				this.GenderToolStripMenuItem.Text = "Gender: [" + PatientEducationDocument.GetSearchGenderString(this._searchGender) + "]";
				this.SetSearchByTs();
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		private void FemaleStripMenuItem_Click(object sender, EventArgs e)
		{
			try
			{
				this.MaleStripMenuItem.Checked = false;
				this.FemaleStripMenuItem.Checked = true;
				this.GenderBothStripMenuItem.Checked = false;
				this._searchGender = PatientEducationDocument.PatientGender.Female;
				this.GenderToolStripMenuItem.Text = "Gender: [" + PatientEducationDocument.GetSearchGenderString(this._searchGender) + "]";
				this.SetSearchByTs();
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		private void GenderBothStripMenuItem_Click(object sender, EventArgs e)
		{
			try
			{
				this.MaleStripMenuItem.Checked = false;
				this.FemaleStripMenuItem.Checked = false;
				this.GenderBothStripMenuItem.Checked = true;
				this._searchGender = PatientEducationDocument.PatientGender.Both;
				this.GenderToolStripMenuItem.Text = "Gender: [" + PatientEducationDocument.GetSearchGenderString(this._searchGender) + "]";
				this.SetSearchByTs();
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "");
			}
		}

		/// <summary>
		/// The foreach casts every drop-down entry to ToolStripMenuItem, so the language sub-menu
		/// must hold only menu items, no separators.
		/// </summary>
		private void ClearLanguageSelection()
		{
			foreach (ToolStripMenuItem toolStripMenuItem in this._languageToolStripMenuItem.DropDownItems)
			{
				toolStripMenuItem.Checked = false;
			}
		}

		/// <summary>
		/// Row Tag holds the PatientEducationDocument put there by DisplaySearchResults; with
		/// MultiSelect off and full-row selection, the first selected cell identifies the row.
		/// </summary>
		private void OnSelectionChanged(object sender, EventArgs e)
		{
			try
			{
				if (this._documentGridControl.SelectedCells.Count > 0)
				{
					PatientEducationDocument patientEducationDocument = (PatientEducationDocument)this._documentGridControl.Rows[this._documentGridControl.SelectedCells[0].RowIndex].Tag;
					this._activeDocument = patientEducationDocument;
					this._documentViewerControl.LoadDocument(patientEducationDocument);
				}
				else
				{
					this._activeDocument = null;
				}
			}
			catch (Exception ee)
			{
				ErrorHandler.HandleException(ee, "Fail to handle document selection event");
			}
		}

		private void OnSearchTextBoxKeyDown(object sender, KeyEventArgs e)
		{
			try
			{
				// Enter in the search box runs the same search as the Search button, including the
				// "none found" message.
				if (e.KeyCode == Keys.Return || e.KeyCode == Keys.Return)
				{
					this.OnSearchClicked(sender, EventArgs.Empty);
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Enter in the grid chooses the selected row's document and raises DocumentChosenEvent;
		/// any exception, including one from a subscriber, is swallowed.
		/// </summary>
		private void OnSearchGridKeyPress(object sender, KeyPressEventArgs e)
		{
			try
			{
				if (e.KeyChar == '\r' || e.KeyChar == '\n')
				{
					if (this._documentGridControl.SelectedCells.Count > 0)
					{
						this._activeDocument = (PatientEducationDocument)this._documentGridControl.Rows[this._documentGridControl.SelectedCells[0].RowIndex].Tag;
						if (this.DocumentChosenEvent != null)
						{
							this.DocumentChosenEvent(this, this._activeDocument);
						}
					}
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Double-click behaves like Enter in the grid.
		/// </summary>
		private void OnGridDoubleClicked(object sender, EventArgs e)
		{
			try
			{
				if (this._documentGridControl.SelectedCells.Count > 0)
				{
					this._activeDocument = (PatientEducationDocument)this._documentGridControl.Rows[this._documentGridControl.SelectedCells[0].RowIndex].Tag;
					if (this.DocumentChosenEvent != null)
					{
						this.DocumentChosenEvent(this, this._activeDocument);
					}
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// A tree choice is forwarded to the host as-is, without a null check.
		/// </summary>
		private void OnDocumentTreeChosen(object sender, PatientEducationDocument document)
		{
			try
			{
				this._activeDocument = document;
				if (this.DocumentChosenEvent != null)
				{
					this.DocumentChosenEvent(this, this._activeDocument);
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Null selections are ignored, and the viewer loads only when visible; in BrowseOnly mode
		/// it is hidden.
		/// </summary>
		private void OnDocumentTreeSelected(object sender, PatientEducationDocument document)
		{
			try
			{
				if (document != null)
				{
					this._activeDocument = document;
					if (this._documentViewerControl.Visible)
					{
						this._documentViewerControl.LoadDocument(document);
					}
				}
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Single-choice age pick: all items unchecked, the clicked one checked, and the list
		/// replaced by the item's Tag group. Failures are rethrown wrapped, which AddAgeMenuItems
		/// catches during construction.
		/// </summary>
		private void OnAgeClicked(object sender, EventArgs e)
		{
			try
			{
				foreach (object obj in this.AgeToolStripMenuItem.DropDownItems)
				{
					if (obj is ToolStripMenuItem)
					{
						(obj as ToolStripMenuItem).Checked = false;
					}
				}
				ToolStripMenuItem toolStripMenuItem = sender as ToolStripMenuItem;
				toolStripMenuItem.Checked = true;
				this._searchAgeGroups.Clear();
				if (toolStripMenuItem.Checked)
				{
					this._searchAgeGroups.Add((PatientEducationDocument.AgeGroup)toolStripMenuItem.Tag);
				}
				this.AgeToolStripMenuItem.Text = PatientEducationDocument.GetSearchAgeString(this._searchAgeGroups);
				this.SetSearchByTs();
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to select age.", ex);
			}
		}

		/// <summary>
		/// Overload that always shows the "none found" message.
		/// </summary>
		private void DisplaySearchResults(PatientEducationDocument[] documents)
		{
			this.DisplaySearchResults(documents, true);
		}

		/// <summary>
		/// Rebuilds the result grid. A null array hides the results panel and splitter and
		/// optionally shows a message box. Otherwise columns are added, then one row per document
		/// with matching cell order, column widths are adjusted, and the first row is selected.
		/// </summary>
		private void DisplaySearchResults(PatientEducationDocument[] documents, bool showMessage)
		{
			try
			{
				this._documentGridControl.Clear();
				if (documents == null)
				{
					this.ngSplitter2.Visible = false;
					this._searchResultsPanel.Visible = false;
					this._searchLabel.Text = "Search Results - No Documents Found";
					if (showMessage)
					{
						MessageBox.Show("No Patient Education Documents Found");
					}
				}
				else
				{
					// Only lengths above 1 get "s": 1 gives "Found 1 Document", 3 gives "Found 3
					// Documents", an empty array gives "Found 0 Document".
					this._searchLabel.Text = string.Format("Search Results - Found {0} Document{1}", documents.Length, (documents.Length > 1) ? "s" : string.Empty);
					this._documentGridControl.Columns.Add(this._documentGridControl.PointerColumn);
					this._documentGridControl.Columns.Add("_title", "Title");
					this._documentGridControl.Columns.Add("_category", "Categories");
					this._documentGridControl.Columns.Add("_documentType", "Document Type");
					this._documentGridControl.Columns.Add("_source", "Source");
					this._documentGridControl.Columns.Add("_cptCodes", "Cpt Codes");
					this._documentGridControl.Columns.Add("_icd9Codes", "ICD9 Codes");
					this._documentGridControl.Columns.Add("_age", "Age");
					this._documentGridControl.Columns.Add("_gender", "Gender");
					this._documentGridControl.Columns.Add("_blank", string.Empty);
					// One blank 16×16 bitmap is shared by every row's pointer cell.
					Bitmap bitmap = new Bitmap(16, 16);
					foreach (object obj in this._documentGridControl.Columns)
					{
						((DataGridViewColumn)obj).AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
					}
					// All columns are fixed-width except the trailing blank column, which fills
					// the remaining space.
					this._documentGridControl.Columns[this._documentGridControl.Columns.Count - 1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
					this._documentGridControl.SuspendLayout();
					foreach (PatientEducationDocument patientEducationDocument in documents)
					{
						OutlookGridRow outlookGridRow = new OutlookGridRow();
						outlookGridRow.CreateCells(this._documentGridControl, new object[]
						{
							bitmap,
							patientEducationDocument.Title,
							patientEducationDocument.Categories,
							patientEducationDocument.DocumentType,
							patientEducationDocument.Source,
							patientEducationDocument.CptCodes,
							patientEducationDocument.Icd9Codes,
							patientEducationDocument.Age,
							patientEducationDocument.Gender,
							string.Empty
						});
						outlookGridRow.Tag = patientEducationDocument;
						if (!patientEducationDocument.DoesFileExist)
						{
							outlookGridRow.DefaultCellStyle = this._invalidDocumentStyle;
						}
						// Each code or category column widens to the measured text width capped at
						// 250 px (350 for categories) and never shrinks. Texts measuring 120 then
						// 300 give 120, then 250.
						if (patientEducationDocument.CptCodes != string.Empty)
						{
							Size size = TextRenderer.MeasureText(patientEducationDocument.CptCodes, this._documentGridControl.Font);
							int num = (size.Width < 250) ? size.Width : 250;
							this._documentGridControl.Columns["_cptCodes"].Width = ((this._documentGridControl.Columns["_cptCodes"].Width < num) ? num : this._documentGridControl.Columns["_cptCodes"].Width);
						}
						if (patientEducationDocument.Icd9Codes != string.Empty)
						{
							Size size2 = TextRenderer.MeasureText(patientEducationDocument.Icd9Codes, this._documentGridControl.Font);
							int num2 = (size2.Width < 250) ? size2.Width : 250;
							this._documentGridControl.Columns["_icd9Codes"].Width = ((this._documentGridControl.Columns["_icd9Codes"].Width < num2) ? num2 : this._documentGridControl.Columns["_icd9Codes"].Width);
						}
						if (patientEducationDocument.Categories != string.Empty)
						{
							Size size3 = TextRenderer.MeasureText(patientEducationDocument.Categories, this._documentGridControl.Font);
							int num3 = (size3.Width < 350) ? size3.Width : 350;
							this._documentGridControl.Columns["_category"].Width = ((this._documentGridControl.Columns["_category"].Width < num3) ? num3 : this._documentGridControl.Columns["_category"].Width);
						}
						this._documentGridControl.Rows.Add(outlookGridRow);
					}
					this._documentGridControl.ResumeLayout();
					this._documentGridControl.PerformLayout();
					// Set after layout, these fixed widths override whatever auto-sizing produced
					// for Title and Age; the sort glyph only marks the header and does not sort
					// rows.
					this._documentGridControl.Columns["_title"].Width = 250;
					this._documentGridControl.Columns["_title"].HeaderCell.SortGlyphDirection = SortOrder.Descending;
					this._documentGridControl.Columns["_age"].Width = 400;
					// Selecting row 0 lets SelectionChanged load the first document. The splitter
					// stays hidden in BrowseOnly; an empty array leaves panel visibility
					// unchanged.
					if (this._documentGridControl.Rows.Count > 0)
					{
						this._documentGridControl.CurrentCell = this._documentGridControl.Rows[0].Cells[0];
						this._documentGridControl.Rows[0].Selected = true;
						this.ngSplitter2.Visible = (ViewingMode != ViewMode.BrowseOnly);
						this._searchResultsPanel.Visible = true;
					}
				}
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to display documents.", ex);
			}
		}

		/// <summary>
		/// Guid.Empty is ignored; any other id is passed to the viewer to load.
		/// </summary>
		public void ShowDocument(Guid documentId)
		{
			try
			{
				if (!(documentId == Guid.Empty))
				{
					this._documentViewerControl.LoadDocument(documentId);
				}
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to show document.", ex);
			}
		}

		/// <summary>
		/// Selection goes through the tree control, not the grid.
		/// </summary>
		public void SelectDocument(PatientEducationDocument document)
		{
			try
			{
				this._documentTreeControl.SelectedDocument = document;
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to select patient education document.", ex);
			}
		}

		/// <summary>
		/// Stores the caller's list object itself, so later Clear/Add calls in this control change
		/// that list too. Gender is not touched, and type and language check marks refresh when the
		/// menu opens.
		/// </summary>
		public void SetSearchParameters(string searchText, PatientEducationDocument.DocumentLanguage language, PatientEducationBroswerBO.SearchType searchType, List<PatientEducationDocument.AgeGroup> ageGroups)
		{
			this._searchTextBox.Text = searchText;
			this._searchType = searchType;
			this._searchLanguage = language;
			this._searchAgeGroups = ageGroups;
			this.SetSearchAgeMenuItems();
			this.SetSearchByTs();
		}

		public void SetSearchFocus()
		{
			this._searchTextBox.Focus();
		}

		/// <summary>
		/// Looks the document up by file name and selects it in the tree; a null lookup result
		/// leaves everything unchanged.
		/// </summary>
		public void SelectDocumentByFilename(string filename)
		{
			PatientEducationDocument document = PatientEducationDbHelper.Instance.GetDocument(filename); 
			if (document == null)
			{
				return;
			}
			this.SelectedDocument = document;
		}

		/// <summary>
		/// Full shows toolbar, button bar, tree, splitters and viewer title. ViewOnly leaves only
		/// the document panel, without a title pane. BrowseOnly hides the viewer and document panel
		/// and docks the results grid to fill the control.
		/// </summary>
		private void ApplyViewMode()
		{
			try
			{
				switch (this.ViewingMode)
				{
				case ViewMode.Full:
					this._mainToolStrip.Visible = true;
					this.gradientPanel2.Visible = true;
					this._mainDocumentPanel.Visible = true;
					this.ngSplitter1.Visible = true;
					this.ngSplitter2.Visible = true;
					this._documentTreeControl.Visible = true;
					this._documentViewerControl.ShowTitlePane = true;
					this._searchResultsPanel.Dock = DockStyle.Top;
					break;
				case ViewMode.ViewOnly:
					this._mainToolStrip.Visible = false;
					this.gradientPanel2.Visible = false;
					this._mainDocumentPanel.Visible = true;
					this.ngSplitter1.Visible = false;
					this.ngSplitter2.Visible = false;
					this._documentTreeControl.Visible = false;
					this._documentViewerControl.ShowTitlePane = false;
					this._searchResultsPanel.Visible = false;
					break;
				case ViewMode.BrowseOnly:
					this._documentViewerControl.Visible = false;
					this.ngSplitter2.Visible = false;
					this._searchResultsPanel.Visible = true;
					this._mainDocumentPanel.Visible = false;
					this._searchResultsPanel.Dock = DockStyle.Fill;
					this._searchResultsPanel.BringToFront();
					break;
				}
			}
			catch (Exception ex)
			{
				throw new Exception("Fail to apply view mode.", ex);
			}
		}

		/// <summary>
		/// The getter returns the active document from grid, tree or viewer, while the setter goes
		/// through the tree via SelectDocument.
		/// </summary>
		public PatientEducationDocument SelectedDocument
		{
			get
			{
				return this._activeDocument;
			}
			set
			{
				this.SelectDocument(value);
			}
		}

		public Button SelectButton
		{
			get
			{
				return this._selectButton;
			}
		}

		public Button CancelButton
		{
			get
			{
				return this._cancelButton;
			}
		}

		public Button SaveButton
		{
			get
			{
				return this._saveButton;
			}
		}

		public Button SenToNextMDButton
		{
			get
			{
				return this._sendToNextMDButton;
			}
		}

		/// <summary>
		/// Setting the mode reapplies panel visibility immediately.
		/// </summary>
		public AdvanceBrowserControl.ViewMode ViewingMode
		{
			get
			{
				return this._viewMode;
			}
			set
			{
				this._viewMode = value;
				this.ApplyViewMode();
			}
		}

		public string SelectedSearchLanguage
		{
			get
			{
				return this._searchLanguage.ToString();
			}
		}

		public string SelectedSearchType
		{
			get
			{
				return this._searchType.ToString();
			}
		}

		/// <summary>
		/// Falls back to the first global age group's name when no group is selected.
		/// </summary>
		public string SelectedSearchAge
		{
			get
			{
				if (this._searchAgeGroups.Count > 0)
				{
					return this._searchAgeGroups[0].Name;
				}
				return PatientEducationDocument.AgeGroups[0].Name;
			}
		}

		public string SelectedSearchGender
		{
			get
			{
				return PatientEducationDocument.GetSearchGenderString(this._searchGender);
			}
		}

		/// <summary>
		/// Viewer events are unsubscribed before the viewer is disposed so it holds no handler into
		/// this control.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && this._documentViewerControl != null)
			{
				this._documentViewerControl.OnNavigateOut -= new DocumentViewer.NavigateOut(this.OnNavigateOut);
				this._documentViewerControl.OnNavigated -= new DocumentViewer.NavigatedHandler(this.OnNavigated);
				this._documentViewerControl.Dispose();
			}
			if (disposing && this.components != null)
			{
				this.components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Builds the layout and wires grid, tree, toolbar and menu events. Inside _mainPanel,
		/// later-added docked controls are laid out first: bottom button bar and top results panel,
		/// then the splitter, left tree and splitter1, and the filling document panel last.
		/// </summary>
		private void InitializeComponent()
		{
			DataGridViewCellStyle alternatingCellStyle = new DataGridViewCellStyle();
			ComponentResourceManager resources = new ComponentResourceManager(typeof(AdvanceBrowserControl));
			DataGridViewCellStyle columnHeadersCellStyle = new DataGridViewCellStyle();
			DataGridViewCellStyle defaultCellStyle = new DataGridViewCellStyle();
			DataGridViewCellStyle rowHeadersCellStyle = new DataGridViewCellStyle();
			DataGridViewCellStyle sortedColumnCellStyle = new DataGridViewCellStyle();
			this._languageToolStripMenuItem = new ToolStripMenuItem();
			this._mainPanel = new GradientPanel();
			this._mainDocumentPanel = new GradientPanel();
			this._documentViewerControl = new DocumentViewer();
			this.ngSplitter1 = new NGSplitter();
			this._documentTreeControl = new DocumentTreeControl();
			this.ngSplitter2 = new NGSplitter();
			this._searchResultsPanel = new GradientPanel();
			this._documentGridControl = new GridControl();
			this._titlePanel = new GradientPanel();
			this.gradientLabel1 = new GradientLabel();
			this._searchLabel = new Label();
			this.gradientPanel2 = new GradientPanel();
			this._saveButton = new Button();
			this._statusLabel = new Label();
			this._cancelButton = new Button();
			this._selectButton = new Button();
			this._searchTextBox = new ToolStripComboBox();
			this.toolStripSeparator2 = new ToolStripSeparator();
			this._mainToolStrip = new ToolStrip();
			this.toolStripSeparator1 = new ToolStripLabel();
			this._searchTsButton = new ToolStripButton();
			this._searchByTsMenu = new ToolStripDropDownButton();
			this.iCD9CodeToolStripMenuItem = new ToolStripMenuItem();
			this.cPTCodeToolStripMenuItem = new ToolStripMenuItem();
			this.titleToolStripMenuItem = new ToolStripMenuItem();
			this.termsToolStripMenuItem = new ToolStripMenuItem();
			this.toolStripMenuItem1 = new ToolStripSeparator();
			this._sendToNextMDButton = new Button();
			this.toolStripSeparator3 = new ToolStripSeparator();
			this.GenderToolStripMenuItem = new ToolStripMenuItem();
			this.MaleStripMenuItem = new ToolStripMenuItem();
			this.FemaleStripMenuItem = new ToolStripMenuItem();
			this.GenderBothStripMenuItem = new ToolStripMenuItem();
			this.toolStripMenuItem2 = new ToolStripSeparator();
			this.AgeToolStripMenuItem = new ToolStripMenuItem();
			this._mainPanel.SuspendLayout();
			this._mainDocumentPanel.SuspendLayout();
			this._searchResultsPanel.SuspendLayout();
			((ISupportInitialize)this._documentGridControl).BeginInit();
			this._titlePanel.SuspendLayout();
			this.gradientPanel2.SuspendLayout();
			this._mainToolStrip.SuspendLayout();
			this.SuspendLayout();
			// _mainPanel
			this._mainPanel.ColorBegin = Color.White;
			this._mainPanel.ColorEnd = Color.FromArgb(192, 211, 243);
			this._mainPanel.Controls.Add(this._mainDocumentPanel);
			this._mainPanel.Controls.Add(this.ngSplitter1);
			this._mainPanel.Controls.Add(this._documentTreeControl);
			this._mainPanel.Controls.Add(this.ngSplitter2);
			this._mainPanel.Controls.Add(this._searchResultsPanel);
			this._mainPanel.Controls.Add(this.gradientPanel2);
			this._mainPanel.Dock = DockStyle.Fill;
			this._mainPanel.GradientMode = LinearGradientMode.Vertical;
			this._mainPanel.Location = new Point(0, 25);
			this._mainPanel.MatchParentSize = false;
			this._mainPanel.Name = "_mainPanel";
			this._mainPanel.NGBorderBeginColor = Color.Black;
			this._mainPanel.NGBorderWidth = 1;
			this._mainPanel.RoundedEdgeRadius = 0;
			this._mainPanel.Size = new Size(845, 714);
			this._mainPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._mainPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._mainPanel.TabIndex = 4;
			// _mainDocumentPanel
			this._mainDocumentPanel.BorderStyle = BorderStyle.FixedSingle;
			this._mainDocumentPanel.ColorBegin = Color.White;
			this._mainDocumentPanel.ColorEnd = Color.FromArgb(192, 211, 243);
			this._mainDocumentPanel.Controls.Add(this._documentViewerControl);
			this._mainDocumentPanel.Dock = DockStyle.Fill;
			this._mainDocumentPanel.GradientMode = LinearGradientMode.Vertical;
			this._mainDocumentPanel.Location = new Point(223, 173);
			this._mainDocumentPanel.MatchParentSize = false;
			this._mainDocumentPanel.Name = "_mainDocumentPanel";
			this._mainDocumentPanel.NGBorderBeginColor = Color.Black;
			this._mainDocumentPanel.NGBorderWidth = 1;
			this._mainDocumentPanel.RoundedEdgeRadius = 0;
			this._mainDocumentPanel.Size = new Size(622, 508);
			this._mainDocumentPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._mainDocumentPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._mainDocumentPanel.TabIndex = 4;
			// _documentViewerControl
			this._documentViewerControl.BackColor = Color.Transparent;
			this._documentViewerControl.BorderStyle = BorderStyle.FixedSingle;
			this._documentViewerControl.Dock = DockStyle.Fill;
			this._documentViewerControl.Location = new Point(0, 0);
			this._documentViewerControl.Name = "_documentViewerControl";
			this._documentViewerControl.ShowTitlePane = true;
			this._documentViewerControl.Size = new Size(620, 506);
			this._documentViewerControl.TabIndex = 0;
			// ngSplitter1
			this.ngSplitter1.BackColor = Color.White;
			this.ngSplitter1.ColorBegin = Color.Empty;
			this.ngSplitter1.ColorEnd = Color.Empty;
			this.ngSplitter1.GradientMode = LinearGradientMode.Vertical;
			this.ngSplitter1.HotTrackBackColor = Color.Empty;
			this.ngSplitter1.HotTrackBorderColor = Color.Black;
			this.ngSplitter1.HotTrackBorderSize = 1;
			this.ngSplitter1.HotTrackColorBegin = SystemColors.Highlight;
			this.ngSplitter1.HotTrackColorEnd = SystemColors.Highlight;
			this.ngSplitter1.Location = new Point(218, 173);
			this.ngSplitter1.MatchParentSize = false;
			this.ngSplitter1.MinExtra = 100;
			this.ngSplitter1.MinSize = 100;
			this.ngSplitter1.Name = "ngSplitter1";
			this.ngSplitter1.NGBorderBeginColor = Color.Black;
			this.ngSplitter1.NGBorderWidth = 1;
			this.ngSplitter1.ReadOnly = false;
			this.ngSplitter1.RoundedEdgeRadius = 0;
			this.ngSplitter1.Size = new Size(5, 508);
			this.ngSplitter1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.ngSplitter1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.ngSplitter1.TabIndex = 3;
			this.ngSplitter1.TabStop = false;
			// _documentTreeControl
			this._documentTreeControl.Dock = DockStyle.Left;
			this._documentTreeControl.Location = new Point(0, 173);
			this._documentTreeControl.Margin = new Padding(0);
			this._documentTreeControl.Name = "_documentTreeControl";
			this._documentTreeControl.SelectedDocument = null;
			this._documentTreeControl.Size = new Size(218, 508);
			this._documentTreeControl.TabIndex = 0;
			this._documentTreeControl.DocumentSelectedEvent += new DocumentTreeControl.DocumentSelectedHandler(this.OnDocumentTreeSelected);
			this._documentTreeControl.DocumentChosenEvent += new DocumentTreeControl.DocumentChosenHandler(this.OnDocumentTreeChosen);
			// ngSplitter2
			this.ngSplitter2.BackColor = Color.White;
			this.ngSplitter2.ColorBegin = Color.White;
			this.ngSplitter2.ColorEnd = Color.White;
			this.ngSplitter2.Dock = DockStyle.Top;
			this.ngSplitter2.GradientMode = LinearGradientMode.Vertical;
			this.ngSplitter2.HotTrackBackColor = Color.Empty;
			this.ngSplitter2.HotTrackBorderColor = Color.Black;
			this.ngSplitter2.HotTrackBorderSize = 1;
			this.ngSplitter2.HotTrackColorBegin = SystemColors.Highlight;
			this.ngSplitter2.HotTrackColorEnd = SystemColors.Highlight;
			this.ngSplitter2.Location = new Point(0, 168);
			this.ngSplitter2.MatchParentSize = false;
			this.ngSplitter2.MinExtra = 100;
			this.ngSplitter2.MinSize = 100;
			this.ngSplitter2.Name = "ngSplitter2";
			this.ngSplitter2.NGBorderBeginColor = Color.Black;
			this.ngSplitter2.NGBorderWidth = 1;
			this.ngSplitter2.ReadOnly = false;
			this.ngSplitter2.RoundedEdgeRadius = 0;
			this.ngSplitter2.Size = new Size(845, 5);
			this.ngSplitter2.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.ngSplitter2.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.ngSplitter2.TabIndex = 5;
			this.ngSplitter2.TabStop = false;
			// _searchResultsPanel
			this._searchResultsPanel.BorderStyle = BorderStyle.FixedSingle;
			this._searchResultsPanel.ColorBegin = Color.White;
			this._searchResultsPanel.ColorEnd = Color.FromArgb(192, 211, 243);
			this._searchResultsPanel.Controls.Add(this._documentGridControl);
			this._searchResultsPanel.Controls.Add(this._titlePanel);
			this._searchResultsPanel.Dock = DockStyle.Top;
			this._searchResultsPanel.GradientMode = LinearGradientMode.Vertical;
			this._searchResultsPanel.Location = new Point(0, 0);
			this._searchResultsPanel.MatchParentSize = false;
			this._searchResultsPanel.Name = "_searchResultsPanel";
			this._searchResultsPanel.NGBorderBeginColor = Color.Black;
			this._searchResultsPanel.NGBorderWidth = 1;
			this._searchResultsPanel.RoundedEdgeRadius = 0;
			this._searchResultsPanel.Size = new Size(845, 168);
			this._searchResultsPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._searchResultsPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._searchResultsPanel.TabIndex = 5;
			// _documentGridControl
			this._documentGridControl.AllowUserToAddRows = false;
			this._documentGridControl.AllowUserToDeleteRows = false;
			this._documentGridControl.AllowUserToOrderColumns = true;
			this._documentGridControl.AllowUserToResizeRows = true;
			alternatingCellStyle.BackColor = Color.FromArgb(241, 245, 250);
			alternatingCellStyle.WrapMode = DataGridViewTriState.False;
			this._documentGridControl.AlternatingRowsDefaultCellStyle = alternatingCellStyle;
			this._documentGridControl.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
			this._documentGridControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;
			this._documentGridControl.AutoSort = true;
			this._documentGridControl.BackgroundColor = SystemColors.Window;
			this._documentGridControl.BorderStyle = BorderStyle.None;
			this._documentGridControl.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
			this._documentGridControl.CollapseIcon = (Image)resources.GetObject("_documentGridControl.CollapseIcon");
			columnHeadersCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			columnHeadersCellStyle.BackColor = SystemColors.Control;
			columnHeadersCellStyle.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			columnHeadersCellStyle.ForeColor = SystemColors.WindowText;
			columnHeadersCellStyle.SelectionBackColor = SystemColors.Highlight;
			columnHeadersCellStyle.SelectionForeColor = SystemColors.HighlightText;
			columnHeadersCellStyle.WrapMode = DataGridViewTriState.False;
			this._documentGridControl.ColumnHeadersDefaultCellStyle = columnHeadersCellStyle;
			this._documentGridControl.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			defaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft;
			defaultCellStyle.BackColor = SystemColors.Window;
			defaultCellStyle.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			defaultCellStyle.ForeColor = SystemColors.ControlText;
			defaultCellStyle.SelectionBackColor = Color.FromArgb(179, 200, 232);
			defaultCellStyle.SelectionForeColor = SystemColors.WindowText;
			defaultCellStyle.WrapMode = DataGridViewTriState.False;
			this._documentGridControl.DefaultCellStyle = defaultCellStyle;
			this._documentGridControl.Dock = DockStyle.Fill;
			this._documentGridControl.EditMode = DataGridViewEditMode.EditProgrammatically;
			this._documentGridControl.ExpandIcon = (Image)resources.GetObject("_documentGridControl.ExpandIcon");
			this._documentGridControl.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			this._documentGridControl.GridColor = SystemColors.Control;
			this._documentGridControl.GroupAndSortBySameColumn = false;
			this._documentGridControl.LastSortedColummn = 4;
			this._documentGridControl.Location = new Point(0, 26);
			this._documentGridControl.Margin = new Padding(0);
			this._documentGridControl.MinColumnWidth = 25;
			this._documentGridControl.MultiSelect = false;
			this._documentGridControl.Name = "_documentGridControl";
			this._documentGridControl.PointerIcon = null;
			rowHeadersCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
			rowHeadersCellStyle.BackColor = SystemColors.Desktop;
			rowHeadersCellStyle.Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			rowHeadersCellStyle.ForeColor = SystemColors.WindowText;
			rowHeadersCellStyle.SelectionBackColor = SystemColors.Highlight;
			rowHeadersCellStyle.SelectionForeColor = SystemColors.HighlightText;
			this._documentGridControl.RowHeadersDefaultCellStyle = rowHeadersCellStyle;
			this._documentGridControl.RowHeadersVisible = false;
			this._documentGridControl.RowHeight = 17;
			this._documentGridControl.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this._documentGridControl.Size = new Size(843, 140);
			this._documentGridControl.SortColumnsArray = new int[0];
			sortedColumnCellStyle.BackColor = Color.FromArgb(241, 245, 250);
			sortedColumnCellStyle.ForeColor = SystemColors.ControlText;
			this._documentGridControl.SortedColumnCellStyle = sortedColumnCellStyle;
			this._documentGridControl.SortWithinGroup = false;
			this._documentGridControl.TabIndex = 1;
			this._documentGridControl.SelectionChanged += new EventHandler(this.OnSelectionChanged);
			this._documentGridControl.DoubleClick += new EventHandler(this.OnGridDoubleClicked);
			this._documentGridControl.KeyPress += new KeyPressEventHandler(this.OnSearchGridKeyPress);
			// _titlePanel
			this._titlePanel.ColorBegin = Color.White;
			this._titlePanel.ColorEnd = Color.FromArgb(192, 211, 243);
			this._titlePanel.Controls.Add(this.gradientLabel1);
			this._titlePanel.Controls.Add(this._searchLabel);
			this._titlePanel.Dock = DockStyle.Top;
			this._titlePanel.GradientMode = LinearGradientMode.Vertical;
			this._titlePanel.Location = new Point(0, 0);
			this._titlePanel.MatchParentSize = false;
			this._titlePanel.Name = "_titlePanel";
			this._titlePanel.NGBorderBeginColor = Color.Black;
			this._titlePanel.NGBorderWidth = 1;
			this._titlePanel.RoundedEdgeRadius = 0;
			this._titlePanel.Size = new Size(843, 26);
			this._titlePanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._titlePanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this._titlePanel.TabIndex = 4;
			// gradientLabel1
			this.gradientLabel1.ColorBegin = Color.Black;
			this.gradientLabel1.ColorEnd = Color.Black;
			this.gradientLabel1.Dock = DockStyle.Bottom;
			this.gradientLabel1.GradientMode = LinearGradientMode.Vertical;
			this.gradientLabel1.Location = new Point(0, 25);
			this.gradientLabel1.MatchParentSize = false;
			this.gradientLabel1.Name = "gradientLabel1";
			this.gradientLabel1.NGBorderBeginColor = Color.Black;
			this.gradientLabel1.NGBorderWidth = 1;
			this.gradientLabel1.RoundedEdgeRadius = 0;
			this.gradientLabel1.Size = new Size(843, 1);
			this.gradientLabel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientLabel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientLabel1.SpectrumCentering = SpectrumTypes.Custom;
			this.gradientLabel1.TabIndex = 1;
			this.gradientLabel1.WordWrap = true;
			// _searchLabel
			this._searchLabel.AutoSize = true;
			this._searchLabel.BackColor = Color.Transparent;
			this._searchLabel.Font = new Font("Microsoft Sans Serif", 8.25f);
			this._searchLabel.Location = new Point(4, 4);
			this._searchLabel.Name = "_searchLabel";
			this._searchLabel.Size = new Size(79, 13);
			this._searchLabel.TabIndex = 0;
			this._searchLabel.Text = "Search Results";
			// gradientPanel2
			this.gradientPanel2.ColorBegin = Color.White;
			this.gradientPanel2.ColorEnd = Color.FromArgb(192, 211, 243);
			this.gradientPanel2.Controls.Add(this._sendToNextMDButton);
			this.gradientPanel2.Controls.Add(this._saveButton);
			this.gradientPanel2.Controls.Add(this._statusLabel);
			this.gradientPanel2.Controls.Add(this._cancelButton);
			this.gradientPanel2.Controls.Add(this._selectButton);
			this.gradientPanel2.Dock = DockStyle.Bottom;
			this.gradientPanel2.GradientMode = LinearGradientMode.Vertical;
			this.gradientPanel2.Location = new Point(0, 681);
			this.gradientPanel2.MatchParentSize = false;
			this.gradientPanel2.Name = "gradientPanel2";
			this.gradientPanel2.NGBorderBeginColor = Color.Black;
			this.gradientPanel2.NGBorderWidth = 1;
			this.gradientPanel2.RoundedEdgeRadius = 0;
			this.gradientPanel2.Size = new Size(845, 33);
			this.gradientPanel2.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel2.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
			this.gradientPanel2.TabIndex = 0;
			// _sendToNextMDButton
			this._sendToNextMDButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			this._sendToNextMDButton.ImageAlign = ContentAlignment.MiddleLeft;
			this._sendToNextMDButton.Location = new Point(469, 4);
			this._sendToNextMDButton.Name = "_sendToNextMDButton";
			this._sendToNextMDButton.Size = new Size(137, 23);
			this._sendToNextMDButton.TabIndex = 4;
			this._sendToNextMDButton.Text = "Send to Patient Portal";
			this._sendToNextMDButton.UseVisualStyleBackColor = true;
			// _saveButton
			this._saveButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			this._saveButton.Image = Resources.save;
			this._saveButton.ImageAlign = ContentAlignment.MiddleLeft;
			this._saveButton.Location = new Point(613, 4);
			this._saveButton.Name = "_saveButton";
			this._saveButton.Size = new Size(137, 23);
			this._saveButton.TabIndex = 3;
			this._saveButton.Text = "Save to Encounter";
			this._saveButton.UseVisualStyleBackColor = true;
			// _statusLabel
			this._statusLabel.AutoSize = true;
			this._statusLabel.BackColor = Color.Transparent;
			this._statusLabel.Location = new Point(3, 11);
			this._statusLabel.Name = "_statusLabel";
			this._statusLabel.Size = new Size(38, 13);
			this._statusLabel.TabIndex = 2;
			this._statusLabel.Text = "Ready";
			// _cancelButton
			this._cancelButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			this._cancelButton.Location = new Point(758, 5);
			this._cancelButton.Name = "_cancelButton";
			this._cancelButton.Size = new Size(75, 23);
			this._cancelButton.TabIndex = 1;
			this._cancelButton.Text = "Cancel";
			this._cancelButton.UseVisualStyleBackColor = true;
			// _selectButton
			this._selectButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			this._selectButton.ImageAlign = ContentAlignment.MiddleLeft;
			this._selectButton.Location = new Point(378, 4);
			this._selectButton.Name = "_selectButton";
			this._selectButton.Size = new Size(83, 23);
			this._selectButton.TabIndex = 0;
			this._selectButton.Text = "Select";
			this._selectButton.UseVisualStyleBackColor = true;
			// _searchTextBox
			this._searchTextBox.AutoCompleteMode = AutoCompleteMode.Suggest;
			this._searchTextBox.AutoCompleteSource = AutoCompleteSource.CustomSource;
			this._searchTextBox.Name = "_searchTextBox";
			this._searchTextBox.Size = new Size(400, 25);
			this._searchTextBox.KeyDown += new KeyEventHandler(this.OnSearchTextBoxKeyDown);
			// toolStripSeparator2
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			this.toolStripSeparator2.Size = new Size(6, 25);
			// _mainToolStrip
			this._mainToolStrip.GripStyle = ToolStripGripStyle.Hidden;
			this._mainToolStrip.Items.AddRange(new ToolStripItem[]
			{
				this.toolStripSeparator1,
				this._searchTextBox,
				this._searchTsButton,
				this._searchByTsMenu,
				this.toolStripSeparator2
			});
			this._mainToolStrip.Location = new Point(0, 0);
			this._mainToolStrip.Name = "_mainToolStrip";
			this._mainToolStrip.Size = new Size(845, 25);
			this._mainToolStrip.TabIndex = 3;
			// toolStripSeparator1
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new Size(78, 22);
			this.toolStripSeparator1.Text = "Search Criteria";
			// _searchTsButton
			this._searchTsButton.Image = Resources.search;
			this._searchTsButton.ImageTransparentColor = Color.Magenta;
			this._searchTsButton.Name = "_searchTsButton";
			this._searchTsButton.Size = new Size(60, 22);
			this._searchTsButton.Text = "Search";
			this._searchTsButton.Click += new EventHandler(this.OnSearchClicked);
			// _searchByTsMenu
			this._searchByTsMenu.DropDownItems.AddRange(new ToolStripItem[]
			{
				this.iCD9CodeToolStripMenuItem,
				this.cPTCodeToolStripMenuItem,
				this.titleToolStripMenuItem,
				this.termsToolStripMenuItem,
				this.toolStripMenuItem1,
				this._languageToolStripMenuItem,
				this.toolStripMenuItem2,
				this.AgeToolStripMenuItem,
				this.toolStripSeparator3,
				this.GenderToolStripMenuItem
			});
			this._searchByTsMenu.Image = Resources.service;
			this._searchByTsMenu.ImageTransparentColor = Color.Magenta;
			this._searchByTsMenu.Name = "_searchByTsMenu";
			this._searchByTsMenu.Size = new Size(84, 22);
			this._searchByTsMenu.Text = "Search By";
			this._searchByTsMenu.DropDownOpening += new EventHandler(this.OnSearchByMenuOpen);
			// iCD9CodeToolStripMenuItem
			this.iCD9CodeToolStripMenuItem.Name = "iCD9CodeToolStripMenuItem";
			this.iCD9CodeToolStripMenuItem.Size = new Size(153, 22);
			this.iCD9CodeToolStripMenuItem.Text = "ICD9 Code";
			this.iCD9CodeToolStripMenuItem.Click += new EventHandler(this.OnSearchByIcd9Clicked);
			// _languageToolStripMenuItem
			this._languageToolStripMenuItem.Name = "_languageToolStripMenuItem";
			this._languageToolStripMenuItem.Size = new Size(174, 24);
			this._languageToolStripMenuItem.Text = "Language";
			// cPTCodeToolStripMenuItem
			this.cPTCodeToolStripMenuItem.Name = "cPTCodeToolStripMenuItem";
			this.cPTCodeToolStripMenuItem.Size = new Size(153, 22);
			this.cPTCodeToolStripMenuItem.Text = "CPT Code";
			this.cPTCodeToolStripMenuItem.Click += new EventHandler(this.OnSearchByCptClicked);
			// titleToolStripMenuItem
			this.titleToolStripMenuItem.Name = "titleToolStripMenuItem";
			this.titleToolStripMenuItem.Size = new Size(153, 22);
			this.titleToolStripMenuItem.Text = "Title";
			this.titleToolStripMenuItem.Click += new EventHandler(this.OnSearchByTitleClicked);
			// termsToolStripMenuItem
			this.termsToolStripMenuItem.Name = "termsToolStripMenuItem";
			this.termsToolStripMenuItem.Size = new Size(153, 22);
			this.termsToolStripMenuItem.Text = "Terms";
			this.termsToolStripMenuItem.Click += new EventHandler(this.OnSearchByTermClicked);
			// toolStripMenuItem1
			this.toolStripMenuItem1.Name = "toolStripMenuItem1";
			this.toolStripMenuItem1.Size = new Size(150, 6);
			// toolStripMenuItem2
			this.toolStripMenuItem2.Name = "toolStripMenuItem2";
			this.toolStripMenuItem2.Size = new Size(150, 6);
			// AgeToolStripMenuItem
			this.AgeToolStripMenuItem.Name = "AgeToolStripMenuItem";
			this.AgeToolStripMenuItem.Size = new Size(153, 22);
			this.AgeToolStripMenuItem.Text = "Age (All Ages)";
			// toolStripSeparator3
			this.toolStripSeparator3.Name = "toolStripSeparator3";
			this.toolStripSeparator3.Size = new Size(171, 6);
			// GenderToolStripMenuItem
			this.GenderToolStripMenuItem.DropDownItems.AddRange(new ToolStripItem[]
			{
				this.GenderBothStripMenuItem,
				this.MaleStripMenuItem,
				this.FemaleStripMenuItem
			});
			this.GenderToolStripMenuItem.Name = "GenderToolStripMenuItem";
			this.GenderToolStripMenuItem.Size = new Size(174, 24);
			this.GenderToolStripMenuItem.Text = "Gender";
			// MaleStripMenuItem
			this.MaleStripMenuItem.Name = "MaleStripMenuItem";
			this.MaleStripMenuItem.Size = new Size(211, 24);
			this.MaleStripMenuItem.Text = "Male";
			this.MaleStripMenuItem.Click += new EventHandler(this.MaleStripMenuItem_Click);
			// FemaleStripMenuItem
			this.FemaleStripMenuItem.Name = "FemaleStripMenuItem";
			this.FemaleStripMenuItem.Size = new Size(211, 24);
			this.FemaleStripMenuItem.Text = "Female";
			this.FemaleStripMenuItem.Click += new EventHandler(this.FemaleStripMenuItem_Click);
			// GenderBothStripMenuItem
			this.GenderBothStripMenuItem.Name = "GenderBothStripMenuItem";
			this.GenderBothStripMenuItem.Size = new Size(211, 24);
			this.GenderBothStripMenuItem.Text = "Male && Female";
			this.GenderBothStripMenuItem.Checked = true;
			this.GenderBothStripMenuItem.Click += new EventHandler(this.GenderBothStripMenuItem_Click);
			// AdvanceBrowserControl
			this.AutoScaleDimensions = new SizeF(6f, 13f);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this._mainPanel);
			this.Controls.Add(this._mainToolStrip);
			this.Name = "AdvanceBrowserControl";
			this.Size = new Size(845, 800);
			this.Load += new EventHandler(this.OnControlLoad);
			this._mainPanel.ResumeLayout(false);
			this._mainDocumentPanel.ResumeLayout(false);
			this._searchResultsPanel.ResumeLayout(false);
			((ISupportInitialize)this._documentGridControl).EndInit();
			this._titlePanel.ResumeLayout(false);
			this._titlePanel.PerformLayout();
			this.gradientPanel2.ResumeLayout(false);
			this.gradientPanel2.PerformLayout();
			this._mainToolStrip.ResumeLayout(false);
			this._mainToolStrip.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		/// <summary>
		/// Sub-items are created at runtime by AddLanguageMenuItems.
		/// </summary>
		private ToolStripMenuItem _languageToolStripMenuItem;
		private GradientPanel _mainPanel;
		private GradientPanel _mainDocumentPanel;
		private DocumentViewer _documentViewerControl;
		private NGSplitter ngSplitter1;
		private DocumentTreeControl _documentTreeControl;
		/// <summary>
		/// Each row's Tag carries its PatientEducationDocument.
		/// </summary>
		private GridControl _documentGridControl;
		private GradientPanel gradientPanel2;
		private Button _cancelButton;
		private Button _selectButton;
		private System.Windows.Forms.ToolStripComboBox _searchTextBox;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
		private System.Windows.Forms.ToolStrip _mainToolStrip;
		private GradientPanel _titlePanel;
		private GradientLabel gradientLabel1;
		private Label _searchLabel;
		/// <summary>
		/// Sits between the results panel and the tree/viewer area; shown only after a search
		/// returns rows outside BrowseOnly.
		/// </summary>
		private NGSplitter ngSplitter2;
		private Label _statusLabel;
		private GradientPanel _searchResultsPanel;
		private ToolStripDropDownButton _searchByTsMenu;
		private ToolStripMenuItem iCD9CodeToolStripMenuItem;
		private ToolStripMenuItem cPTCodeToolStripMenuItem;
		private ToolStripMenuItem titleToolStripMenuItem;
		private ToolStripMenuItem termsToolStripMenuItem;
		private ToolStripSeparator toolStripMenuItem1;
		private ToolStripSeparator toolStripMenuItem2;
		/// <summary>
		/// Sub-items are created at runtime by AddAgeMenuItems, each tagged with its AgeGroup.
		/// </summary>
		private ToolStripMenuItem AgeToolStripMenuItem;
		private Button _saveButton;
		private ToolStripButton _searchTsButton;
		private ToolStripLabel toolStripSeparator1;
		private ToolStripSeparator toolStripSeparator3;
		private ToolStripMenuItem GenderToolStripMenuItem;
		private ToolStripMenuItem MaleStripMenuItem;
		private ToolStripMenuItem FemaleStripMenuItem;
		private ToolStripMenuItem GenderBothStripMenuItem;
		private Button _sendToNextMDButton;

		/// <summary>
		/// Layouts applied by ApplyViewMode: Full shows everything, ViewOnly shows just the
		/// document, BrowseOnly shows just the results grid.
		/// </summary>
		public enum ViewMode
		{
			Full,
			ViewOnly,
			BrowseOnly
		}

		/// <summary>
		/// Signature of DocumentChosenEvent: sender is this control, document the chosen one.
		/// </summary>
		public delegate void DocumentChosenHandler(object sender, PatientEducationDocument document);
	}
}
