using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Security;
using GalraNo.NextMD.Auditing;
using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.UI.Plugins;
using GalraNo.NextMD.UI.Properties;
using GalraNo.NextMD.UI.UserControls;

namespace GalraNo.NextMD.UI
{
	internal class ocxCommMsgsGrid : ocxUserControlBase
	{
		// Bind to this event if you participate in the Inbox 
		// and want to be informed when the Inbox requests a 
		// data refresh, typically because something has changed 
		// in the underlying data, such as deleted 
		// items or having an "Unread" message.
		public event Plugins.InboxPluginBaseRefreshEvent OnDataRefresh;

		// this only gets incremented if you are in the Unread folder.
		int m_UnreadItemsCount;

		// currently loaded records
		NextMDCommunicationsCollection m_Data = null;

		// our image list
		ImageList m_ilImages;

		#region event members and methods
		// Fires after one or more items have been deleted by the user.
		public event EventHandler AfterItemsDeleted;
		// Fires when the user chooses "Compose New" from the context menu.
		public event EventHandler ComposeNew;

		// Fires when the user chooses "Reply" from the context menu.
		public event CommMsgsGridItemsEventHandler Reply;
		/// <summary>
		/// Fires when the user chooses "Compose new with patient" from the context menu
		/// </summary>
		public event EventHandler ComposeNewWithPatient;

		// Fires when the user double-clicks on an item.
		public event CommMsgsGridItemsEventHandler ItemDoubleClick;
		public event ExtendContextMenuEventHandler ExtendContextMenu;
		#endregion

		private bool m_ShowDeleteMenu = true;
		private System.ComponentModel.IContainer components = null;
		private ContextMenuStrip m_Menu;
		private ToolStripMenuItem m_mnuOpen;
		private ToolStripMenuItem m_mnuComposeNew;
		private ToolStripSeparator toolStripMenuItem1;
		private ToolStripMenuItem m_mnuDelete;
		private DataGridView m_grdMsgs;

		private NextMDCommunicationsCollection m_SelectedItems = null;
		private int m_ImgIndexExclamation;
        private int m_ImgIndexMail;
        private int m_ImgIndexMailOpened;
		private int m_ImgIndexMailReplied;
		private int m_ImgIndexFolder;
		private int m_ImgIndexCheckmark;
		private int m_ImgIndexComplete;
		private LocalizableString m_sDeleteMsgSingleSelection = new LocalizableString();
		private LocalizableString m_sDeleteMsgMultiSelect = new LocalizableString();
		private bool m_GridEventsEnabled;
		private Font m_UnreadItemsFont;
		private Font m_ReadItemsFont;
		private Font m_RepliedItemsFont;
		
		// properties
		private bool m_ShowCharted;
		private bool m_ShowPriority;
		private bool m_ShowReceived;
		private bool m_ShowStatus;
        private bool m_ShowSent;
        private bool m_ShowSubject;
		private bool m_ShowComplete;
        private bool m_ShowDeliveryDate;
        private bool m_ShowToField;
        private DataGridViewImageColumn m_colPriority;
        private DataGridViewImageColumn m_colStatus;
		private DataGridViewImageColumn m_colCharted;
		private DataGridViewImageColumn m_colComplete;
        private DataGridViewTextBoxColumn m_colFrom;
        private DataGridViewTextBoxColumn m_colSubject;
        private DataGridViewTextBoxColumn m_colReceived;
        private DataGridViewTextBoxColumn m_colSent;
        private DataGridViewTextBoxColumn m_colDeliveryDate;
        private DataGridViewTextBoxColumn m_colToField;
		private string m_ColumnFromHeaderText;
		private ToolStripMenuItem m_mnuReply;
		private LocalizableString m_sDeleteRestrictedMsg = new LocalizableString();
		private NGWebPerson m_SelectedActiveNextMDPatient = null;	// the active NextMD patient

