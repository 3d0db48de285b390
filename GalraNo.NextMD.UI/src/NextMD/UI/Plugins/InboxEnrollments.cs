/*
 * Hosts an enrollment-request grid in an inbox plugin panel and adds a context menu for open,
 * refresh, delete and forward, plus five filter items that choose which request states the grid
 * includes. Activate restores filter preferences and the grid layout on the first activation and
 * refreshes on every activation. Deactivate and handle destruction save the layout under the
 * current user id. A filter change is written to user preferences before it reaches the grid, and
 * the shared ShowItemsEventsEnabled flag keeps changes to Checked made in code from starting
 * another save and refresh. Forwarding shows a dialog, then saves a note and the reassigned
 * request in one transactional block.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.UI.Properties;

namespace GalraNo.NextMD.UI.Plugins 
{
	/// <summary>
	/// Acts as a service provider by forwarding to the component's own GetService. As an
	/// IServiceConsumer it only stores and returns the provider that the host assigns.
	/// </summary>
	internal class InboxEnrollments : InboxPluginBase, IServiceConsumer, System.IServiceProvider
	{
		#region Private Variables
		private bool m_AutoRefreshEnabled;
		/// <summary>
		/// Set in the constructor and cleared by Activate only after preferences and the layout
		/// have been recalled without an exception.
		/// </summary>
		private bool m_FirstActivation;
		private bool m_GridEventsEnabled;
		private bool m_RefreshMenuEnabled;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;
	    /// <summary>
	    /// Holds the rows, the filter flags, the selection and the saved layout. Every menu action
	    /// and the unread count go through it.
	    /// </summary>
	    private ocxEnrollmentRequestGrid m_ocxEnrollmentRequestGrid;
		private ContextMenuStrip m_Menu;
		private ToolStripMenuItem m_mnuOpen;
		private ToolStripMenuItem m_mnuRefreshNow;
		private ToolStripMenuItem m_mnuDelete;
		private ToolStripMenuItem m_mnuForward;
		private ToolStripMenuItem m_mnuGoToChart;
		private ToolStripMenuItem m_mnuAddToNewEncounter;
		private ToolStripMenuItem m_mnuAddToExistingEncounter;
		private ToolStripMenuItem m_mnuAddToEncounter;
		private ToolStripMenuItem m_mnuSendTaskTo;
        private ToolStripSeparator toolStripSeparator1;
        /// <summary>
        /// The five filter items are CheckOnClick toggles wired to ShowItems_CheckedChanged. The
        /// designer creates them disabled and hidden, and only enabled ones read or write stored
        /// preferences.
        /// </summary>
        private ToolStripMenuItem m_mnuShowPendingItems;
        private ToolStripMenuItem m_mnuShowAcceptedItems;
        private ToolStripMenuItem m_mnuShowDeletedItems;
        private ToolStripMenuItem m_mnuShowRejectedItems;
        private ToolStripMenuItem m_mnuShowForwarded;
		#endregion
		#region public events
		/// <summary>
		/// Raised whenever the grid raises its own OnDataRefresh. See the relay handler below.
		/// </summary>
		public event InboxPluginBaseRefreshEvent OnDataRefresh;
		#endregion
		#region IServiceProvider Members

		/// <summary>
		/// The explicit interface member forwards to Component.GetService, which resolves through
		/// the control's site.
		/// </summary>
		object System.IServiceProvider.GetService(Type serviceType)
		{
		    return this.GetService(serviceType);
		}

		#endregion
		#region IServiceConsumer Members
		/// <summary>
		/// Stored only for the IServiceConsumer property. Nothing else in this class reads it.
		/// </summary>
		private System.IServiceProvider m_ServiceProvider;
		System.IServiceProvider IServiceConsumer.ServiceProvider
		{
			get { return m_ServiceProvider; }
			set { m_ServiceProvider = value; }
		}
		#endregion	
		
		public InboxEnrollments()
		{
			// InitializeComponent must run before the subscriptions below, because it creates the
			// grid and menu items they attach to.
			InitializeComponent();
			m_ocxEnrollmentRequestGrid.OnDataRefresh += new InboxPluginBaseRefreshEvent(m_ocxEnrollmentRequestGrid_OnDataRefresh);
			m_ocxEnrollmentRequestGrid.OnItemOpened += new OpenSelected(m_ocxEnrollmentRequestGrid_OnItemOpened);
            m_mnuShowForwarded.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
            m_mnuShowPendingItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
            m_mnuShowAcceptedItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
            m_mnuShowRejectedItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
            m_mnuShowDeletedItems.CheckedChanged += new EventHandler(ShowItems_CheckedChanged);
            // The guard starts true here. The settings and change handlers only turn it off for a
            // while and then restore their saved value.
            ShowItemsEventsEnabled = true;

            // Until the first Activate loads the user's preferences, every item kind is included.
            // The designer defaults are all false.
            if (!DesignMode)
            {
                m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = true;
                m_ocxEnrollmentRequestGrid.IncludeDeletedItems = true;
                m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = true;
                m_ocxEnrollmentRequestGrid.IncludeRejectedItems = true;
                m_ocxEnrollmentRequestGrid.IncludeForwardedItems = true;
                m_ocxEnrollmentRequestGrid.InboxType = InboxType.enInbox;
            }
            // Makes the first Activate call load preferences and the layout before it refreshes.
            m_FirstActivation = true;
		}

	    private void m_ocxEnrollmentRequestGrid_OnItemOpened(IEnrollmentRequest item)
		{			
			try 
			{ 
				// Both operands are evaluated, since | does not short-circuit. That is harmless
				// here because neither operand has side effects.
				if (DesignMode | item == null) return;
				// The request is handed off to the shared service layer, and this panel does not
				// inspect the result.
				NextMDServices.HandleEnrollmentRequest(item);
                // The grid is refreshed after handling so that any status change made by opening
                // the request shows up.
                m_ocxEnrollmentRequestGrid.RefreshData();
			}
			catch (Exception ex) 
			{
				// The dialog flag is set to false and left that way. ForwardMessage restores its
				// earlier value, but this handler does not.
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

	    /// <summary>
	    /// This relays the grid's refresh to the panel's own subscribers. It is skipped when nobody
	    /// has subscribed.
	    /// </summary>
	    private void m_ocxEnrollmentRequestGrid_OnDataRefresh()
		{
			try 
			{ 
				// The event is invoked directly on the UI thread that the grid raised it on, and
				// any exception from a subscriber is caught below.
				if(OnDataRefresh != null) OnDataRefresh();
			}
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		#region InboxPluginBase
		#region Open Inbox Item
		#region Menu event
		private void m_Menu_Opening(object sender, CancelEventArgs e)
		{
			try 
			{
				// Apart from the design-mode return, nothing else happens and e.Cancel is never
				// set, so the menu opens as configured.
				if(DesignMode) return;
			}
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}
		#endregion
		#region Menu user click
		private void m_mnuOpen_Click(object sender, EventArgs e)
		{
			Open();
		}

		#endregion
		public override void Open()
		{
			// Unlike most handlers here, there is no try/catch, so an exception from the grid
			// reaches whoever called Open.
			m_ocxEnrollmentRequestGrid.OpenSelectedItem();
		}
		#endregion

		#region delete inbox item
		public override void Delete()
		{
			// The grid is reloaded after deleting so the removed rows disappear, or show as
			// deleted when deleted items are included.
			m_ocxEnrollmentRequestGrid.DeleteSelectedItems();
            // Delete also has no exception handling. If DeleteSelectedItems throws, the refresh is
            // skipped.
            m_ocxEnrollmentRequestGrid.RefreshData();
		}

		private void m_mnuDelete_Click(object sender, EventArgs e)
		{
			Delete();
		}
		#endregion

		#region Refresh CWE1 UI at menu item click
		private void m_mnuRefreshNow_Click(object sender, System.EventArgs e)
		{
            // The designer binds this item to F5. It reloads with whatever filter flags the grid
            // holds at the moment.
            m_ocxEnrollmentRequestGrid.RefreshData();
		}
        #endregion

        #region Include Pending/Accepted/Rejected/Deleted/Forwarded items

        /// <summary>
        /// The guard flag stops re-entry. LoadSettings and SaveSettings set it to false while they
        /// change Checked, so restoring preferences does not trigger another save and refresh. The
        /// old value is restored in finally rather than forced to true, so a nested call never
        /// turns events back on before the outer call finishes.
        /// </summary>
        private void ShowItems_CheckedChanged(object sender, EventArgs e)
		{
            // Leaving early on a disabled guard is what stops recursion when LoadSettings or
            // SaveSettings sets Checked.
            if (DesignMode || !ShowItemsEventsEnabled) return;
            var savedEventsEnabled = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;
            try
            {
                try
                {
                    // SaveSettings saves and restores the guard itself. Since the guard is already
                    // false at this point, it restores false and the outer finally turns it back
                    // on.
                    SaveSettings();
                    // Preferences are saved before the grid filters change, so the stored values
                    // match the menu even if the refresh fails.
                    m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = m_mnuShowPendingItems.Checked;
                    m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = m_mnuShowAcceptedItems.Checked;
                    m_ocxEnrollmentRequestGrid.IncludeRejectedItems = m_mnuShowRejectedItems.Checked;
                    m_ocxEnrollmentRequestGrid.IncludeForwardedItems = m_mnuShowForwarded.Checked;
                    m_ocxEnrollmentRequestGrid.IncludeDeletedItems = m_mnuShowDeletedItems.Checked;
                    // A single refresh follows once all five flags are set, so a click on one item
                    // causes one reload, not five.
                    m_ocxEnrollmentRequestGrid.RefreshData();

                }
                catch (Exception ex)
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex);
                }
            }
            finally
            {
                ShowItemsEventsEnabled = savedEventsEnabled;
            }
		}
        /// <summary>
        /// The guard is false until the constructor sets it to true, so events raised during
        /// InitializeComponent are ignored.
        /// </summary>
        private bool ShowItemsEventsEnabled { get; set; }
        #endregion

		#region save settings
		protected override void OnHandleDestroyed(EventArgs e)
		{
			try 
			{ 
				// In design mode this returns before base.OnHandleDestroyed, and an exception from
				// SaveGridSettings also skips the base call.
				if(DesignMode) return;

				int userId;
				// Uses the same -1 fallback as Activate, so the layout is saved under the key that
				// RecallGridSettings reads.
				if (int.TryParse(Session.CurrentUserId, out userId))
					m_ocxEnrollmentRequestGrid.SaveGridSettings(userId);
				else
					m_ocxEnrollmentRequestGrid.SaveGridSettings(-1);

				base.OnHandleDestroyed (e);
			}
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Only enabled filter items are written, so a disabled filter keeps whatever value is
		/// already stored. All items are written first and then saved in one call.
		/// </summary>
		private void SaveSettings()
		{
            // The guard is turned off here as well, so this method is safe to call from inside
            // ShowItems_CheckedChanged or from anywhere else.
            var savedEventsEnabled = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;
            try
            {
                try
                {
                    // These preference keys must match the ones in LoadSettings exactly, or saved
                    // filters will not be restored.
                    if (m_mnuShowPendingItems.Enabled)
                        Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Pending Items", m_mnuShowPendingItems.Checked.ToString(), Session.CurrentUserId);
                    if (m_mnuShowAcceptedItems.Enabled)
                        Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Accepted Items", m_mnuShowAcceptedItems.Checked.ToString(), Session.CurrentUserId);
                    if (m_mnuShowRejectedItems.Enabled)
                        Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Rejected Items", m_mnuShowRejectedItems.Checked.ToString(), Session.CurrentUserId);
                    if (m_mnuShowForwarded.Enabled)
                        Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Forwarded Items", m_mnuShowForwarded.Checked.ToString(), Session.CurrentUserId);
                    if (m_mnuShowDeletedItems.Enabled)
                        Session.CurrentUserPreferences.SetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Deleted Items", m_mnuShowDeletedItems.Checked.ToString(), Session.CurrentUserId);
                    // Preferences are first set in memory, then written in one Save over a
                    // connection that is disposed at once.
                    using (var conn = new ClientDatabaseConnection())
                        Session.CurrentUserPreferences.Save(conn, Session.CurrentUser);
                }
                catch (Exception ex)
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex);
                }
            }
            finally
            {
                ShowItemsEventsEnabled = savedEventsEnabled;
            }
		}

	    public override void Deactivate()
		{
			try 
			{ 
				if(DesignMode) return;
				// The base deactivation runs before the layout is saved. The layout is saved both
				// here and when the handle is destroyed.
				base.Deactivate();
				int userId;
				if (int.TryParse(Session.CurrentUserId, out userId))
					m_ocxEnrollmentRequestGrid.SaveGridSettings(userId);
				else
					m_ocxEnrollmentRequestGrid.SaveGridSettings(-1);

			}
			catch (Exception ex) 
			{
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex);
			}
		}
		#endregion
        #region load grid settings
        public override void Activate()
        {
            try
            {
                if (DesignMode) return;
                // The base Activate runs before settings and refresh, and the design-mode return
                // above skips all three.
                base.Activate();
                // User filter preferences and the grid layout are restored only on the first
                // activation. Later activations only refresh. The flag is cleared after recall, so
                // if recall throws, the next Activate tries again.
                if (m_FirstActivation)
                {
                    // Filters are loaded before the layout is recalled and before the refresh, so
                    // the first query already uses the user's stored filters.
                    LoadSettings();
                    int userId;
                    // A user id that is not an integer falls back to -1, so the layout is stored
                    // under a single shared key instead of failing.
                    if (int.TryParse(Session.CurrentUserId, out userId))
                        m_ocxEnrollmentRequestGrid.RecallGridSettings(userId);
                    else
                        m_ocxEnrollmentRequestGrid.RecallGridSettings(-1);

                    m_FirstActivation = false;
                }
                // Runs on every activation, so switching back to this panel always shows current
                // data.
                m_ocxEnrollmentRequestGrid.RefreshData();
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
            }
        }

        /// <summary>
        /// For each filter, the stored preference is applied only when its menu item is enabled,
        /// but the grid is always given the item's current Checked state. If every item is
        /// disabled, the designer defaults apply: Pending and Forwarded are shown, while Accepted,
        /// Rejected and Deleted are hidden. This overrides the all-true values set in the
        /// constructor.
        /// </summary>
        private void LoadSettings()
        {
            string s;
            bool b;
            // The guard is saved and restored rather than forced, so this method behaves the same
            // whether it is called from Activate or from inside another guarded block.
            var savedEventsEnabled = ShowItemsEventsEnabled;
            ShowItemsEventsEnabled = false;
            try
            {
                try
                {
                    if (m_mnuShowPendingItems.Enabled)
                    {
                        s = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Pending Items");
                        // The value was stored with bool.ToString ("True"/"False"), which
                        // bool.TryParse accepts. A missing or unparseable value leaves Checked
                        // unchanged.
                        if (bool.TryParse(s, out b)) m_mnuShowPendingItems.Checked = b;
                    }
                    // Each grid flag is set right after its own item is handled. If a later
                    // preference read throws, the earlier filters have already reached the grid.
                    m_ocxEnrollmentRequestGrid.IncludeNewAndPendingItems = m_mnuShowPendingItems.Checked;
                    if (m_mnuShowAcceptedItems.Enabled)
                    {
                        s = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Accepted Items");
                        if (bool.TryParse(s, out b)) m_mnuShowAcceptedItems.Checked = b;
                    }
                    m_ocxEnrollmentRequestGrid.IncludeAcceptedItems = m_mnuShowAcceptedItems.Checked;
                    if (m_mnuShowRejectedItems.Enabled)
                    {
                        s = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Rejected Items");
                        if (bool.TryParse(s, out b)) m_mnuShowRejectedItems.Checked = b;
                    }
                    m_ocxEnrollmentRequestGrid.IncludeRejectedItems = m_mnuShowRejectedItems.Checked;
                    if (m_mnuShowForwarded.Enabled)
                    {
                        s = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Forwarded Items");
                        if (bool.TryParse(s, out b)) m_mnuShowForwarded.Checked = b;
                    }
                    m_ocxEnrollmentRequestGrid.IncludeForwardedItems = m_mnuShowForwarded.Checked;
                    if (m_mnuShowDeletedItems.Enabled)
                    {
                        s = Session.CurrentUserPreferences.GetItem("NextMD", Session.CurrentUser.LoginId, "InboxEnrollments/Include Deleted Items");
                        if (bool.TryParse(s, out b)) m_mnuShowDeletedItems.Checked = b;
                    }
                    // No refresh happens here. Activate refreshes after it has also recalled the
                    // layout.
                    m_ocxEnrollmentRequestGrid.IncludeDeletedItems = m_mnuShowDeletedItems.Checked;

                }
                catch (Exception ex)
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex);
                }
            }
            finally
            {
                ShowItemsEventsEnabled = savedEventsEnabled;
            }
        }
		#endregion
		#endregion

        private void m_mnuForward_Click(object sender, EventArgs e)
		{
			// Forwarding catches and shows its own errors, so this click handler needs no
			// try/catch.
			ForwardMessage();
		}

		/// <summary>
		/// The existing note thread is loaded before the dialog opens so the forward form can
		/// display it.
		/// </summary>
		private void ForwardMessage()
		{
            // Nothing happens without a selected item. This lookup and the note container below
            // sit outside the try, so errors there are not handled by this method.
            IEnrollmentRequest selectedItem = m_ocxEnrollmentRequestGrid.GetSelectedItem();
            if (null == selectedItem) return;
            // The note container is keyed by the request's RequestId, while the new note further
            // down uses the item's Id as its ObjectId.
            NGWebObject webContainer = new NGWebObject(selectedItem.RequestId, "Enrollment request Note Keeper");
			try 
			{
                //create a new frmForward at this point
                #region Create an instance of frmForwardItem
                using (frmForwardItem forward = ((INextMDFactory)this).CreateInstance<frmForwardItem>())
                {
                    // If the factory returns no form, the method ends without a dialog or any
                    // save.
                    if (null == forward) return;

                    //get the notes from the database
                    using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                    {
                        webContainer.LoadNotes(conn);
                    }
	
                    // The description is built from PersonName alone, so an empty name yields
                    // "Enrollment request from ."
                    string description = string.Format("Enrollment request from {0}.", selectedItem.PersonName);
	
                    //set the note keeper description
                    forward.ItemDescription = description;
                    // The icon comes from a fresh copy of the person image through a native icon
                    // handle.
                    System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap(Resources.png_stock_person_14);
                    {
                        //set the icon the form
                        forward.Icon = System.Drawing.Icon.FromHandle(bitmap.GetHicon());
                  
                        //set the note keeper attributes
                        forward.ItemId = selectedItem.Id;
                        // The loaded thread goes into the form so the existing notes appear next
                        // to the choice of recipient.
                        forward.Thread = webContainer.Notes;
                    
                        // Only OK leads on to the note and reassignment. Cancel or any other
                        // result changes nothing in memory or in the database.
                        if (WinFormsUtility.ShowFormModal(forward) == DialogResult.OK)
                        {	
                            //save the message selection object
                            NextMDObjectNote note = new NextMDObjectNote();
                            note.CreatedBy = Session.CurrentUser.Id;
                            note.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                            note.CreatedByLastName = Session.CurrentUser.Person.LastName;
                            // The time is stored in UTC. The modify time is set to the same
                            // instant so that a new note shows no later edit.
                            note.CreateTimeStamp = DateTime.UtcNow;
                            // The note is marked dirty so that its Save writes it rather than
                            // treating it as unchanged.
                            note.IsDirty = true;
                            note.ModifiedBy = Session.CurrentUser.Id;
                            note.ModifyTimeStamp = note.CreateTimeStamp;
                            note.ObjectId = selectedItem.Id;
        
                            // The note text prefers the display name, then the raw id, then a
                            // generic message. For example, a name of "Front Desk" gives
                            // "(Forwarded this item to user Front Desk)".
                            if (!string.IsNullOrEmpty(forward.SelectedPrincipalName))
                                note.Text =
                                    string.Format("(Forwarded this item to user {0})", forward.SelectedPrincipalName);
                            else if (!string.IsNullOrEmpty(forward.SelectedPrincipal))
                                note.Text =
                                    string.Format("(Forwarded this item to user with Id {0})", forward.SelectedPrincipal);
                            else
                                note.Text = string.Format("(Forwarded this item)");

                            note.Type = NextMDObjectNoteTypes.Note;
                            // The note is attached to the form and later saved from
                            // forward.NewNote, so the form object remains the single source for
                            // what gets written.
                            forward.NewNote = note;

                            // Convert.ToInt32 returns 0 for a null string and throws
                            // FormatException for non-numeric text. That exception is caught below
                            // and shown to the user.
                            selectedItem.AssignedTo = Convert.ToInt32(forward.SelectedPrincipal);
                            // The dialog's principal type is mapped to the model's enum. Any other
                            // value leaves AssignedToType unchanged.
                            switch (forward.SelectedPrincipalType)
                            {
                                case GalraNo.GaldaRel.Practice.EmrPrincipalTypes.Employee:
                                    selectedItem.AssignedToType = EmrPrincipalTypes.Employee;
                                    break;
                                case GalraNo.GaldaRel.Practice.EmrPrincipalTypes.Location:
                                    selectedItem.AssignedToType = EmrPrincipalTypes.Location;
                                    break;
                                case GalraNo.GaldaRel.Practice.EmrPrincipalTypes.SelectedGroup:
                                    selectedItem.AssignedToType = EmrPrincipalTypes.SelectedGroup;
                                    break;
                            }
                            // The note and the reassigned request are saved inside one
                            // transactional block. If either save throws, Complete is skipped.
                            using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                            {
                                using (TransactionalBlock transactionalBlock = new TransactionalBlock(conn))
                                {
                                    if (forward.NewNote != null)
                                        forward.NewNote.Save(conn, Session.CurrentUser);
                                    // The cast requires the selected item to be an
                                    // EnrollmentRequest. Any other IEnrollmentRequest
                                    // implementation throws InvalidCastException here.
                                    new EnrollmentRequestManager(Session).SaveEnrollmentRequest((EnrollmentRequest)selectedItem);
                                    // Complete is reached only after both saves succeed. Disposing
                                    // the block without it leaves neither change committed.
                                    transactionalBlock.Complete();
                                }
                            }
                        }
                    }
                }
                #endregion

			}
			catch(Exception exc)
			{
				// For forwarding, the error dialog is turned on for this one call and then set
				// back to its previous value, so other handlers keep their own setting.
				bool originalGui = ExceptionHandler.ShowGUI;
				ExceptionHandler.ShowGUI = true;
				// With the dialog on, a failed forward or save shows the user an error, unlike the
				// silent handlers in the rest of this class.
				ExceptionHandler.HandleException(exc);
				ExceptionHandler.ShowGUI = originalGui;
			}
		}

        /// <summary>
        /// The unread count comes straight from the grid, so it reflects the last refresh.
        /// </summary>
        public override Int32 NumberUnreadItems
        {
            get
            {
                // No query runs here. The count is whatever the grid computed during its last
                // refresh.
                return m_ocxEnrollmentRequestGrid.UnreadItemsCount;
            }
        }
		#region Component Designer generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					// The container owns the context menu, since the menu was built with it. The
					// grid is a child control and is disposed through base.Dispose.
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(InboxEnrollments));
            this.m_ocxEnrollmentRequestGrid = new GalraNo.NextMD.UI.ocxEnrollmentRequestGrid();
            this.m_Menu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuOpen = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuRefreshNow = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuForward = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuGoToChart = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToNewEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToExistingEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddToEncounter = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSendTaskTo = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuShowPendingItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowAcceptedItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowRejectedItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowDeletedItems = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuShowForwarded = new System.Windows.Forms.ToolStripMenuItem();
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
            this.m_mnuForward,
            this.m_mnuGoToChart,
            this.m_mnuAddToNewEncounter,
            this.m_mnuAddToExistingEncounter,
            this.m_mnuAddToEncounter,
            this.m_mnuSendTaskTo,
            this.toolStripSeparator1,
            this.m_mnuShowPendingItems,
            this.m_mnuShowAcceptedItems,
            this.m_mnuShowRejectedItems,
            this.m_mnuShowDeletedItems,
            this.m_mnuShowForwarded});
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
            this.m_mnuDelete.Click += new System.EventHandler(this.m_mnuDelete_Click);
            // 
            // m_mnuForward
            // 
            this.m_mnuForward.Name = "m_mnuForward";
            this.m_mnuForward.Size = new System.Drawing.Size(245, 22);
            this.m_mnuForward.Text = "&Forward";
            this.m_mnuForward.Click += new System.EventHandler(this.m_mnuForward_Click);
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
            this.toolStripSeparator1.Visible = false;
            // 
            // m_mnuShowPendingItems
            // 
            this.m_mnuShowPendingItems.Checked = true;
            this.m_mnuShowPendingItems.CheckOnClick = true;
            this.m_mnuShowPendingItems.CheckState = System.Windows.Forms.CheckState.Checked;
            this.m_mnuShowPendingItems.Enabled = false;
            this.m_mnuShowPendingItems.Name = "m_mnuShowPendingItems";
            this.m_mnuShowPendingItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowPendingItems.Text = "Include Pending Items";
            this.m_mnuShowPendingItems.Visible = false;
            // 
            // m_mnuShowAcceptedItems
            // 
            this.m_mnuShowAcceptedItems.CheckOnClick = true;
            this.m_mnuShowAcceptedItems.Enabled = false;
            this.m_mnuShowAcceptedItems.Name = "m_mnuShowAcceptedItems";
            this.m_mnuShowAcceptedItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowAcceptedItems.Text = "Include &Accepted Items";
            this.m_mnuShowAcceptedItems.Visible = false;
            // 
            // m_mnuShowRejectedItems
            // 
            this.m_mnuShowRejectedItems.CheckOnClick = true;
            this.m_mnuShowRejectedItems.Enabled = false;
            this.m_mnuShowRejectedItems.Name = "m_mnuShowRejectedItems";
            this.m_mnuShowRejectedItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowRejectedItems.Text = "Include &Rejected Items";
            this.m_mnuShowRejectedItems.Visible = false;
            // 
            // m_mnuShowDeletedItems
            // 
            this.m_mnuShowDeletedItems.CheckOnClick = true;
            this.m_mnuShowDeletedItems.Enabled = false;
            this.m_mnuShowDeletedItems.Name = "m_mnuShowDeletedItems";
            this.m_mnuShowDeletedItems.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowDeletedItems.Text = "Include &Deleted Items";
            this.m_mnuShowDeletedItems.Visible = false;
            // 
            // m_mnuShowForwarded
            // 
            this.m_mnuShowForwarded.Checked = true;
            this.m_mnuShowForwarded.CheckOnClick = true;
            this.m_mnuShowForwarded.CheckState = System.Windows.Forms.CheckState.Checked;
            this.m_mnuShowForwarded.Enabled = false;
            this.m_mnuShowForwarded.Name = "m_mnuShowForwarded";
            this.m_mnuShowForwarded.Size = new System.Drawing.Size(245, 22);
            this.m_mnuShowForwarded.Text = "Include For&warded Items";
            this.m_mnuShowForwarded.Visible = false;
            // 
            // InboxEnrollments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_ocxEnrollmentRequestGrid);
            this.Margin = new System.Windows.Forms.Padding(4);
            this.Name = "InboxEnrollments";
            this.Size = new System.Drawing.Size(616, 287);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxEnrollmentRequestGrid)).EndInit();
            this.m_Menu.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion
		#endregion
	}
}
