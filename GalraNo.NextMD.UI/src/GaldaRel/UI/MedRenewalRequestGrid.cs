/*
 * Shows a collection of medication renewal transactions as read-only grid rows, one row per
 * transaction, with the transaction object stored in the row's Tag so that lookup, selection,
 * sorting and removal all work back from rows to items. Setting Data or calling RefreshData
 * reconciles the grid with the collection: rows already showing an equal item are rewritten in
 * place, new items get appended rows, and rows whose item is no longer in the collection are
 * dropped. Column visibility flags and fonts are plain fields set through properties and only take
 * effect on the next refresh. Click and double-click handlers are attached through
 * GridEventsEnabled, which RefreshData switches off while it rebuilds rows; a double-click or
 * Enter raises ItemsDoubleClick with the chosen items.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Core.Web;
using GalraNo.Core.Security;

namespace GalraNo.GaldaRel.UI
{
	internal partial class MedRenewalRequestGrid : GalraNo.GaldaRel.UI.ocxUserControlBase
	{
		/// <summary>
		/// Carries the transactions the user acted on to ItemsDoubleClick handlers; the callers
		/// here build a new collection for every event.
		/// </summary>
		public class ItemsEventArgs : EventArgs
		{
			private GalraNo.GaldaRel.Medications.MedRenewalTransCollection m_Items;
			public ItemsEventArgs(GalraNo.GaldaRel.Medications.MedRenewalTransCollection items)
			{
				m_Items = items;
			}
			public GalraNo.GaldaRel.Medications.MedRenewalTransCollection Items
			{
				get { return m_Items; }
			}
		}
		public delegate void ItemEventHandler(object sender, ItemsEventArgs e);
		/// <summary>
		/// Raised by a double-click on a data cell (with all selected rows) and by Enter in the
		/// grid (with SelectedRows).
		/// </summary>
		public event ItemEventHandler ItemsDoubleClick;
		/// <summary>
		/// Raised from RefreshData's finally block, so it fires after every refresh that gets past
		/// the design-mode check, including one whose work ended in a handled exception.
		/// </summary>
		public event GalraNo.GaldaRel.UI.Plugins.InboxPluginBaseRefreshEvent OnDataRefresh;

		public MedRenewalRequestGrid()
		{
			try
			{
				InitializeComponent();
				// Filled before the design-mode check so the image indices are valid in the
				// designer as well.
				InitializeImageList();
				if (this.DesignMode)
					return;
				// The backing field starts false, so this false-to-true change attaches the
				// CellClick and CellDoubleClick handlers.
				this.GridEventsEnabled = true;
				// A null NullValue makes empty charted cells draw nothing instead of the
				// placeholder image an image column shows for null.
				m_colCharted.DefaultCellStyle.NullValue = null;
				// Unread rows get a bold copy of the grid font; read and handled rows share the
				// grid's default font object until their properties are set.
				m_UnreadFont = new System.Drawing.Font(m_Grid.DefaultCellStyle.Font, System.Drawing.FontStyle.Bold);
				m_ReadFont = m_Grid.DefaultCellStyle.Font;
				m_HandledFont = m_Grid.DefaultCellStyle.Font;
				m_ShowCharted = true;
				m_ShowDateRequested = true;
				m_ShowDateResponded = true;
				m_ShowPatient = true;
				m_ShowPatientDOB = true;
				m_ShowReadUnread = true;
				m_ShowRequest = true;
				m_ShowResponse = true;
				m_NumberUnread = 0;
				m_ShowRecipientName = true;
				m_ShowSubCategoryName = true;
				// Column indices are only valid here because InitializeComponent has already added
				// the columns to the grid.
				this.SetUnresrtictedColumns(new int[] { m_colCharted.Index, m_colDateRequested.Index, m_colDateResponded.Index, m_ColRead.Index });
			}
			catch (Exception ex)
			{
				// Errors go to the shared exception handler with its GUI flag turned off; every
				// handler in this class follows the same pattern.
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}
		/// <summary>
		/// Each index is read as Count - 1 right after its Add, so it points at the image just
		/// added whatever the list held before; on an empty list the six images get indices 0 to 5
		/// in this order.
		/// </summary>
		private void InitializeImageList()
		{
			try
			{
				m_ilGridImages.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.icoFolder);
				m_ImgIndexFolder = m_ilGridImages.Images.Count - 1;
				m_ilGridImages.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgCheckbox_16x16);
				m_ImgIndexCheckmark = m_ilGridImages.Images.Count - 1;
				m_ilGridImages.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgExclamation_16x16);
				m_ImgIndexExclamation = m_ilGridImages.Images.Count - 1;
				m_ilGridImages.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgMail_Unopened_16x16);
				m_ImgIndexMail = m_ilGridImages.Images.Count - 1;
				m_ilGridImages.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgMail_Opened_16x16);
				m_ImgIndexMailOpen = m_ilGridImages.Images.Count - 1;
				m_ilGridImages.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgMail_RepliedTo_16x16);
				m_ImgIndexReplied = m_ilGridImages.Images.Count - 1;
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		private GalraNo.GaldaRel.Medications.MedRenewalTransCollection m_Data;
		/// <summary>
		/// Setting this rebuilds the grid at once outside design mode. Assigning null leaves the
		/// existing rows untouched, because RefreshData skips both loops, but it still resets
		/// NumberUnread to 0.
		/// </summary>
		public GalraNo.GaldaRel.Medications.MedRenewalTransCollection Data
		{
			get { return m_Data; }
			set
			{
				m_Data = value;
				if (!this.DesignMode)
					RefreshData();
			}
		}
		/// <summary>
		/// Does nothing when no handler is subscribed; the collection passed in may be empty if no
		/// rows are selected.
		/// </summary>
		private void OnItemsDoubleClick(GalraNo.GaldaRel.Medications.MedRenewalTransCollection items)
		{
			try
			{
				if (this.DesignMode)
					return;
				if (ItemsDoubleClick != null)
					ItemsDoubleClick(this, new ItemsEventArgs(items));
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}
		/// <summary>
		/// Linear scan comparing each row's Tag with the item through Equals, so RefreshData costs
		/// rows times items comparisons. Returns the first match, or null when nothing matches or
		/// the scan throws.
		/// </summary>
		private DataGridViewRow FindGridRowForItem(GalraNo.GaldaRel.Medications.MedicationRenewalTransaction item)
		{
			try
			{
				foreach (DataGridViewRow r in m_Grid.Rows)
				{
					if (((GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)r.Tag).Equals((NGWebObject)item))
						return r;
				}
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
			return null;
		}
		/// <summary>
		/// Writes every visible field of one transaction into an existing row; called by both
		/// RefreshData and RefreshItem so new and reused rows are formatted the same way.
		/// </summary>
		private void ItemToGridRow(GalraNo.GaldaRel.Medications.MedicationRenewalTransaction item, DataGridViewRow row)
		{
			try
			{
				System.Text.StringBuilder sb = new System.Text.StringBuilder();
				// Tag is set first so later lookups, sorting and selection can recover the
				// transaction from the row.
				row.Tag = item;
				#region Row Color
				// Three states: no ReadWhen is unread (bold font, unopened mail), ReadWhen without
				// HandledWhen is read (opened mail), and both set is handled (replied icon). The
				// Read column sort uses the same three states.
				if (!item.ReadWhen.HasValue)
				{
					row.DefaultCellStyle.Font = UnreadFont;
					row.Cells[m_ColRead.Index].Value = m_ilGridImages.Images[m_ImgIndexMail];
				}
				else if (item.ReadWhen.HasValue && !item.HandledWhen.HasValue)
				{
					row.DefaultCellStyle.Font = ReadFont;
					row.Cells[m_ColRead.Index].Value = m_ilGridImages.Images[m_ImgIndexMailOpen];
				}
				else if (item.ReadWhen.HasValue && item.HandledWhen.HasValue)
				{
					row.DefaultCellStyle.Font = HandledFont;
					row.Cells[m_ColRead.Index].Value = m_ilGridImages.Images[m_ImgIndexReplied];
				}
				// The checkmark is set only when an encounter id exists; on a freshly added row
				// the cell otherwise stays null and draws nothing.
				if (!string.IsNullOrEmpty(item.EncounterId))
				{
					row.Cells[m_colCharted.Index].Value = m_ilGridImages.Images[m_ImgIndexCheckmark];
				}
				#endregion
				// Dates are stored as display text, so the Requested and Responded columns sort
				// through the SortCompare handlers, which read the transaction in Tag rather than
				// this text.
				if (item.RequestDate.HasValue)
					row.Cells[m_colDateRequested.Index].Value = UtilityFunctions.GetLocalDateTime(item.RequestDate).ToString();
				if (item.ResponseDate.HasValue)
					row.Cells[m_colDateResponded.Index].Value = UtilityFunctions.GetLocalDateTime(item.ResponseDate).ToString();
                // DOB is shown as a short date without the local-time conversion applied to the
                // request and response dates.
                if (item.PatientDOB.HasValue)
                    row.Cells[m_colPatientDOB.Index].Value = item.PatientDOB.Value.ToShortDateString();
				sb.Length = 0;
				// Name is built as "Last, First": last name L and first name F give "L, F", only L
				// gives "L, ", only F gives "F", and neither gives an empty string.
				if (!string.IsNullOrEmpty(item.PatientLastName))
				{
					sb.Append(item.PatientLastName);
					sb.Append(", ");
				}
				if (!string.IsNullOrEmpty(item.PatientFirstName))
					sb.Append(item.PatientFirstName);
				row.Cells[m_colPatient.Index].Value = sb.ToString();
				row.Cells[m_colRequest.Index].Value = item.getDecodedReason();
				row.Cells[m_colResponse.Index].Value = item.RenewalResponse;
				row.Cells[m_ColCategory.Index].Value = item.SubCategoryName;
				row.Cells[m_colRecipient.Index].Value = item.RecipientName;

				// Runs last, after every cell is filled, and receives the row by reference.
				SetupRowRestriction(item, ref row);
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}
		/// <summary>
		/// Reconciles the grid with m_Data and recounts unread items; call it after changing any
		/// Show* property or font for the change to appear.
		/// </summary>
		public void RefreshData()
		{
			// The current flag is saved before the design-mode check so the finally block can
			// restore whatever state the caller had.
			bool firedGridEvents = GridEventsEnabled;
			if (this.DesignMode)
				return;
			// Turning the flag off detaches the click and double-click handlers while rows are
			// added, rewritten and removed.
			GridEventsEnabled = false;
			m_Grid.SuspendLayout();
			try
			{
				// Column visibility is applied only here, which is why setting a Show* property
				// has no visible effect until the next refresh.
				m_colCharted.Visible = m_ShowCharted;
				m_colDateRequested.Visible = m_ShowDateRequested;
				m_colDateResponded.Visible = m_ShowDateResponded;
				m_colPatient.Visible = m_ShowPatient;
				m_colPatientDOB.Visible = m_ShowPatientDOB;
				m_ColRead.Visible = m_ShowReadUnread;
				m_colRequest.Visible = m_ShowRequest;
				m_colResponse.Visible = m_ShowResponse;
				m_ColCategory.Visible = m_ShowSubCategoryName;
				m_colRecipient.Visible = m_ShowRecipientName;
				// Counter is recomputed from scratch: for three items where only one has ReadWhen
				// set, it ends at 2.
				m_NumberUnread = 0;
				if (m_Data != null)
				{
					foreach (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction trans in m_Data)
					{
						if (!trans.ReadWhen.HasValue)
							m_NumberUnread++;
						// Reusing the matching row keeps its position and selection; only items
						// with no matching row are appended at the end.
						DataGridViewRow row = this.FindGridRowForItem(trans);
						if (row == null)
							row = m_Grid.Rows[m_Grid.Rows.Add()];
						ItemToGridRow(trans, row);
					}
					// i advances only when a row is kept, because RemoveAt shifts later rows down:
					// with rows A, B, C and B gone, i = 1 removes B, and C, now at index 1, is
					// checked next.
					for (int i = 0; i < m_Grid.Rows.Count; )
					{
						if (!m_Data.Contains((GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)m_Grid.Rows[i].Tag))
							m_Grid.Rows.RemoveAt(i);
						else
							i++;
					}
				}
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
			finally
			{
				// Layout, the saved handler state and the refresh event are restored or raised
				// even when the body threw.
				m_Grid.ResumeLayout();
				this.GridEventsEnabled = firedGridEvents;
				if (OnDataRefresh != null) OnDataRefresh();
			}
		}
		/// <summary>
		/// Updates or appends a single row without touching NumberUnread, column visibility or row
		/// removal, and without checking whether the item belongs to Data.
		/// </summary>
		public void RefreshItem(GalraNo.GaldaRel.Medications.MedicationRenewalTransaction item)
		{
			try
			{
				DataGridViewRow row = this.FindGridRowForItem(item);
				if (row == null)
					row = m_Grid.Rows[m_Grid.Rows.Add()];
				ItemToGridRow(item, row);
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Built by walking every row in grid order and collecting the selected ones; a new
		/// collection is returned on each get. Browsable(false) keeps it out of the designer's
		/// property grid.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public GalraNo.GaldaRel.Medications.MedRenewalTransCollection SelectedItems
		{
			get
			{
				GalraNo.GaldaRel.Medications.MedRenewalTransCollection items =
					new GalraNo.GaldaRel.Medications.MedRenewalTransCollection();
				foreach (DataGridViewRow viewRow in m_Grid.Rows)
				{
					if (viewRow.Selected)
						items.Add((GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)viewRow.Tag);
				}
				return items;
			}
		}

		private bool m_GridEventsEnabled;
		/// <summary>
		/// Attaches only on a false-to-true change and detaches only on true-to-false, so each
		/// handler is subscribed at most once and repeated sets of the same value do nothing.
		/// Removing with a new delegate instance works because delegates compare equal by target
		/// and method.
		/// </summary>
		private bool GridEventsEnabled
		{
			get { return m_GridEventsEnabled; }
			set
			{
				if (value != m_GridEventsEnabled && value != false)
				{
					m_Grid.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(m_Grid_CellDoubleClick);
					m_Grid.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(m_Grid_CellClick);
				}
				else if (value != m_GridEventsEnabled && value == false)
				{
					m_Grid.CellDoubleClick -= new System.Windows.Forms.DataGridViewCellEventHandler(m_Grid_CellDoubleClick);
					m_Grid.CellClick -= new System.Windows.Forms.DataGridViewCellEventHandler(m_Grid_CellClick);
				}
				m_GridEventsEnabled = value;
			}
		}

		/// <summary>
		/// The item comes from the clicked row index, not from CurrentRow. Any exception, such as a
		/// header click where RowIndex is -1, ends in the catch, which reports an empty selection
		/// instead.
		/// </summary>
		private void m_Grid_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			if (this.DesignMode)
				return;
			try
			{
				if (m_Grid.CurrentRow != null)
				{
					GalraNo.GaldaRel.Medications.MedicationRenewalTransaction item = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)m_Grid.Rows[e.RowIndex].Tag;
					this.GaldaRelServices.FireInboxItemSelected(item.PatientId, item);
				}
			}
			catch (Exception) { this.GaldaRelServices.FireInboxItemSelected(string.Empty, null); }
		}

		private void m_Grid_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			try
			{
				if (this.DesignMode)
					return;
				// Index -1 means a header cell was double-clicked, which must not open items.
				if (e.ColumnIndex == -1 || e.RowIndex == -1)
					return;
				// Passes every selected row, not just the one clicked.
				this.OnItemsDoubleClick(this.SelectedItems);
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Passes the user id, this control's Name and the grid's Name; SaveGridSettings passes the
		/// same three values, so both must be called with matching names for settings to
		/// round-trip.
		/// </summary>
		public void RecallGridSettings(int forUserId)
		{
			if (this.DesignMode)
				return;
			try
			{
				this.RecallGridControlSettings(m_Grid, forUserId, this.Name, m_Grid.Name);
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}
		public void SaveGridSettings(int forUserId)
		{
			if (this.DesignMode)
				return;
			try
			{
				this.SaveGridControlSettings(m_Grid, forUserId, this.Name, m_Grid.Name);
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Enter acts like a double-click on the selected rows.
		/// </summary>
		private void m_Grid_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			try
			{
				if (e.KeyChar == '\r'
					|| e.KeyChar == '\n')
				{
					// Marking the key handled and clearing KeyChar stops the grid from processing
					// Enter any further.
					e.Handled = true;
					e.KeyChar = '\0';
					GalraNo.GaldaRel.Medications.MedRenewalTransCollection items =
						new GalraNo.GaldaRel.Medications.MedRenewalTransCollection();
					foreach (DataGridViewRow row in m_Grid.SelectedRows)
						items.Add((GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)row.Tag);
					this.OnItemsDoubleClick(items);
				}
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Read, Requested, Patient DOB and Responded columns get custom comparisons on the Tag
		/// transaction; every other column is left to the grid's default comparison of cell values.
		/// </summary>
		private void m_Grid_SortCompare(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				if (e.Column == m_ColRead)
					m_Grid_SortCompare_Read(sender, e);
				else if (e.Column == m_colDateRequested)
					m_Grid_SortCompare_Date(sender, e);
                else if (e.Column == m_colPatientDOB)
                    m_Grid_SortCompare_DOB(sender, e);
				else if (e.Column == m_colDateResponded)
					m_Grid_SortCompare_DateResponded(sender, e);
				else
					e.Handled = false;
				// Ties from a custom comparer are broken by request date: two unread rows in the
				// Read column compare as 0 and are then ordered by request date.
				if (e.Handled && e.SortResult == 0)
					m_Grid_SortCompare_Date(sender, e);
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Compares response dates through their ToBinary values, with a missing date counted as 0
		/// so such rows rank as earliest; Math.Sign reduces the difference to -1, 0 or 1.
		/// </summary>
		void m_Grid_SortCompare_DateResponded(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				DataGridView dgvSender = (DataGridView)sender;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral1 = null;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral2 = null;
				long value1 = 0;
				long value2 = 0;
				dgvSender = (DataGridView)sender;
				if (dgvSender.Rows[e.RowIndex1].Tag != null)
					referral1 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex1].Tag;
				if (dgvSender.Rows[e.RowIndex2].Tag != null)
					referral2 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex2].Tag;

				if (referral1.ResponseDate.HasValue)
					value1 = referral1.ResponseDate.Value.ToBinary();
				if (referral2.ResponseDate.HasValue)
					value2 = referral2.ResponseDate.Value.ToBinary();
				e.SortResult = Math.Sign(value1 - value2);
				e.Handled = true;
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}
		/// <summary>
		/// Ranks unread as 1, read but unhandled as 0 and handled as -1. Unread against handled
		/// gives 1 - (-1) = 2, so in ascending order handled rows come first and unread rows last.
		/// </summary>
		void m_Grid_SortCompare_Read(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				DataGridView dgvSender = (DataGridView)sender;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral1 = null;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral2 = null;
				int value1 = 0;
				int value2 = 0;
				dgvSender = (DataGridView)sender;
				if (dgvSender.Rows[e.RowIndex1].Tag != null)
					referral1 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex1].Tag;
				if (dgvSender.Rows[e.RowIndex2].Tag != null)
					referral2 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex2].Tag;

				if (referral1 == null | !referral1.ReadWhen.HasValue)
					value1 = 1;
				else if (referral1.ReadWhen.HasValue && !referral1.HandledWhen.HasValue)
					value1 = 0;
				else if (referral1.ReadWhen.HasValue && referral1.HandledWhen.HasValue)
					value1 = -1;

				if (referral2 == null | !referral2.ReadWhen.HasValue)
					value2 = 1;
				else if (referral2.ReadWhen.HasValue && !referral2.HandledWhen.HasValue)
					value2 = 0;
				else if (referral2.ReadWhen.HasValue && referral2.HandledWhen.HasValue)
					value2 = -1;

				e.SortResult = value1 - value2;
				e.Handled = true;
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Same scheme as the Responded comparison, applied to patient DOB: missing DOB counts as 0
		/// and the result is the sign of the difference.
		/// </summary>
		void m_Grid_SortCompare_DOB(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				DataGridView dgvSender = (DataGridView)sender;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral1 = null;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral2 = null;
				long value1 = 0;
				long value2 = 0;
				dgvSender = (DataGridView)sender;
				if (dgvSender.Rows[e.RowIndex1].Tag != null)
					referral1 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex1].Tag;
				if (dgvSender.Rows[e.RowIndex2].Tag != null)
					referral2 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex2].Tag;

                if (referral1.PatientDOB.HasValue)
                    value1 = referral1.PatientDOB.Value.ToBinary();
                if (referral2.PatientDOB.HasValue)
                    value2 = referral2.PatientDOB.Value.ToBinary();
				e.SortResult = Math.Sign(value1 - value2);
				e.Handled = true;
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Ranks rows only by whether a request date is present: without one the value is 1 and
		/// with one it is 0, so undated rows follow dated ones in ascending order.
		/// </summary>
		void m_Grid_SortCompare_DateRequested(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				DataGridView dgvSender = (DataGridView)sender;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral1 = null;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral2 = null;
				int value1 = 0;
				int value2 = 0;
				dgvSender = (DataGridView)sender;
				if (dgvSender.Rows[e.RowIndex1].Tag != null)
					referral1 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex1].Tag;
				if (dgvSender.Rows[e.RowIndex2].Tag != null)
					referral2 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex2].Tag;

				if (referral1 == null | !referral1.RequestDate.HasValue)
					value1 = 1;
				else if (referral1.RequestDate.HasValue)
					value1 = 0;
				else if (referral1.RequestDate.HasValue)
					value1 = -1;

				if (referral2 == null | !referral2.RequestDate.HasValue)
					value2 = 1;
				else if (referral2.RequestDate.HasValue)
					value2 = 0;
				else if (referral2.RequestDate.HasValue)
					value2 = -1;

				e.SortResult = value1 - value2;
				e.Handled = true;
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}
		/// <summary>
		/// Result is the sign of the second row's request date minus the first's, so any
		/// difference, even under a minute, counts: 10:00 against 10:30 gives +1, placing the 10:00
		/// row after the 10:30 row.
		/// </summary>
		void m_Grid_SortCompare_Date(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				DataGridView dgvSender = (DataGridView)sender;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral1 = null;
				GalraNo.GaldaRel.Medications.MedicationRenewalTransaction referral2 = null;
				dgvSender = (DataGridView)sender;
				if (dgvSender.Rows[e.RowIndex1].Tag != null)
					referral1 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex1].Tag;
				if (dgvSender.Rows[e.RowIndex2].Tag != null)
					referral2 = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)dgvSender.Rows[e.RowIndex2].Tag;
				if (dgvSender.SortOrder == SortOrder.Ascending)
					e.SortResult = Math.Sign(referral2.RequestDate.Value.Subtract(referral1.RequestDate.Value).TotalMinutes);
				else if (dgvSender.SortOrder == SortOrder.Descending)
					e.SortResult = Math.Sign(referral2.RequestDate.Value.Subtract(referral1.RequestDate.Value).TotalMinutes);
				e.Handled = true;
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Removes matching rows only; items with no row are skipped. Data and NumberUnread are
		/// left unchanged, so a later RefreshData re-adds any removed item still in Data.
		/// </summary>
		public void Remove(GalraNo.GaldaRel.Medications.MedRenewalTransCollection items)
		{
			// The control is disabled with a wait cursor for the duration, and the finally block
			// always restores both.
			this.Cursor = Cursors.WaitCursor;
			this.Enabled = false;
			m_Grid.SuspendLayout();
			try
			{
				foreach (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction trans in items)
				{
					DataGridViewRow row = this.FindGridRowForItem(trans);
					if (row != null)
						m_Grid.Rows.Remove(row);
				}
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
			finally
			{
				this.Enabled = true;
				this.Cursor = Cursors.Default;
				m_Grid.ResumeLayout(true);
			}
		}

		/// <summary>
		/// Replaces the empty header text of the Charted and Read columns with centred folder and
		/// mail icons.
		/// </summary>
		private void Grid_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
		{
			try
			{
				System.Drawing.Image image = null;
				if (e.RowIndex == -1 && e.ColumnIndex == m_colCharted.Index)
				{
					// With Handled set, the grid skips its own painting of these header cells, so
					// only the background and the icon are drawn.
					e.Handled = true;
					image = m_ilGridImages.Images[m_ImgIndexFolder];
				}
				else if (e.RowIndex == -1 && e.ColumnIndex == m_ColRead.Index)
				{
					e.Handled = true;
					image = m_ilGridImages.Images[m_ImgIndexMail];
				}
				else
					e.Handled = false;
				if (image != null)
				{
					e.PaintBackground(e.ClipBounds, true);
					System.Drawing.Point pt = new System.Drawing.Point();
					// Centres the icon: a 30-pixel-wide cell and a 16-pixel image give an X offset
					// of (30 - 16) / 2 = 7.
					pt.X = e.CellBounds.X + (e.CellBounds.Width - image.Width) / 2;
					pt.Y = e.CellBounds.Y + (e.CellBounds.Height - image.Height) / 2;
					e.Graphics.DrawImage(image, pt);
				}
			}
			catch (Exception ex)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
			}
		}

		#region Grid Visibility
		/// <summary>
		/// Visibility flags are read only by RefreshData; the constructor sets them all to true.
		/// </summary>
		private bool m_ShowRequest;
		private bool m_ShowReadUnread;
		private bool m_ShowCharted;
		private bool m_ShowDateRequested;
		private bool m_ShowDateResponded;
		private bool m_ShowPatient;
		private bool m_ShowPatientDOB;
		private bool m_ShowResponse;
		/// <summary>
		/// Count of items without ReadWhen as found by the last RefreshData.
		/// </summary>
		private int m_NumberUnread;
		private bool m_ShowRecipientName;
		private bool m_ShowSubCategoryName;

		/// <summary>
		/// Indices into m_ilGridImages, assigned by InitializeImageList in the order the images are
		/// added.
		/// </summary>
		int m_ImgIndexCheckmark;
		int m_ImgIndexFolder;
		int m_ImgIndexExclamation;
		int m_ImgIndexMail;
		int m_ImgIndexMailOpen;
		int m_ImgIndexReplied;
		/// <summary>
		/// Fonts are applied per row in ItemToGridRow, so a new font reaches existing rows only
		/// when they are next refreshed.
		/// </summary>
		private System.Drawing.Font m_UnreadFont;
		private System.Drawing.Font m_ReadFont;
		private System.Drawing.Font m_HandledFont;

		public System.Drawing.Font HandledFont
		{
			get { return m_HandledFont; }
			set
			{
				m_HandledFont = value;
			}
		}
		public System.Drawing.Font ReadFont
		{
			get { return m_ReadFont; }
			set
			{
				m_ReadFont = value;
			}
		}
		public bool ShowCharted
		{
			get { return m_ShowCharted; }
			set
			{
				m_ShowCharted = value;
			}
		}
		public bool ShowDateRequested
		{
			get { return m_ShowDateRequested; }
			set
			{
				m_ShowDateRequested = value;
			}
		}
		public bool ShowDateResponded
		{
			get { return m_ShowDateResponded; }
			set
			{
				m_ShowDateResponded = value;
			}
		}
		public bool ShowPatient
		{
			get { return m_ShowPatient; }
			set
			{
				m_ShowPatient = value;
			}
		}
		public bool ShowPatientDOB
		{
			get { return m_ShowPatientDOB; }
			set
			{
				m_ShowPatientDOB = value;
			}
		}
		public bool ShowReadUnread
		{
			get { return m_ShowReadUnread; }
			set
			{
				m_ShowReadUnread = value;
			}
		}
		public bool ShowRequest
		{
			get { return m_ShowRequest; }
			set
			{
				m_ShowRequest = value;
			}
		}
		public bool ShowResponse
		{
			get { return m_ShowResponse; }
			set
			{
				m_ShowResponse = value;
			}
		}
		public System.Drawing.Font UnreadFont
		{
			get { return m_UnreadFont; }
			set
			{
				m_UnreadFont = value;
			}
		}
		/// <summary>
		/// Not updated by RefreshItem or Remove, only by RefreshData.
		/// </summary>
		public int NumberUnread
		{
			get { return m_NumberUnread; }
		}

		public bool ShowRecipientName
		{
			get { return m_ShowRecipientName; }
			set
			{
				m_ShowRecipientName = value;
			}
		}
		public bool ShowSubCategoryName
		{
			get { return m_ShowSubCategoryName; }
			set
			{
				m_ShowSubCategoryName = value;
			}
		}
		#endregion
		#region OnInboxSelected
		/// <summary>
		/// Reports the current row's transaction and patient id, or an empty id with a null item
		/// when there is no current row or reading it throws.
		/// </summary>
		public virtual void FireOnInboxSelected()
		{
			try
			{
				if (m_Grid.CurrentRow != null)
				{
					GalraNo.GaldaRel.Medications.MedicationRenewalTransaction item = (GalraNo.GaldaRel.Medications.MedicationRenewalTransaction)m_Grid.CurrentRow.Tag;
					this.GaldaRelServices.FireInboxItemSelected(item.PatientId, item);
				}
				else { this.GaldaRelServices.FireInboxItemSelected(string.Empty, null); }
			}
			catch (Exception) { this.GaldaRelServices.FireInboxItemSelected(string.Empty, null); }
		}
		#endregion
	}
}
