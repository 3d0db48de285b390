/*
 * Edits one GaldaRelLocation through a two-tab control: the first tab holds text boxes and a
 * checkbox bound to the location and its Address, and the second holds an ocxHoursOfOperation grid
 * for the seven days. ReadProperties copies values from the location into the controls. This
 * happens when BrilelixLocation is assigned and after every undo or redo. WriteProperties copies
 * one control back as a PropertySetCmd routed through DoCmd, then raises DataChanged. A write is
 * triggered by focus loss, a checkbox toggle or a 200 ms timer tick after typing.
 * FieldEventsEnabled and TabControlEventsEnabled attach and detach handlers, and they are switched
 * off around programmatic updates so those updates are not written back or recorded.
 */
namespace GalraNo.GaldaRel.UI
{
	#region using...

	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
    using GalraNo.GaldaRel.Practice;
    using GalraNo.GaldaRel.Core;
    using GalraNo.GaldaRel.Managers;

	#endregion
		
    internal class ocxLocation : ocxUserControlBase
    {
        /// <summary>
        /// The backing fields are set directly rather than through the properties, so no field or
        /// tab handlers are attached here; OnLoad attaches them by setting the properties to true.
        /// </summary>
        public ocxLocation()
        {
            InitializeComponent();

            m_FieldEventsEnabled = false;
            m_TabControlEventsEnabled = false;
        }

        /// <summary>
        /// BrilelixLocation must already be set when the control loads, because every max-length
        /// call and the later reads dereference m_BrilelixLocation and its Address.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // Each text box takes its limit from the property named in the string, read on either
            // the location or its Address; the strings must match the property names used by
            // WriteProperties.
            SetTextBoxMaxLength(m_txtAddressLine1, m_BrilelixLocation.Address, "AddressLine1");
            SetTextBoxMaxLength(m_txtAddressLine2, m_BrilelixLocation.Address, "AddressLine2");
            SetTextBoxMaxLength(m_txtCity, m_BrilelixLocation.Address, "City");
            SetTextBoxMaxLength(m_txtFax, m_BrilelixLocation, "Fax");
            SetTextBoxMaxLength(m_txtName, m_BrilelixLocation, "Name");
            SetTextBoxMaxLength(m_txtPhone, m_BrilelixLocation, "Phone");
            SetTextBoxMaxLength(m_txtPostalCode, m_BrilelixLocation.Address, "Zip");
            SetTextBoxMaxLength(m_txtState, m_BrilelixLocation.Address, "State");

            // Field handlers are attached only after the limits are applied, so those setup steps
            // cannot trigger writes.
            FieldEventsEnabled = true;

            // The UndoManager is optional; without it there are no undo hooks, and DoCmd runs
            // commands directly.
            UndoManager undoManager = (UndoManager)GetService(typeof(UndoManager));

            if (undoManager != null)
            {
                undoManager.AfterRedo += new EventHandler(Undo_AfterUndoOrRedo);
                undoManager.AfterUndo += new EventHandler(Undo_AfterUndoOrRedo);
                undoManager.BeforeRedo += new EventHandler(Undo_BeforeUndoOrRedo);
                undoManager.BeforeUndo += new EventHandler(Undo_BeforeUndoOrRedo);
            }

            // Hours edits bypass the text/timer path and are copied straight to the location by
            // m_ocxHoursOfOperation_DataChanged.
            m_ocxHoursOfOperation.DataChanged += new EventHandler(m_ocxHoursOfOperation_DataChanged);

            // Tab tracking starts last, so selection changes made during load are not pushed as
            // TabChangeCmd.
            TabControlEventsEnabled = true;
        }

        /// <summary>
        /// Raised after every field write and hours change, through OnDataChanged.
        /// </summary>
        public event EventHandler DataChanged
        {
            add { m_DataChanged += value; }
            remove { m_DataChanged -= value; }
        }

        #region Tabs Controls
        /// <summary>
        /// The tab has already changed when this runs, so the command only records the old and new
        /// index through PushCmd, which never calls Do itself. For example, switching from page 0
        /// to 1 pushes TabChangeCmd(m_Tabs, 0, 1) and leaves m_SelectedPage at 1 for the next
        /// change.
        /// </summary>
        private void m_Tabs_SelectedIndexChanged(object sender, EventArgs e)
        {
            PushCmd(new TabChangeCmd(m_Tabs, m_SelectedPage, m_Tabs.SelectedIndex));

            m_SelectedPage = m_Tabs.SelectedIndex;
        }

