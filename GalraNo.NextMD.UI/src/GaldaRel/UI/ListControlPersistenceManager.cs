/*
 * A base component that remembers a list control's layout for each user, screen and control name.
 * Setting Control walks up to the top-level parent: if that is a form, it waits for the form's
 * Load, and otherwise it waits for the top ancestor to be parented and walks again. On form load
 * it recalls stored state if Enabled is true, then hooks FormClosing so that closing saves the
 * state. Subclasses supply PersistState and RecallState, which fill and read the
 * UserListColumnPrefs record.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.UI
{
	[DesignerCategory(@"code")]
	[Designer(typeof(ListControlPersistenceManagerDesigner))]
	internal abstract class ListControlPersistenceManager : Component
	{
		private Control m_Control;
		private bool    m_Enabled;
		private Control m_Parent;

		protected abstract void PersistState(UserListColumnPrefs item);
		protected abstract void RecallState(UserListColumnPrefs item);

		public ListControlPersistenceManager()
		{
            m_Enabled   =   true;
		}

		[Description("Gets / Sets the control this component persists.")]
		[Browsable(false)]
		protected Control Control
		{
			get
			{
				return m_Control;
			}

			set
			{
                m_Control   =   value;

                // In the designer the parent chain is never hooked, so Load and Save are never
                // wired to the form.
                if ( DesignMode ) {
                    return;
                }

                RequestParentChangedEvent(m_Control);
			}
		}

		[Browsable(true)]
		[Description("Gets / Sets a value indicating if persistence is enabled.")]
		public bool Enabled
		{
			get
			{
				return m_Enabled;
			}

			set
			{
				m_Enabled = value;
			}
		}

		[Browsable(false)]
		protected Control Parent
		{
			get
			{
				return  m_Parent;
			}
		}

		private void ParentForm_Closing(object sender, FormClosingEventArgs e)
		{
			if ( DesignMode) {
				return;
			}

			// A close from Task Manager skips the save; any other close reason saves while Enabled
			// is true.
			if ( ( m_Enabled )
			&&   ( e.CloseReason != CloseReason.TaskManagerClosing ) ) {
				Save();
			}

		}

		public void Load()
		{
			// Load quietly does nothing if no parent was recorded, the session globals service is
			// missing, or the screen name or control name is empty.
			if ( m_Parent == null ) {
				return;
			}

			GaldaRelSessionGlobals glob   =   (GaldaRelSessionGlobals) ((IServiceProvider)m_Parent).GetService(typeof(GaldaRelSessionGlobals));

			if ( glob == null ) {
				return;
			}

			int    userId       =     int.Parse(glob.CurrentUser.Id);
			string parName      =     m_Parent.Name;
			string controlName  =     m_Control.Name;

			if ( string.IsNullOrEmpty(parName) ) {
				return;
			}

			if ( string.IsNullOrEmpty(controlName) ) {
				return;
			}

			UserListColumnPrefs item    =   null;

            using (ClientDatabaseConnection con = new ClientDatabaseConnection())
            {
    			item    =   UserListColumnPrefs.Get(con, userId, parName, controlName);
    		}

			if ( item == null ) {
				return;
			}

			// Only the recall runs inside the try. Errors are logged with the exception GUI
			// switched off, and the previous ShowGUI setting is restored afterward.
			try {
				RecallState(item);
			}
			catch ( Exception err ) {
				bool tempShow   =   GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
				
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI   =   false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(err);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI   =   tempShow;
			}

		}

		public void Save()
		{
			if ( m_Parent == null ) {
				return;
			}

			GaldaRelSessionGlobals glob   =   (GaldaRelSessionGlobals) ((IServiceProvider)m_Parent).GetService(typeof(GaldaRelSessionGlobals));

			if ( glob == null ) {
				return;
			}

			if ( string.IsNullOrEmpty(m_Parent.Name) ) {
				return;
			}

			if ( string.IsNullOrEmpty(m_Control.Name) ) {
				return;
			}

			// A fresh record is filled by PersistState, so any field it leaves unset keeps its
			// default.
			UserListColumnPrefs	item	=   new UserListColumnPrefs();

			item.ControlName    =   m_Control.Name;
			item.ScreenName     =   m_Parent.Name;
			item.UserId         =   int.Parse(glob.CurrentUser.Id);

			try {
				PersistState(item);
                using (ClientDatabaseConnection con = new ClientDatabaseConnection())
                {
    				item.Save(con, glob.CurrentUser);
    			}
			}
			catch ( Exception err ) {
				bool tempShow   =   GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;

				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI   =   false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(err);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI   =   tempShow;
			}
		}

		private void m_Control_ParentChanged(object sender, EventArgs e)
		{
			Control childControl =   (Control) sender;

			// Unhooked first, so a later reparenting of this ancestor does not run the walk again.
			// The walk then hooks whichever control is now at the top.
			childControl.ParentChanged      -=   new EventHandler(m_Control_ParentChanged);

			RequestParentChangedEvent(childControl);
		}

        private void ControlParent_Load(object sender, EventArgs e)
        {
            Form parent = (Form)sender;

            // The Load hook fires once. Load then runs only while Enabled is true, and closing is
            // watched from here on.
            parent.Load -= new EventHandler(ControlParent_Load);

            if (Enabled)
            {
                Load();
            }

            parent.FormClosing += new FormClosingEventHandler(ParentForm_Closing);
        }

		private void RequestParentChangedEvent(Control child)
		{
            Control parent  =   child;

			while ( parent.Parent != null )
				parent  =   parent.Parent;

			// m_Parent is set to the top of the chain in both branches, so until a form is
			// reached, Load and Save use a non-form ancestor.
			if ( parent is Form ) {
				m_Parent    =   parent;

				( (Form) m_Parent).Load         +=  new EventHandler(ControlParent_Load);
			}
			else {
				m_Parent    =   parent;

				parent.ParentChanged            +=  new EventHandler(m_Control_ParentChanged);
			}

		}

	}
}
