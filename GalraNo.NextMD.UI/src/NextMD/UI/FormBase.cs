/*
 * Serves as the base for the application's forms. On load it can restore the current user's saved
 * window bounds from the database, and it registers an active-station record. On closing it saves
 * the bounds, deletes that record and activates the parent window. Services are resolved from the
 * form's own site first and then from an injected provider. Key handling closes the form on Esc
 * and moves focus on Tab. Once shown, the form disables itself and overlays a notice if no
 * practice is configured, and public helpers make the whole form read-only.
 */
using GalraNo.NextMD.Audit;
using GalraNo.NextMD.AuditControlObjects;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Models;
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// Provides the base implementation for forms, for designer support, and many useful tools for properly instantiating UI classes.
    /// </summary>
    partial class FormBase : Form, IServiceConsumer, IServiceProvider
    {
        #region Private fields & variables

        /// <summary>
        /// When true, OnLoad restores and OnClosing saves the height, width, left and top; it must
        /// be set before the form loads to have any effect.
        /// </summary>
        private bool m_PersistState = false;
        /// <summary>
        /// Assigned through IServiceConsumer; used as the fallback in GetService and handed on to
        /// components built by CreateComponent.
        /// </summary>
        private IServiceProvider m_ServiceProvider;
        /// <summary>
        /// A single backing store shared by NextMDServices and GaldaRelServices, so setting either
        /// property changes both.
        /// </summary>
        private INextMDServices m_NextMDServices;
        /// <summary>
        /// An empty value means ActivateStation writes no station record.
        /// </summary>
        protected string m_activStationId = "";
        /// <summary>
        /// Set by ActivateStation and deleted by DeactivateStation; it stays null when no station
        /// id was present at load.
        /// </summary>
        protected ActiveStation m_activeStation;

        #endregion

        #region Constructors

        public FormBase()
            : base()
        {
            // Creates the two localizable prompt strings used by WarnClosingWhileDirty and
            // PromptToChart, and turns on KeyPreview so the key handlers below see keys before
            // child controls do.
            InitializeComponent();
        }
        #endregion Constructors

        #region Protected implementation

        /// <summary>
        /// Create an Object with the specified type and set the ServiceProvider in that object, that object was the type of IServiceConsumer
        /// </summary>
        /// <param name="componentType">Type of component we require to create</param>
        /// <returns>Object of the specified type</returns>
        protected object CreateComponent(Type componentType)
        {
            // The type needs a public parameterless constructor, or Activator throws.
            object component = Activator.CreateInstance(componentType) as object;
            // Consumers receive the same provider this form holds, which is still null if none has
            // been assigned yet.
            if (component is IServiceConsumer)
                ((IServiceConsumer)component).ServiceProvider = m_ServiceProvider;
            return component;
        }

        /// <summary>
        /// Overloading, Override the respective function
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            // Every exception below is caught and ignored, so a database or parse failure leaves
            // the form at its designer bounds with no station registered, but it still opens.
            try
            {
                // The base call raises the Load event before any saved bounds are applied, so Load
                // handlers see the designer size.
                base.OnLoad(e);
                // Subclasses override this hook to fill in localized text after the Load event.
                LoadResStrings();
                if (m_PersistState)
                {
                    UserListColumnPrefs myPrefs;
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        // Preferences are keyed by user id, with the form's Name used as both
                        // screen and control name, matching the keys OnClosing saves; a
                        // non-numeric user id throws here.
                        myPrefs = UserListColumnPrefs.Get(cdb, int.Parse(Session.CurrentUser.Id), this.Name, this.Name);
                        ActivateStation(cdb);
                    }

                    if (myPrefs != null)
                    {
                        int temp = 0;
                        // Each dimension is applied on its own, so a stored FormLeft of "abc"
                        // keeps the current Left while the other values still apply.
                        if (int.TryParse(myPrefs.FormHeight, out temp))
                            this.Height = temp;
                        if (int.TryParse(myPrefs.FormLeft, out temp))
                            this.Left = temp;
                        if (int.TryParse(myPrefs.FormTop, out temp))
                            this.Top = temp;
                        if (int.TryParse(myPrefs.FormWidth, out temp))
                            this.Width = temp;
                    }

                    // Saved coordinates may point at a monitor that is no longer attached.
                    OffScreenCheck();
                }
                else
                {
                    // The station is registered whether or not bounds are persisted.
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        ActivateStation(cdb);
                    }
                }
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Center the form on screen if its location lies outside all screens
        /// </summary>
        private void OffScreenCheck()
        {
            foreach (Screen scr in Screen.AllScreens)
            {
                // Only the top-left corner is tested. Example: with one screen at 0,0, a Location
                // of (-5, 100) lies outside it and the form is centered, while a corner inside
                // with the body off-screen is left alone.
                if (scr.Bounds.Contains(this.Location))
                {
                    return;
                }
            }
            this.CenterToScreen();
        }

        /// <summary>
        /// Overloading, Override the respective function
        /// </summary>
        protected override void OnClosing(CancelEventArgs e)
        {
            // Exceptions are swallowed and the finally block always runs base.OnClosing, so
            // Closing handlers and their cancel flag still work even if the database call fails.
            try
            {
                if (m_PersistState)
                {
                    // Layout is saved only in the Normal state, since maximized or minimized
                    // bounds would restore badly; the station is deactivated in every state.
                    if (this.WindowState == FormWindowState.Normal)
                    {
                        UserListColumnPrefs myPrefs = new UserListColumnPrefs();
                        myPrefs.FormHeight = this.Height.ToString();
                        myPrefs.FormLeft = this.Left.ToString();
                        myPrefs.FormTop = this.Top.ToString();
                        myPrefs.FormWidth = this.Width.ToString();
                        myPrefs.UserId = int.Parse(Session.CurrentUser.Id);
                        myPrefs.ScreenName = this.Name;
                        myPrefs.ControlName = this.Name;

                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                        {
                            // The station is deleted before the preferences are saved, on the same
                            // connection.
                            DeactivateStation(cdb);
                            myPrefs.Save(cdb, Session.CurrentUser);
                        }
                    }
                    else
                    {
                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                        {
                            DeactivateStation(cdb);
                        }
                    }
                }
                else
                {
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                    {
                        DeactivateStation(cdb);
                    }
                }

                // This runs only if nothing above threw.
                GalraNo.NextMD.NextMDServices.ActivateParent();
            }
            catch (System.Exception)
            {
            }
            finally
            {
                base.OnClosing(e);
            }
        }

        /// <summary>
        /// Override base implementation of OnKeyDown.
        /// </summary>
        /// <param name="e">Event signal.</param>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            Keys keycd = e.KeyCode;
            if (keycd == Keys.Tab)
            {
                e.Handled = true;
                // Keys.LButton (1) plus Keys.Back (8) equals Keys.Tab (9), so this sends Shift+Tab
                // and moves focus backwards.
                if (e.Shift)
                    this.ProcessDialogKey(Keys.LButton | Keys.Back | Keys.Shift);
                else
                    this.ProcessDialogKey(Keys.Tab);
            }
            else
            {
                // Every key except Tab is left for child controls and other handlers.
                e.Handled = false;
            }

            base.OnKeyDown(e);
        }

        /// <summary>
        /// Override base implementation of OnKeyPress.
        /// </summary>
        /// <param name="e">Event signal.</param>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            char charcd = e.KeyChar;
            // Character 27 is Escape, and Close runs OnClosing, so the station is deactivated and
            // the bounds are saved.
            if (charcd == 27)  //Esc
            {
                e.Handled = true;
                this.Close();
            }
            else
            {
                e.Handled = false;
            }

            base.OnKeyPress(e);
        }

        /// <summary>
        /// Called from OnLoad after the Load event has been raised.
        /// </summary>
        protected virtual void LoadResStrings()
        {
            //do nothing
        }
        #endregion Protected implementation

        /// <summary>
        /// Returns an object as a service.
        /// </summary>
        protected override object GetService(Type service)
        {
            // The form's own site or container is checked first, then the injected provider; the
            // result is null if neither has the service.
            object control = base.GetService(service);
            if ((control == null) && (m_ServiceProvider != null))
                control = m_ServiceProvider.GetService(service);
            return control;
        }

        /// <summary>
        /// A method to determine whether or not NextMD has been configured.
        /// </summary>
        protected virtual void CheckIfNextMDConfigured()
        {
            //Null check just in case.
            if (Session == null)
            {
                return;
            }

            // An empty practice id disables every control, and the notice is added only
            // afterwards, so the notice itself stays enabled.
            if (string.IsNullOrEmpty(Session.CurrentPractice.Id))
            {
                foreach (System.Windows.Forms.Control ctrl in this.Controls)
                {
                    this.DisableRecursive(ctrl);
                }

                // Display the message to the user if NG_NextMd Is Not Configured!
                var nextMDNotConfiguredBar = new ocxNextMDNotConfigured();
                nextMDNotConfiguredBar.BorderStyle = BorderStyle.FixedSingle;
                nextMDNotConfiguredBar.Enabled = true;
                // The notice is centered on the form's outer size, borders included. Example: an
                // 800-wide form with a 300-wide bar gives Left 250.
                nextMDNotConfiguredBar.Left = (this.Width / 2) - (nextMDNotConfiguredBar.Width / 2);
                nextMDNotConfiguredBar.Top = (this.Height / 2) - (nextMDNotConfiguredBar.Height / 2);
                nextMDNotConfiguredBar.Visible = true;
                this.Controls.Add(nextMDNotConfiguredBar);
                nextMDNotConfiguredBar.BringToFront();
            }
        }

        /// <summary>
        /// What to do when this form is first shown.
        /// </summary>
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);

            // This check keeps the designer from disabling controls while the form is being
            // edited.
            if (!DesignMode)
            {
                CheckIfNextMDConfigured();
            }
        }

        /// <summary>
        /// A method to disable controls on forms recursively.
        /// </summary>
        protected void DisableRecursive(Control c)
        {
            // Each child is disabled explicitly as well, so later re-enabling only the parent
            // still leaves the children disabled.
            c.Enabled = false;
            foreach (Control child in c.Controls)
            {
                DisableRecursive(child);
            }
        }

        protected void DisableRecursiveDlg(Control c)
        {
            // Parents are visited before their children, so an always-enabled child re-enables its
            // whole ancestor chain after it was disabled. Siblings visited later stay disabled,
            // and a TabControl's pages are still disabled unless they qualify themselves.
            if (AlwaysEnabled(c))
            {
                EnableParentsRecursive(c);
            }
            else
            {
                c.Enabled = false;
            }
            foreach (Control child in c.Controls)
            {
                DisableRecursiveDlg(child);
            }
        }
        protected void EnableParentsRecursive(Control c)
        {
            if (c == null)
                return;
            c.Enabled = true;
            // The walk goes up to the top-level form, whose Parent is null.
            EnableParentsRecursive(c.Parent);
        }

        protected bool AlwaysEnabled(Control c)
        {
            if (c is System.Windows.Forms.Button)
            {
                // The match is case-insensitive but must be exact, so a caption such as "&Cancel"
                // or "Close Window" does not qualify.
                if (c.Text.ToLower() == "cancel" || c.Text.ToLower() == "close")
                    return true;
            }
            if (c is System.Windows.Forms.TabControl)
                return true;
            if (c is System.Windows.Forms.WebBrowser)
                return true;
            return false;
        }
        #region IServiceConsumer Members

        /// <summary>
        /// Sets the service provider to the given provider.
        /// </summary>
        IServiceProvider IServiceConsumer.ServiceProvider
        {
            get { return m_ServiceProvider; }
            set { m_ServiceProvider = value; }
        }

        #endregion

        #region IServiceProvider Members
        object IServiceProvider.GetService(Type serviceType)
        {
            // Routes external callers through the protected override so they get the same provider
            // fallback.
            return GetService(serviceType);
        }
        #endregion

        /// <summary>
        /// Gets a reference to the aplitions session object.
        /// </summary>
        protected NextMDSessionGlobals Session
        {
            // The same session singleton is shared by every form.
            get { return NextMDSessionGlobals.Instance; }
        }

        /// <summary>
        /// Gets a reference to the agreggated factory.
        /// </summary>
        protected INextMDFactory Factory
        {
            // Returns null when no service is found; the cast throws if the registered object is
            // not an INextMDFactory.
            get { return (INextMDFactory)GetService(typeof(INextMDFactory)); }
        }

        /// <summary>
        /// Wrapper around a call to warn the user that something is dirty and asks them to continue.
        /// </summary>
        protected UnsavedChangesOptions WarnClosingWhileDirty()
        {
            return WarnClosingWhileDirty(m_sSaveChangesPrompt.Value);
        }//WarnClosingWhileDirty

        protected UnsavedChangesOptions PromptToChart()
        {
            return PromptToChart(m_sCloseWithOutChartPrompt.Value);
        }//PromptToChart

        /// <summary>
        /// Maps answers the same way as WarnClosingWhileDirty, but offers only Yes and No.
        /// </summary>
        protected UnsavedChangesOptions PromptToChart(string message)
        {
            DialogResult result = System.Windows.Forms.MessageBox.Show(
                        message,
                        GalraNo.NextMD.UI.Properties.Resources.GalraNo,
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question,
                        MessageBoxDefaultButton.Button1);

            switch (result)
            {
                case DialogResult.No:
                    return UnsavedChangesOptions.DiscardChangesAndClose;
                case DialogResult.Yes:
                    return UnsavedChangesOptions.SaveAndClose;
                default:
                    return UnsavedChangesOptions.RemainOpen;
            }
        }//PromptToChart    

        protected UnsavedChangesOptions WarnClosingWhileDirty(string message)
        {
            // Yes maps to SaveAndClose and No to DiscardChangesAndClose; Cancel, or any other
            // result, keeps the form open.
            DialogResult result = System.Windows.Forms.MessageBox.Show(
                        message,
                        GalraNo.NextMD.UI.Properties.Resources.GalraNo,
                        MessageBoxButtons.YesNoCancel,
                        MessageBoxIcon.Question,
                        MessageBoxDefaultButton.Button1);

            switch (result)
            {
                case DialogResult.No:
                    return UnsavedChangesOptions.DiscardChangesAndClose;
                case DialogResult.Yes:
                    return UnsavedChangesOptions.SaveAndClose;
                default:
                    return UnsavedChangesOptions.RemainOpen;
            }
        }//WarnClosingWhileDirty
        #region Public properties

        /// <summary>
        /// Gets and sets whether the size and location of the window will be saved and persisted.
        /// </summary>
        [Browsable(true)]
        [Description("If True, the form persists its size and location to the database.")]
        public bool PersistState
        {
            get
            {
                return m_PersistState;
            }
            set
            {
                m_PersistState = value;
            }
        }

        /// <summary>
        /// This property is used to maintain the app wide services required
        /// </summary>
        public INextMDServices NextMDServices
        {
            get { return m_NextMDServices; }
            set
            {
                m_NextMDServices = value;
            }
        }

        /// <summary>The same services under the name the GaldaRel half's forms use.</summary>
        public INextMDServices GaldaRelServices
        {
            get { return m_NextMDServices; }
            set { m_NextMDServices = value; }
        }
        #endregion

        protected virtual void ActivateStation(ClientDatabaseConnection cdb)
        {
            // With an empty id, m_activeStation keeps its previous value, which is normally null.
            if (!string.IsNullOrEmpty(m_activStationId))
            {
                // The record ties the session and station id to the runtime type name of the
                // concrete subclass, not FormBase.
                m_activeStation = new ActiveStation(Session, m_activStationId, this.GetType().ToString());
                m_activeStation.Save(cdb, (NGWebObject)Session.CurrentUser);
            }
        }

        protected virtual void DeactivateStation(ClientDatabaseConnection cdb)
        {
            // A delete is issued only if ActivateStation created a record.
            if (m_activeStation != null)
            {
                m_activeStation.Delete(cdb);
            }
        }

        /// <summary>
        /// Must be set before OnLoad for a station to be registered.
        /// </summary>
        public string ActiveStationID { get { return m_activStationId; } set { m_activStationId = value; } }

        public void SetReadOnlyDlg()
        {
            // Clearing the id only stops a later ActivateStation call; a station saved during
            // OnLoad is still deleted when the form closes.
            m_activStationId = string.Empty;
            foreach (System.Windows.Forms.Control ctrl in this.Controls)
            {
                this.DisableRecursiveDlg(ctrl);
            }
        }
        public void SetReadOnly()
        {
            // Unlike SetReadOnlyDlg, no control is spared, so Cancel and Close buttons are
            // disabled too.
            m_activStationId = string.Empty;
            foreach (System.Windows.Forms.Control ctrl in this.Controls)
            {
                this.DisableRecursive(ctrl);
            }
        }
    }
}