        // This event is raised when a ValidationError is double-clicked in the ocxValidationErrors.
        // Locate and focus the associated field.
        private void m_ocxValidationErrors_ItemDoubleClick(object sender, ValidationErrorDoubleClickEventArgs e)
        {
            // Errors match only when their source is a BaseLocation and the member name equals a
            // resource string. Each match shows the first tab, then focuses the box and selects
            // its text. Any other source or member falls through with no effect.
            if (e.Error.Source is BaseLocation && e.Error.MemberName == Properties.Resources.BaseLocation_AddressLine1_Name)
            {
                m_Tabs.SelectedTab = m_TabPage1;
                m_txtAddressLine1.Focus();
                m_txtAddressLine1.SelectAll();
            }

            else if (e.Error.Source is BaseLocation && e.Error.MemberName == Properties.Resources.BaseLocation_AddressLine2_Name)
            {
                m_Tabs.SelectedTab = m_TabPage1;
                m_txtAddressLine2.Focus();
                m_txtAddressLine2.SelectAll();
            }

            else if (e.Error.Source is BaseLocation && e.Error.MemberName == Properties.Resources.BaseLocation_City_Name)
            {
                m_Tabs.SelectedTab = m_TabPage1;
                m_txtCity.Focus();
                m_txtCity.SelectAll();
            }

            else if (e.Error.Source is BaseLocation && e.Error.MemberName == Properties.Resources.BaseLocation_Fax_Name)
            {
                m_Tabs.SelectedTab = m_TabPage1;
                m_txtFax.Focus();
                m_txtFax.SelectAll();
            }

            else if (e.Error.Source is BaseLocation && e.Error.MemberName == Properties.Resources.BaseLocation_Phone_Name)
            {
                m_Tabs.SelectedTab = m_TabPage1;
                m_txtPhone.Focus();
                m_txtPhone.SelectAll();
            }

            else if (e.Error.Source is BaseLocation && e.Error.MemberName == Properties.Resources.BaseLocation_Zip_Name)
            {
                m_Tabs.SelectedTab = m_TabPage1;
                m_txtPostalCode.Focus();
                m_txtPostalCode.SelectAll();
            }
        }

        /// <summary>
        /// All seven days are copied every time, whichever day changed. They are assigned directly
        /// instead of through DoCmd, so no command is created for them.
        /// </summary>
        private void m_ocxHoursOfOperation_DataChanged(object sender, EventArgs e)
        {

            m_BrilelixLocation.MondayTimes = m_ocxHoursOfOperation.Monday;
            m_BrilelixLocation.TuesdayTimes = m_ocxHoursOfOperation.Tuesday;
            m_BrilelixLocation.WednesdayTimes = m_ocxHoursOfOperation.Wednesday;
            m_BrilelixLocation.ThursdayTimes = m_ocxHoursOfOperation.Thursday;
            m_BrilelixLocation.FridayTimes = m_ocxHoursOfOperation.Friday;
            m_BrilelixLocation.SaturdayTimes = m_ocxHoursOfOperation.Saturday;
            m_BrilelixLocation.SundayTimes = m_ocxHoursOfOperation.Sunday;
            OnDataChanged();
        }

        #endregion

        #region Command Handling
        // This event is raised by the UndoManager, after it has undone or redone a command.
        private void Undo_AfterUndoOrRedo(object sender, EventArgs e)
        {
            // ReadProperties runs while both handler sets are still detached by
            // Undo_BeforeUndoOrRedo, so refilling the boxes neither restarts the timer nor writes
            // back.
            ReadProperties();
            TabControlEventsEnabled = true;
            FieldEventsEnabled = true;
        }

        // This event is raised by the UndoManager, before undoing or redoing a command.
        private void Undo_BeforeUndoOrRedo(object sender, EventArgs e)
        {
            // Stopping the timer drops any pending typed write, so it cannot fire during or after
            // the undo and overwrite the restored value.
            FieldEventsEnabled = false;
            TabControlEventsEnabled = false;
            m_tmrAfterTextChanged.Stop();
        }

        // Handle either stand-alone or undoable commands.
        private void DoCmd(ICommand command)
        {
            // An undoable command goes to the UndoManager when one is available. Anything else
            // runs directly and leaves no undo record.
            if (command is IUndoableCommand)
            {
                UndoManager undoManager = (UndoManager)GetService(typeof(UndoManager));

                if (undoManager == null)
                {
                    command.Do();
                }

                else
                {
                    undoManager.Do((IUndoableCommand)command);
                }
            }

            else
            {
                command.Do();
            }
        }

