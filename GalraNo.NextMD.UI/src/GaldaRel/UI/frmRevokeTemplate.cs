/*
 * Shows a dialog that lists one patient's template assignments in the Assigned state and lets the
 * user check some of them and mark them revoked. The caller sets PatientId before the form is
 * shown. OnShown then either leaves the notice control visible or calls PopulateTemplateSetList,
 * which pins the patient selector to that id, loads the assignments over a database connection and
 * fills the checkable list, with each item holding its assignment in Tag. Checking items updates
 * the revoke button's caption and enabled state. Clicking the button saves and exports each
 * checked assignment, removes it, and reloads the list. The selector's SelectionChange handler is
 * detached during each load, so that filling the selector does not start another load.
 */
#region Using Directives

using System;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.UI.Properties;
using GalraNo.GaldaRel.UI.Custom_Controls;
using GalraNo.GaldaRel;

#endregion

namespace GalraNo.GaldaRel.UI
{
	internal class frmRevokeTemplate : FormBase
	{
		#region Private Members
		/// <summary>
		/// Holds the assignments from the last load. The list items' Tags point into this
		/// collection, and a revocation removes the assignment from both.
		/// </summary>
		private GaldaRelTemplateAssignmentCollection m_Assignments;
		private GaldaRelPatient m_Patient;
		private string m_PatientId;
		/// <summary>
		/// Records whether the SelectionChange handler is attached. The
		/// PatientSelectorEventsEnabled setter compares against this field, so the handler is added
		/// or removed only on a real change.
		/// </summary>
		private bool m_PatientSelectorEventsEnabled;
		#endregion

		#region Designer Members
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Panel m_pnlFormFill;
		private GalraNo.GaldaRel.UI.Custom_Controls.ocxPatientSelector m_ocxPatientSelector;
		private System.Windows.Forms.Panel m_pnlFormTop;
		private System.Windows.Forms.Label m_lblPatient;
		private System.Windows.Forms.Label m_lblMainHeader;
		private System.Windows.Forms.ListView m_lvAssignments;
		private System.Windows.Forms.ColumnHeader m_colName;
		private ocxNothingSelected m_ocxNothingSelected;
		private LocalizableString m_sPatientHasNone;
		private System.Windows.Forms.ColumnHeader m_colDateAssigned;
		private System.Windows.Forms.ColumnHeader m_colNextRecurranceDate;
		private LocalizableString m_sRevoke;
		private LocalizableString m_sRevokeN;
		private System.Windows.Forms.StatusStrip StatusBar;
		private System.Windows.Forms.ToolStripStatusLabel m_StatusText;
		private LocalizableString m_sSaving;
		private LocalizableString m_sSaved;
		private ListViewPersistenceManager m_ListViewPersist;
		private System.Windows.Forms.Panel m_pnlButtons;
		private System.Windows.Forms.Button m_btnClose;
		private System.Windows.Forms.Button m_btnRevoke;
		private System.Windows.Forms.CheckBox chkAll;
		#endregion

		#region Constructor + Accessors
		public frmRevokeTemplate()
		{
			this.InitializeComponent();

			// The notice control takes the list's exact bounds, so toggling AssignmentsListEnabled
			// swaps one for the other in the same place.
			m_ocxNothingSelected.Location = m_lvAssignments.Location;
			m_ocxNothingSelected.Size = m_lvAssignments.Size;

			// The field is set to false first so the property setter sees a change and attaches
			// the handler once.
			m_PatientSelectorEventsEnabled = false;
			this.PatientSelectorEventsEnabled = true;

			m_lvAssignments.ItemChecked += new ItemCheckedEventHandler(m_lvAssignments_ItemChecked);
			m_ocxPatientSelector.HideSelect = true;
			m_ocxPatientSelector.Anchor = AnchorStyles.Left | AnchorStyles.Right;
		}

		public string PatientId
		{
			get { return m_PatientId; }
			set { m_PatientId = value; }
		}

