/*
 * Hosts an enrollment request grid switched to its archived view and drives it from a context
 * menu. Open and Delete act on the selected rows, Refresh Now reloads the grid, and five check
 * items choose which statuses the grid includes. The check states are written to the current
 * user's preferences whenever one changes, and read back on the first Activate. The grid's own
 * layout is recalled on that first activation and saved on every Deactivate and when the handle is
 * destroyed. The ShowItemsEventsEnabled flag is shared by the check handler, SaveSettings and
 * LoadSettings, so setting Checked in code does not re-enter the handler.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Web;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.WebApp;
using GalraNo.Data;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Models;

namespace GalraNo.NextMD.UI.Plugins
{
	/// <summary>
	/// User Control : Archived Enrollments
	/// Inbox plugin that lists the archived enrollment requests.
	/// </summary>
	internal class InboxArchivedEnrollments : InboxPluginBase, IServiceConsumer, IServiceProvider
	{
		#region Fields
		#region Private

		private bool m_AutoRefreshEnabled;
		/// <summary>
		/// Provider assigned by the host through IServiceConsumer.ServiceProvider; the explicit
		/// GetService below does not read it.
		/// </summary>
		private IServiceProvider m_ServiceProvider;

		/// <summary>
		/// True until the first Activate completes its one-time loading of saved filters and grid
		/// layout; later activations only refresh.
		/// </summary>
		private bool m_FirstActivation;
		private bool m_GridEventsEnabled;
		private bool m_RefreshMenuEnabled;

		private IContainer components;
		/// <summary>
		/// The grid loads, opens and deletes the requests and counts unread ones; this control only
		/// sets its filter flags and calls into it.
		/// </summary>
		private ocxEnrollmentRequestGrid m_ocxEnrollmentRequestGrid;
		private ContextMenuStrip m_Menu;
		private ToolStripMenuItem m_mnuOpen;
		private ToolStripMenuItem m_mnuRefreshNow;
		private ToolStripMenuItem m_mnuDelete;
		private ToolStripMenuItem forwardToolStripMenuItem;
		private ToolStripMenuItem m_mnuGoToChart;
		private ToolStripMenuItem m_mnuAddToNewEncounter;
		private ToolStripMenuItem m_mnuAddToExistingEncounter;
		private ToolStripMenuItem m_mnuAddToEncounter;
		private ToolStripMenuItem m_mnuSendTaskTo;
		private ToolStripSeparator toolStripSeparator1;
		private ToolStripMenuItem m_mnuShowPendingItems;
		private ToolStripMenuItem m_mnuShowAcceptedItems;
		private ToolStripMenuItem m_mnuShowRejectedItems;
		private ToolStripMenuItem m_mnuShowDeletedItems;
		private ToolStripMenuItem m_mnuShowForwarded;

		#endregion

		#endregion
		/// <summary>
		/// Answers through the inherited GetService, so the provider held in m_ServiceProvider is
		/// not consulted here.
		/// </summary>
		object IServiceProvider.GetService(Type serviceType)
		{
			return GetService(serviceType);
		}
		IServiceProvider IServiceConsumer.ServiceProvider
		{
			get
			{
				return m_ServiceProvider;
			}
			set
			{
				m_ServiceProvider = value;
			}
		}

		#region Events
		/// <summary>
		/// Implementation of the OnDataRefresh event.
		/// </summary>
		public event InboxPluginBaseRefreshEvent OnDataRefresh;
		#endregion

		#region Constructors
		/// <summary>Initializes a new instance of the <see cref="InboxArchivedEnrollments"/> class.</summary>
		public InboxArchivedEnrollments()
		{
			//This call is required by the Windows.Forms Designer.
			InitializeComponent();

			//hook up event on enrollment grid
			m_ocxEnrollmentRequestGrid.OnDataRefresh += new InboxPluginBaseRefreshEvent(m_ocxEnrollmentRequestGrid_OnDataRefresh);
			m_ocxEnrollmentRequestGrid.OnItemOpened += new OpenSelected(m_ocxEnrollmentRequestGrid_OnItemOpened);

			//hook up "show items" events
			m_mnuShowPendingItems.CheckedChanged += ShowItems_CheckedChanged;
			m_mnuShowAcceptedItems.CheckedChanged += ShowItems_CheckedChanged;
			m_mnuShowRejectedItems.CheckedChanged += ShowItems_CheckedChanged;
			m_mnuShowForwarded.CheckedChanged += ShowItems_CheckedChanged;
			m_mnuShowDeletedItems.CheckedChanged += ShowItems_CheckedChanged;
			// Turned on only after all five handlers are attached; LoadSettings and SaveSettings
			// switch it off while they run.
			ShowItemsEventsEnabled = true;

			//Set options
			if(!DesignMode)
			{
				// These values replace the designer's false values and InboxType.enInbox, so the tab
				// starts in the archived view showing every status until LoadSettings applies the
				// user's saved choices.
				m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems =
				m_ocxEnrollmentRequestGrid.IncludeDeletedItems =
				m_ocxEnrollmentRequestGrid.IncludeAcceptedItems =
				m_ocxEnrollmentRequestGrid.IncludeRejectedItems =
				m_ocxEnrollmentRequestGrid.IncludeForwardedItems = true;
				m_ocxEnrollmentRequestGrid.InboxType = InboxType.enArchived;
			}

			// Makes the first Activate load saved filters and grid layout; the constructor itself
			// reads no preferences.
			m_FirstActivation = true;
		}
		#endregion

		#region Event Handlers

		private void m_ocxEnrollmentRequestGrid_OnItemOpened(IEnrollmentRequest item)
		{
			try
			{
				// A null item is ignored rather than passed to HandleEnrollmentRequest.
				if(DesignMode || item == null) return;

				NextMDServices.HandleEnrollmentRequest(item);
				// Reloads after handling so the grid reflects whatever HandleEnrollmentRequest
				// changed.
				m_ocxEnrollmentRequestGrid.RefreshData();
			}
			catch(Exception ex)
			{
				// Catching here keeps the exception out of WinForms event dispatch; ShowGUI is
				// switched off before every HandleException call in this control.
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>Handles the grid's OnDataRefresh event by raising this plugin's OnDataRefresh event.</summary>
		private void m_ocxEnrollmentRequestGrid_OnDataRefresh()
		{
			// The null check avoids a NullReferenceException when nothing has subscribed to this
			// plugin's event.
			if(OnDataRefresh != null) OnDataRefresh();
		}

		/// <summary>Handles the opening event of the menu.</summary>
		private void m_Menu_Opening(object sender, CancelEventArgs e)
		{
			try
			{
				if(DesignMode) return;
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		private void m_mnuOpen_Click(object sender, System.EventArgs e)
		{
			Open();
		}

		public override void Open()
		{
			m_ocxEnrollmentRequestGrid.OpenSelectedItem();
		}

		public override void Delete()
		{
			m_ocxEnrollmentRequestGrid.DeleteSelectedItems();
			// Reloads after the delete so the list matches the stored state.
			m_ocxEnrollmentRequestGrid.RefreshData();
		}

		private void m_mnuDelete_Click(object sender, System.EventArgs e)
		{
			Delete();
		}

		private void m_mnuRefreshNow_Click(object sender, System.EventArgs e)
		{
			m_ocxEnrollmentRequestGrid.RefreshData();
		}

		#region handle "show" flags
		private void ShowItems_CheckedChanged(object sender, System.EventArgs e)
		{
			// Ignores changes made while the flag is off, which is how LoadSettings can set five
			// Checked values without saving and refreshing five times.
			if(DesignMode || !ShowItemsEventsEnabled) return;

			// Restored in finally, so the flag returns to its prior value even if the grid update
			// or refresh throws.
			bool origFlag = ShowItemsEventsEnabled;

			ShowItemsEventsEnabled = false;

			try
			{
				// SaveSettings handles its own exceptions, so a failed save still lets the grid
				// flags and refresh below run.
				SaveSettings();

				// All five flags are copied, not only the clicked one, so the grid matches every
				// menu item after the click.
				m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = m_mnuShowPendingItems.Checked;
				m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = m_mnuShowAcceptedItems.Checked;
				m_ocxEnrollmentRequestGrid.IncludeRejectedItems = m_mnuShowRejectedItems.Checked;
				m_ocxEnrollmentRequestGrid.IncludeForwardedItems = m_mnuShowForwarded.Checked;
				m_ocxEnrollmentRequestGrid.IncludeDeletedItems = m_mnuShowDeletedItems.Checked;

				m_ocxEnrollmentRequestGrid.RefreshData();
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				ShowItemsEventsEnabled = origFlag;
			}
		}
		/// <summary>
		/// Gate shared by ShowItems_CheckedChanged, SaveSettings and LoadSettings; each saves the
		/// old value, sets it false and restores it in finally, so nested calls leave it as the
		/// outermost caller found it.
		/// </summary>
		private bool ShowItemsEventsEnabled { get; set; }

		#endregion handle "show" flags

		#region Settings
		/// <summary>Saves the "show items" settings.</summary>
		private void SaveSettings()
		{
			bool origFlag = ShowItemsEventsEnabled;

			ShowItemsEventsEnabled = false;

			try
			{
				// Only items that are currently Visible are stored, so a hidden item keeps
				// whatever value was stored before; each is written as the text of Checked, "True"
				// or "False", which bool.TryParse in LoadSettings reads back.
				if(m_mnuShowPendingItems.Visible)
					Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "ArchivedEnrollments/Include Pending Items", m_mnuShowPendingItems.Checked.ToString(), Session.CurrentUserId);

				if(m_mnuShowAcceptedItems.Visible)
					Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "ArchivedEnrollments/Include Accepted Items", m_mnuShowAcceptedItems.Checked.ToString(), Session.CurrentUserId);

				if(m_mnuShowRejectedItems.Visible)
					Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "ArchivedEnrollments/Include Rejected Items", m_mnuShowRejectedItems.Checked.ToString(), Session.CurrentUserId);

				if(m_mnuShowForwarded.Visible)
					Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "ArchivedEnrollments/Include Forwarded Items", m_mnuShowForwarded.Checked.ToString(), Session.CurrentUserId);

				if(m_mnuShowDeletedItems.Visible)
					Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "ArchivedEnrollments/Include Deleted Items", m_mnuShowDeletedItems.Checked.ToString(), Session.CurrentUserId);

                // The SetItem calls above are followed by one Save over a new connection, which
                // the using block disposes even if Save throws.
                using ( ClientDatabaseConnection cdc = new ClientDatabaseConnection())
                {
                    Session.CurrentUserPreferences.Save(cdc, Session.CurrentUser);            
                }			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				ShowItemsEventsEnabled = origFlag;
			}
		}
		#endregion


		protected override void OnHandleDestroyed(EventArgs e)
		{
			try
			{
				if(DesignMode) return;

				// If CurrentUserId does not parse as an int, the layout is saved under -1;
				// Deactivate and Activate use the same fallback, so save and recall stay on one
				// key.
				if(int.TryParse(Session.CurrentUserId, out int userId))
					m_ocxEnrollmentRequestGrid.SaveGridSettings(userId);
				else
                    m_ocxEnrollmentRequestGrid.SaveGridSettings(-1);


				base.OnHandleDestroyed(e);
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public override void Deactivate()
		{
			try
			{
				if(DesignMode) return;

				// Saves the layout on every deactivation as well as at teardown, so leaving the
				// tab keeps the current layout even if the handle is never destroyed.
				base.Deactivate();

				if(int.TryParse(Session.CurrentUserId, out int userId))
					m_ocxEnrollmentRequestGrid.SaveGridSettings(userId);
				else
					m_ocxEnrollmentRequestGrid.SaveGridSettings(-1);
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		public override void Activate()
		{
			try
			{
				if(DesignMode) return;

				base.Activate();

				// Runs once: LoadSettings sets the filter flags before the layout is recalled and
				// before the refresh below, so the first load already uses the saved filters.
				if(m_FirstActivation)
				{
					LoadSettings();

					if(int.TryParse(Session.CurrentUserId, out int userId))
						m_ocxEnrollmentRequestGrid.RecallGridSettings(userId);
					else
						m_ocxEnrollmentRequestGrid.RecallGridSettings(-1);

					// Cleared only after both steps return; if RecallGridSettings throws, the
					// catch skips this line and the next Activate tries again.
					m_FirstActivation = false;
				}

				// Every activation reloads the grid, not only the first.
				m_ocxEnrollmentRequestGrid.RefreshData();
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		#region Settings
		/// <summary>Loads the "show items" settings.</summary>
		private void LoadSettings()
		{
			bool origFlag = ShowItemsEventsEnabled;

			ShowItemsEventsEnabled = false;

			try
			{
				string value;
				// Items whose Available is false are not read from preferences and keep their
				// current Checked value.
				if(m_mnuShowPendingItems.Available)
				{
					value = Session.CurrentUserPreferences.GetItem(
						"NextMD", Session.CurrentUser.LoginId,
						"ArchivedEnrollments/Include Pending Items");

					// A missing or unparsable value leaves Checked unchanged; with the flag off,
					// this assignment does not trigger ShowItems_CheckedChanged's save and
					// refresh.
					if(bool.TryParse(value, out bool outb)) m_mnuShowPendingItems.Checked = outb;
				}
				// The grid flag is set even when the item is unavailable; for example the deleted
				// item is hidden but checked by the designer, so IncludeDeletedItems ends up true.
				m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = m_mnuShowPendingItems.Checked;

				if(m_mnuShowAcceptedItems.Available)
				{
					value = Session.CurrentUserPreferences.GetItem(
						"NextMD", Session.CurrentUser.LoginId,
						"ArchivedEnrollments/Include Accepted Items");

					if(bool.TryParse(value, out bool outb)) m_mnuShowAcceptedItems.Checked = outb;
				}
				m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = m_mnuShowAcceptedItems.Checked;

				if(m_mnuShowRejectedItems.Available)
				{
					value = Session.CurrentUserPreferences.GetItem(
						"NextMD", Session.CurrentUser.LoginId,
						"ArchivedEnrollments/Include Rejected Items");

					if(bool.TryParse(value, out bool outb)) m_mnuShowRejectedItems.Checked = outb;
				}
				m_ocxEnrollmentRequestGrid.IncludeRejectedItems = m_mnuShowRejectedItems.Checked;

				if(m_mnuShowForwarded.Available)
				{
					value = Session.CurrentUserPreferences.GetItem(
						"NextMD", Session.CurrentUser.LoginId,
						"ArchivedEnrollments/Include Forwarded Items");

					if(bool.TryParse(value, out bool outb)) m_mnuShowForwarded.Checked = outb;
				}
				m_ocxEnrollmentRequestGrid.IncludeForwardedItems = m_mnuShowForwarded.Checked;

				if(m_mnuShowDeletedItems.Available)
				{
					value = Session.CurrentUserPreferences.GetItem(
						"NextMD", Session.CurrentUser.LoginId,
						"ArchivedEnrollments/Include Deleted Items");

					if(bool.TryParse(value, out bool outb)) m_mnuShowDeletedItems.Checked = outb;
				}
				m_ocxEnrollmentRequestGrid.IncludeDeletedItems = m_mnuShowDeletedItems.Checked;
			}
			catch(Exception ex)
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				ShowItemsEventsEnabled = origFlag;
			}
		}
		#endregion

		/// <summary>
		/// Reported from the grid's own count; this control keeps no counter.
		/// </summary>
		public override int NumberUnreadItems { get { return m_ocxEnrollmentRequestGrid.UnreadItemsCount; } }
		#endregion Event Handlers

		#region Component Designer generated code
		/// <summary>Clean up any resources being used.</summary>
		protected override void Dispose(bool disposing)
		{
			// components owns the context menu; the grid is a child control and is disposed by the
			// base Control.Dispose.
			if(disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InboxArchivedEnrollments));
			this.m_ocxEnrollmentRequestGrid = new ocxEnrollmentRequestGrid();
			this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuRefreshNow = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
			this.forwardToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToNewEncounter = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToExistingEncounter = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuAddToEncounter = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuSendTaskTo = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.m_mnuShowPendingItems = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuShowAcceptedItems = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuShowRejectedItems = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuShowForwarded = new System.Windows.Forms.ToolStripMenuItem();
			this.m_mnuShowDeletedItems = new System.Windows.Forms.ToolStripMenuItem();
			((System.ComponentModel.ISupportInitialize)(this.m_ocxEnrollmentRequestGrid)).BeginInit();
			this.m_Menu.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_ocxEnrollmentRequestGrid
			// 
			this.m_ocxEnrollmentRequestGrid.AutoSize = true;
			this.m_ocxEnrollmentRequestGrid.AwaitingPatientActionFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.m_ocxEnrollmentRequestGrid.AwaitingPracticeActionFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.m_ocxEnrollmentRequestGrid.BookedFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.m_ocxEnrollmentRequestGrid.CanceledFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic);
			this.m_ocxEnrollmentRequestGrid.ContextMenuStrip = this.m_Menu;
			this.m_ocxEnrollmentRequestGrid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_ocxEnrollmentRequestGrid.InboxType = InboxType.enInbox;
			this.m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = false;
			this.m_ocxEnrollmentRequestGrid.IncludeDeletedItems = false;
			this.m_ocxEnrollmentRequestGrid.IncludeForwardedItems = false;
			this.m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = false;
			this.m_ocxEnrollmentRequestGrid.IncludeRejectedItems = false;
			this.m_ocxEnrollmentRequestGrid.Location = new System.Drawing.Point(0, 0);
			this.m_ocxEnrollmentRequestGrid.Margin = new System.Windows.Forms.Padding(0);
			this.m_ocxEnrollmentRequestGrid.Name = "m_ocxEnrollmentRequestGrid";
			this.m_ocxEnrollmentRequestGrid.PendingFont = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.m_ocxEnrollmentRequestGrid.RestrictedItemsFont = null;
			this.m_ocxEnrollmentRequestGrid.Size = new System.Drawing.Size(616, 287);
			this.m_ocxEnrollmentRequestGrid.TabIndex = 0;
			// 
			// m_Menu
			// 
			this.m_Menu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.m_mnuOpen,
			this.m_mnuRefreshNow,
			this.m_mnuDelete,
			this.forwardToolStripMenuItem,
			this.m_mnuGoToChart,
			this.m_mnuAddToNewEncounter,
			this.m_mnuAddToExistingEncounter,
			this.m_mnuAddToEncounter,
			this.m_mnuSendTaskTo,
			this.toolStripSeparator1,
			this.m_mnuShowPendingItems,
			this.m_mnuShowAcceptedItems,
			this.m_mnuShowRejectedItems,
			this.m_mnuShowForwarded,
			this.m_mnuShowDeletedItems});
			this.m_Menu.Name = "m_Menu";
			this.m_Menu.Size = new System.Drawing.Size(246, 340);
			this.m_Menu.Opening += new System.ComponentModel.CancelEventHandler(this.m_Menu_Opening);
			// 
			// m_mnuOpen
			// 
			this.m_mnuOpen.Name = "m_mnuOpen";
			this.m_mnuOpen.Size = new System.Drawing.Size(245, 22);
			this.m_mnuOpen.Text = "&Open";
			this.m_mnuOpen.Click += new System.EventHandler(this.m_mnuOpen_Click);
			// 
			// m_mnuRefreshNow
			// 
			this.m_mnuRefreshNow.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuRefreshNow.Image")));
			this.m_mnuRefreshNow.Name = "m_mnuRefreshNow";
			this.m_mnuRefreshNow.ShortcutKeys = System.Windows.Forms.Keys.F5;
			this.m_mnuRefreshNow.Size = new System.Drawing.Size(245, 22);
			this.m_mnuRefreshNow.Text = "&Refresh Now";
			this.m_mnuRefreshNow.Click += new System.EventHandler(this.m_mnuRefreshNow_Click);
			// 
			// m_mnuDelete
			// 
			this.m_mnuDelete.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuDelete.Image")));
			this.m_mnuDelete.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.m_mnuDelete.Name = "m_mnuDelete";
			this.m_mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete;
			this.m_mnuDelete.Size = new System.Drawing.Size(245, 22);
			this.m_mnuDelete.Text = "&Delete";
			this.m_mnuDelete.Visible = false;
			this.m_mnuDelete.Click += new System.EventHandler(this.m_mnuDelete_Click);
			// 
			// forwardToolStripMenuItem
			// 
			this.forwardToolStripMenuItem.Name = "forwardToolStripMenuItem";
			this.forwardToolStripMenuItem.Size = new System.Drawing.Size(245, 22);
			this.forwardToolStripMenuItem.Text = "&Forward";
			this.forwardToolStripMenuItem.Visible = false;
			// 
			// m_mnuGoToChart
			// 
			this.m_mnuGoToChart.Name = "m_mnuGoToChart";
			this.m_mnuGoToChart.Size = new System.Drawing.Size(245, 22);
			this.m_mnuGoToChart.Text = "Go To Chart";
			this.m_mnuGoToChart.Visible = false;
			// 
			// m_mnuAddToNewEncounter
			// 
			this.m_mnuAddToNewEncounter.Name = "m_mnuAddToNewEncounter";
			this.m_mnuAddToNewEncounter.Size = new System.Drawing.Size(245, 22);
			this.m_mnuAddToNewEncounter.Text = "Add to Chart, New Encounter";
			this.m_mnuAddToNewEncounter.Visible = false;
			// 
			// m_mnuAddToExistingEncounter
			// 
			this.m_mnuAddToExistingEncounter.Name = "m_mnuAddToExistingEncounter";
			this.m_mnuAddToExistingEncounter.Size = new System.Drawing.Size(245, 22);
			this.m_mnuAddToExistingEncounter.Text = "&Add to Chart, Existing Encounter";
			this.m_mnuAddToExistingEncounter.Visible = false;
			// 
			// m_mnuAddToEncounter
			// 
			this.m_mnuAddToEncounter.Name = "m_mnuAddToEncounter";
			this.m_mnuAddToEncounter.Size = new System.Drawing.Size(245, 22);
			this.m_mnuAddToEncounter.Text = "Add To Encounter";
			this.m_mnuAddToEncounter.Visible = false;
			// 
			// m_mnuSendTaskTo
			// 
			this.m_mnuSendTaskTo.ImageTransparentColor = System.Drawing.Color.Magenta;
			this.m_mnuSendTaskTo.Name = "m_mnuSendTaskTo";
			this.m_mnuSendTaskTo.Size = new System.Drawing.Size(245, 22);
			this.m_mnuSendTaskTo.Text = "Send Task To ...";
			this.m_mnuSendTaskTo.Visible = false;
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new System.Drawing.Size(242, 6);
			// 
			// m_mnuShowPendingItems
			// 
			this.m_mnuShowPendingItems.Checked = true;
			this.m_mnuShowPendingItems.CheckOnClick = true;
			this.m_mnuShowPendingItems.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowPendingItems.Name = "m_mnuShowPendingItems";
			this.m_mnuShowPendingItems.Size = new System.Drawing.Size(245, 22);
			this.m_mnuShowPendingItems.Text = "Include &Pending Items";
			// 
			// m_mnuShowAcceptedItems
			// 
			this.m_mnuShowAcceptedItems.Checked = true;
			this.m_mnuShowAcceptedItems.CheckOnClick = true;
			this.m_mnuShowAcceptedItems.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowAcceptedItems.Name = "m_mnuShowAcceptedItems";
			this.m_mnuShowAcceptedItems.Size = new System.Drawing.Size(245, 22);
			this.m_mnuShowAcceptedItems.Text = "Include &Accepted Items";
			// 
			// m_mnuShowRejectedItems
			// 
			this.m_mnuShowRejectedItems.Checked = true;
			this.m_mnuShowRejectedItems.CheckOnClick = true;
			this.m_mnuShowRejectedItems.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowRejectedItems.Name = "m_mnuShowRejectedItems";
			this.m_mnuShowRejectedItems.Size = new System.Drawing.Size(245, 22);
			this.m_mnuShowRejectedItems.Text = "Include &Rejected Items";
			// 
			// m_mnuShowForwarded
			// 
			this.m_mnuShowForwarded.CheckOnClick = true;
			this.m_mnuShowForwarded.Enabled = false;
			this.m_mnuShowForwarded.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowForwarded.Name = "m_mnuShowForwarded";
			this.m_mnuShowForwarded.Size = new System.Drawing.Size(245, 22);
			this.m_mnuShowForwarded.Text = "Include For&wared Items";
			this.m_mnuShowForwarded.Visible = false;
			// 
			// m_mnuShowDeletedItems
			// 
			this.m_mnuShowDeletedItems.Checked = true;
			this.m_mnuShowDeletedItems.CheckOnClick = true;
			this.m_mnuShowDeletedItems.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_mnuShowDeletedItems.Name = "m_mnuShowDeletedItems";
			this.m_mnuShowDeletedItems.Size = new System.Drawing.Size(245, 22);
			this.m_mnuShowDeletedItems.Text = "Include &Deleted Items";
			this.m_mnuShowDeletedItems.Visible = false;
			// 
			// InboxArchivedEnrollments
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_ocxEnrollmentRequestGrid);
			this.Margin = new System.Windows.Forms.Padding(4);
			this.Name = "InboxArchivedEnrollments";
			this.Size = new System.Drawing.Size(616, 287);
			((System.ComponentModel.ISupportInitialize)(this.m_ocxEnrollmentRequestGrid)).EndInit();
			this.m_Menu.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