        // Handle just stand-alone commands.
        private void PushCmd(ICommand command)
        {
            // Commands that are not undoable, or arrive when no UndoManager exists, are discarded
            // without running.
            UndoManager undoManager = (UndoManager)GetService(typeof(UndoManager));

            if (undoManager != null && command is IUndoableCommand)
            {
                undoManager.Push((IUndoableCommand)command);
            }
        }
        #endregion

        #region GUI Handling
        // Single-point control of whether the fields' events are handled.
        private bool FieldEventsEnabled
        {
            get { return m_FieldEventsEnabled; }

            // Handlers change only on a real transition, so setting true twice never subscribes
            // twice and setting false twice never over-removes. Removal with a new delegate works
            // because delegates compare equal by target and method.
            set
            {
                if (value != m_FieldEventsEnabled && value == true)
                {
                    m_txtName.LostFocus += new EventHandler(Multiple_LostFocus);
                    m_txtAddressLine1.LostFocus += new EventHandler(Multiple_LostFocus);
                    m_txtAddressLine2.LostFocus += new EventHandler(Multiple_LostFocus);
                    m_txtCity.LostFocus += new EventHandler(Multiple_LostFocus);
                    m_txtPostalCode.LostFocus += new EventHandler(Multiple_LostFocus);
                    m_txtPhone.LostFocus += new EventHandler(Multiple_LostFocus);
                    m_txtFax.LostFocus += new EventHandler(Multiple_LostFocus);
                    m_txtState.LostFocus += new EventHandler(Multiple_LostFocus);

                    m_txtName.TextChanged += new EventHandler(Multiple_TextChanged);
                    m_txtAddressLine1.TextChanged += new EventHandler(Multiple_TextChanged);
                    m_txtAddressLine2.TextChanged += new EventHandler(Multiple_TextChanged);
                    m_txtCity.TextChanged += new EventHandler(Multiple_TextChanged);
                    m_txtPostalCode.TextChanged += new EventHandler(Multiple_TextChanged);
                    m_txtPhone.TextChanged += new EventHandler(Multiple_TextChanged);
                    m_txtFax.TextChanged += new EventHandler(Multiple_TextChanged);
                    m_txtState.TextChanged += new EventHandler(Multiple_TextChanged);

                    // The checkbox reuses the focus-loss handler, so each toggle writes
                    // IsPatientSchedulable immediately instead of waiting for focus to leave.
                    m_chkPatientSchedulable.CheckedChanged +=new EventHandler(Multiple_LostFocus);
                }

                else if (value != m_FieldEventsEnabled && value == false)
                {
                    m_txtName.LostFocus -= new EventHandler(Multiple_LostFocus);
                    m_txtAddressLine1.LostFocus -= new EventHandler(Multiple_LostFocus);
                    m_txtAddressLine2.LostFocus -= new EventHandler(Multiple_LostFocus);
                    m_txtCity.LostFocus -= new EventHandler(Multiple_LostFocus);
                    m_txtPostalCode.LostFocus -= new EventHandler(Multiple_LostFocus);
                    m_txtPhone.LostFocus -= new EventHandler(Multiple_LostFocus);
                    m_txtFax.LostFocus -= new EventHandler(Multiple_LostFocus);
                    m_txtState.LostFocus -= new EventHandler(Multiple_LostFocus);

                    m_txtName.TextChanged -= new EventHandler(Multiple_TextChanged);
                    m_txtAddressLine1.TextChanged -= new EventHandler(Multiple_TextChanged);
                    m_txtAddressLine2.TextChanged -= new EventHandler(Multiple_TextChanged);
                    m_txtCity.TextChanged -= new EventHandler(Multiple_TextChanged);
                    m_txtPostalCode.TextChanged -= new EventHandler(Multiple_TextChanged);
                    m_txtPhone.TextChanged -= new EventHandler(Multiple_TextChanged);
                    m_txtFax.TextChanged -= new EventHandler(Multiple_TextChanged);
                    m_txtState.TextChanged -= new EventHandler(Multiple_TextChanged);

                    m_chkPatientSchedulable.CheckedChanged -= new EventHandler(Multiple_LostFocus);
                }

                m_FieldEventsEnabled = value;
            }
        }