		public ocxCommMsgsGrid()
		{
			try
			{
				// This call is required by the Windows Form Designer.
				InitializeComponent();

				// At design time only the designer layout is built. No data, images, fonts or
				// event hooks are set up.
				if (this.DesignMode)
				{
					return;
				}

				// create a common set of objects
				m_SelectedItems = new NextMDCommunicationsCollection();

				// we have in image list that we use for some of the columns.
				// it needs to be set up before we call ClearList().
				InitializeImageList();

				// we need to be able to disable the events for a while,
				// usually when changing multiple properties that would
				// otherwise force us to keep refreshing.
				this.GridEventsEnabled = true;

				// hook up our sorting event, the grid doesn't know 
				// about all we can sort on.
				m_grdMsgs.SortCompare += new DataGridViewSortCompareEventHandler(m_grdMsgs_SortCompare);

				// initialize our fonts.
				m_ReadItemsFont = m_grdMsgs.DefaultCellStyle.Font;
				m_RepliedItemsFont = m_ReadItemsFont;
				// The unread font is a bold copy of the grid's default font. Read and replied rows
				// use the default font itself.
				m_UnreadItemsFont = new System.Drawing.Font(m_ReadItemsFont, FontStyle.Bold);

				// initialize the properties
				this.m_ShowCharted = true;
				this.m_ShowPriority = true;
				this.m_ShowReceived = true;
				this.m_ShowStatus = true;
				this.m_ShowSubject = true;
				this.m_ShowComplete = true;
				this.m_ShowDeliveryDate = false;
				this.m_ShowToField = false;
				// expose the From field as an internal property 
				// since the column's information varies by plugin.
				this.m_ColumnFromHeaderText = "From";
				// keep track of the number of messages that haven't been read.
				this.m_UnreadItemsCount = 0;
				// keep track of the active NextMD patient
				this.m_SelectedActiveNextMDPatient = null;

				// attach message events
				NextMDEvents.MailMessageCharted.Subscribe(MailMessageCharted);

				// Lists the icon and date columns by their index, including Charted, which is
				// shown even on restricted rows. From, Subject and To are not in the list.
				SetUnresrtictedColumns(new int[] {
					m_colCharted.Index, 
					m_colComplete.Index, 
					m_colDeliveryDate.Index, 
					m_colPriority.Index, 
					m_colReceived.Index, 
					m_colSent.Index, 
					m_colStatus.Index            });

			}
			catch(Exception ex)
			{
				// we wont show GUI because we may not be in the correct context
				// at the point this constructor is called.
				// GUI will be shown upon context change to "DRAL".
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}



		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources =
				new System.ComponentModel.ComponentResourceManager(typeof(ocxCommMsgsGrid));
			this.m_grdMsgs = new System.Windows.Forms.DataGridView();
			this.m_colPriority = new System.Windows.Forms.DataGridViewImageColumn();
			this.m_colStatus = new System.Windows.Forms.DataGridViewImageColumn();
			this.m_colCharted = new System.Windows.Forms.DataGridViewImageColumn();
			this.m_colComplete = new System.Windows.Forms.DataGridViewImageColumn();
			this.m_colFrom = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colSubject = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colReceived = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colSent = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colDeliveryDate = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colToField = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuReply = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuComposeNew = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
			this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
			this.m_ilImages = new System.Windows.Forms.ImageList(this.components);
			((System.ComponentModel.ISupportInitialize)(this.m_grdMsgs)).BeginInit();
			this.m_Menu.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
			this.SuspendLayout();
			// m_grdMsgs
			this.m_grdMsgs.AllowUserToAddRows = false;
			this.m_grdMsgs.AllowUserToDeleteRows = false;
			this.m_grdMsgs.AllowUserToOrderColumns = true;
			this.m_grdMsgs.AllowUserToResizeRows = false;
			this.m_grdMsgs.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
									| System.Windows.Forms.AnchorStyles.Left)
									| System.Windows.Forms.AnchorStyles.Right)));
			this.m_grdMsgs.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill;
			this.m_grdMsgs.BackgroundColor = System.Drawing.SystemColors.Control;
			this.m_grdMsgs.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.m_grdMsgs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
			this.m_grdMsgs.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
									this.m_colPriority,
									this.m_colStatus,
									this.m_colCharted,
									this.m_colComplete,
									this.m_colFrom,
									this.m_colSubject,
									this.m_colReceived,
									this.m_colSent,
									this.m_colDeliveryDate,
									this.m_colToField});
			this.m_grdMsgs.ContextMenuStrip = this.m_Menu;
			this.m_grdMsgs.EnableHeadersVisualStyles = false;
			this.m_grdMsgs.GridColor = System.Drawing.Color.Gainsboro;
			this.m_grdMsgs.Location = new System.Drawing.Point(0, 0);
			this.m_grdMsgs.Name = "m_grdMsgs";
			this.m_grdMsgs.ReadOnly = true;
			this.m_grdMsgs.RowHeadersVisible = false;
			this.m_grdMsgs.RowHeadersWidth = 17;
			this.m_grdMsgs.RowTemplate.Height = 18;
			this.m_grdMsgs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.m_grdMsgs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.m_grdMsgs.Size = new System.Drawing.Size(542, 320);
			this.m_grdMsgs.TabIndex = 0;
			this.m_grdMsgs.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.m_grdMsgs_CellClick);
			this.m_grdMsgs.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.m_grdMsgs_CellContentClick);
			this.m_grdMsgs.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.m_grdMsgs_CellFormatting);
			this.m_grdMsgs.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.m_grdMsgs_CellPainting);
			this.m_grdMsgs.ColumnDisplayIndexChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.m_grdMsgs_ColumnDisplayIndexChanged);
			this.m_grdMsgs.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.m_grdMsgs_KeyPress);
			// m_colPriority
			this.m_colPriority.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colPriority.HeaderText = "";
			this.m_colPriority.Name = "m_colPriority";
			this.m_colPriority.ReadOnly = true;
			this.m_colPriority.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
			this.m_colPriority.ToolTipText = "Sort by: Importance";
			this.m_colPriority.Width = 18;
			// m_colStatus
			this.m_colStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colStatus.HeaderText = "";
			this.m_colStatus.Name = "m_colStatus";
			this.m_colStatus.ReadOnly = true;
			this.m_colStatus.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
			this.m_colStatus.ToolTipText = "Sort by: Read status";
			this.m_colStatus.Width = 38;
			// m_colCharted
			this.m_colCharted.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colCharted.HeaderText = "";
			this.m_colCharted.Name = "m_colCharted";
			this.m_colCharted.ReadOnly = true;
			this.m_colCharted.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
			this.m_colCharted.ToolTipText = "Sorty by: Charted";
			this.m_colCharted.Width = 20;
			// m_colComplete
			this.m_colComplete.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colComplete.HeaderText = "";
			this.m_colComplete.Name = "m_colComplete";
			this.m_colComplete.ReadOnly = true;
			this.m_colComplete.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
			this.m_colComplete.ToolTipText = "Sort by: Completed";
			this.m_colComplete.Width = 20;
			// m_colFrom
			this.m_colFrom.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colFrom.HeaderText = "From";
			this.m_colFrom.Name = "m_colFrom";
			this.m_colFrom.ReadOnly = true;
			this.m_colFrom.ToolTipText = "Sort by: From";
			this.m_colFrom.Width = 111;
			// m_colSubject
			this.m_colSubject.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colSubject.HeaderText = "Subject";
			this.m_colSubject.Name = "m_colSubject";
			this.m_colSubject.ReadOnly = true;
			this.m_colSubject.ToolTipText = "Sort by: Subject";
			this.m_colSubject.Width = 112;
			// m_colReceived
			this.m_colReceived.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colReceived.HeaderText = "Received";
			this.m_colReceived.Name = "m_colReceived";
			this.m_colReceived.ReadOnly = true;
			this.m_colReceived.ToolTipText = "Sort by: Received";
			this.m_colReceived.Width = 111;
			// m_colSent
			this.m_colSent.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.m_colSent.HeaderText = "Sent";
			this.m_colSent.Name = "m_colSent";
			this.m_colSent.ReadOnly = true;
			this.m_colSent.ToolTipText = "Sort by: Sent";
			// m_colDeliveryDate
			this.m_colDeliveryDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.m_colDeliveryDate.HeaderText = "Delivery Date";
			this.m_colDeliveryDate.Name = "m_colDeliveryDate";
			this.m_colDeliveryDate.ReadOnly = true;
			this.m_colDeliveryDate.ToolTipText = "Sort by: Delivery Date";
			// m_colToField
			this.m_colToField.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.m_colToField.HeaderText = "To";
			this.m_colToField.Name = "m_colToField";
			this.m_colToField.ReadOnly = true;
			this.m_colToField.ToolTipText = "Sort by: To Field";
			// m_Menu
			this.m_Menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
									this.m_mnuOpen,
									this.m_mnuReply,
									this.m_mnuComposeNew,
									this.toolStripMenuItem1,
									this.m_mnuDelete});
			this.m_Menu.Name = "m_Menu";
			this.m_Menu.Size = new System.Drawing.Size(171, 120);
			this.m_Menu.Opening += new System.ComponentModel.CancelEventHandler(this.m_Menu_Opening);
			// m_mnuOpen
			this.m_mnuOpen.Name = "m_mnuOpen";
			this.m_mnuOpen.Size = new System.Drawing.Size(170, 22);
			this.m_mnuOpen.Text = "&Open";
			this.m_mnuOpen.Click += new System.EventHandler(this.m_mnuOpen_Click);
			// m_mnuReply
			this.m_mnuReply.Name = "m_mnuReply";
			this.m_mnuReply.Size = new System.Drawing.Size(170, 22);
			this.m_mnuReply.Text = "&Reply";
			this.m_mnuReply.Click += new System.EventHandler(this.m_mnuReply_Click);
			// m_mnuComposeNew
			this.m_mnuComposeNew.Name = "m_mnuComposeNew";
			this.m_mnuComposeNew.Size = new System.Drawing.Size(170, 22);
			this.m_mnuComposeNew.Text = "Compose &New";
			this.m_mnuComposeNew.Click += new System.EventHandler(this.m_mnuComposeNew_Click);
			// toolStripMenuItem1
			this.toolStripMenuItem1.Name = "toolStripMenuItem1";
			this.toolStripMenuItem1.Size = new System.Drawing.Size(167, 6);
			// m_mnuDelete
			this.m_mnuDelete.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuDelete.Image")));
			this.m_mnuDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.m_mnuDelete.Name = "m_mnuDelete";
			this.m_mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete;
			this.m_mnuDelete.Size = new System.Drawing.Size(170, 22);
			this.m_mnuDelete.Text = "&Delete";
			this.m_mnuDelete.Click += new System.EventHandler(this.m_mnuDelete_Click);
			// m_ilImages
			this.m_ilImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.m_ilImages.ImageSize = new System.Drawing.Size(16, 16);
			this.m_ilImages.TransparentColor = System.Drawing.Color.Magenta;
			// delete confirmation strings
			this.m_sDeleteMsgSingleSelection.Description = null;
			this.m_sDeleteMsgSingleSelection.Value = "Are you sure you want to delete \"{0}\"?";
			this.m_sDeleteMsgMultiSelect.Description = null;
			this.m_sDeleteMsgMultiSelect.Value = "Are you sure you want to delete {0} messages?";
			this.m_sDeleteRestrictedMsg.Description = null;
			this.m_sDeleteRestrictedMsg.Value = "Are you sure you want to delete the restricted item?";
			// ocxCommMsgsGrid
			this.Controls.Add(this.m_grdMsgs);
			this.Margin = new System.Windows.Forms.Padding(0);
			this.Name = "ocxCommMsgsGrid";
			this.Size = new System.Drawing.Size(542, 320);
			((System.ComponentModel.ISupportInitialize)(this.m_grdMsgs)).EndInit();
			this.m_Menu.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this)).EndInit();
			this.ResumeLayout(false);

		}

		/// <summary>
		/// Loads our image list with the images used by the grid.
		/// We use the index variables to reference into the list.
		/// </summary>
		private void InitializeImageList()
		{
			try
			{
				m_ilImages.Images.Add(Resources.imgExclamation_16x16);
				// Each index is read from the list count right after its image is added, so the
				// order of these adds can change without renumbering.
				m_ImgIndexExclamation = (m_ilImages.Images.Count - 1);
				
				m_ilImages.Images.Add(Resources.imgMail_Unopened_16x16);
				m_ImgIndexMail = (m_ilImages.Images.Count - 1);
				
				m_ilImages.Images.Add(Resources.icoFolder);
				m_ImgIndexFolder = (m_ilImages.Images.Count - 1);

				m_ilImages.Images.Add(Resources.imgCheckbox_16x16);
				m_ImgIndexCheckmark = (m_ilImages.Images.Count - 1);

				m_ilImages.Images.Add(Resources.imgMail_Opened_16x16);
				m_ImgIndexMailOpened = (m_ilImages.Images.Count - 1);

				m_ilImages.Images.Add(Resources.imgMail_RepliedTo_16x16);
				m_ImgIndexMailReplied = (m_ilImages.Images.Count - 1);

				m_ilImages.Images.Add(Resources.icoComplete);
				m_ImgIndexComplete = (m_ilImages.Images.Count - 1);
			}
			catch (Exception ex)
			{
				// we wont show GUI because we may not be in the correct context
				// at the point this constructor is called.
				// GUI will be shown upon context change to "DRAL".
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		protected override void OnLoad(EventArgs e)
		{
			try
			{
				base.OnLoad (e);

				// set up the cell style for the image columns so they don't show
				// their definition as text.
				m_colPriority.DefaultCellStyle.NullValue = null;
				// Image cells with null values show nothing instead of the default missing-image
				// placeholder.
				m_colReceived.DefaultCellStyle.NullValue = null;
				m_colCharted.DefaultCellStyle.NullValue = null;
				m_colComplete.DefaultCellStyle.NullValue = null;
			}
			catch(Exception ex)
			{
				// we wont show GUI because we may not be in the correct context
				// at the point this constructor is called.
				// GUI will be shown upon context change to "DRAL".
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}

		}

		/// <summary>
		/// Adds a record to the Grid. If the record already exists, 
		/// it will be updated.
		/// </summary>
		/// <param name="item"></param>
		public void Add(NextMDCommunication item)
		{
			try
			{
				// see if this item already exists in the grid.
				foreach(DataGridViewRow row in m_grdMsgs.Rows)
				{
					if (row.Tag != null)
					{
						NextMDCommunication tmp = (NextMDCommunication)row.Tag;
						if (UtilityFunctions.GuidCompare(tmp.Id, item.Id) == true)
						{
							// found it, so update it and short circuit
							ItemToGridRow(item, row);
							return;
						}											
					}
				}

				// if we got here, the item was not there, so add it.
				DataGridViewRow r = m_grdMsgs.Rows[m_grdMsgs.Rows.Add()];
				ItemToGridRow(item, r);
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void OnAfterItemsDeleted()
		{
			if (this.AfterItemsDeleted != null)
			{
				try
				{
					this.AfterItemsDeleted(this, EventArgs.Empty);
				}
                catch (Exception ex)
				{
					ExceptionHandler.ShowGUI = false;
					ExceptionHandler.HandleException(ex);
				}
			}
		}


		/// <summary>
		/// Data object, set and sent in, typically 
		/// the Unread or Read collection.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NextMDCommunicationsCollection Data
		{
			get { return m_Data; }
			set 
			{ 
				// Setting Data always triggers a full RefreshData, including when the same
				// collection is assigned again.
				m_Data = value;

				// always refresh when we get a new value.
				this.RefreshData();
			}
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			try
			{
				base.OnEnabledChanged (e);
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Matches by Equals on the Tag. Add and Remove(NextMDCommunication) match by Id through
		/// GuidCompare instead.
		/// </summary>
		private DataGridViewRow FindGridRowForItem(NextMDCommunication item)
		{
			NextMDCommunication tmp;
			try
			{
				foreach (DataGridViewRow r in m_grdMsgs.Rows)
				{
					// A row with a null Tag throws at tmp.Equals. The catch then ends the search
					// and returns null, even if a later row would match.
					tmp = (NextMDCommunication)r.Tag;
					if (tmp.Equals(item))
					{
						return (r);
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}

			return null;
		}

		/// <summary>
		/// Finds the appropriate communication object based on the passed in grid row's Tag.
		/// Because we use this to get items for updating, we need to return the communication 
		/// that's in the data collection if it exists.  Otherwise, if the communication 
		/// doesn't exist in the data collection, then the object out of the Grid row Tag 
		/// is returned.  If the row Tag is empty, or there's an exception, then null is returned.  
		/// </summary>
		/// <returns></returns>
		private NextMDCommunication FindItemForGridRow(DataGridViewRow row)
		{
			try
			{
				NextMDCommunication tagValue = ((NextMDCommunication)row.Tag);

				// If the tag is null, then return nothing.
				if (tagValue == null)
				{
					return null;
				}
				// Return the communication out of the data collection if it exists.
				else if (tagValue != null && m_Data.Contains(tagValue))
				{
					return m_Data[m_Data.IndexOf(tagValue)];
				}
				// return the object out of the tag.
				else if (tagValue != null && !m_Data.Contains(tagValue))
				{
					return tagValue;
				}
				// if everything fails, return nothing.
				else
				{
					return null;
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}

			return null;
		}

		/// <summary>
		/// Fills the passed in grid row from the passed in item.
		/// </summary>
		/// <param name="item"></param>
		private void ItemToGridRow(NextMDCommunication item, DataGridViewRow row)
		{
			try
			{
				// Put the recipient's name in the 'From' column if there is one,
				// otherwise the sender's name.
				row.Cells[m_colFrom.Index].Value = !string.IsNullOrEmpty(item.RecipientName)? item.RecipientName : item.SenderName;
				
				// set the priority image
				if (item.HighPriority == true)
				{
					row.Cells[m_colPriority.Index].Value = m_ilImages.Images[m_ImgIndexExclamation];
				}
				else
				{
					row.Cells[m_colPriority.Index].Value = null;
				}

				// set the complete image
				if (item.Completed == true)
				{
					row.Cells[m_colComplete.Index].Value = m_ilImages.Images[m_ImgIndexComplete];
				}
				else
				{
					row.Cells[m_colComplete.Index].Value = null;
				}

				// determine and set the replied status flag
				if (item.RepliedWhen != null)
				{
				   row.Cells[m_colStatus.Index].Value = m_ilImages.Images[m_ImgIndexMailReplied];
				   row.DefaultCellStyle.Font = m_RepliedItemsFont;
				}
				else if (item.ReadWhen != null)
				{
					row.Cells[m_colStatus.Index].Value = m_ilImages.Images[m_ImgIndexMailOpened];
					row.DefaultCellStyle.Font = m_ReadItemsFont;
				}
				else
				{
					row.Cells[m_colStatus.Index].Value = m_ilImages.Images[m_ImgIndexMail];
					row.DefaultCellStyle.Font = m_UnreadItemsFont;
				}

				// set the received time
				if (item.ReceivedWhen != null)
				{
					row.Cells[m_colReceived.Index].Value = UtilityFunctions.GetLocalDateTime(item.ReceivedWhen).ToString();
				}

				// set the charted icon
				if (!string.IsNullOrEmpty(item.EncounterId))
				{
					row.Cells[m_colCharted.Index].Value = m_ilImages.Images[m_ImgIndexCheckmark];
				}

				// set the subject - and check for restricted msg
				if (item.Subject.Contains("~RESTRICTED~"))
				{
					item.RestrictionIndicator = "E";
					item.Subject = item.Subject.Replace("~RESTRICTED~", "");
				}
				row.Cells[m_colSubject.Index].Value = item.HttpDecodedSubject();
				// set the Sent time
				if (item.SentWhen != null)
				{
				   row.Cells[m_colSent.Index].Value = UtilityFunctions.GetLocalDateTime(item.SentWhen).ToString();
				}

				// set the Due time
				if (item.DeliveryDate != null)
				{
					row.Cells[m_colDeliveryDate.Index].Value = item.DeliveryDate.Value.ToLocalTime().ToString();
				}

				// Mantis issue 1148 - This code checks the ToList for restrictions.
				if (item.ToList.Count > 0)
				{
					row.Cells[m_colToField.Index].Value = item.ToList.ToString();
					foreach (DeliveryAddress msg in item.ToList)
					{
						if (!string.IsNullOrEmpty(msg.RestrictionIndicator))
							item.RestrictionIndicator = msg.RestrictionIndicator;
					}
				}

				// stash the commuincation object in the Tag of the row
				row.Tag = item;

				// set the row restriction icon
				SetupRowRestriction(item, ref row);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void OnComposeNew()
		{
			try
			{
				if (this.ComposeNew != null)
				{
					// call the invokable chain
					try
					{
						this.ComposeNew(this, EventArgs.Empty);
					}
					catch(Exception ex)
					{
						// don't blow up up the chain if bombs occurred elsewhere
						// don't show any UI - just swallow the exception
					}
				}
                this.RefreshData();
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}

		}

		private void OnReply(NextMDCommunication item)
		{
			try
			{
				if (this.Reply != null)
				{
					// call the invokable chain
					try
					{
                        this.Reply(this, new CommMsgsGridItemsEventArgs(item));
					}
					catch (Exception ex)
					{
						// don't blow up up the chain if bombs occurred elsewhere
						// don't show any UI - just swallow the exception
					}
				}
                this.RefreshData();
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}

		}

		private void OnItemAdded(NextMDCommunication item)
		{
			try
			{
				DataGridViewRow row = m_grdMsgs.Rows[m_grdMsgs.Rows.Add()];
				ItemToGridRow(item, row);
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}

		}

		private void OnItemDoubleClick(NextMDCommunication item)
		{
			if (ItemDoubleClick != null)
			{
				try
				{
					this.ItemDoubleClick(this, new CommMsgsGridItemsEventArgs(item));
				}
				catch(Exception ex)
				{
					ExceptionHandler.ShowGUI = false;
					ExceptionHandler.HandleException(ex);
				}
			}
		}


		private void OnItemDoubleClick(NextMDCommunicationsCollection items)
		{
			if (ItemDoubleClick != null)
			{
				try
				{
					this.ItemDoubleClick(this, new CommMsgsGridItemsEventArgs(items));
				}
				catch(Exception ex)
				{
					ExceptionHandler.ShowGUI = false;
					ExceptionHandler.HandleException(ex);
				}
			}
		}

		private void OnItemRefresh(NextMDCommunication item)
		{
			try
			{
				DataGridViewRow row = FindGridRowForItem(item);
				OnItemRefresh (item, row);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void OnItemRefresh(NextMDCommunication item, DataGridViewRow row)
		{
			try
			{
				ItemToGridRow (item, row);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

        public void RefreshData()
        {
            if (this.DesignMode)
            {
                return;
            }

            // Saves the current state so the finally block restores it rather than forcing it on.
            // A nested caller that had events off keeps them off.
            bool previousUpdateValue = this.GridEventsEnabled;
            // KeyUp, SelectionChanged and CellDoubleClick are detached while rows are rebuilt.
            // Otherwise every row change would rebuild m_SelectedItems and raise the
            // inbox-selection event.
            this.GridEventsEnabled = false;

            try
            {
                m_colCharted.Visible = this.m_ShowCharted;
                m_colPriority.Visible = this.m_ShowPriority;
                m_colReceived.Visible = this.m_ShowReceived;
                m_colStatus.Visible = this.m_ShowStatus;
                m_colSubject.Visible = this.m_ShowSubject;
                m_colSent.Visible = this.m_ShowSent;
                m_colDeliveryDate.Visible = this.m_ShowDeliveryDate;
                m_colToField.Visible = this.m_ShowToField;
                m_UnreadItemsCount = 0;
                m_colFrom.HeaderText = this.m_ColumnFromHeaderText;

                // Captures the sort column and order before rows change, so the same sort can be
                // reapplied after rows are added. If the grid is unsorted, the direction stays
                // Ascending and no sort is applied.
                DataGridViewColumn selectedColumn = m_grdMsgs.SortedColumn;
                ListSortDirection direction = ListSortDirection.Ascending;

                switch (m_grdMsgs.SortOrder)
                {
                    case SortOrder.Ascending:
                        direction = ListSortDirection.Ascending;
                        break;
                    case SortOrder.Descending:
                        direction = ListSortDirection.Descending;
                        break;
                }

                if (m_Data != null)
                {
                    // The grid is not cleared here; rows are updated in place
                    // so the reader does not lose its scroll position.

                    DataGridViewRow r;

                    // Remove selected items that are no longer in the data.
                    int i = 0;
                    // The index advances only when an entry is kept. RemoveAt shifts the next
                    // entry into slot i, so it is checked on the next pass.
                    while (i < m_SelectedItems.Count)
                    {
                        if (m_Data.Contains(m_SelectedItems[i]))
                        {
                            i = i + 1;
                        }
                        else
                        {
                            m_SelectedItems.RemoveAt(i);
                        }
                    }

                    //Loop through the grid, if it doesn't exist in the m_Data object, delete it from the grid.
                    //The index only advances when no row was removed.
                    i = 0;
                    // Same pattern as above: after RemoveAt(i) the following row moves into slot
                    // i, so i is not advanced.
                    while (i < m_grdMsgs.Rows.Count)
                    {
                        // FindItemForGridRow returns the collection's own instance when m_Data
                        // contains the tag, so the Contains check below compares against live
                        // data.
                        NextMDCommunication tempItem = FindItemForGridRow(m_grdMsgs.Rows[i]);


                        //While looping through the reader if we come to a null page, i.e. one that was deleted, continue on.
                        if (tempItem == null)
                        {
                            i = i + 1;
                            continue;
                        }

                        //if something was in the reader but not in m_Data anymore, delete it from the reader
                        if (!m_Data.Contains(tempItem))
                        {
                            m_grdMsgs.Rows.RemoveAt(i);
                        }
                        else
                        {
                            i = i + 1;
                        }
                    }

                    m_UnreadItemsCount = 0;
                    // Counts as unread only items with neither ReadWhen nor RepliedWhen. A replied
                    // item that was never marked read does not count.
                    foreach (NextMDCommunication item in m_Data)
                    {
                        if (item.ReadWhen == null)
                        {
                            if (item.RepliedWhen == null)
                            {
                                m_UnreadItemsCount++;
                            }
                        }
                        // reuse the existing row for the item, so the Grid and container icons refresh
                        r = FindGridRowForItem(item);
                        if (r == null)
                        {
                            r = m_grdMsgs.Rows[m_grdMsgs.Rows.Add()];
                        }
                        ItemToGridRow(item, r);
                    }

                    if (selectedColumn != null)
                    {
                        m_grdMsgs.Sort(selectedColumn, direction);
                    }

                    // If nothing is selected, remember the first item.
                    // The calling plugin decides whether to select it.
                    if (m_SelectedItems.Count == 0)
                    {
                        if (m_grdMsgs.Rows.Count > 0)
                        {
                            // Rows[0] is read after the sort, so this is the top item in the
                            // current sort order.
                            NextMDCommunication tempItem = (NextMDCommunication)m_grdMsgs.Rows[0].Tag;
                            m_SelectedItems.Add(tempItem);
                        }
                    }
                    else
                    {
                        // Reselects rows whose items survived the refresh. SelectionChanged is
                        // detached here, so m_SelectedItems is not rebuilt while this runs.
                        foreach (DataGridViewRow row in m_grdMsgs.Rows)
                        {
                            if (m_SelectedItems.Contains((NextMDCommunication)row.Tag))
                            {
                                row.Selected = true;
                            }
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                this.GridEventsEnabled = previousUpdateValue;
                // notify any listeners that we are done refreshing
                if (OnDataRefresh != null)
                {
                    // Listeners run after grid events are re-enabled.
                    OnDataRefresh();
                }
            }
        }


		public void Remove(NextMDCommunication item)
		{
			try
			{
				// see if this item already exists in the grid.
				int i = 0;
				// Advances only when the row is kept. After RemoveAt the next row occupies index
				// i, so every row with a matching Id is removed.
				while (i < m_grdMsgs.Rows.Count)
				{
					if (m_grdMsgs.Rows[i].Tag != null)
					{
						NextMDCommunication tmp = (NextMDCommunication)m_grdMsgs.Rows[i].Tag;
						if (UtilityFunctions.GuidCompare(tmp.Id, item.Id) == true)
						{
							// found it, so remove it
							m_grdMsgs.Rows.RemoveAt(i);
						}											
						else
						{
							i ++;
						}
					}
					else
					{
						i ++;
					}
				}
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public void Remove(NextMDCommunicationsCollection items)
		{
			this.Cursor = Cursors.WaitCursor;
			this.Enabled = false;
			// The finally block re-enables the control, resets the cursor and resumes layout even
			// if a removal throws.
			this.m_grdMsgs.SuspendLayout();
			try
			{
				foreach (NextMDCommunication item in items)
				{
					DataGridViewRow row = this.FindGridRowForItem(item);
					if (row != null)
					{
						this.m_grdMsgs.Rows.Remove(row);
					}
				}
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{ // we set these to true before the exception handler
				// so that bugs don't keep grid shut down
				this.Enabled = true;
				this.Cursor = Cursors.Default;
				this.m_grdMsgs.ResumeLayout(true);
			}
		}

	
		protected override void OnBackColorChanged(EventArgs e)
		{
			try
			{
				base.OnBackColorChanged (e);
				m_grdMsgs.BackgroundColor = this.BackColor;
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public System.Drawing.Color GridLinesColor
		{
			get
			{
				return m_grdMsgs.GridColor;
			}
			set
			{
				m_grdMsgs.GridColor = value;
			}
		}



		public void m_mnuOpen_Click(object sender, EventArgs e)
		{
			try
			{
                  // Repaints before reading SelectedRows, so the grid is drawn in its current
                  // state before a handler opens a window.
                  this.Refresh();
				NextMDCommunicationsCollection items = new NextMDCommunicationsCollection();
                foreach (DataGridViewRow row in m_grdMsgs.SelectedRows)
                {
                    items.Add((NextMDCommunication)row.Tag);
                }

				OnItemDoubleClick(items);

			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_mnuComposeNew_Click(object sender, EventArgs e)
		{
			try
			{
				OnComposeNew();
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_mnuSelectedPatient_Click(object sender, EventArgs e)
		{
			try
			{
                if (this.ComposeNewWithPatient != null)
                {
                    try
                    {
                        this.ComposeNewWithPatient(this, EventArgs.Empty);
                    }
                    catch (Exception ex)
                    {
                        // don't blow up up the chain if bombs occurred elsewhere
                        // don't show any UI - just swallow the exception
                    }
                }
                this.RefreshData();
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public void DeleteSelectedItems()
		{
			try
			{
				if (this.ShowDeleteMenu)
				{
					string text = null;
					// With no selected rows, text stays null and the confirmation box shows no
					// message.
					if (m_grdMsgs.SelectedRows.Count == 1)
					{
						// Don't show a subject if it's restricted.
						if (Session.IsRestrictedItem((NextMDCommunication)m_grdMsgs.SelectedRows[0].Tag))
							text = this.m_sDeleteRestrictedMsg.Value;
						else
							text = string.Format(this.m_sDeleteMsgSingleSelection.Value, ((NextMDCommunication)m_grdMsgs.SelectedRows[0].Tag).HttpDecodedSubject());
					}
					else if (m_grdMsgs.SelectedRows.Count > 1)
					{
						text = string.Format(this.m_sDeleteMsgMultiSelect.Value, m_grdMsgs.SelectedRows.Count);
					}

					if (MessageBox.Show(text, 
						Resources.GalraNo, 
						MessageBoxButtons.YesNo, 
						MessageBoxIcon.Question) == DialogResult.Yes)
					{
                        using (ClientDatabaseConnection db = new ClientDatabaseConnection())
                        {

							NextMDCommunicationsCollection senderItems = new NextMDCommunicationsCollection();
							DeliveryList recipientItems = new DeliveryList();
							string userNameDigest = null;
							string applicationObjectType = null;

							foreach (DataGridViewRow row in m_grdMsgs.SelectedRows)
							{
								NextMDCommunication gridItem = (NextMDCommunication)row.Tag;
								if (gridItem != null)
								{
									// write the folder delete activity to Audit
									// For DeliverToDAL update the Audit
                                    string sourceApp = Session.HostApplicationType == NextMDSessionGlobals.ApplicationType.DeliverToDAL ? GalraNo.GaldaRel.Auditing.Audit.GetSourceApp(GalraNo.GaldaRel.Auditing.Audit.SourceApp.DAL) : GalraNo.GaldaRel.Auditing.Audit.GetSourceApp(GalraNo.GaldaRel.Auditing.Audit.SourceApp.DRAL);
                                    gridItem.ExtractPersonAuditData(ref userNameDigest, ref applicationObjectType);

                                    // If sender, flag the message itself; otherwise flag the recipient's delivery record.
									if (gridItem.SenderID == Session.CurrentUser.Id)
									{                                        
										gridItem.SenderDeleteFlag = true;
										senderItems.Add(gridItem);
										GalraNo.GaldaRel.Auditing.Audit.GetInstance().MessageDeletedBySender(gridItem.Id, userNameDigest, applicationObjectType, sourceApp);
									}
									else
									{
                                        DeliveryList updateDeliveryList = new DeliveryList(db, gridItem.Id, Session.CurrentUser.Id);
                                       
                                        // No delivery record exists for this user. The lookup
                                        // falls back to every record for the message, which covers
                                        // messages addressed to the practice.
                                        if (updateDeliveryList.Count == 0)
                                        {
                                            // Out message that is sent to practice
                                            // Get all records for this address

                                            updateDeliveryList = new DeliveryList(db, gridItem);
                                            if (updateDeliveryList.Count > 0)
                                            {
                                                // Check if this item is Out message:
                                                // User can delete Out message only for UserAddress, not PracticeAddress
                                                OnlineProfileManager manager = new OnlineProfileManager(this.Session);
                                                NextMDRoutingNode[] profiles = manager.FetchOnlineProfileByUserPractice(this.Session.CurrentUserId, this.Session.CurrentPractice.Id);
                                                // If any delivery address matches one of the user's
                                                // online profiles for the current practice, the item
                                                // is treated as an Out message. It is then not
                                                // deleted or audited here.
                                                if (updateDeliveryList.Any(m => profiles.Any(x => x.Id.Equals(m.AddressId, StringComparison.InvariantCultureIgnoreCase))))
                                                {
                                                    // Out message
                                                    updateDeliveryList = null;
                                                }
                                            }

                                        }

                                        if (updateDeliveryList != null && updateDeliveryList.Count > 0)
                                        {
                                            // Only the first matching delivery record is marked
                                            // deleted, even when the lookup returned several.
                                            updateDeliveryList[0].IsDeleted = true;
                                            recipientItems.Add(updateDeliveryList[0]);
                                            GalraNo.GaldaRel.Auditing.Audit.GetInstance().MessageDeletedByRecipient(gridItem.Id, userNameDigest, applicationObjectType, sourceApp);
									}
									}
								}
							}

							// Sender and recipient changes are collected first and written in one
							// bulk call each, on the same connection.
							if (senderItems != null && senderItems.Count > 0)
							{
								senderItems.UpdateBulkRecords(db, Session.CurrentUser);
							}

							if (recipientItems != null && recipientItems.Count > 0)
							{
								recipientItems.DeleteSubset(db, Session.CurrentUser);
							}
						}

						// The deleted rows are still in the grid at this point. RefreshData
						// removes only rows whose items are no longer in m_Data, so the
						// AfterItemsDeleted listener is expected to update Data first.
						OnAfterItemsDeleted();                        
						m_grdMsgs.ClearSelection();
						RefreshData();
					}                    
				}
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_mnuDelete_Click(object sender, EventArgs e)
		{
			this.Refresh();
			this.DeleteSelectedItems();
		}
        
		private void m_Menu_Opening(object sender, CancelEventArgs e)
		{
			// Listeners may add items before the enabled states are set. Items they add are not
			// changed by the checks below.
			this.OnExtendContextMenu((ContextMenuStrip)sender);

			// Reply needs exactly one selected row. Open and Delete need at least one. Compose New
			// is always available.
			if (this.m_grdMsgs.SelectedRows.Count == 0)
			{
				this.m_mnuComposeNew.Enabled = true;
				this.m_mnuDelete.Enabled = false;
				this.m_mnuOpen.Enabled = false;
				this.m_mnuReply.Enabled = false;
			}
			else if (this.m_grdMsgs.SelectedRows.Count == 1)
			{
				this.m_mnuComposeNew.Enabled = true;
				this.m_mnuDelete.Enabled = true;
				this.m_mnuOpen.Enabled = true;
				this.m_mnuReply.Enabled = true;
			}
			else if (this.m_grdMsgs.SelectedRows.Count > 1)
			{
				this.m_mnuComposeNew.Enabled = true;
				this.m_mnuDelete.Enabled = true;
				this.m_mnuOpen.Enabled = true;
				this.m_mnuReply.Enabled = false;
			}
		}

		protected void OnExtendContextMenu(ContextMenuStrip menu)
		{
			if (this.ExtendContextMenu != null)
			{
				try
				{
					this.ExtendContextMenu(this, new ExtendContextMenuEventArgs(menu));
				}
				catch
				{
				}
			}
		}

		/// <summary>
		/// gets the list of all objects that are selected
		/// </summary>
		public NextMDCommunicationsCollection SelectedItems 
		{
			get {return m_SelectedItems;}
		}

		/// <summary>
		/// Used to temporarily pause external events without actually
		/// unsubscribing.  We use this to more efficiently reload the 
		/// Grid by setting several properties rather than having each 
		/// assignment force a refresh.
		/// </summary>
		private bool GridEventsEnabled
		{
			get
			{
				return m_GridEventsEnabled;
			}
			set
			{
				// The handlers are attached only on a false-to-true transition and detached only
				// on true-to-false. Assigning the same value twice therefore never adds a
				// duplicate subscription or removes one that is absent.
				if (value != m_GridEventsEnabled && value != false)
				{
					m_grdMsgs.KeyUp += new System.Windows.Forms.KeyEventHandler(m_grdMsgs_KeyUp);
					m_grdMsgs.SelectionChanged += new EventHandler(m_grdMsgs_SelectionChanged);
					m_grdMsgs.CellDoubleClick += new DataGridViewCellEventHandler(m_grdMsgs_CellDoubleClick);
				}
				else if (value != m_GridEventsEnabled && value != true)
				{
					m_grdMsgs.KeyUp -= new System.Windows.Forms.KeyEventHandler(m_grdMsgs_KeyUp);
					m_grdMsgs.SelectionChanged -= new EventHandler(m_grdMsgs_SelectionChanged);
					m_grdMsgs.CellDoubleClick -= new DataGridViewCellEventHandler(m_grdMsgs_CellDoubleClick);
				}
			
				m_GridEventsEnabled = value;
			}
		}

		private void m_grdMsgs_CellDoubleClick(Object sender, DataGridViewCellEventArgs e)
		{
			if (e.RowIndex < 0)
			{
				return;
			}

			NextMDCommunication comm = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex].Tag;
			// Fire an event so that whoever cares can open a window for this item or whatever.
			OnItemDoubleClick(comm);
		}

		#region sort comparers
		/// <summary>
		/// Routes sorting for the image and date columns to custom comparers that read the row's
		/// Tag. From and Subject fall through with Handled false, so the grid compares their cell
		/// text.
		/// </summary>
		private void m_grdMsgs_SortCompare(object sender, DataGridViewSortCompareEventArgs e)
		{
			if (e.Column == m_colCharted)
			{
				this.m_grdMsgs_SortCompare_Charted(sender, e);
			}
			else if (e.Column == m_colPriority)
			{
				this.m_grdMsgs_SortCompare_Priority(sender, e);
			}
			else if (e.Column == m_colStatus)
			{
				this.m_grdMsgs_SortCompare_Replied(sender, e);
			}
			else if (e.Column == m_colSent)
			{
				this.m_grdMsgs_SortCompare_Sent(sender, e);
			}
			else if (e.Column == m_colReceived)
			{
				this.m_grdMsgs_SortCompare_Received(sender, e);
			}
			else if (e.Column == m_colDeliveryDate)
			{
				this.m_grdMsgs_SortCompare_DeliveryDate(sender, e);
			}
			else if (e.Column == m_colToField)
			{
				this.m_grdMsgs_SortCompare_ColToField(sender, e);
			}
			else
			{
				e.Handled = false;
			}

		}

		private void m_grdMsgs_SortCompare_Charted(object sender, DataGridViewSortCompareEventArgs e)
		{
			e.Handled = true;
			NextMDCommunication item1 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex1].Tag;
			NextMDCommunication item2 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex2].Tag;
			// An uncharted item maps to 1 and a charted one to -1, and the result is y - x. For a
			// charted item1 against an uncharted item2 that is 1 - (-1) = 2, so ascending order
			// puts uncharted rows first.
			int x = string.IsNullOrEmpty(item1.EncounterId) ? 1 : -1;
			int y = string.IsNullOrEmpty(item2.EncounterId) ? 1 : -1;
			e.SortResult = y - x;
		}

		private void m_grdMsgs_SortCompare_Priority(object sender, DataGridViewSortCompareEventArgs e)
		{
			e.Handled = true;
			NextMDCommunication item1 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex1].Tag;
			NextMDCommunication item2 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex2].Tag;
			// High priority maps to 1 and normal to -1. With y - x, high-priority rows come first
			// in ascending order. Two equal items give 0.
			int x = item1.HighPriority ? 1 : -1;
			int y = item2.HighPriority ? 1 : -1;
			e.SortResult = y - x;
		}

		private void m_grdMsgs_SortCompare_Replied(object sender, DataGridViewSortCompareEventArgs e)
		{
			e.Handled = true;
			NextMDCommunication item1 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex1].Tag;
			NextMDCommunication item2 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex2].Tag;
			// Unread maps to 1, replied to -1 and read-but-not-replied to 0. Unread wins even when
			// RepliedWhen is set, because ReadWhen is checked first.
			int x = item1.ReadWhen == null 
				? 1 
				: item1.RepliedWhen != null
					? -1
					: 0;
			int y = item2.ReadWhen == null 
				? 1 
				: item2.RepliedWhen != null
					? -1
					: 0;
			// With y - x, ascending order runs unread (1), then read (0), then replied (-1). For
			// example, unread against replied gives -1 - 1 = -2.
			e.SortResult = y - x;
		}

		private void m_grdMsgs_SortCompare_Sent(object sender, DataGridViewSortCompareEventArgs e)
		{
			NextMDCommunication item1 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex1].Tag;
			NextMDCommunication item2 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex2].Tag;
			// A missing SentWhen counts as 0, so such rows sort before every dated row in
			// ascending order.
			long x = item1.SentWhen == null ? 0 : item1.SentWhen.Value.ToBinary();
			long y = item2.SentWhen == null ? 0 : item2.SentWhen.Value.ToBinary();
			// Math.Sign reduces the long difference to -1, 0 or 1, because SortResult is an int
			// and a raw tick difference would not fit.
			e.SortResult = System.Math.Sign(x - y);
			e.Handled = true;
		}

		private void m_grdMsgs_SortCompare_Received(object sender, DataGridViewSortCompareEventArgs e)
		{
			NextMDCommunication item1 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex1].Tag;
			NextMDCommunication item2 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex2].Tag;
			// A missing ReceivedWhen counts as 0 and sorts first in ascending order. Sign keeps
			// the int result within -1 to 1.
			long x = item1.ReceivedWhen == null ? 0 : item1.ReceivedWhen.Value.ToBinary();
			long y = item2.ReceivedWhen == null ? 0 : item2.ReceivedWhen.Value.ToBinary();
			e.SortResult = System.Math.Sign(x - y);
			e.Handled = true;
		}

        private void m_grdMsgs_SortCompare_DeliveryDate(object sender, DataGridViewSortCompareEventArgs e)
        {
            NextMDCommunication item1 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex1].Tag;
            NextMDCommunication item2 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex2].Tag;
            // A missing DeliveryDate counts as 0 and sorts first in ascending order.
            long x = item1.DeliveryDate == null ? 0 : item1.DeliveryDate.Value.ToBinary();
            long y = item2.DeliveryDate == null ? 0 : item2.DeliveryDate.Value.ToBinary();
            e.SortResult = System.Math.Sign(x - y);
            e.Handled = true;
        }

		private void m_grdMsgs_SortCompare_ColToField(object sender, DataGridViewSortCompareEventArgs e)
		{
			NextMDCommunication item1 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex1].Tag;
			NextMDCommunication item2 = (NextMDCommunication)m_grdMsgs.Rows[e.RowIndex2].Tag;
			// Rows with an empty ToList compare as the empty string, so they sort ahead of any
			// recipient text. The comparison is ordinal, so it is case-sensitive and ignores
			// culture.
			string strCompare1 = item1.ToList.Count > 0 ? item1.ToList.ToString() : string.Empty;
			string strCompare2 = item2.ToList.Count > 0 ? item2.ToList.ToString() : string.Empty;
			e.SortResult = string.CompareOrdinal(strCompare1, strCompare2);
			e.Handled = true;
		}


		#endregion

		/// <summary>
		/// Updates our internal list of selected Communications objects
		/// when the user selects and deselects data rows.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void m_grdMsgs_SelectionChanged(object sender, EventArgs e)
		{
			// clear the selected items list
			m_SelectedItems.Clear();
            // Rows with a null Tag are left out of the selection list.
            foreach (DataGridViewRow row in m_grdMsgs.SelectedRows)
			{
				if (row.Tag != null)
				{
					m_SelectedItems.Add((NextMDCommunication)row.Tag);
				}
			}
            this.FireOnInboxSelected();
		}

		/// <summary>
		/// Allows us to show empty images for the status column so 
		/// that it doesn't display the text definition.  Everything 
		/// else gets handled normally.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void m_grdMsgs_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
		{
			if (e.ColumnIndex == m_colStatus.Index)
			{
				// Shows an empty cell instead of the default missing-image placeholder when the
				// status image is null.
				e.CellStyle.NullValue = null;
			}
		}

		/// <summary>
		/// Paints bitmaps into the header cells of the 
		/// image columns.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void m_grdMsgs_CellPainting( object sender, DataGridViewCellPaintingEventArgs e )
		{
			e.Handled = false;
			// Only header cells (RowIndex -1) of the four icon columns are custom painted. All
			// other cells keep the default painting because Handled stays false.
			if(e.RowIndex == -1)
			{
				if (e.ColumnIndex == m_colStatus.Index || 
					e.ColumnIndex == m_colPriority.Index || 
					e.ColumnIndex == m_colCharted.Index || 
					e.ColumnIndex == m_colComplete.Index)
				{
					e.Handled = true;
					e.PaintBackground(e.CellBounds, true);
					e.PaintContent(e.CellBounds);
					Image img = null;
					if(e.ColumnIndex == m_colStatus.Index)
					{
						img = m_ilImages.Images[m_ImgIndexMail];
					}
					else if (e.ColumnIndex == m_colPriority.Index)
					{
						img = m_ilImages.Images[m_ImgIndexExclamation];
					}
					else if (e.ColumnIndex == m_colCharted.Index)
					{
						img = m_ilImages.Images[m_ImgIndexFolder];
					}
					else if (e.ColumnIndex == m_colComplete.Index)
					{
						img = m_ilImages.Images[m_ImgIndexComplete];
					}
					Point point = new Point();
					// Centers the icon in the header cell. For example, a width of 38 and a
					// 16-pixel image give an X offset of (38 - 16) / 2 = 11.
					point.X = e.CellBounds.X+(e.CellBounds.Width - img.Width)/2;
					point.Y = e.CellBounds.Y + (e.CellBounds.Height - img.Height) /2;
					e.Graphics.DrawImage(img,point);
				}
			}
		}

		/// <summary>
		/// Enable the DELETE key in the grid to delete selected items.
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void m_grdMsgs_KeyUp(object sender, KeyEventArgs e)
		{
			// The Delete key does nothing when ShowDeleteMenu is false, matching the check in
			// DeleteSelectedItems.
			if (this.ShowDeleteMenu)
			{
				if (e.KeyCode == Keys.Delete)
				{
					DeleteSelectedItems();
				}
			}
		}

        /// <summary>
        /// Called to restore the persisted grid settings.
        /// </summary>
        public void RecallGridSettings(int forUserId)
        {
            // Any failure while restoring settings is swallowed, leaving the designer layout in
            // place.
            int maxDisplayedColumnIndex = 0;
            int maxDisplayedColumnNumber = 0;
            try
            {
                // Since this grid is used by most Dal plugins, pass in dal specific names to the settings
                // persister.
                this.RecallGridControlSettings(this.m_grdMsgs, forUserId, this.Name, this.m_grdMsgs.Name);
                // Applies the same last-visible-column Fill rule as ColumnDisplayIndexChanged,
                // after the saved widths and order are restored.
                for (int index = 0; index < this.m_grdMsgs.Columns.Count; index++)
                {
                    this.m_grdMsgs.Columns[index].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                    if (this.m_grdMsgs.Columns[index].Visible)
                    {
                        if (this.m_grdMsgs.Columns[index].DisplayIndex > maxDisplayedColumnIndex)
                        {
                            maxDisplayedColumnIndex = this.m_grdMsgs.Columns[index].DisplayIndex;
                            maxDisplayedColumnNumber = index;
                        }
                    }
                }
                this.m_grdMsgs.Columns[maxDisplayedColumnNumber].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
            catch
            {
            }
        }


        /// <summary>
        /// Called to persist grid settings. Should called on TermCleanup
        /// Of the parent form
        /// </summary>
        public void SaveGridSettings(int forUserId)
        {
            try
            {
                this.SaveGridControlSettings(this.m_grdMsgs, forUserId, this.Name, this.m_grdMsgs.Name);
            }
            catch
            {
            }
        }

        private void m_mnuShowReadItems_CheckStateChanged(object sender, EventArgs e)
        {
            RefreshData();
        }

        private void m_mnuShowReadItems_CheckedChanged(object sender, EventArgs e)
        {
            RefreshData();
        }

		[Browsable(false)]
		public int SelectionCount
		{
			get
			{
				return this.m_grdMsgs.SelectedRows.Count;
			}
		}

		public void ClearSelection()
		{
			this.m_grdMsgs.ClearSelection();
		}

		private void m_grdMsgs_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Enter is consumed so the grid does not move to the next row. The selection is opened
			// instead.
			if ((e.KeyChar == '\r') || (e.KeyChar == '\n'))
			{
				e.Handled = true;
				e.KeyChar = '\0';
				this.m_mnuOpen_Click(this, EventArgs.Empty);
			}
		}

		#region simple properties

		public Font ReadItemsFont
		{
			get { return m_ReadItemsFont; }
			set { this.m_ReadItemsFont = value; }
		}

		public Font RepliedItemsFont
		{
			get { return m_RepliedItemsFont; }
			set { this.m_RepliedItemsFont = value; }
		}




		/// <summary>
		/// Determines if the grid shows the column for the 
		/// charted icon.
		/// Default value is true.
		/// </summary>
		public bool ShowCharted
		{
			get { return this.m_ShowCharted; }
			set 
			{ 
				this.m_ShowCharted = value;
				if (this.m_colCharted != null)
				{
					this.m_colCharted.Visible = this.m_ShowCharted;
				}
			}
		}

		/// <summary>
		/// Determines if the grid shows the column for the 
		/// high priority icon.
		/// Default value is true.
		/// </summary>
		public bool ShowPriority
		{
			get { return this.m_ShowPriority; }
			set 
			{ 
				this.m_ShowPriority = value;
				if (this.m_colPriority != null)
				{
					this.m_colPriority.Visible = this.m_ShowPriority;
				}
			}
		}

		/// <summary>
		/// Determines if the grid shows the column 
		/// for the received timestamps.
		/// Default value is true.
		/// </summary>
		public bool ShowReceived
		{
			get { return this.m_ShowReceived; }
			set 
			{ 
				this.m_ShowReceived = value;
				if (this.m_colReceived != null)
				{
					this.m_colReceived.Visible = this.m_ShowReceived;
				}
			}
		}

		/// <summary>
		/// Determines if the grid shows the column
		/// for the sent timestamps.
		/// Default value is false.
		/// </summary>
		public bool ShowSent
		{
			get { return this.m_ShowSent; }
			set 
			{ 
				this.m_ShowSent = value;
				if (this.m_colSent != null)
				{
					this.m_colSent.Visible = this.m_ShowSent;
				}
			}
		}

		/// <summary>
		/// Determines what text the grid shows on the header 
		/// of the column that contains the data for who the 
		/// message came from.
		/// Default value is "From".
		/// </summary>
		public string ColumnFromHeaderText
		{
			get {return this.m_ColumnFromHeaderText;}
			set
			{
				this.m_ColumnFromHeaderText = value;
				if (this.m_colFrom != null)
				{
					this.m_colFrom.HeaderText = this.m_ColumnFromHeaderText;
				}
			}
		}

		/// <summary>
		/// Determines if the grid shows the column  
		/// for the status icons.
		/// Default value is true.
		/// </summary>
		public bool ShowStatus
		{
			get { return this.m_ShowStatus; }
			set 
			{ 
				this.m_ShowStatus = value;
				if (m_colStatus != null)
				{
					m_colStatus.Visible = this.m_ShowStatus;
				}
			}
		}

		/// <summary>
		/// Determines if the grid shows the column 
		/// for the subject lines.
		/// Default value is true.
		/// </summary>
		public bool ShowSubject
		{
			get	{return m_ShowSubject;}
			set
			{
				m_ShowSubject = value;
				if (m_colSubject != null)
				{
					m_colSubject.Visible = m_ShowSubject;
				}
			}
		}

		/// <summary>
		/// Determines if the grid shows the column 
		/// for the complete/incomplete icon.
		/// Default value is true.
		/// </summary>
		public bool ShowComplete
		{
			get	{return m_ShowComplete;}
			set
			{
				m_ShowComplete = value;
				if (m_colComplete != null)
				{
					m_colComplete.Visible = m_ShowComplete;
				}
			}
		}

		/// <summary>
		/// Determines if the grid shows the column for the
		/// delivery dates.
		/// Default value is false.
		/// </summary>
		public bool ShowDeliveryDate
		{
			get { return this.m_ShowDeliveryDate; }
			set 
			{ 
				this.m_ShowDeliveryDate = value;
				if (this.m_colDeliveryDate != null)
				{
					this.m_colDeliveryDate.Visible = this.m_ShowDeliveryDate;
				}
			}
		}

		/// <summary>
		/// Determines if the grid shows the column for the ToField
		/// Default value is false.
		/// </summary>
		public bool ShowToField
		{
			get { return this.m_ShowToField; }
			set 
			{ 
				this.m_ShowToField = value;
				if (this.m_colToField != null)
				{
					this.m_colToField.Visible = this.m_ShowToField;
				}
			}
		}

		/// <summary>
		/// Determines if deleting is allowed for this plugin instance.
		/// Default value is true.
		/// </summary>
		public bool ShowDeleteMenu
		{
			get	{return m_ShowDeleteMenu;}
			set	{m_ShowDeleteMenu = value;}
		}

		/// <summary>
		/// Gets and sets the font used to display messages that have not been read.
		/// </summary>
		public Font UnreadItemsFont
		{
			get { return m_UnreadItemsFont; }
			set { this.m_UnreadItemsFont = value; }
		}

		/// <summary>
		/// Returns the unread count we recorded
		/// the last time the data was refreshed.
		/// </summary>
		public int UnreadItemsCount
		{
			get {return this.m_UnreadItemsCount;}
		}

		/// <summary>
		/// Gets the total rows in the grid.  Need to know this because if in the 
		/// Unread or Read folders we can use this to determine if the folders
		/// have counts greater than 0.  Otherwise, we end up getting count notifications
		/// every so often, so we can't rely on just using the UnreadItemsCount property.
		/// </summary>
		public int GridRowCount
		{
			get {return m_grdMsgs.Rows.Count;}
		}
		#endregion

		#region communications events

		private void MailMessageCharted(object sender, MailMessageEventArgs e)
		{
			DataGridViewRow row;
			row = FindGridRowForItem(e.Message);
			if (row != null)
			{
				// now update it
				ItemToGridRow(e.Message, row);
			}
		}

		#endregion

		public void RefreshMessage(NextMDCommunication item)
		{
			// locate this grid row
			DataGridViewRow row;
			row = FindGridRowForItem(item);
			if (row != null)
			{
				ItemToGridRow(item, row);
			}
		}

		public void DeleteMenu(bool show)
		{
			m_mnuDelete.Visible = show;
			toolStripMenuItem1.Visible = show;
		}

		public void ReplyMenu(bool show)
        {
            m_mnuReply.Visible = show;
        }

        /// <summary>
        /// Event that is triggered when we move columns in the current grid. This sets the current visible column to fill the empty space to the right of the grid.
        /// </summary>
        private void m_grdMsgs_ColumnDisplayIndexChanged(object sender, DataGridViewColumnEventArgs e)
        {
            // find out what visible column has the highest display index
            int maxDisplayedColumnIndex = 0;
            int maxDisplayedColumnNumber = 0;
            // Every column is reset to a fixed width, then the visible column with the highest
            // DisplayIndex is set to Fill so it takes up the space on the right. If no visible
            // column has a DisplayIndex above 0, column 0 gets Fill.
            for (int index = 0; index < this.m_grdMsgs.Columns.Count; index++)
            {
                this.m_grdMsgs.Columns[index].AutoSizeMode = DataGridViewAutoSizeColumnMode.None;
                if (this.m_grdMsgs.Columns[index].Visible)
                {
                    if (this.m_grdMsgs.Columns[index].DisplayIndex > maxDisplayedColumnIndex)
                    {
                        maxDisplayedColumnIndex = this.m_grdMsgs.Columns[index].DisplayIndex;
                        maxDisplayedColumnNumber = index;
                    }
                }
            }

            this.m_grdMsgs.Columns[maxDisplayedColumnNumber].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

		/// <summary>
		/// Identifies the current active patient, and refetches if it's changed.
		/// NextMDPatient is the patient the practice user is working for.
		/// It can be set indirectly by selecting the "Patient Selection" plugin 
		/// from the menu, or else by going through the patient flow.
		/// </summary>
		private void FetchActiveNextMDPatient()
		{
			try
			{
				using (ClientDatabaseConnection db = new ClientDatabaseConnection())
				{
					// An empty active person id clears the cached patient. A matching cached id
					// returns early, without a query.
					string activePid = ActiveStation.GetActivePersonId(db, this.Session);
					if (string.IsNullOrEmpty(activePid))
					{
						m_SelectedActiveNextMDPatient = null;
					}
					else
					{
						// is the currently loaded NextMD patient the same as the active one?
						if (m_SelectedActiveNextMDPatient != null &&
							(string.Compare(activePid, m_SelectedActiveNextMDPatient.Id, true) == 0))
						{
							// everything's good - there's nothing to do
							return;
						}

						// don't bother asking for the patient if he's not enrolled in NextMD.
						if (NGWebPersonCollection.IsActiveNextMDEnrolled(db, activePid, Session.CurrentPractice.Id))
						{
							NGWebPersonCollection nextMDPtList = new NGWebPersonCollection(db, activePid, false);
							if (nextMDPtList.Count > 0)
							{
								m_SelectedActiveNextMDPatient = nextMDPtList[0];
							}
							else
							{
								m_SelectedActiveNextMDPatient = null;
							}
						}
						else
						{
							m_SelectedActiveNextMDPatient = null;
						}
					}
				}
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
				// On failure the cached patient is cleared, so the compose submenu shows no
				// patient entry.
				m_SelectedActiveNextMDPatient = null;
			}
		}

		/// <summary>
		/// populates the compose new with patient submenu 
		/// with active patient items.
		/// </summary>
		/// <param name="mnuItem"></param>
		private void PopulateToPatient(ToolStripMenuItem mnuItem)
		{
			FetchActiveNextMDPatient();
			mnuItem.DropDownItems.Clear();
			if (m_SelectedActiveNextMDPatient != null)
			{
				ToolStripMenuItem item = new ToolStripMenuItem();
				item.Name = "m_mnuSelectedPatient";
				item.Text = string.Format("{0} {1}", 
					m_SelectedActiveNextMDPatient.FirstName, 
					m_SelectedActiveNextMDPatient.LastName);
				item.Tag = m_SelectedActiveNextMDPatient;
				item.Click +=new EventHandler(m_mnuSelectedPatient_Click);
				mnuItem.DropDownItems.Add(item);
				// With an active patient, the menu offers that patient plus "Other Patients",
				// which runs the plain compose path. The parent item's own compose Click handler
				// is detached so a click does not compose twice.
				mnuItem.DropDownItems.Add("Other Patients", null, 
					new EventHandler(m_mnuComposeNew_Click));
				mnuItem.Click -= new EventHandler(m_mnuComposeNew_Click);
			}
		}

        private void m_grdMsgs_CellClick(object sender, DataGridViewCellEventArgs e)
        {
           this.FireOnInboxSelected(); 
        }

        private void m_grdMsgs_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
        }

        private void m_mnuReply_Click(object sender, EventArgs e)
        {
            try
            {
				try
				{
					this.Refresh();
					NextMDCommunicationsCollection items = new NextMDCommunicationsCollection();
					foreach (DataGridViewRow row in m_grdMsgs.SelectedRows)
					{
						items.Add((NextMDCommunication)row.Tag);
					}

					if (items.Count > 0)
					{
						// reply to the first selected item only.
						this.OnReply(items[0]);
					}

				}
				catch (Exception ex)
				{
					ExceptionHandler.ShowGUI = true;
					ExceptionHandler.HandleException(ex);
				}
            }
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
        }

        /// <summary>
        /// Fires events for notifications when a row is selected
        /// </summary>
        public virtual void FireOnInboxSelected()
        {
            try
            {
                // The event reports the patient on the message: the sender if it is a patient,
                // otherwise the recipient when there is exactly one patient recipient. In every
                // other case, including errors, it reports an empty id and null item.
                if (this.m_grdMsgs.CurrentRow != null)
                {
                    NextMDCommunication item = (NextMDCommunication)this.m_grdMsgs.CurrentRow.Tag;
					if (item.SenderType == DeliveryAddressType.Patient)
					{
						// sender can't  be other than a Patient
						this.NextMDServices.FireInboxItemSelected(item.SenderID, item);
					}
					else
					{
						// A recipient list that was never loaded is fetched from the database and
						// stored on the item. Later selections of the same item skip the query.
						if (item.ToList.Count == 0)
						{
							using (ClientDatabaseConnection db = new ClientDatabaseConnection())
							{
								item.ToList = new DeliveryList(db, item);
							}
						}
						// fire event only if we have a single Patient recipient
						if (item.ToList.Count == 1)
						{
							if (item.ToList[0].AddressType == DeliveryAddressType.Patient)
							{
								this.NextMDServices.FireInboxItemSelected(item.ToList[0].AddressId, item);
							}
							else
							{
								this.NextMDServices.FireInboxItemSelected(string.Empty, null);
							}
						}
						else
						{
							this.NextMDServices.FireInboxItemSelected(string.Empty, null);
						}
					}
                }
                else
                {
                    this.NextMDServices.FireInboxItemSelected(string.Empty, null);
                }
            }
            catch (Exception exc)
            {
                this.NextMDServices.FireInboxItemSelected(string.Empty, null);
            }
        }
    }
}