		protected override void OnShown(EventArgs e)
		{
			Logger.Info("frmRevokeTemplate shown");
			base.OnShown(e);

			// With no patient id, nothing is loaded and the notice keeps its designer instructions
			// text.
			if (string.IsNullOrEmpty(m_PatientId))
			{
				AssignmentsListEnabled = false;
				return;
			}

			this.AssignmentsListEnabled = true;
			this.PopulateTemplateSetList();
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Recounts every checked item on each change instead of keeping a running total. For
		/// example, 3 checked items give the caption "Revoke 3 item(s)" with the button enabled,
		/// and 0 give plain "Revoke" with the button disabled.
		/// </summary>
		private void m_lvAssignments_ItemChecked(object sender, ItemCheckedEventArgs e)
		{
			int iChecked = 0;
			foreach (ListViewItem item in m_lvAssignments.Items)
			{
				if (item.Checked)
				{
					iChecked++;
				}
			}

			if (iChecked == 0)
			{
				m_btnRevoke.Text = m_sRevoke.Value;
				m_btnRevoke.Enabled = false;
			}
			else
			{
				m_btnRevoke.Text = string.Format(m_sRevokeN.Value, iChecked);
				m_btnRevoke.Enabled = true;
			}
		}

		/// <summary>
		/// Fills three columns: name, date assigned and next recurrence. A missing date shows the
		/// placeholder "NOT ON FILE" or "NONE" instead of a date.
		/// </summary>
		private void AddItemToAssignmentsList(GaldaRelTemplateAssignment item)
		{
			ListViewItem lvItem = new ListViewItem();
			lvItem.Tag = item;

			lvItem.Text = item.Name;
			if (item.DateAssigned == null)
				lvItem.SubItems.Add("NOT ON FILE");
			else lvItem.SubItems.Add(item.DateAssigned.Value.ToShortDateString());
			if (item.DateOfNextRecurrence == null)
				lvItem.SubItems.Add("NONE");
			else lvItem.SubItems.Add(item.DateOfNextRecurrence.Value.ToShortDateString());

			m_lvAssignments.Items.Add(lvItem);
		}

		/// <summary>
		/// The getter reports the list's visibility. The setter always shows exactly one of the
		/// list and the notice.
		/// </summary>
		private bool AssignmentsListEnabled
		{
			get { return m_lvAssignments.Visible; }
			set
			{
				m_ocxNothingSelected.Visible = !value;
				m_lvAssignments.Visible = value;
			}
		}

		private void ResetAssignmentsList()
		{
			m_lvAssignments.Items.Clear();
		}

		/// <summary>
		/// Subscribes only on a false-to-true change and unsubscribes only on true-to-false.
		/// Setting the same value again does nothing, so the handler is never attached twice.
		/// </summary>
		private bool PatientSelectorEventsEnabled
		{
			get { return m_PatientSelectorEventsEnabled; }
			set
			{
				if (value != m_PatientSelectorEventsEnabled && value == true)
					m_ocxPatientSelector.SelectionChange += new EventHandler(m_ocxPatientSelector_SelectionChange);
				else
					if (value != m_PatientSelectorEventsEnabled && value == false)
						m_ocxPatientSelector.SelectionChange -= new EventHandler(m_ocxPatientSelector_SelectionChange);

				m_PatientSelectorEventsEnabled = value;
			}
		}

		/// <summary>
		/// Loads the templates currently assigned to the selected patient
		///		and shows them in the assignments list.
		/// </summary>
		/// <remarks>
		/// Each item stores its assignment in the item's Tag property.
		///	When the patient has no assignments, a notice is shown instead
		///		of the list.
		/// </remarks>
		private void PopulateTemplateSetList()
		{
			// Declarations.
			bool bEventState = PatientSelectorEventsEnabled;
			// The state captured above is restored in finally, even when loading throws.
			try
			{
				this.PatientSelectorEventsEnabled = false;
				using(ClientDatabaseConnection db = new ClientDatabaseConnection())
				{
					// The selector is reset to the single current id and then disabled, so after a
					// load the user cannot choose a different patient from it.
					m_ocxPatientSelector.Clear();
					m_ocxPatientSelector.SelectedPersonIds.Add(m_PatientId);
					m_ocxPatientSelector.Enabled = false;
					m_ocxPatientSelector.Refresh();
					m_Patient = m_ocxPatientSelector.GetPatient(m_PatientId);

					// The connection is disposed when this block ends. Only the loaded collection
					// is used after that.
					m_Assignments
						= new GaldaRelTemplateAssignmentCollection(
							db,
							m_Patient,
							GaldaRelTemplateState.Assigned);
				}

				//
				// POPULATE THE LISTVIEW WITH THE NEW ASSIGNMENTS
				//
				this.ResetAssignmentsList();
				foreach (GaldaRelTemplateAssignment item in m_Assignments)
				{
					this.AddItemToAssignmentsList(item);
				}

				// The button stays disabled until an item is checked and
				// m_lvAssignments_ItemChecked enables it.
				m_btnRevoke.Enabled = false;

				if (m_lvAssignments.Items.Count == 0)
				{
					m_ocxNothingSelected.InstructionsText = m_sPatientHasNone.Value;
					AssignmentsListEnabled = false;
				}
				else
				{
					AssignmentsListEnabled = true;
				}
			}
			catch (Exception ex)
			{
				// Set flag to display a modal error message.
				ExceptionHandler.ShowGUI = true;

				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				PatientSelectorEventsEnabled = bEventState;
			}
		}

		#endregion

		#region Events

		/// <summary>
		/// Uses the first selected id, since the designer sets Multiselect to false.
		/// SelectedPersonIds must hold at least one id when this runs. The handler then updates
		/// m_PatientId and reloads the list.
		/// </summary>
		private void m_ocxPatientSelector_SelectionChange(object sender, EventArgs e)
		{
			m_Patient = m_ocxPatientSelector.GetPatient(m_ocxPatientSelector.SelectedPersonIds[0]);
			this.m_PatientId = m_Patient.Id;
			this.PopulateTemplateSetList();
		}


		private void m_btnClose_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void m_btnRevoke_Click(object sender, EventArgs e)
		{
			ListViewItem item;
			GaldaRelTemplateAssignment assignment;
			int i = 0;
			try
			{
				this.SuspendLayout();
				// The whole form is disabled while saving, but the status bar is enabled so the
				// progress text stays readable.
				this.Enabled = false;
				StatusBar.Enabled = true;
				this.ResumeLayout(true);
				this.Cursor = Cursors.WaitCursor;
				m_StatusText.Text = m_sSaving.Value;

				using (ClientDatabaseConnection db = new ClientDatabaseConnection())
				{
					// i advances only when the item is kept, because RemoveAt shifts the next item
					// into index i. For example, with A checked, B unchecked and C checked: at
					// i=0, A is removed and B moves to 0. B is kept, so i becomes 1. C at index 1
					// is removed, leaving a count of 1, and the loop ends.
					while (i < m_lvAssignments.Items.Count)
					{
						item = (ListViewItem)m_lvAssignments.Items[i];
						if (item.Checked)
						{
							assignment = (GaldaRelTemplateAssignment)item.Tag;

							//
							// CHANGE THE ASSIGNMENT STATE TO 'REVOKED'
							assignment.CurrentState = GaldaRelTemplateState.Revoked;
							assignment.DateRevoked = DateTime.Now;

							// Each assignment gets its own block, and Complete is reached only if
							// both Save and Export return.
							using(TransactionalBlock block = new TransactionalBlock(db))
							{
								assignment.Save(db, Session.CurrentUser);
								assignment.Export(db, Session.CurrentUser);
								block.Complete();
							}

							//
							// REMOVE THE ITEM FROM THE COLLECTION OF ASSIGNMENTS
							// AND THE COLLECTION OF LISTVIEW ITEMS
							m_Assignments.Remove(assignment);
							m_lvAssignments.Items.RemoveAt(i);
						}
						else
						{
							// Only increment this counter if we didn't delete the item
							// in the previous block.
							i++;
						}
					}
				}

				m_StatusText.Text = m_sSaved.Value;
				// Reloading from the database leaves only assignments that are still in the
				// Assigned state. The "Changes saved." text set above remains in the status bar.
				PopulateTemplateSetList();
			}
			catch (Exception ex)
			{
				// Set flag to display a modal error message.
				ExceptionHandler.ShowGUI = true;

				// If a failure happens partway, assignments revoked earlier in the loop are
				// already gone from the list and the collection. The status bar shows the
				// exception message.
				ExceptionHandler.HandleException(ex);
				m_StatusText.Text = ex.Message;
			}
			finally
			{
				this.Cursor = Cursors.Default;
				// The cursor and the form's enabled state are restored whether or not saving
				// failed.
				this.Enabled = true;
			}
		}


		/// <summary>
		/// Builds the window icon from the 16x16 template bitmap resource by way of an icon handle.
		/// A failure is reported in the status bar.
		/// </summary>
		private void frmRevokeTemplate_Load(object sender, EventArgs e)
		{
			try
			{
				System.Drawing.Bitmap oTemp
					= new Bitmap(Resources.imgTemplate_16x16);
				System.Drawing.Icon oIcon
					= System.Drawing.Icon.FromHandle(oTemp.GetHicon());
				this.Icon = oIcon;
			}
			catch (Exception ex)
			{
				// Set flag to display modal error message.
				ExceptionHandler.ShowGUI = true;

				ExceptionHandler.HandleException(ex);
				m_StatusText.Text = ex.Message;
			}
		}

		/// <summary>
		/// Applies the check box's state to every item. Each change raises ItemChecked, which
		/// recounts and updates the revoke button.
		/// </summary>
		private void chkAll_Click(object sender, EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			this.SuspendLayout();
			bool check = chkAll.Checked;
			for (int i = 0; i < m_lvAssignments.Items.Count; i++)
				m_lvAssignments.Items[i].Checked = check;
			this.ResumeLayout();
			this.Cursor = Cursors.Default;
		}

		#endregion

		#region Windows Form Designer generated code

		protected override void Dispose(bool disposing)
		{
			// Releases the designer's component container when it exists, then lets the base form
			// dispose.
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.m_pnlFormFill = new System.Windows.Forms.Panel();
			this.m_pnlButtons = new System.Windows.Forms.Panel();
			this.m_btnClose = new System.Windows.Forms.Button();
			this.m_btnRevoke = new System.Windows.Forms.Button();
			this.chkAll = new System.Windows.Forms.CheckBox();
			this.m_ocxNothingSelected = new ocxNothingSelected();
			this.m_lvAssignments = new System.Windows.Forms.ListView();
			this.m_colName = new System.Windows.Forms.ColumnHeader();
			this.m_colDateAssigned = new System.Windows.Forms.ColumnHeader();
			this.m_colNextRecurranceDate = new System.Windows.Forms.ColumnHeader();
			this.m_lblPatient = new System.Windows.Forms.Label();
			this.m_lblMainHeader = new System.Windows.Forms.Label();
			this.m_ocxPatientSelector = new GalraNo.GaldaRel.UI.Custom_Controls.ocxPatientSelector();
			this.m_pnlFormTop = new System.Windows.Forms.Panel();
			this.m_sPatientHasNone = new LocalizableString();
			this.m_sRevoke = new LocalizableString();
			this.m_sRevokeN = new LocalizableString();
			this.StatusBar = new System.Windows.Forms.StatusStrip();
			this.m_StatusText = new System.Windows.Forms.ToolStripStatusLabel();
			this.m_sSaving = new LocalizableString();
			this.m_sSaved = new LocalizableString();
			this.m_ListViewPersist = new ListViewPersistenceManager();
			this.m_pnlFormFill.SuspendLayout();
			this.m_pnlButtons.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxNothingSelected)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxPatientSelector)).BeginInit();
			this.StatusBar.SuspendLayout();
			this.SuspendLayout();
			//
			// m_pnlFormFill
			//
			this.m_pnlFormFill.Controls.Add(this.m_pnlButtons);
			this.m_pnlFormFill.Controls.Add(this.m_ocxNothingSelected);
			this.m_pnlFormFill.Controls.Add(this.m_lvAssignments);
			this.m_pnlFormFill.Controls.Add(this.m_lblPatient);
			this.m_pnlFormFill.Controls.Add(this.m_lblMainHeader);
			this.m_pnlFormFill.Controls.Add(this.m_ocxPatientSelector);
			this.m_pnlFormFill.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_pnlFormFill.Location = new System.Drawing.Point(0, 10);
			this.m_pnlFormFill.Name = "m_pnlFormFill";
			this.m_pnlFormFill.Size = new System.Drawing.Size(495, 297);
			this.m_pnlFormFill.TabIndex = 0;
			//
			// m_pnlButtons
			//
			this.m_pnlButtons.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.m_pnlButtons.Controls.Add(this.m_btnClose);
			this.m_pnlButtons.Controls.Add(this.m_btnRevoke);
			this.m_pnlButtons.Controls.Add(this.chkAll);
			this.m_pnlButtons.Location = new System.Drawing.Point(0, 258);
			this.m_pnlButtons.Name = "m_pnlButtons";
			this.m_pnlButtons.Size = new System.Drawing.Size(495, 36);
			this.m_pnlButtons.TabIndex = 8;
			//
			// m_btnClose
			//
			this.m_btnClose.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.m_btnClose.Location = new System.Drawing.Point(397, 3);
			this.m_btnClose.Name = "m_btnClose";
			this.m_btnClose.Size = new System.Drawing.Size(95, 30);
			this.m_btnClose.TabIndex = 9;
			this.m_btnClose.Text = "Close";
			this.m_btnClose.UseVisualStyleBackColor = true;
			this.m_btnClose.Click += new System.EventHandler(this.m_btnClose_Click);
			//
			// m_btnRevoke
			//
			this.m_btnRevoke.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.m_btnRevoke.AutoSize = true;
			this.m_btnRevoke.Enabled = false;
			this.m_btnRevoke.Location = new System.Drawing.Point(296, 3);
			this.m_btnRevoke.Name = "m_btnRevoke";
			this.m_btnRevoke.Size = new System.Drawing.Size(95, 30);
			this.m_btnRevoke.TabIndex = 10;
			this.m_btnRevoke.Text = "Revoke";
			this.m_btnRevoke.UseVisualStyleBackColor = true;
			this.m_btnRevoke.Click += new System.EventHandler(this.m_btnRevoke_Click);
			//
			// chkAll
			//
			this.chkAll.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.chkAll.AutoSize = true;
			this.chkAll.Location = new System.Drawing.Point(4, 4);
			this.chkAll.Name = "chkAll";
			this.chkAll.Size = new System.Drawing.Size(69, 17);
			this.chkAll.TabIndex = 8;
			this.chkAll.Text = "Select all";
			this.chkAll.UseVisualStyleBackColor = true;
			this.chkAll.Click += new System.EventHandler(this.chkAll_Click);
			//
			// m_ocxNothingSelected
			//
			this.m_ocxNothingSelected.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.m_ocxNothingSelected.HeaderLabel = "Revoking online forms assignments";
			this.m_ocxNothingSelected.InstructionsText = "No patient has been selected, please select a patient to see which assigned templates set can be revoked";
			this.m_ocxNothingSelected.Location = new System.Drawing.Point(30, 105);
			this.m_ocxNothingSelected.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
			this.m_ocxNothingSelected.Name = "m_ocxNothingSelected";
			this.m_ocxNothingSelected.Size = new System.Drawing.Size(382, 130);
			this.m_ocxNothingSelected.TabIndex = 4;
			//
			// m_lvAssignments
			//
			this.m_lvAssignments.AllowColumnReorder = true;
			this.m_lvAssignments.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
			this.m_lvAssignments.CheckBoxes = true;
			this.m_lvAssignments.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
				this.m_colName,
				this.m_colDateAssigned,
				this.m_colNextRecurranceDate});
			this.m_lvAssignments.Location = new System.Drawing.Point(4, 73);
			this.m_lvAssignments.Name = "m_lvAssignments";
			this.m_lvAssignments.Size = new System.Drawing.Size(488, 183);
			this.m_lvAssignments.TabIndex = 3;
			this.m_lvAssignments.UseCompatibleStateImageBehavior = false;
			this.m_lvAssignments.View = System.Windows.Forms.View.Details;
			//
			// m_colName
			//
			this.m_colName.Text = "Online Form";
			this.m_colName.Width = 160;
			//
			// m_colDateAssigned
			//
			this.m_colDateAssigned.Text = "Assigned";
			this.m_colDateAssigned.Width = 100;
			//
			// m_colNextRecurranceDate
			//
			this.m_colNextRecurranceDate.Text = "Next recurrence";
			this.m_colNextRecurranceDate.Width = 100;
			//
			// m_lblPatient
			//
			this.m_lblPatient.AutoSize = true;
			this.m_lblPatient.Location = new System.Drawing.Point(4, 30);
			this.m_lblPatient.Name = "m_lblPatient";
			this.m_lblPatient.Size = new System.Drawing.Size(40, 13);
			this.m_lblPatient.TabIndex = 2;
			this.m_lblPatient.Text = "Patient";
			//
			// m_lblMainHeader
			//
			this.m_lblMainHeader.AutoSize = true;
			this.m_lblMainHeader.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.m_lblMainHeader.Location = new System.Drawing.Point(4, 4);
			this.m_lblMainHeader.Name = "m_lblMainHeader";
			this.m_lblMainHeader.Size = new System.Drawing.Size(240, 18);
			this.m_lblMainHeader.TabIndex = 1;
			this.m_lblMainHeader.Text = "Revoke online forms assignment";
			//
			// m_ocxPatientSelector
			//
			this.m_ocxPatientSelector.AddModifyPatient = false;
			this.m_ocxPatientSelector.EnrollStatus = "N,B,F";
			this.m_ocxPatientSelector.HideSelect = false;
			this.m_ocxPatientSelector.Location = new System.Drawing.Point(4, 47);
			this.m_ocxPatientSelector.Multiselect = false;
			this.m_ocxPatientSelector.Name = "m_ocxPatientSelector";
			this.m_ocxPatientSelector.ReadOnly = true;
			this.m_ocxPatientSelector.Size = new System.Drawing.Size(488, 20);
			this.m_ocxPatientSelector.TabIndex = 0;
			//
			// m_pnlFormTop
			//
			this.m_pnlFormTop.Dock = System.Windows.Forms.DockStyle.Top;
			this.m_pnlFormTop.Location = new System.Drawing.Point(0, 0);
			this.m_pnlFormTop.Name = "m_pnlFormTop";
			this.m_pnlFormTop.Size = new System.Drawing.Size(495, 10);
			this.m_pnlFormTop.TabIndex = 2;
			//
			// m_sPatientHasNone
			//
			this.m_sPatientHasNone.Description = null;
			this.m_sPatientHasNone.Value = "This patient has no assigned online forms.";
			//
			// m_sRevoke
			//
			this.m_sRevoke.Description = null;
			this.m_sRevoke.Value = "Revoke";
			//
			// m_sRevokeN
			//
			this.m_sRevokeN.Description = null;
			this.m_sRevokeN.Value = "Revoke {0} item(s)";
			//
			// StatusBar
			//
			this.StatusBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
				this.m_StatusText});
			this.StatusBar.Location = new System.Drawing.Point(0, 307);
			this.StatusBar.Name = "StatusBar";
			this.StatusBar.Size = new System.Drawing.Size(495, 22);
			this.StatusBar.TabIndex = 7;
			this.StatusBar.Text = "statusStrip1";
			//
			// m_StatusText
			//
			this.m_StatusText.Name = "m_StatusText";
			this.m_StatusText.Size = new System.Drawing.Size(42, 17);
			this.m_StatusText.Text = "Ready.";
			//
			// m_sSaving
			//
			this.m_sSaving.Description = null;
			this.m_sSaving.Value = "Saving ...";
			//
			// m_sSaved
			//
			this.m_sSaved.Description = null;
			this.m_sSaved.Value = "Changes saved.";
			//
			// m_ListViewPersist
			//
			this.m_ListViewPersist.Enabled = true;
			this.m_ListViewPersist.ListView = this.m_lvAssignments;
			this.m_ListViewPersist.PersistColumnPositions = true;
			this.m_ListViewPersist.PersistColumnWidths = true;
			//
			// frmRevokeTemplate
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(495, 329);
			this.Controls.Add(this.m_pnlFormFill);
			this.Controls.Add(this.m_pnlFormTop);
			this.Controls.Add(this.StatusBar);
			this.Name = "frmRevokeTemplate";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Revoke an Online Forms Set";
			this.Load += new System.EventHandler(this.frmRevokeTemplate_Load);
			this.m_pnlFormFill.ResumeLayout(false);
			this.m_pnlFormFill.PerformLayout();
			this.m_pnlButtons.ResumeLayout(false);
			this.m_pnlButtons.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxNothingSelected)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxPatientSelector)).EndInit();
			this.StatusBar.ResumeLayout(false);
			this.StatusBar.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

	}
}