        /// <summary>
        /// Restarting the 200 ms timer on each keystroke debounces typing: keys 100 ms apart keep
        /// resetting it, and one tick fires 200 ms after the last key.
        /// </summary>
        private void Multiple_TextChanged(object sender, EventArgs e)
        {
            m_tmrAfterTextChanged.Stop();
            m_tmrAfterTextChanged.Start();
        }

        /// <summary>
        /// Events are suspended while writing so that changes made by the command do not re-enter
        /// the handlers. The finally block restores the previous state even if the write throws.
        /// </summary>
        private void Multiple_LostFocus(object sender, EventArgs e)
        {
            bool enabled = FieldEventsEnabled;
            FieldEventsEnabled = false;

            try
            {
                // Both the text boxes and the checkbox reach here as sender, and both are
                // Controls.
                WriteProperties((Control)sender);
            }

            finally
            {
                FieldEventsEnabled = enabled;
            }
        }
        #endregion

        #region Public Members
        public GaldaRelLocation BrilelixLocation
        {
            get { return m_BrilelixLocation; }

            // Outside design mode the value must not be null, because ReadProperties dereferences
            // it at once.
            set
            {
                m_BrilelixLocation = value;

                if (!DesignMode)
                {
                    ReadProperties();
                }
            }
        }
        #endregion

        #region Event Handling
        private void OnDataChanged()
        {
            if (m_DataChanged != null)
            {
                // Any exception from a subscriber is caught and discarded, so it never reaches
                // WriteProperties or the hours handler. Subscribers later in the invocation list
                // are skipped when an earlier one throws.
                try
                {
                    m_DataChanged(this, EventArgs.Empty);
                }

                catch
                {
                }
            }
        }
        #endregion

        #region Read/Write
        // Fill in the GUI's fields based on the location's properties.
        private void ReadProperties()
        {
            // The prior state is saved rather than forced to true, because the undo path calls
            // this while events are meant to stay off.
            bool enabled = FieldEventsEnabled;
            FieldEventsEnabled = false;

            try
            {
                m_txtAddressLine1.Text = m_BrilelixLocation.Address.AddressLine1;
                m_txtAddressLine2.Text = m_BrilelixLocation.Address.AddressLine2;
                m_txtCity.Text = m_BrilelixLocation.Address.City;
                m_txtName.Text = m_BrilelixLocation.Name;

                // Fax and Phone are trimmed and formatted for display, whereas WriteProperties
                // stores the box text as typed. When the formatted text differs, the caret moves
                // to the end so it does not jump back to the start. Any exception from positioning
                // the caret is ignored.
                if (m_txtFax.Text != WinFormsUtility.FormatPhoneNumber(m_BrilelixLocation.Fax.Trim()))
                {
                    m_txtFax.Text = WinFormsUtility.FormatPhoneNumber(m_BrilelixLocation.Fax.Trim());

                    try
                    {
                        m_txtFax.SelectionStart = m_txtFax.Text.Length;
                    }

                    catch (Exception) { }
                }
                else
                {
                    m_txtFax.Text = WinFormsUtility.FormatPhoneNumber(m_BrilelixLocation.Fax.Trim());
                }

                if (m_txtPhone.Text != WinFormsUtility.FormatPhoneNumber(m_BrilelixLocation.Phone.Trim()))
                {
                    m_txtPhone.Text = WinFormsUtility.FormatPhoneNumber(m_BrilelixLocation.Phone.Trim());

                    try
                    {
                        m_txtPhone.SelectionStart = m_txtPhone.Text.Length;
                    }

                    catch (Exception) { }
                }
                else
                {
                    m_txtPhone.Text = WinFormsUtility.FormatPhoneNumber(m_BrilelixLocation.Phone.Trim());
                }

                m_txtPostalCode.Text = m_BrilelixLocation.Address.Zip;
                m_txtState.Text = m_BrilelixLocation.Address.State;

                // The grid's day values are replaced and then repainted with Refresh.
                m_ocxHoursOfOperation.Monday = m_BrilelixLocation.MondayTimes;
                m_ocxHoursOfOperation.Tuesday = m_BrilelixLocation.TuesdayTimes;
                m_ocxHoursOfOperation.Wednesday = m_BrilelixLocation.WednesdayTimes;
                m_ocxHoursOfOperation.Thursday = m_BrilelixLocation.ThursdayTimes;
                m_ocxHoursOfOperation.Friday = m_BrilelixLocation.FridayTimes;
                m_ocxHoursOfOperation.Saturday = m_BrilelixLocation.SaturdayTimes;
                m_ocxHoursOfOperation.Sunday = m_BrilelixLocation.SundayTimes;

                m_chkPatientSchedulable.Checked = m_BrilelixLocation.IsPatientSchedulable;

                m_ocxHoursOfOperation.Refresh();
            }

            finally
            {
                FieldEventsEnabled = enabled;
            }
        }

