/*
 * A Windows Forms control that lists appointment responses in a read-only grid, with one row per
 * response and the response object kept in the row's Tag. Assigning Data calls RefreshData, which
 * matches existing rows to the collection: it updates rows that match, adds rows for new items and
 * removes rows whose item is gone. The GridEventsEnabled property attaches and detaches the click
 * handlers, and RefreshData turns it off while it rebuilds. A click looks up the response's
 * appointment request to get a patient id and raises an inbox-selected notification. A
 * double-click raises ItemsDoubleClick with a copy of the selected responses.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Core.DataAccess;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.UI
{
	#region Event Classes

	/// <summary>
	/// Passes an appointment request collection to handlers; the constructor stores the reference
	/// it is given without copying it.
	/// </summary>
	public class ApptRequestGridEventArgs : EventArgs
	{
		GaldaRelAppointmentRequestCollection m_AppointmentRequests;
		public ApptRequestGridEventArgs(GaldaRelAppointmentRequestCollection appointmentRequests)
		{
			m_AppointmentRequests = appointmentRequests;
		}
		public GaldaRelAppointmentRequestCollection AppointmentRequests
		{
			get	{ return m_AppointmentRequests; }
		}
	}

	public class ApptResponseGridEventArgs : EventArgs
	{
		GaldaRelAppointmentResponseCollection m_Items;
		public ApptResponseGridEventArgs(GaldaRelAppointmentResponseCollection items)
		{
			m_Items = items;
		}
		public GaldaRelAppointmentResponseCollection Items
		{
			get { return m_Items; }
		}
	}

	#endregion

	internal class ocxApptResponseGrid : ocxUserControlBase
	{		
		#region Constructor / Initialization

		private GaldaRelAppointmentResponseCollection m_Data;
		/// <summary>
		/// Records whether the click handlers are attached. It starts false, so the constructor's
		/// first assignment of true attaches them exactly once.
		/// </summary>
		private bool m_GridEventsEnabled;

		/// <summary>
		/// Indexes into m_ilBitmaps, filled in by InitializeImageList.
		/// </summary>
		private int m_ImgExclamation;
		private int m_ImgArrowDown;
		
		public event ApptResponseGridEventHandler ItemsDoubleClick;

		public ocxApptResponseGrid()
		{
			try
			{
				InitializeComponent();
				InitializeImageList();

				// Image cells otherwise show the library's missing-image placeholder. Setting null
				// makes rows that were never given an image, such as Standard priority, appear
				// blank.
				m_colRequestPriority.DefaultCellStyle.NullValue = null;

				if (DesignMode) return;

				this.GridEventsEnabled = true;				
				SetUnresrtictedColumns(new int[] { m_colRequestPriority.Index, m_colSentWhen.Index });
			}
			catch (Exception ex)
			{
				// Construction errors go to the shared handler with its GUI flag cleared instead
				// of propagating out of the constructor.
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}	

		private void InitializeImageList()
		{
			try
			{
                m_ilBitmaps.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgExclamation_16x16);
				// Reading Count-1 right after Add gives the new image's index even if the list
				// already held images.
				m_ImgExclamation = m_ilBitmaps.Images.Count-1;

                m_ilBitmaps.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgArrowDownBlue_16x16);
				m_ImgArrowDown = m_ilBitmaps.Images.Count-1;
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		#endregion

		#region Properties

		// The number of rows that are currently displayed
		[Browsable(false)]
		public int RowCount	{ get { return m_Grid.Rows.Count; }	}

		#endregion

		#region Helper Methods
		
		private void ItemToGridRow(GaldaRelAppointmentResponse item, DataGridViewRow row)
		{
			try
			{
				row.Tag = item;

				// Only Low and High get an icon. Other priorities leave the cell as it was.
				if (item.RequestedPriority == AppointmentPriorities.Low)
					row.Cells[m_colRequestPriority.Index].Value	= m_ilBitmaps.Images[m_ImgArrowDown];
				else if (item.RequestedPriority == AppointmentPriorities.High)
					row.Cells[m_colRequestPriority.Index].Value	= m_ilBitmaps.Images[m_ImgExclamation];

				// The cell is empty when there is no timestamp. Otherwise the value is converted
				// by the local-time utility and shown in the default DateTime format.
				row.Cells[m_colSentWhen.Index].Value = item.ResponseTimestamp.HasValue ? UtilityFunctions.GetLocalDateTime(item.ResponseTimestamp).Value.ToString() : String.Empty;
				// Shown as "Last, First".
				row.Cells[m_colPatientName.Index].Value				= item.PatientLastName + ", " + item.PatientFirstName;
				row.Cells[m_colSuggestedProvider.Index].Value	= item.SuggestedOnlineIdName;
				row.Cells[m_colResponse.Index].Value					= item.Message;

				SetupRowRestriction(item, ref row);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// A linear search that compares each row's Tag with Equals. It returns null when there is
		/// no match or when the search throws.
		/// </summary>
		private DataGridViewRow FindGridRowForItem(GaldaRelAppointmentResponse item)
		{
			try
			{
				foreach (DataGridViewRow row in m_Grid.Rows)
				{
					if (((GaldaRelAppointmentResponse)(row.Tag)).Equals(item))
						return row;
				}	
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			return null;
		}

		#endregion

		#region Public Methods/Properties

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public GaldaRelAppointmentResponseCollection Data
		{
			set
			{
				m_Data = value;
				RefreshData();
			}
			get { return m_Data; }
		}

		/// <summary>
		/// Safe to call repeatedly. A null or empty Data clears every row, and rows whose items are
		/// still present are reused, not recreated. The click handlers are detached while this
		/// runs, and the finally block restores their earlier state, not simply true, even after an
		/// exception.
		/// </summary>
		public void RefreshData()
		{
			if (DesignMode) return;

			bool blnInitialGridEvents = this.GridEventsEnabled;
			GridEventsEnabled = false;
			try
			{
				//add new rows
				if ((m_Data != null) && (m_Data.Count > 0))
				{
					foreach (GaldaRelAppointmentResponse item in m_Data)
					{
						// Each lookup scans every row, so refreshing m items against n rows costs
						// about m×n comparisons.
						DataGridViewRow rowForItem = FindGridRowForItem(item);
						if (rowForItem == null)
							rowForItem = m_Grid.Rows[m_Grid.Rows.Add()];

						ItemToGridRow(item, rowForItem);
					}
				}

				//remove old rows
				for (int intRow = 0; intRow < m_Grid.Rows.Count; )
				{
					// The counter advances only when a row is kept, because RemoveAt shifts later
					// rows down into the current index. For rows A, B, C where only C stays: A is
					// removed at 0, B moves to 0 and is removed, C moves to 0 and is kept, and the
					// index becomes 1, which ends the loop.
					if ((m_Data != null) && m_Data.Contains((GaldaRelAppointmentResponse)(m_Grid.Rows[intRow].Tag)))
						intRow += 1;
					else
						m_Grid.Rows.RemoveAt(intRow);
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);				
			}
			finally
			{
				GridEventsEnabled = blnInitialGridEvents;
			}
		}

		[Browsable(false)]
		public GaldaRelAppointmentResponseCollection SelectedItems
		{
			get
			{
				// Builds a new collection on every read, in SelectedRows order, and skips rows
				// without a Tag.
				GaldaRelAppointmentResponseCollection selectedAppointments = new GaldaRelAppointmentResponseCollection();
				foreach (DataGridViewRow row in m_Grid.SelectedRows)
					if (row.Tag != null)
						selectedAppointments.Add((GaldaRelAppointmentResponse)(row.Tag));

				return selectedAppointments;
			}
		}

		#endregion

		/// <summary>
		/// Handlers are added only on a false-to-true change and removed only on a true-to-false
		/// change, so setting the same value again never attaches duplicates. Removing with a new
		/// delegate works because delegates with the same target and method compare equal.
		/// </summary>
		private bool GridEventsEnabled
		{
			set
			{
				if ((value != m_GridEventsEnabled) && (value == true))
				{
					m_Grid.CellDoubleClick	+= new DataGridViewCellEventHandler(m_Grid_CellDoubleClick);
					m_Grid.CellClick				+= new DataGridViewCellEventHandler(m_Grid_CellClick);

				}
				else if ((value != m_GridEventsEnabled) && (value == false))
				{
					m_Grid.CellDoubleClick	-= new DataGridViewCellEventHandler(m_Grid_CellDoubleClick);
					m_Grid.CellClick				-= new DataGridViewCellEventHandler(m_Grid_CellClick);
				}

				m_GridEventsEnabled = value;
			}
			
			get { return m_GridEventsEnabled; }
		}

		/// <summary>
		/// Uses the clicked row index rather than CurrentRow to find the response. Any exception,
		/// including no request found for the id or a failed database call, is reported as a
		/// cleared selection with an empty patient id and a null response.
		/// </summary>
		private void m_Grid_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			try
			{
				if (m_Grid.CurrentRow != null)
				{
					GaldaRelAppointmentResponse appointmentResponse = (GaldaRelAppointmentResponse)(m_Grid.Rows[e.RowIndex].Tag);

					// Get appt request here and pass patientid correctly through event
					using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
					{	
						// Uses the first request returned for the response's appointment id to
						// supply the patient id sent with the response.
						GaldaRelAppointmentRequest request = GaldaRelAppointmentRequestCollection.GetById(cdc, appointmentResponse.AppointmentId)[0];

						GaldaRelServices.FireInboxItemSelected(request.PatientId, appointmentResponse);
					}
				}
			}
			catch (Exception)
			{
				GaldaRelServices.FireInboxItemSelected(String.Empty, null);
			}

		}

		/// <summary>
		/// Passes the grid, user id, control name and grid name to the base class's save routine.
		/// The same key is used by RecallGridSettings.
		/// </summary>
		public void SaveGridSettings(int userId)
		{
			try
			{
				if (DesignMode) return;
				SaveGridControlSettings(m_Grid, userId, this.Name, m_Grid.Name);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public void RecallGridSettings(int userId)
		{
			try
			{
				if (DesignMode) return;
				RecallGridControlSettings(m_Grid, userId, this.Name, m_Grid.Name);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Custom-paints only the header cell of the priority column (RowIndex -1), whose header
		/// text is empty, by drawing the exclamation icon centred. Every other cell uses default
		/// painting.
		/// </summary>
		private void m_Grid_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
		{
			try
			{
				Image img = null;
				if ((e.RowIndex == -1) && (e.ColumnIndex == m_colRequestPriority.Index))
				{
					e.Handled = true;
					img = m_ilBitmaps.Images[m_ImgExclamation];
				}
				else
					e.Handled = false;

				if (img != null)
				{
					e.PaintBackground(e.ClipBounds, true);
					Point pt = new Point();
					// Integer centring: a 19-pixel-wide cell and a 16-pixel image give an offset
					// of (19-16)/2 = 1.
					pt.X = e.CellBounds.X + (e.CellBounds.Width - img.Width) / 2;
					pt.Y = e.CellBounds.Y + (e.CellBounds.Height - img.Height) / 2;
					e.Graphics.DrawImage(img, pt);
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Priority and Responded use custom comparers. Every other column sets Handled to false,
		/// so the grid's default value comparison applies.
		/// </summary>
		private void m_Grid_SortCompare(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				if (e.Column == m_colRequestPriority)
				{
					m_Grid_SortCompare_RequestPriority(sender, e);	
				}
				else if (e.Column == m_colSentWhen)
				{
					m_Grid_SortCompare_Response(sender, e);	
				}
				else
				{
					e.Handled = false;
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}

		}

		/// <summary>
		/// A missing timestamp compares as 0. The result is second minus first, so ascending order
		/// puts larger values first.
		/// </summary>
		private void m_Grid_SortCompare_Response(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				GaldaRelAppointmentResponse goob1 = (GaldaRelAppointmentResponse)e.Column.DataGridView.Rows[e.RowIndex1].Tag;
				GaldaRelAppointmentResponse goob2 = (GaldaRelAppointmentResponse)e.Column.DataGridView.Rows[e.RowIndex2].Tag;

				long one = 0;
				long two = 0;

				if (goob1.ResponseTimestamp.HasValue == false)
					one = 0;
				else
					one = goob1.ResponseTimestamp.Value.ToBinary();

				if (goob2.ResponseTimestamp.HasValue == false)
					two = 0;
				else
					two = goob2.ResponseTimestamp.Value.ToBinary();

				// Math.Sign reduces the long difference to -1, 0 or 1, which fits the int
				// SortResult.
				e.SortResult = Math.Sign(two - one);
				e.Handled = true;
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Maps Low to 0, Standard to 1 and High to 2, and any other value stays 0 like Low. The
		/// reversed difference puts High first in ascending order: High against Low gives 0-2 = -2,
		/// so the High row comes first.
		/// </summary>
		private void m_Grid_SortCompare_RequestPriority(object sender, DataGridViewSortCompareEventArgs e)
		{
			try
			{
				GaldaRelAppointmentResponse response1, response2;
				int response1Value = 0, response2Value = 0;

				response1 = (GaldaRelAppointmentResponse)e.Column.DataGridView.Rows[e.RowIndex1].Tag;
				response2 = (GaldaRelAppointmentResponse)e.Column.DataGridView.Rows[e.RowIndex2].Tag;

				switch (response1.RequestedPriority)
				{
					case AppointmentPriorities.Low:
						response1Value = 0;
						break;
					case AppointmentPriorities.Standard:
						response1Value = 1;
						break;
					case AppointmentPriorities.High:
						response1Value = 2;
						break;
				}

				switch (response2.RequestedPriority)
				{
					case AppointmentPriorities.Low:
						response2Value = 0;
						break;
					case AppointmentPriorities.Standard:
						response2Value = 1;
						break;
					case AppointmentPriorities.High:
						response2Value = 2;
						break;
				}

				e.SortResult = response2Value - response1Value;
				e.Handled = true;
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		#region Event Handling

		/// <summary>
		/// Does nothing when there are no subscribers. Handlers receive a new collection, so
		/// changes they make do not affect the caller's list, and exceptions they throw are caught
		/// and logged.
		/// </summary>
		private void OnItemsDoubleClick(GaldaRelAppointmentResponseCollection items)
		{
			if (ItemsDoubleClick != null)
			{
				try
				{
					GaldaRelAppointmentResponseCollection cloned = new GaldaRelAppointmentResponseCollection();
					foreach (GaldaRelAppointmentResponse item in items)
						cloned.Add(item);

					ItemsDoubleClick(this, new ApptResponseGridEventArgs(cloned));
				}
				catch (Exception ex)
				{
					ExceptionHandler.ShowGUI = false;
					ExceptionHandler.HandleException(ex);
				}
			}
		}

		/// <summary>
		/// Raises the event for all selected rows, not only the row that was double-clicked.
		/// </summary>
		private void m_Grid_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			try
			{
				GaldaRelAppointmentResponseCollection items = new GaldaRelAppointmentResponseCollection();
				foreach (DataGridViewRow row in m_Grid.SelectedRows)
					if (row.Tag != null)
						items.Add((GaldaRelAppointmentResponse)(row.Tag));

				OnItemsDoubleClick(items);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Can be called from outside, and reports the CurrentRow's response. With no current row,
		/// or on any exception, it reports an empty patient id and a null response.
		/// </summary>
		public virtual void FireOnInboxSelected()
		{
			try
			{
				if (m_Grid.CurrentRow != null)
				{
					GaldaRelAppointmentResponse appointmentResponse = (GaldaRelAppointmentResponse)(m_Grid.CurrentRow.Tag);

					// Get appt request here and pass patientid correctly through event
					using (ClientDatabaseConnection cdc = new ClientDatabaseConnection())
					{	
						GaldaRelAppointmentRequest request = GaldaRelAppointmentRequestCollection.GetById(cdc, appointmentResponse.AppointmentId)[0];

						GaldaRelServices.FireInboxItemSelected(request.PatientId, appointmentResponse);
					}
				}
				else
					GaldaRelServices.FireInboxItemSelected(String.Empty, null);
			}
			catch (Exception)
			{
				GaldaRelServices.FireInboxItemSelected(String.Empty, null);
			}
		}

		#endregion

		#region Component Designer generated code

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.DataGridView m_Grid;
		private System.Windows.Forms.ImageList m_ilBitmaps;
		private System.Windows.Forms.DataGridViewImageColumn m_colRequestPriority;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colSentWhen;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colPatientName;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colSuggestedProvider;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colResponse;

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The grid is read-only, selects whole rows, hides row headers and does not let users add
		/// or delete rows. SortCompare and CellPainting are wired here for the control's lifetime,
		/// while the click handlers are managed by GridEventsEnabled.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.m_Grid = new System.Windows.Forms.DataGridView();
			this.m_colRequestPriority = new System.Windows.Forms.DataGridViewImageColumn();
			this.m_colSentWhen = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colPatientName = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colSuggestedProvider = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colResponse = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_ilBitmaps = new System.Windows.Forms.ImageList(this.components);
			((System.ComponentModel.ISupportInitialize)(this.m_Grid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
			this.SuspendLayout();
			// 
			// m_Grid
			// 
			this.m_Grid.AllowUserToAddRows = false;
			this.m_Grid.AllowUserToDeleteRows = false;
			this.m_Grid.AllowUserToOrderColumns = true;
			this.m_Grid.AllowUserToResizeRows = false;
			this.m_Grid.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			this.m_Grid.BackgroundColor = System.Drawing.SystemColors.Control;
			this.m_Grid.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.m_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.m_Grid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
			this.m_colRequestPriority,
			this.m_colSentWhen,
			this.m_colPatientName,
			this.m_colSuggestedProvider,
			this.m_colResponse});
			this.m_Grid.EnableHeadersVisualStyles = false;
			this.m_Grid.Font = GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Control_Font;
			this.m_Grid.GridColor = System.Drawing.Color.Gainsboro;
			this.m_Grid.Location = new System.Drawing.Point(0, 0);
			this.m_Grid.Name = "m_Grid";
			this.m_Grid.ReadOnly = true;
			this.m_Grid.RowHeadersVisible = false;
			this.m_Grid.RowTemplate.Height = 18;
			this.m_Grid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.m_Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.m_Grid.Size = new System.Drawing.Size(371, 206);
			this.m_Grid.TabIndex = 1;
			this.m_Grid.SortCompare += new System.Windows.Forms.DataGridViewSortCompareEventHandler(this.m_Grid_SortCompare);
			this.m_Grid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.m_Grid_CellPainting);
			// 
			// m_colRequestPriority
			// 
			this.m_colRequestPriority.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader;
			this.m_colRequestPriority.HeaderText = "";
			this.m_colRequestPriority.Name = "m_colRequestPriority";
			this.m_colRequestPriority.ReadOnly = true;
			this.m_colRequestPriority.Resizable = System.Windows.Forms.DataGridViewTriState.True;
			this.m_colRequestPriority.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
			this.m_colRequestPriority.ToolTipText = "Sort by: Priority";
			this.m_colRequestPriority.Width = 19;
			// 
			// m_colSentWhen
			// 
			this.m_colSentWhen.HeaderText = "Responded";
			this.m_colSentWhen.Name = "m_colSentWhen";
			this.m_colSentWhen.ReadOnly = true;
			this.m_colSentWhen.ToolTipText = "Sort by: Responded";
			this.m_colSentWhen.Width = 95;
			// 
			// m_colPatientName
			// 
			this.m_colPatientName.HeaderText = "Patient";
			this.m_colPatientName.Name = "m_colPatientName";
			this.m_colPatientName.ReadOnly = true;
			this.m_colPatientName.ToolTipText = "Sort by: Patient";
			this.m_colPatientName.Width = 85;
			// 
			// m_colSuggestedProvider
			// 
			this.m_colSuggestedProvider.HeaderText = "Provider";
			this.m_colSuggestedProvider.Name = "m_colSuggestedProvider";
			this.m_colSuggestedProvider.ReadOnly = true;
			this.m_colSuggestedProvider.ToolTipText = "Sort by: Provider";
			this.m_colSuggestedProvider.Width = 105;
			// 
			// m_colResponse
			// 
			this.m_colResponse.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.m_colResponse.HeaderText = "Response";
			this.m_colResponse.Name = "m_colResponse";
			this.m_colResponse.ReadOnly = true;
			this.m_colResponse.ToolTipText = "Sort by: Response";
			// 
			// m_ilBitmaps
			// 
			this.m_ilBitmaps.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.m_ilBitmaps.ImageSize = new System.Drawing.Size(16, 16);
			this.m_ilBitmaps.TransparentColor = System.Drawing.Color.Magenta;
			// 
			// ocxApptResponseGrid
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_Grid);
			this.Margin = new System.Windows.Forms.Padding(0);
			this.Name = "ocxApptResponseGrid";
			this.Size = new System.Drawing.Size(371, 206);
			((System.ComponentModel.ISupportInitialize)(this.m_Grid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this)).EndInit();
			this.ResumeLayout(false);
		}

		#endregion
	}
}