        /// <summary>
        /// The control is matched by reference to exactly one property name. A control with no
        /// branch, such as a focused control outside these fields, writes nothing and raises no
        /// DataChanged.
        /// </summary>
        private void WriteProperties(Control forControl)
        {
            bool saveState = FieldEventsEnabled;
            FieldEventsEnabled = false;

            try
            {
                if (forControl == m_txtAddressLine1)
                {
                    // The property name strings must match the ones passed to SetTextBoxMaxLength
                    // in OnLoad.
                    DoCmd(new PropertySetCmd(m_BrilelixLocation.Address, "AddressLine1", m_txtAddressLine1.Text));
                    OnDataChanged();
                }

                else if (forControl == m_txtAddressLine2)
                {
                    DoCmd(new PropertySetCmd(m_BrilelixLocation.Address, "AddressLine2", m_txtAddressLine2.Text));
                    OnDataChanged();
                }

                else if (forControl == m_txtCity)
                {
                    DoCmd(new PropertySetCmd(m_BrilelixLocation.Address, "City", m_txtCity.Text));
                    OnDataChanged();
                }

                else if (forControl == m_txtFax)
                {
                    DoCmd(new PropertySetCmd(m_BrilelixLocation, "Fax", m_txtFax.Text));
                    OnDataChanged();
                }

                else if (forControl == m_txtName)
                {
                    DoCmd(new PropertySetCmd(m_BrilelixLocation, "Name", m_txtName.Text));
                    OnDataChanged();
                }

                else if (forControl == m_txtPhone)
                {
                    DoCmd(new PropertySetCmd(m_BrilelixLocation, "Phone", m_txtPhone.Text));
                    OnDataChanged();
                }

                else if (forControl == m_txtPostalCode)
                {
                    DoCmd(new PropertySetCmd(m_BrilelixLocation.Address, "Zip", m_txtPostalCode.Text));
                    OnDataChanged();
                }

                else if (forControl == m_txtState)
                {
                    DoCmd(new PropertySetCmd(m_BrilelixLocation.Address, "State", m_txtState.Text));
                    OnDataChanged();
                }
                else if (forControl == m_chkPatientSchedulable)
                {
                    DoCmd(new PropertySetCmd(m_BrilelixLocation, "IsPatientSchedulable", m_chkPatientSchedulable.Checked));
                    OnDataChanged();
                }
            }

            finally
            {
                // The saved state is restored rather than set to true, because Multiple_LostFocus
                // has already disabled events when it calls this.
                FieldEventsEnabled = saveState;
            }
        }

        /// <summary>
        /// The timer is stopped first so each burst of typing produces one write. The write targets
        /// whichever control holds focus at the tick, which is normally the box just typed in.
        /// </summary>
        private void m_tmrAfterTextChanged_Tick(object sender, EventArgs e)
        {
            m_tmrAfterTextChanged.Stop();

            Control control = WinFormsUtility.FindFocusedControl(this);

            if (control != null)
            {
                WriteProperties(control);
            }
        }
        #endregion

        #region Form Management
        // Single-point control of whether the tab control's events are handled.
        private bool TabControlEventsEnabled
        {
            get { return m_TabControlEventsEnabled; }

            set
            {
                // Uses the same transition-only attach and detach pattern as FieldEventsEnabled.
                if (value != m_TabControlEventsEnabled && value == true)
                {
                    m_Tabs.SelectedIndexChanged += new EventHandler(m_Tabs_SelectedIndexChanged);
                }

                else if (value != m_TabControlEventsEnabled && value == false)
                {
                    m_Tabs.SelectedIndexChanged -= new EventHandler(m_Tabs_SelectedIndexChanged);
                }

                m_TabControlEventsEnabled = value;
            }
        }

        /// <summary>
        /// Clears the grid and repaints it; the location is updated only if ClearAll raises the
        /// grid's DataChanged.
        /// </summary>
        private void m_mnuClearAll_Click(object sender, EventArgs e)
        {
            m_ocxHoursOfOperation.ClearAll();
            m_ocxHoursOfOperation.Refresh();
        }
        #endregion
	
        #region Properties
        /// <summary>
        /// Validate is called on each read, so the result reflects current values. A location that
        /// is null yields an empty collection instead of throwing.
        /// </summary>
        public ValidationErrorsCollection ValidationErrors
        {
            get
            {
                if (m_BrilelixLocation == null)
                {
                    return new ValidationErrorsCollection();
                }

                return m_BrilelixLocation.Validate();
            }
        }
        #endregion

		#region System Defined
		/// <summary>
		/// Disposes the designer-created container, which holds the timer and the context menu.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}

			base.Dispose(disposing);
        }

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ocxLocation));
            this.m_tmrAfterTextChanged = new System.Windows.Forms.Timer(this.components);
            this.m_Splitter = new System.Windows.Forms.SplitContainer();
            this.m_Tabs = new System.Windows.Forms.TabControl();
            this.m_TabPage1 = new System.Windows.Forms.TabPage();
            this.m_TabPage1Fill = new System.Windows.Forms.FlowLayoutPanel();
            this.m_lblName = new System.Windows.Forms.Label();
            this.m_txtName = new System.Windows.Forms.TextBox();
            this.m_lblAddressLine1 = new System.Windows.Forms.Label();
            this.m_txtAddressLine1 = new System.Windows.Forms.TextBox();
            this.m_txtAddressLine2 = new System.Windows.Forms.TextBox();
            this.m_lblCity = new System.Windows.Forms.Label();
            this.m_txtCity = new System.Windows.Forms.TextBox();
            this.m_lblState = new System.Windows.Forms.Label();
            this.m_txtState = new System.Windows.Forms.TextBox();
            this.m_lblPostalCode = new System.Windows.Forms.Label();
            this.m_txtPostalCode = new System.Windows.Forms.TextBox();
            this.m_lblPhone = new System.Windows.Forms.Label();
            this.m_txtPhone = new System.Windows.Forms.TextBox();
            this.m_lblFax = new System.Windows.Forms.Label();
            this.m_txtFax = new System.Windows.Forms.TextBox();
            this.m_chkPatientSchedulable = new System.Windows.Forms.CheckBox();
            this.m_TabPage2 = new System.Windows.Forms.TabPage();
            this.m_pnlTabPage2Fill = new System.Windows.Forms.Panel();
            this.m_ocxHoursOfOperation = new GalraNo.GaldaRel.UI.ocxHoursOfOperation();
            this.m_mnuGrid = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_mnuClearAll = new System.Windows.Forms.ToolStripMenuItem();
            this.m_Splitter.Panel1.SuspendLayout();
            this.m_Splitter.SuspendLayout();
            this.m_Tabs.SuspendLayout();
            this.m_TabPage1.SuspendLayout();
            this.m_TabPage1Fill.SuspendLayout();
            this.m_TabPage2.SuspendLayout();
            this.m_pnlTabPage2Fill.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxHoursOfOperation)).BeginInit();
            this.m_mnuGrid.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            this.m_tmrAfterTextChanged.Interval = 200;
            this.m_tmrAfterTextChanged.Tick += new System.EventHandler(this.m_tmrAfterTextChanged_Tick);
            resources.ApplyResources(this.m_Splitter, "m_Splitter");
            this.m_Splitter.Name = "m_Splitter";
            this.m_Splitter.Panel1.Controls.Add(this.m_Tabs);
            this.m_Splitter.Panel2Collapsed = true;
            this.m_Splitter.TabStop = false;
            this.m_Tabs.Controls.Add(this.m_TabPage1);
            this.m_Tabs.Controls.Add(this.m_TabPage2);
            resources.ApplyResources(this.m_Tabs, "m_Tabs");
            this.m_Tabs.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_Tabs.Name = "m_Tabs";
            this.m_Tabs.SelectedIndex = 0;
            this.m_TabPage1.Controls.Add(this.m_TabPage1Fill);
            this.m_TabPage1.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_TabPage1, "m_TabPage1");
            this.m_TabPage1.Name = "m_TabPage1";
            this.m_TabPage1.UseVisualStyleBackColor = true;
            resources.ApplyResources(this.m_TabPage1Fill, "m_TabPage1Fill");
            this.m_TabPage1Fill.Controls.Add(this.m_lblName);
            this.m_TabPage1Fill.Controls.Add(this.m_txtName);
            this.m_TabPage1Fill.Controls.Add(this.m_lblAddressLine1);
            this.m_TabPage1Fill.Controls.Add(this.m_txtAddressLine1);
            this.m_TabPage1Fill.Controls.Add(this.m_txtAddressLine2);
            this.m_TabPage1Fill.Controls.Add(this.m_lblCity);
            this.m_TabPage1Fill.Controls.Add(this.m_txtCity);
            this.m_TabPage1Fill.Controls.Add(this.m_lblState);
            this.m_TabPage1Fill.Controls.Add(this.m_txtState);
            this.m_TabPage1Fill.Controls.Add(this.m_lblPostalCode);
            this.m_TabPage1Fill.Controls.Add(this.m_txtPostalCode);
            this.m_TabPage1Fill.Controls.Add(this.m_lblPhone);
            this.m_TabPage1Fill.Controls.Add(this.m_txtPhone);
            this.m_TabPage1Fill.Controls.Add(this.m_lblFax);
            this.m_TabPage1Fill.Controls.Add(this.m_txtFax);
            this.m_TabPage1Fill.Controls.Add(this.m_chkPatientSchedulable);
            this.m_TabPage1Fill.Name = "m_TabPage1Fill";
            resources.ApplyResources(this.m_lblName, "m_lblName");
            this.m_lblName.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblName.Name = "m_lblName";
            this.m_txtName.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtName, "m_txtName");
            this.m_txtName.Name = "m_txtName";
            resources.ApplyResources(this.m_lblAddressLine1, "m_lblAddressLine1");
            this.m_lblAddressLine1.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblAddressLine1.Name = "m_lblAddressLine1";
            this.m_txtAddressLine1.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtAddressLine1, "m_txtAddressLine1");
            this.m_txtAddressLine1.Name = "m_txtAddressLine1";
            this.m_txtAddressLine2.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtAddressLine2, "m_txtAddressLine2");
            this.m_txtAddressLine2.Name = "m_txtAddressLine2";
            resources.ApplyResources(this.m_lblCity, "m_lblCity");
            this.m_lblCity.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblCity.Name = "m_lblCity";
            this.m_txtCity.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtCity, "m_txtCity");
            this.m_txtCity.Name = "m_txtCity";
            resources.ApplyResources(this.m_lblState, "m_lblState");
            this.m_lblState.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblState.Name = "m_lblState";
            this.m_txtState.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtState, "m_txtState");
            this.m_txtState.Name = "m_txtState";
            resources.ApplyResources(this.m_lblPostalCode, "m_lblPostalCode");
            this.m_lblPostalCode.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblPostalCode.Name = "m_lblPostalCode";
            this.m_txtPostalCode.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtPostalCode, "m_txtPostalCode");
            this.m_txtPostalCode.Name = "m_txtPostalCode";
            resources.ApplyResources(this.m_lblPhone, "m_lblPhone");
            this.m_lblPhone.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblPhone.Name = "m_lblPhone";
            this.m_txtPhone.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtPhone, "m_txtPhone");
            this.m_txtPhone.Name = "m_txtPhone";
            resources.ApplyResources(this.m_lblFax, "m_lblFax");
            this.m_lblFax.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblFax.Name = "m_lblFax";
            this.m_txtFax.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
            resources.ApplyResources(this.m_txtFax, "m_txtFax");
            this.m_txtFax.Name = "m_txtFax";
            resources.ApplyResources(this.m_chkPatientSchedulable, "m_chkPatientSchedulable");
            this.m_chkPatientSchedulable.Name = "m_chkPatientSchedulable";
            this.m_chkPatientSchedulable.UseVisualStyleBackColor = true;
            this.m_TabPage2.Controls.Add(this.m_pnlTabPage2Fill);
            this.m_TabPage2.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_TabPage2, "m_TabPage2");
            this.m_TabPage2.Name = "m_TabPage2";
            this.m_TabPage2.UseVisualStyleBackColor = true;
            this.m_pnlTabPage2Fill.Controls.Add(this.m_ocxHoursOfOperation);
            resources.ApplyResources(this.m_pnlTabPage2Fill, "m_pnlTabPage2Fill");
            this.m_pnlTabPage2Fill.Name = "m_pnlTabPage2Fill";
            resources.ApplyResources(this.m_ocxHoursOfOperation, "m_ocxHoursOfOperation");
            this.m_ocxHoursOfOperation.ContextMenuStrip = this.m_mnuGrid;
            this.m_ocxHoursOfOperation.Friday = null;
            this.m_ocxHoursOfOperation.Monday = null;
            this.m_ocxHoursOfOperation.Name = "m_ocxHoursOfOperation";
            this.m_ocxHoursOfOperation.NotOperatingColor = System.Drawing.Color.Beige;
            this.m_ocxHoursOfOperation.OperatingColor = System.Drawing.Color.DarkSeaGreen;
            this.m_ocxHoursOfOperation.Saturday = null;
            this.m_ocxHoursOfOperation.ShowHalfHours = true;
            this.m_ocxHoursOfOperation.StartAt = ((byte)(6));
            this.m_ocxHoursOfOperation.Sunday = null;
            this.m_ocxHoursOfOperation.Thursday = null;
            this.m_ocxHoursOfOperation.Tuesday = null;
            this.m_ocxHoursOfOperation.Wednesday = null;
            this.m_mnuGrid.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuClearAll});
            this.m_mnuGrid.Name = "m_mnuGrid";
            resources.ApplyResources(this.m_mnuGrid, "m_mnuGrid");
            this.m_mnuClearAll.Name = "m_mnuClearAll";
            resources.ApplyResources(this.m_mnuClearAll, "m_mnuClearAll");
            this.m_mnuClearAll.Click += new System.EventHandler(this.m_mnuClearAll_Click);
            this.Controls.Add(this.m_Splitter);
            this.Name = "ocxLocation";
            resources.ApplyResources(this, "$this");
            this.m_Splitter.Panel1.ResumeLayout(false);
            this.m_Splitter.ResumeLayout(false);
            this.m_Tabs.ResumeLayout(false);
            this.m_TabPage1.ResumeLayout(false);
            this.m_TabPage1Fill.ResumeLayout(false);
            this.m_TabPage1Fill.PerformLayout();
            this.m_TabPage2.ResumeLayout(false);
            this.m_pnlTabPage2Fill.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxHoursOfOperation)).EndInit();
            this.m_mnuGrid.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }
		#endregion
		#endregion
	#region Member Variables
    /// <summary>
    /// Tracks whether the field handlers are attached; change it only through FieldEventsEnabled so
    /// subscriptions stay in step.
    /// </summary>
    private bool m_FieldEventsEnabled;
    private GalraNo.GaldaRel.Practice.GaldaRelLocation m_BrilelixLocation;
    /// <summary>
    /// Holds the index selected before the next tab change. It starts at 0, the tab control's
    /// initial SelectedIndex.
    /// </summary>
    private int m_SelectedPage;
    /// <summary>
    /// Tracks whether SelectedIndexChanged is attached; change it only through
    /// TabControlEventsEnabled.
    /// </summary>
    private bool m_TabControlEventsEnabled;
	private System.ComponentModel.IContainer components;
    /// <summary>
    /// Debounce timer for typed input, restarted by Multiple_TextChanged and stopped before undo or
    /// redo.
    /// </summary>
    private System.Windows.Forms.Timer m_tmrAfterTextChanged;
    private System.Windows.Forms.SplitContainer m_Splitter;
    private System.Windows.Forms.TabControl m_Tabs;
    private System.Windows.Forms.TabPage m_TabPage1;
    private System.Windows.Forms.FlowLayoutPanel m_TabPage1Fill;
    private System.Windows.Forms.Label m_lblName;
    private System.Windows.Forms.TextBox m_txtName;
    private System.Windows.Forms.Label m_lblAddressLine1;
    private System.Windows.Forms.TextBox m_txtAddressLine1;
    private System.Windows.Forms.TextBox m_txtAddressLine2;
    private System.Windows.Forms.Label m_lblCity;
    private System.Windows.Forms.TextBox m_txtCity;
    private System.Windows.Forms.Label m_lblPostalCode;
    private System.Windows.Forms.TextBox m_txtPostalCode;
    private System.Windows.Forms.Label m_lblPhone;
    private System.Windows.Forms.TextBox m_txtPhone;
    private System.Windows.Forms.Label m_lblFax;
    private System.Windows.Forms.TextBox m_txtFax;
    private System.Windows.Forms.TabPage m_TabPage2;
    private System.Windows.Forms.Panel m_pnlTabPage2Fill;
    private ocxHoursOfOperation m_ocxHoursOfOperation;
    private System.Windows.Forms.ContextMenuStrip m_mnuGrid;
    private System.Windows.Forms.ToolStripMenuItem m_mnuClearAll;
    private System.Windows.Forms.Label m_lblState;
    private System.Windows.Forms.TextBox m_txtState;
    private System.Windows.Forms.CheckBox m_chkPatientSchedulable;
    /// <summary>
    /// Backing store for the public DataChanged accessors, invoked only by OnDataChanged.
    /// </summary>
    private event EventHandler m_DataChanged;
		#endregion
	}
}
