/*
 * Modal settings dialog that edits a StressConfig and CommonConfig in place across four tabs:
 * stress profiles, protocols, hardware devices and ports, and reasons for ending a test. The
 * constructor fills each tab from the config objects. Profile, protocol and reason edits go
 * straight into the config's collections as they happen, while hardware choices are copied back
 * only when OK passes the port checks in UpdateDataHardWarePage. The Protocols tab hosts one
 * swappable ProtocolSettingsGroup per test type, which must validate through UpdateData(true)
 * before the user can switch type, protocol or tab, or close with OK. Any edit sets
 * m_SettingsChanged, and OK returns DialogResult.OK only when something changed and the user
 * confirms saving.
 */
namespace DORDEREX.Stress
{
	using System;
	using System.Drawing;
	using System.Collections;
	using System.ComponentModel;
	using System.Windows.Forms;
	using DORDEREX;
	internal class SettingsForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Caller's config object, edited directly; profiles, protocols, reasons and hardware
		/// settings all live here.
		/// </summary>
		StressConfig m_StressConfig;
		CommonConfig m_CommonConfig;
		/// <summary>
		/// Set by nearly every edit handler and read by the caller through SettingsChanged;
		/// protocol-group changes are merged in only when that group is saved or swapped.
		/// </summary>
		bool m_SettingsChanged;
		/// <summary>
		/// Starts at -1 so the first type selection in the constructor never matches and always
		/// builds a settings group; it also serves as the ProtocolType value used to filter the
		/// protocol list.
		/// </summary>
		int m_curProtocolTypeIndex = -1;
		/// <summary>
		/// Group currently placed on the Protocols tab. Many handlers dereference it without a null
		/// check, so it must be created in the constructor before any of them can run.
		/// </summary>
		ProtocolSettingsGroup m_curProtocolSettingsGroup;
        private System.Windows.Forms.TabControl TabCtrl;
        private System.Windows.Forms.TabPage Profiles;
		private System.Windows.Forms.TabPage Hardware;
		private System.Windows.Forms.TabPage Reasons;
        private System.Windows.Forms.ListBox ProfileList;
        private System.Windows.Forms.Button AddProfile;
        private System.Windows.Forms.Button EditProfile;
        private System.Windows.Forms.Button DeleteProfile;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox ProfileCombo;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button OK;
        private System.Windows.Forms.Button Cancel;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.ListBox ReasonsList;
		private System.Windows.Forms.TabPage Protocols;
		private System.Windows.Forms.ListBox ProtocolList;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Button ProtocolDeleteButton;
		private System.Windows.Forms.Button ProtocolAddButton;
		private System.Windows.Forms.ComboBox ProtocolTestTypeCombo;
		private System.Windows.Forms.GroupBox ProtSetGroup;
		private System.Windows.Forms.Label ProtocolStatusLabel;
		private System.Windows.Forms.ComboBox HWEcgPortCombo;
		private System.Windows.Forms.RadioButton HWSerialPortRadio;
		private System.Windows.Forms.RadioButton HWUsbRadio;
		private System.Windows.Forms.ComboBox HWErgoPortCombo;
        private System.Windows.Forms.ComboBox HWErgometerCombo;
        private System.Windows.Forms.ComboBox HWTmillPortCombo;
		private System.Windows.Forms.ComboBox HWTreadmillCombo;
		/// <summary>
		/// Hidden ActiveX control; its DisplayDialog shows the port detection UI and ComSettingOk
		/// reports the result.
		/// </summary>
		private AxAUTODETECTXLib.AxAutoDetectX HWAutoDetectX;
		private System.Windows.Forms.Button ReasonDelete;
		private System.Windows.Forms.Button ReasonEdit;
		private System.Windows.Forms.Button ReasonAdd;
		private System.Windows.Forms.Button HWAutoDetect;
		private System.Windows.Forms.Button HelpBtn;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.CheckBox EnableOutputModuleCb;
		private System.Windows.Forms.Button SetupOutputModule;
		private System.Windows.Forms.GroupBox groupBox5;
		private System.Windows.Forms.ComboBox HWAutoBpCombo;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.ComboBox HWAutoBpPortCombo;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Order matters here: the configs must be stored before any Load call, and the protocol
		/// group only exists once the test type combo has a selection.
		/// </summary>
		public SettingsForm(StressConfig StrsCfg, CommonConfig ComCfg)
		{
			//
			// Required for Windows Form Designer support
			//
			this.InitializeComponent();
			CenterToParent();

			// Save off data for later use
			m_StressConfig = StrsCfg;
			m_CommonConfig = ComCfg;

			// Load controls
			this.LoadProfileListAndComboBox();
			// Setting the index fires ProtocolTestTypeCombo_OnSelChange, which creates the
			// Treadmill settings group and binds the first protocol of that type.
			this.ProtocolTestTypeCombo.SelectedIndex = 0;	// Also loads ProtocolListBox
			this.LoadProtocolListBox();
			// Passing false loads the hardware controls from the config instead of saving them.
			this.UpdateDataHardWarePage(false);
			this.LoadReasonListBox();
			// Cleared last because loading fires handlers (profile combo, hardware combos and
			// radios) that set the flag even though the user changed nothing.
			m_SettingsChanged = false;
		}

		/// <summary>
		/// Read by the caller after the dialog closes to decide whether the config needs
		/// persisting.
		/// </summary>
		public bool SettingsChanged
		{
			get { return m_SettingsChanged; }
		}


        /// <summary>
        /// Both controls receive the same profile instances held in the dictionary, so later code
        /// can reselect items by object reference.
        /// </summary>
        private void LoadProfileListAndComboBox()
        {
            // Load a sorted version of user and default profiles into profile list
            ArrayList sortedProfiles = new ArrayList();
            foreach (DictionaryEntry kvp in m_StressConfig.StressProfiles)
            {
                sortedProfiles.Add(kvp.Value);
            }
            // Dictionary enumeration order is not meaningful, so the values are sorted with
            // ProfileListItemComparer before display.
            sortedProfiles.Sort(new ProfileListItemComparer());

            this.ProfileList.Items.Clear();
            this.ProfileCombo.Items.Clear();
            this.ProfileList.BeginUpdate();
            this.ProfileCombo.BeginUpdate();
            for (int i = 0; i < sortedProfiles.Count; i++)
            {
                this.ProfileList.Items.Add(sortedProfiles[i]);
                this.ProfileCombo.Items.Add(sortedProfiles[i]);
            }
            this.ProfileList.EndUpdate();
            this.ProfileCombo.EndUpdate();

            // With no profiles, the combo is left without a selection and CurrentProfile is not
            // touched.
            if (this.ProfileCombo.Items.Count >= 1)
            {
                // FindString matches the first item whose text starts with the given string,
                // ignoring case. If CurrentProfile names a removed profile, this returns -1 and
                // the first sorted profile is chosen instead; setting SelectedIndex then fires
                // ProfileCombo_SelectedValueChanged, which writes that name back as
                // CurrentProfile.
                int curProfileIndex = this.ProfileCombo.FindString(m_StressConfig.CurrentProfile);
                if (curProfileIndex == -1)
                {
                    curProfileIndex = 0;
                }
                this.ProfileCombo.SelectedIndex = curProfileIndex;
            }
        }

		/// <summary>
		/// Used after adding or editing a profile. Callers pass the instances to reselect, which
		/// must be the same objects now in the dictionary for the reference match to work; a null
		/// argument leaves that control's default selection.
		/// </summary>
		protected void ReloadProfileListAndComboBox(Object pcSel, Object plSel)
		{
			// Reload the lists, then restore the selections of the relevant controls...
			LoadProfileListAndComboBox();
			
			if(pcSel != null)
				this.ProfileCombo.SelectedItem = pcSel;

			if(plSel != null)
				this.ProfileList.SelectedItem = plSel;
		}

		/// <summary>
		/// Disposes the designer component container only when called from Dispose(), then lets the
		/// base form release its controls.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		// Required method for Designer support - do not modify
		// the contents of this method with the code editor.
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SettingsForm));
			this.TabCtrl = new System.Windows.Forms.TabControl();
			this.Profiles = new System.Windows.Forms.TabPage();
			this.label9 = new System.Windows.Forms.Label();
			this.label8 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.ProfileCombo = new System.Windows.Forms.ComboBox();
			this.label1 = new System.Windows.Forms.Label();
			this.DeleteProfile = new System.Windows.Forms.Button();
			this.EditProfile = new System.Windows.Forms.Button();
			this.AddProfile = new System.Windows.Forms.Button();
			this.ProfileList = new System.Windows.Forms.ListBox();
			this.Protocols = new System.Windows.Forms.TabPage();
			this.ProtocolStatusLabel = new System.Windows.Forms.Label();
			this.ProtocolDeleteButton = new System.Windows.Forms.Button();
			this.ProtocolAddButton = new System.Windows.Forms.Button();
			this.ProtSetGroup = new System.Windows.Forms.GroupBox();
			this.ProtocolTestTypeCombo = new System.Windows.Forms.ComboBox();
			this.label10 = new System.Windows.Forms.Label();
			this.ProtocolList = new System.Windows.Forms.ListBox();
			this.Hardware = new System.Windows.Forms.TabPage();
			this.groupBox5 = new System.Windows.Forms.GroupBox();
			this.HWAutoBpPortCombo = new System.Windows.Forms.ComboBox();
			this.label11 = new System.Windows.Forms.Label();
			this.HWAutoBpCombo = new System.Windows.Forms.ComboBox();
			this.groupBox3 = new System.Windows.Forms.GroupBox();
			this.SetupOutputModule = new System.Windows.Forms.Button();
			this.EnableOutputModuleCb = new System.Windows.Forms.CheckBox();
			this.groupBox4 = new System.Windows.Forms.GroupBox();
			this.HWAutoDetect = new System.Windows.Forms.Button();
			this.HWEcgPortCombo = new System.Windows.Forms.ComboBox();
			this.label5 = new System.Windows.Forms.Label();
			this.HWSerialPortRadio = new System.Windows.Forms.RadioButton();
			this.HWUsbRadio = new System.Windows.Forms.RadioButton();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.HWErgoPortCombo = new System.Windows.Forms.ComboBox();
			this.HWErgometerCombo = new System.Windows.Forms.ComboBox();
			this.label6 = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.HWTmillPortCombo = new System.Windows.Forms.ComboBox();
			this.label4 = new System.Windows.Forms.Label();
			this.HWTreadmillCombo = new System.Windows.Forms.ComboBox();
			this.Reasons = new System.Windows.Forms.TabPage();
			this.label3 = new System.Windows.Forms.Label();
			this.ReasonDelete = new System.Windows.Forms.Button();
			this.ReasonEdit = new System.Windows.Forms.Button();
			this.ReasonAdd = new System.Windows.Forms.Button();
			this.ReasonsList = new System.Windows.Forms.ListBox();
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.HelpBtn = new System.Windows.Forms.Button();
			this.HWAutoDetectX = new AxAUTODETECTXLib.AxAutoDetectX();
			this.TabCtrl.SuspendLayout();
			this.Profiles.SuspendLayout();
			this.Protocols.SuspendLayout();
			this.Hardware.SuspendLayout();
			this.groupBox5.SuspendLayout();
			this.groupBox3.SuspendLayout();
			this.groupBox4.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.Reasons.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.HWAutoDetectX)).BeginInit();
			this.SuspendLayout();
			// 
			// TabCtrl
			// 
			this.TabCtrl.Controls.Add(this.Profiles);
			this.TabCtrl.Controls.Add(this.Protocols);
			this.TabCtrl.Controls.Add(this.Hardware);
			this.TabCtrl.Controls.Add(this.Reasons);
			this.TabCtrl.Location = new System.Drawing.Point(8, 16);
			this.TabCtrl.Name = "TabCtrl";
			this.TabCtrl.SelectedIndex = 0;
			this.TabCtrl.Size = new System.Drawing.Size(468, 384);
			this.TabCtrl.TabIndex = 0;
			this.TabCtrl.SelectedIndexChanged += new System.EventHandler(this.TabCtrl_SelectedIndexChanged);
			// 
			// Profiles
			// 
			this.Profiles.Controls.Add(this.label9);
			this.Profiles.Controls.Add(this.label8);
			this.Profiles.Controls.Add(this.label7);
			this.Profiles.Controls.Add(this.label2);
			this.Profiles.Controls.Add(this.ProfileCombo);
			this.Profiles.Controls.Add(this.label1);
			this.Profiles.Controls.Add(this.DeleteProfile);
			this.Profiles.Controls.Add(this.EditProfile);
			this.Profiles.Controls.Add(this.AddProfile);
			this.Profiles.Controls.Add(this.ProfileList);
			this.Profiles.Location = new System.Drawing.Point(4, 22);
			this.Profiles.Name = "Profiles";
			this.Profiles.Size = new System.Drawing.Size(460, 358);
			this.Profiles.TabIndex = 0;
			this.Profiles.Text = "Profiles";
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(244, 212);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(180, 40);
			this.label9.TabIndex = 9;
			this.label9.Text = "The \"Default\" profiles cannot be edited or deleted.";
			// 
			// label8
			// 
			this.label8.Location = new System.Drawing.Point(244, 148);
			this.label8.Name = "label8";
			this.label8.Size = new System.Drawing.Size(180, 52);
			this.label8.TabIndex = 8;
			this.label8.Text = "To edit an existing profile, select the profile in the list, then click on Edit or" +
				" double click on the profile name.";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(244, 92);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(180, 48);
			this.label7.TabIndex = 7;
			this.label7.Text = "To add a new profile, select an existing profile from the list to the left, then " +
				"click on Add.";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(244, 32);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(152, 16);
			this.label2.TabIndex = 6;
			this.label2.Text = "Current Profile";
			// 
			// ProfileCombo
			// 
			this.ProfileCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ProfileCombo.Location = new System.Drawing.Point(244, 48);
			this.ProfileCombo.Name = "ProfileCombo";
			this.ProfileCombo.Size = new System.Drawing.Size(164, 21);
			this.ProfileCombo.TabIndex = 5;
			this.ProfileCombo.SelectedValueChanged += new System.EventHandler(this.ProfileCombo_SelectedValueChanged);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(60, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(152, 16);
			this.label1.TabIndex = 4;
			this.label1.Text = "Available Profiles";
			// 
			// DeleteProfile
			// 
			this.DeleteProfile.Location = new System.Drawing.Point(180, 312);
			this.DeleteProfile.Name = "DeleteProfile";
			this.DeleteProfile.Size = new System.Drawing.Size(56, 23);
			this.DeleteProfile.TabIndex = 3;
			this.DeleteProfile.Text = "&Delete";
			this.DeleteProfile.Click += new System.EventHandler(this.DeleteProfile_Click);
			// 
			// EditProfile
			// 
			this.EditProfile.Location = new System.Drawing.Point(120, 312);
			this.EditProfile.Name = "EditProfile";
			this.EditProfile.Size = new System.Drawing.Size(56, 23);
			this.EditProfile.TabIndex = 2;
			this.EditProfile.Text = "&Edit";
			this.EditProfile.Click += new System.EventHandler(this.EditProfile_Click);
			// 
			// AddProfile
			// 
			this.AddProfile.Location = new System.Drawing.Point(60, 312);
			this.AddProfile.Name = "AddProfile";
			this.AddProfile.Size = new System.Drawing.Size(56, 23);
			this.AddProfile.TabIndex = 1;
			this.AddProfile.Text = "&Add";
			this.AddProfile.Click += new System.EventHandler(this.AddProfile_Click);
			// 
			// ProfileList
			// 
			this.ProfileList.Location = new System.Drawing.Point(60, 32);
			this.ProfileList.Name = "ProfileList";
			this.ProfileList.Size = new System.Drawing.Size(176, 264);
			this.ProfileList.TabIndex = 0;
			this.ProfileList.DoubleClick += new System.EventHandler(this.ProfileList_DoubleClick);
			// 
			// Protocols
			// 
			this.Protocols.Controls.Add(this.ProtocolStatusLabel);
			this.Protocols.Controls.Add(this.ProtocolDeleteButton);
			this.Protocols.Controls.Add(this.ProtocolAddButton);
			this.Protocols.Controls.Add(this.ProtSetGroup);
			this.Protocols.Controls.Add(this.ProtocolTestTypeCombo);
			this.Protocols.Controls.Add(this.label10);
			this.Protocols.Controls.Add(this.ProtocolList);
			this.Protocols.Location = new System.Drawing.Point(4, 22);
			this.Protocols.Name = "Protocols";
			this.Protocols.Size = new System.Drawing.Size(460, 358);
			this.Protocols.TabIndex = 3;
			this.Protocols.Text = "Protocols";
			this.Protocols.Click += new System.EventHandler(this.TmillProtocols_Click);
			// 
			// ProtocolStatusLabel
			// 
			this.ProtocolStatusLabel.Location = new System.Drawing.Point(148, 16);
			this.ProtocolStatusLabel.Name = "ProtocolStatusLabel";
			this.ProtocolStatusLabel.Size = new System.Drawing.Size(272, 32);
			this.ProtocolStatusLabel.TabIndex = 7;
			this.ProtocolStatusLabel.Text = "The currently selected protocol is a standard protocol and cannot be edited or de" +
				"leted.";
			// 
			// ProtocolDeleteButton
			// 
			this.ProtocolDeleteButton.Location = new System.Drawing.Point(80, 296);
			this.ProtocolDeleteButton.Name = "ProtocolDeleteButton";
			this.ProtocolDeleteButton.Size = new System.Drawing.Size(48, 23);
			this.ProtocolDeleteButton.TabIndex = 6;
			this.ProtocolDeleteButton.Text = "Delete";
			this.ProtocolDeleteButton.Click += new System.EventHandler(this.ProtocolDeleteButton_Click);
			// 
			// ProtocolAddButton
			// 
			this.ProtocolAddButton.Location = new System.Drawing.Point(8, 296);
			this.ProtocolAddButton.Name = "ProtocolAddButton";
			this.ProtocolAddButton.Size = new System.Drawing.Size(48, 23);
			this.ProtocolAddButton.TabIndex = 4;
			this.ProtocolAddButton.Text = "Add";
			this.ProtocolAddButton.Click += new System.EventHandler(this.ProtocolAddButton_Click);
			// 
			// ProtSetGroup
			// 
			this.ProtSetGroup.Location = new System.Drawing.Point(140, 56);
			this.ProtSetGroup.Name = "ProtSetGroup";
			this.ProtSetGroup.Size = new System.Drawing.Size(312, 292);
			this.ProtSetGroup.TabIndex = 3;
			this.ProtSetGroup.TabStop = false;
			this.ProtSetGroup.Text = "Protocol Settings";
			this.ProtSetGroup.Visible = false;
			// 
			// ProtocolTestTypeCombo
			// 
			this.ProtocolTestTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ProtocolTestTypeCombo.Items.AddRange(new object[] {
                                                                       "Treadmill",
                                                                       "Ramp Treadmill",
                                                                       "Bicycle Ergometer",
                                                                       "Pharmacological"});
			this.ProtocolTestTypeCombo.Location = new System.Drawing.Point(8, 28);
			this.ProtocolTestTypeCombo.Name = "ProtocolTestTypeCombo";
			this.ProtocolTestTypeCombo.Size = new System.Drawing.Size(124, 21);
			this.ProtocolTestTypeCombo.TabIndex = 2;
			this.ProtocolTestTypeCombo.SelectedIndexChanged += new System.EventHandler(this.ProtocolTestTypeCombo_OnSelChange);
			// 
			// label10
			// 
			this.label10.Location = new System.Drawing.Point(8, 12);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(76, 12);
			this.label10.TabIndex = 1;
			this.label10.Text = "Protocol Type";
			// 
			// ProtocolList
			// 
			this.ProtocolList.Items.AddRange(new object[] {
                                                              "Balke-Ware",
                                                              "Bruce",
                                                              "Ellestad",
                                                              "Modified Bruce",
                                                              "Naughton"});
			this.ProtocolList.Location = new System.Drawing.Point(8, 60);
			this.ProtocolList.Name = "ProtocolList";
			this.ProtocolList.Size = new System.Drawing.Size(124, 225);
			this.ProtocolList.TabIndex = 0;
			this.ProtocolList.SelectedIndexChanged += new System.EventHandler(this.ProtocolList_SelectedIndexChanged);
			// 
			// Hardware
			// 
			this.Hardware.Controls.Add(this.groupBox5);
			this.Hardware.Controls.Add(this.groupBox3);
			this.Hardware.Controls.Add(this.groupBox4);
			this.Hardware.Controls.Add(this.groupBox2);
			this.Hardware.Controls.Add(this.groupBox1);
			this.Hardware.Controls.Add(this.HWAutoDetectX);
			this.Hardware.Location = new System.Drawing.Point(4, 22);
			this.Hardware.Name = "Hardware";
			this.Hardware.Size = new System.Drawing.Size(460, 358);
			this.Hardware.TabIndex = 1;
			this.Hardware.Text = "Hardware";
			// 
			// groupBox5
			// 
			this.groupBox5.Controls.Add(this.HWAutoBpPortCombo);
			this.groupBox5.Controls.Add(this.label11);
			this.groupBox5.Controls.Add(this.HWAutoBpCombo);
			this.groupBox5.Location = new System.Drawing.Point(192, 116);
			this.groupBox5.Name = "groupBox5";
			this.groupBox5.Size = new System.Drawing.Size(180, 100);
			this.groupBox5.TabIndex = 6;
			this.groupBox5.TabStop = false;
			this.groupBox5.Text = "Automatic BP Module";
			// 
			// HWAutoBpPortCombo
			// 
			this.HWAutoBpPortCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.HWAutoBpPortCombo.Items.AddRange(new object[] {
                                                                   "COM 1",
                                                                   "COM 2",
                                                                   "COM 3",
                                                                   "COM 4",
                                                                   "COM 5",
                                                                   "COM 6",
                                                                   "COM 7",
                                                                   "COM 8",
                                                                   "COM 9",
                                                                   "COM 10",
                                                                   "COM 11",
                                                                   "COM 12"});
			this.HWAutoBpPortCombo.Location = new System.Drawing.Point(72, 60);
			this.HWAutoBpPortCombo.Name = "HWAutoBpPortCombo";
			this.HWAutoBpPortCombo.Size = new System.Drawing.Size(72, 21);
			this.HWAutoBpPortCombo.TabIndex = 6;
			this.HWAutoBpPortCombo.SelectionChangeCommitted += new System.EventHandler(this.HWAutoBpPortCombo_SelectionChangeCommitted);
			// 
			// label11
			// 
			this.label11.Location = new System.Drawing.Point(12, 60);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(64, 16);
			this.label11.TabIndex = 1;
			this.label11.Text = "Serial Port";
			// 
			// HWAutoBpCombo
			// 
			this.HWAutoBpCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.HWAutoBpCombo.Items.AddRange(new object[] {
                                                               "<None>",
                                                               "Suntech Tango",
                                                               "Ergoline"});
			this.HWAutoBpCombo.Location = new System.Drawing.Point(12, 28);
			this.HWAutoBpCombo.Name = "HWAutoBpCombo";
			this.HWAutoBpCombo.Size = new System.Drawing.Size(156, 21);
			this.HWAutoBpCombo.TabIndex = 0;
			this.HWAutoBpCombo.SelectionChangeCommitted += new System.EventHandler(this.HWAutoBpCombo_SelectionChangeCommitted);
			// 
			// groupBox3
			// 
			this.groupBox3.Controls.Add(this.SetupOutputModule);
			this.groupBox3.Controls.Add(this.EnableOutputModuleCb);
			this.groupBox3.Location = new System.Drawing.Point(8, 260);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new System.Drawing.Size(180, 88);
			this.groupBox3.TabIndex = 5;
			this.groupBox3.TabStop = false;
			this.groupBox3.Text = "Stress Output Module";
			// 
			// SetupOutputModule
			// 
			this.SetupOutputModule.Location = new System.Drawing.Point(36, 52);
			this.SetupOutputModule.Name = "SetupOutputModule";
			this.SetupOutputModule.Size = new System.Drawing.Size(75, 23);
			this.SetupOutputModule.TabIndex = 1;
			this.SetupOutputModule.Text = "Setup";
			this.SetupOutputModule.Click += new System.EventHandler(this.SetupOutputModule_Click);
			// 
			// EnableOutputModuleCb
			// 
			this.EnableOutputModuleCb.Location = new System.Drawing.Point(16, 24);
			this.EnableOutputModuleCb.Name = "EnableOutputModuleCb";
			this.EnableOutputModuleCb.Size = new System.Drawing.Size(104, 20);
			this.EnableOutputModuleCb.TabIndex = 0;
			this.EnableOutputModuleCb.Text = "Enable";
			this.EnableOutputModuleCb.Click += new System.EventHandler(this.EnableOutputModuleCb_Click);
			// 
			// groupBox4
			// 
			this.groupBox4.Controls.Add(this.HWAutoDetect);
			this.groupBox4.Controls.Add(this.HWEcgPortCombo);
			this.groupBox4.Controls.Add(this.label5);
			this.groupBox4.Controls.Add(this.HWSerialPortRadio);
			this.groupBox4.Controls.Add(this.HWUsbRadio);
			this.groupBox4.Location = new System.Drawing.Point(8, 116);
			this.groupBox4.Name = "groupBox4";
			this.groupBox4.Size = new System.Drawing.Size(180, 136);
			this.groupBox4.TabIndex = 3;
			this.groupBox4.TabStop = false;
			this.groupBox4.Text = "ECG Module";
			// 
			// HWAutoDetect
			// 
			this.HWAutoDetect.Location = new System.Drawing.Point(56, 104);
			this.HWAutoDetect.Name = "HWAutoDetect";
			this.HWAutoDetect.Size = new System.Drawing.Size(75, 23);
			this.HWAutoDetect.TabIndex = 7;
			this.HWAutoDetect.Text = "Auto Detect";
			this.HWAutoDetect.Click += new System.EventHandler(this.HWAutoDetect_Click);
			// 
			// HWEcgPortCombo
			// 
			this.HWEcgPortCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.HWEcgPortCombo.Items.AddRange(new object[] {
                                                                "COM 1",
                                                                "COM 2",
                                                                "COM 3",
                                                                "COM 4",
                                                                "COM 5",
                                                                "COM 6",
                                                                "COM 7",
                                                                "COM 8",
                                                                "COM 9",
                                                                "COM 10",
                                                                "COM 11",
                                                                "COM 12"});
			this.HWEcgPortCombo.Location = new System.Drawing.Point(100, 72);
			this.HWEcgPortCombo.Name = "HWEcgPortCombo";
			this.HWEcgPortCombo.Size = new System.Drawing.Size(72, 21);
			this.HWEcgPortCombo.TabIndex = 6;
			this.HWEcgPortCombo.SelectedIndexChanged += new System.EventHandler(this.HWPortCombo_SelectedIndexChanged);
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(44, 72);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(60, 16);
			this.label5.TabIndex = 5;
			this.label5.Text = "Serial Port";
			// 
			// HWSerialPortRadio
			// 
			this.HWSerialPortRadio.Location = new System.Drawing.Point(28, 48);
			this.HWSerialPortRadio.Name = "HWSerialPortRadio";
			this.HWSerialPortRadio.Size = new System.Drawing.Size(120, 16);
			this.HWSerialPortRadio.TabIndex = 1;
			this.HWSerialPortRadio.TabStop = true;
			this.HWSerialPortRadio.Text = "Serial Port Version";
			this.HWSerialPortRadio.CheckedChanged += new System.EventHandler(this.HWSerialPortRadio_CheckedChanged);
			// 
			// HWUsbRadio
			// 
			this.HWUsbRadio.Location = new System.Drawing.Point(28, 24);
			this.HWUsbRadio.Name = "HWUsbRadio";
			this.HWUsbRadio.Size = new System.Drawing.Size(104, 16);
			this.HWUsbRadio.TabIndex = 0;
			this.HWUsbRadio.TabStop = true;
			this.HWUsbRadio.Text = "USB Version";
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.HWErgoPortCombo);
			this.groupBox2.Controls.Add(this.HWErgometerCombo);
			this.groupBox2.Controls.Add(this.label6);
			this.groupBox2.Location = new System.Drawing.Point(192, 16);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(180, 88);
			this.groupBox2.TabIndex = 1;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Bicycle Ergometer";
			// 
			// HWErgoPortCombo
			// 
			this.HWErgoPortCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.HWErgoPortCombo.Items.AddRange(new object[] {
                                                                 "COM 1",
                                                                 "COM 2",
                                                                 "COM 3",
                                                                 "COM 4",
                                                                 "COM 5",
                                                                 "COM 6",
                                                                 "COM 7",
                                                                 "COM 8",
                                                                 "COM 9",
                                                                 "COM 10",
                                                                 "COM 11",
                                                                 "COM 12"});
			this.HWErgoPortCombo.Location = new System.Drawing.Point(72, 56);
			this.HWErgoPortCombo.Name = "HWErgoPortCombo";
			this.HWErgoPortCombo.Size = new System.Drawing.Size(72, 21);
			this.HWErgoPortCombo.TabIndex = 5;
			this.HWErgoPortCombo.SelectedIndexChanged += new System.EventHandler(this.HWPortCombo_SelectedIndexChanged);
			// 
			// HWErgometerCombo
			// 
			this.HWErgometerCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.HWErgometerCombo.Items.AddRange(new object[] {
                                                                  "None",
                                                                  "Maker #1 Model #1",
                                                                  "Maker #2 Model #1"});
			this.HWErgometerCombo.Location = new System.Drawing.Point(12, 24);
			this.HWErgometerCombo.Name = "HWErgometerCombo";
			this.HWErgometerCombo.Size = new System.Drawing.Size(160, 21);
			this.HWErgometerCombo.TabIndex = 4;
			this.HWErgometerCombo.SelectionChangeCommitted += new System.EventHandler(this.HWErgometerCombo_SelectionChangeCommitted);
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(12, 56);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(60, 16);
			this.label6.TabIndex = 4;
			this.label6.Text = "Serial Port";
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.HWTmillPortCombo);
			this.groupBox1.Controls.Add(this.label4);
			this.groupBox1.Controls.Add(this.HWTreadmillCombo);
			this.groupBox1.Location = new System.Drawing.Point(8, 16);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(180, 88);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Treadmill";
			// 
			// HWTmillPortCombo
			// 
			this.HWTmillPortCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.HWTmillPortCombo.Items.AddRange(new object[] {
                                                                  "COM 1",
                                                                  "COM 2",
                                                                  "COM 3",
                                                                  "COM 4",
                                                                  "COM 5",
                                                                  "COM 6",
                                                                  "COM 7",
                                                                  "COM 8",
                                                                  "COM 9",
                                                                  "COM 10",
                                                                  "COM 11",
                                                                  "COM 12"});
			this.HWTmillPortCombo.Location = new System.Drawing.Point(72, 56);
			this.HWTmillPortCombo.Name = "HWTmillPortCombo";
			this.HWTmillPortCombo.Size = new System.Drawing.Size(72, 21);
			this.HWTmillPortCombo.TabIndex = 3;
			this.HWTmillPortCombo.SelectedIndexChanged += new System.EventHandler(this.HWPortCombo_SelectedIndexChanged);
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(12, 56);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(60, 16);
			this.label4.TabIndex = 2;
			this.label4.Text = "Serial Port";
			// 
			// HWTreadmillCombo
			// 
			this.HWTreadmillCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.HWTreadmillCombo.Items.AddRange(new object[] {
                                                                  "None",
                                                                  "Trackmaster Model xxx",
                                                                  "Parker Model xxx"});
			this.HWTreadmillCombo.Location = new System.Drawing.Point(12, 24);
			this.HWTreadmillCombo.Name = "HWTreadmillCombo";
			this.HWTreadmillCombo.Size = new System.Drawing.Size(160, 21);
			this.HWTreadmillCombo.TabIndex = 0;
			this.HWTreadmillCombo.SelectionChangeCommitted += new System.EventHandler(this.HWTreadmillCombo_SelectionChangeCommitted);
			// 
			// Reasons
			// 
			this.Reasons.Controls.Add(this.label3);
			this.Reasons.Controls.Add(this.ReasonDelete);
			this.Reasons.Controls.Add(this.ReasonEdit);
			this.Reasons.Controls.Add(this.ReasonAdd);
			this.Reasons.Controls.Add(this.ReasonsList);
			this.Reasons.Location = new System.Drawing.Point(4, 22);
			this.Reasons.Name = "Reasons";
			this.Reasons.Size = new System.Drawing.Size(460, 358);
			this.Reasons.TabIndex = 2;
			this.Reasons.Text = "Reasons";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(20, 8);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(428, 32);
			this.label3.TabIndex = 7;
			this.label3.Text = "Customize the list of reasons for terminating the test by adding, editing or dele" +
				"ting items in the list.";
			// 
			// ReasonDelete
			// 
			this.ReasonDelete.Location = new System.Drawing.Point(264, 316);
			this.ReasonDelete.Name = "ReasonDelete";
			this.ReasonDelete.Size = new System.Drawing.Size(56, 23);
			this.ReasonDelete.TabIndex = 6;
			this.ReasonDelete.Text = "&Delete";
			this.ReasonDelete.Click += new System.EventHandler(this.ReasonDelete_Click);
			// 
			// ReasonEdit
			// 
			this.ReasonEdit.Location = new System.Drawing.Point(204, 316);
			this.ReasonEdit.Name = "ReasonEdit";
			this.ReasonEdit.Size = new System.Drawing.Size(56, 23);
			this.ReasonEdit.TabIndex = 5;
			this.ReasonEdit.Text = "&Edit";
			this.ReasonEdit.Click += new System.EventHandler(this.ReasonEdit_Click);
			// 
			// ReasonAdd
			// 
			this.ReasonAdd.Location = new System.Drawing.Point(144, 316);
			this.ReasonAdd.Name = "ReasonAdd";
			this.ReasonAdd.Size = new System.Drawing.Size(56, 23);
			this.ReasonAdd.TabIndex = 4;
			this.ReasonAdd.Text = "&Add";
			this.ReasonAdd.Click += new System.EventHandler(this.ReasonAdd_Click);
			// 
			// ReasonsList
			// 
			this.ReasonsList.Items.AddRange(new object[] {
                                                             "Arrhythmias",
                                                             "Chest pain",
                                                             "Dyspnea",
                                                             "Fatigue",
                                                             "Frequent VE beats",
                                                             "Hypertensive BP response",
                                                             "Hypotensive BP response",
                                                             "Leg pain",
                                                             "Signs of poor perfusion (cyanosis or pallor)",
                                                             "ST segment depression",
                                                             "Syncope",
                                                             "Target HR attained",
                                                             "Target METS attained",
                                                             "Unable to use exercise device"});
			this.ReasonsList.Location = new System.Drawing.Point(124, 44);
			this.ReasonsList.Name = "ReasonsList";
			this.ReasonsList.Size = new System.Drawing.Size(220, 264);
			this.ReasonsList.Sorted = true;
			this.ReasonsList.TabIndex = 0;
			this.ReasonsList.DoubleClick += new System.EventHandler(this.ReasonsList_DoubleClick);
			// 
			// OK
			// 
			this.OK.Location = new System.Drawing.Point(103, 416);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(75, 23);
			this.OK.TabIndex = 1;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// 
			// Cancel
			// 
			this.Cancel.Location = new System.Drawing.Point(203, 416);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(75, 23);
			this.Cancel.TabIndex = 2;
			this.Cancel.Text = "Cancel";
			this.Cancel.Click += new System.EventHandler(this.Cancel_Click);
			// 
			// HelpBtn
			// 
			this.HelpBtn.Location = new System.Drawing.Point(303, 416);
			this.HelpBtn.Name = "HelpBtn";
			this.HelpBtn.Size = new System.Drawing.Size(75, 23);
			this.HelpBtn.TabIndex = 3;
			this.HelpBtn.Text = "Help";
			this.HelpBtn.Click += new System.EventHandler(this.Help_Click);
			// 
			// HWAutoDetectX
			// 
			this.HWAutoDetectX.Enabled = true;
			this.HWAutoDetectX.Location = new System.Drawing.Point(192, 316);
			this.HWAutoDetectX.Name = "HWAutoDetectX";
			this.HWAutoDetectX.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("HWAutoDetectX.OcxState")));
			this.HWAutoDetectX.Size = new System.Drawing.Size(96, 32);
			this.HWAutoDetectX.TabIndex = 4;
			this.HWAutoDetectX.Visible = false;
			this.HWAutoDetectX.ComSettingOk += new System.EventHandler(this.HWAutoDetectCtrl_ComSettingOk);
			// 
			// SettingsForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(480, 449);
			this.ControlBox = false;
			this.Controls.Add(this.HelpBtn);
			this.Controls.Add(this.Cancel);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.TabCtrl);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SettingsForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "IQstress Settings";
			this.Load += new System.EventHandler(this.SettingsForm_Load);
			this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.SettingsForm_HelpRequested);
			this.TabCtrl.ResumeLayout(false);
			this.Profiles.ResumeLayout(false);
			this.Protocols.ResumeLayout(false);
			this.Hardware.ResumeLayout(false);
			this.groupBox5.ResumeLayout(false);
			this.groupBox3.ResumeLayout(false);
			this.groupBox4.ResumeLayout(false);
			this.groupBox2.ResumeLayout(false);
			this.groupBox1.ResumeLayout(false);
			this.Reasons.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.HWAutoDetectX)).EndInit();
			this.ResumeLayout(false);

		}

        /// <summary>
        /// Two-way transfer for the Hardware tab. With true, it checks for port clashes, shows the
        /// first error found and returns false without writing anything; if all checks pass, it
        /// copies every combo and radio back into HardwareSettings. With false, it loads the
        /// controls from HardwareSettings and always returns true.
        /// </summary>
        private bool UpdateDataHardWarePage(bool bSaveAndValidate)
        {
			int iTmillPort, iEcgPort, iErgoPort, iAutoBpPort;

            if (bSaveAndValidate)
            {
                // Validate data: 
                //    can't use the same port # for ECG & Treadmill, Ergometer or Auto BP
                //    unless it's the Serial port Marquette stress module
                iTmillPort = this.HWTmillPortCombo.SelectedIndex;
                // Port values are combo indices, so index 0 is "COM 1" and index 11 is "COM 12";
                // two devices clash when their indices are equal.
                iEcgPort = this.HWEcgPortCombo.SelectedIndex;
                iErgoPort = this.HWErgoPortCombo.SelectedIndex;
                iAutoBpPort = this.HWAutoBpPortCombo.SelectedIndex;

                // ECG clashes are checked only for the serial ECG module; with the USB module, the
                // ECG port combo is ignored.
                if (this.HWSerialPortRadio.Checked == true)
                {
                    // Example: treadmill index 1, treadmill port index 2 and ECG port index 2 give
                    // SameTmillEcgPortsErr. With treadmill index 4 and the same ports, the inner
                    // range test lets it pass.
                    if (HWTreadmillCombo.SelectedIndex > 0
                     && iTmillPort == iEcgPort)
                    {
                        // Treadmill types at indices 3 through 6 may share the ECG port; the same
                        // range also disables the treadmill port combo elsewhere in this class.
                        if (HWTreadmillCombo.SelectedIndex < 3
                         || HWTreadmillCombo.SelectedIndex > 6)
                        {
                            GenFunc.ShowErrorMessage("SameTmillEcgPortsErr");
                            return false;
                        }
                    }
                    if (HWErgometerCombo.SelectedIndex > 0
                     && iEcgPort == iErgoPort)
                    {
                        GenFunc.ShowErrorMessage("SameErgoEcgPortsErr");
                        return false;
                    }
                    if (this.HWAutoBpCombo.SelectedIndex > 0
                        && iAutoBpPort == iEcgPort)
                    {
                        GenFunc.ShowErrorMessage("SameEcgBpPortsErr");
                        return false;
                    }
                }
                // The BP-versus-treadmill check runs for either ECG module type, but only for
                // treadmill indices 1 and 2.
                if (this.HWAutoBpCombo.SelectedIndex > 0)
                {
                    if (HWTreadmillCombo.SelectedIndex == 1
                        || HWTreadmillCombo.SelectedIndex == 2)
                    {
                        if (iTmillPort == iAutoBpPort)
                        {
                            GenFunc.ShowErrorMessage("SameTmillBpPortsErr");
                            return false;
                        }
                    }
                }

                // Combo indices are cast straight to the enums, so the item order put in by the
                // Load*Combo calls must match the enum values.
                m_StressConfig.HardwareSettings.TreadmillType
                    = (TreadmillType)this.HWTreadmillCombo.SelectedIndex;
                m_StressConfig.HardwareSettings.TreadmillPort
                    = this.HWTmillPortCombo.SelectedIndex;
                m_StressConfig.HardwareSettings.ErgometerType
                    = (ErgometerType)this.HWErgometerCombo.SelectedIndex;
                m_StressConfig.HardwareSettings.ErgometerPort
                    = this.HWErgoPortCombo.SelectedIndex;
                m_StressConfig.HardwareSettings.UseUsbEcgModule
                    = this.HWUsbRadio.Checked;
                m_StressConfig.HardwareSettings.EcgPort
                    = this.HWEcgPortCombo.SelectedIndex;
                m_StressConfig.HardwareSettings.AutoBpType
                    = (AutoBpType)this.HWAutoBpCombo.SelectedIndex;
                m_StressConfig.HardwareSettings.AutoBpPort
                    = this.HWAutoBpPortCombo.SelectedIndex;
            }
            else
            {
                // Must load items into controls before settings can be assigned
                m_StressConfig.HardwareSettings.LoadTreadmillCombo(HWTreadmillCombo);
                // SelectedIndex is set directly from the stored enum and port numbers; a value
                // outside the combo's item range makes the ComboBox throw
                // ArgumentOutOfRangeException.
                this.HWTreadmillCombo.SelectedIndex = (int)m_StressConfig.HardwareSettings.TreadmillType;
                this.HWTmillPortCombo.SelectedIndex = m_StressConfig.HardwareSettings.TreadmillPort;
                m_StressConfig.HardwareSettings.LoadErgometerCombo(HWErgometerCombo);
                this.HWErgometerCombo.SelectedIndex = (int)m_StressConfig.HardwareSettings.ErgometerType;
                this.HWErgoPortCombo.SelectedIndex = m_StressConfig.HardwareSettings.ErgometerPort;
                this.HWUsbRadio.Checked = m_StressConfig.HardwareSettings.UseUsbEcgModule;
                // Exactly one of the two radios ends up checked, so the serial option is always
                // the inverse of the USB flag.
                this.HWSerialPortRadio.Checked = !m_StressConfig.HardwareSettings.UseUsbEcgModule;
                this.HWEcgPortCombo.SelectedIndex = m_StressConfig.HardwareSettings.EcgPort;
                // Applies the same 3 to 6 rule that the treadmill handler uses.
                if( (int)m_StressConfig.HardwareSettings.TreadmillType >= 3
                    && (int)m_StressConfig.HardwareSettings.TreadmillType <= 6
                    )
				{
					this.HWTmillPortCombo.Enabled = false;
				}

				m_StressConfig.HardwareSettings.LoadAutoBpCombo(HWAutoBpCombo);
				this.HWAutoBpCombo.SelectedIndex = (int)m_StressConfig.HardwareSettings.AutoBpType;
				this.HWAutoBpPortCombo.SelectedIndex = m_StressConfig.HardwareSettings.AutoBpPort;

				// Enable or disable relevant controls depending on selections
				EventArgs e = new EventArgs();
				// The handlers are called directly so the port combos are enabled or disabled to
				// match the loaded values. SelectionChangeCommitted only fires on user action, and
				// CheckedChanged does not fire when Checked is assigned its current value.
				this.HWTreadmillCombo_SelectionChangeCommitted(this.HWTreadmillCombo, e);
				this.HWErgometerCombo_SelectionChangeCommitted(this.HWErgometerCombo, e);
				this.HWSerialPortRadio_CheckedChanged(this.HWSerialPortRadio, e);
				this.HWAutoBpCombo_SelectionChangeCommitted(this.HWAutoBpCombo, e);
				this.HWAutoBpPortCombo_SelectionChangeCommitted(this.HWAutoBpPortCombo, e);

				// Enable or disable the OutputModule related controls
				if(!m_StressConfig.HardwareSettings.OutputModuleEnabled)
				{
					SetupOutputModule.Enabled = false;
					EnableOutputModuleCb.Checked = false;
				}
				else
				{
					EnableOutputModuleCb.Checked = true;
				}
            }

            return true;
        }

		/// <summary>
		/// Chooses the help topic from the active tab; any tab other than the first three, namely
		/// Reasons, falls through to the reasons topic.
		/// </summary>
		private void Help_Click(object sender, System.EventArgs e)
		{
			string tabs;
			if(this.TabCtrl.SelectedTab == this.Profiles)
			{
				tabs = StressHelp.ProfileSettings;
			}
			else if(this.TabCtrl.SelectedTab == this.Protocols)
			{
				tabs = StressHelp.ProtocolSettings;
			}
			else if(this.TabCtrl.SelectedTab == this.Hardware)
			{
				tabs = StressHelp.HardwareSettings;
			}
			else
			{
				tabs = StressHelp.ReasonsForTermSettings;
			}
			Help.ShowHelp(this, StressHelp.HelpFileEZ, tabs);
		}

		/// <summary>
		/// F1 reuses the Help button logic; marking the event handled keeps it from bubbling to the
		/// parent form.
		/// </summary>
		private void SettingsForm_HelpRequested(object sender, System.Windows.Forms.HelpEventArgs hlpevent)
		{
			this.Help_Click(sender, hlpevent);
			hlpevent.Handled = true;
		}


		/// <summary>
		/// Wired to the Protocols tab's Click event and has no body.
		/// </summary>
		private void TmillProtocols_Click(object sender, System.EventArgs e)
		{
		}

		private void SettingsForm_Load(object sender, System.EventArgs e)
		{
		}

		private void EditButton_Click(object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// ProfilesForm edits a clone, so cancelling leaves the stored profile untouched. On OK,
		/// the clone replaces the original in the dictionary and in both lists.
		/// </summary>
		private void EditProfile_Click(object sender, System.EventArgs e)
		{
			// Need copy of chosen profile else changes are still applied
			// even on cancel due to C#'s reference semantics...
			object plTextCur = this.ProfileList.Text;
			DORDEREX.Stress.StressProfile prfCur = (StressProfile)ProfileList.SelectedItem;
			// SelectedItem is null when nothing is selected in the list.
			if( prfCur == null )
			{
				DORDEREX.Stress.GenFunc.ShowErrorMessage("SelectProfileFromList");
				return;
			}
			DORDEREX.Stress.StressProfile prfNew = (StressProfile)DORDEREX.Stress.GenFunc.Clone(prfCur);

			ProfilesForm dlg = new ProfilesForm(m_StressConfig.StressProfiles,
				m_StressConfig.Protocols, prfNew, m_CommonConfig.UsingMetric);
			if (dlg.ShowDialog() == DialogResult.OK)
			{
				// Defaults to keeping the combo on whatever profile it already shows.
				object pcSel = this.ProfileCombo.SelectedItem;
				// if we edit the current profile, we need to properly reset
				// the ProfileCombo item selected afterwards...
				if( prfCur.ToString() == this.ProfileCombo.SelectedItem.ToString() )
				{
					pcSel = prfNew;
				}

				// since it's a unique name, we need to delete and then add to dict
				m_StressConfig.StressProfiles.Remove(prfCur.ToString());
				// The clone is re-keyed under its own current name, which the dialog may have
				// changed.
				m_StressConfig.StressProfiles.Add(prfNew.ToString(), prfNew);
				// Reselecting in the combo raises ProfileCombo_SelectedValueChanged, which stores
				// the possibly renamed profile as CurrentProfile.
				ReloadProfileListAndComboBox(pcSel, prfNew);
				m_SettingsChanged = true;
			}
		}

		// Handles changing of protocol type via the Test Type combo box
		private void ProtocolTestTypeCombo_OnSelChange(object sender, System.EventArgs e)
		{
			int idx = this.ProtocolTestTypeCombo.SelectedIndex;
			// Also stops the re-entrant call caused when this handler resets the combo back to the
			// old index after a failed validation.
			if (this.m_curProtocolTypeIndex == idx)
			{
				return;
			}
			if (this.m_curProtocolSettingsGroup != null)
			{
				// Try to save before switching views
				if (!this.m_curProtocolSettingsGroup.UpdateData(true))
				{
					// Invalid data, so go back to the previous type
					this.ProtocolTestTypeCombo.SelectedIndex = this.m_curProtocolTypeIndex;
					// m_curProtocolTypeIndex is still the old value here, so the re-fired handler
					// returns at the equality check above.
					return;
				}
				// Merged before the old group is discarded, since its own change flag is lost once
				// it is removed.
				this.m_SettingsChanged |= this.m_curProtocolSettingsGroup.SettingsChanged;
				this.Protocols.Controls.Remove(this.m_curProtocolSettingsGroup);
			}
			this.m_curProtocolTypeIndex = idx;

			// Create the proper protocol settings group object
			ProtocolType protType = (ProtocolType)this.m_curProtocolTypeIndex;
			switch (protType)
			{
				case ProtocolType.TreadmillProtocol:
					TreadmillProtocolSettingsGroup tmillGroup;
					tmillGroup = new TreadmillProtocolSettingsGroup(
						this.m_CommonConfig.UsingMetric);
					m_curProtocolSettingsGroup = tmillGroup;
					break;
				case ProtocolType.RampTreadmillProtocol:
					RampTreadmillProtocolSettingsGroup rampTmillGroup;
					rampTmillGroup = new RampTreadmillProtocolSettingsGroup(
						this.m_CommonConfig.UsingMetric);
					m_curProtocolSettingsGroup = rampTmillGroup;
					break;
				case ProtocolType.ErgometerProtocol:
					ErgometerProtocolSettingsGroup ergoGroup;
					ergoGroup = new ErgometerProtocolSettingsGroup();
					m_curProtocolSettingsGroup = ergoGroup;
					break;
				default:	// ProtocolType.PharmacologicalProtocol
					PharmacologicalProtocolSettingsGroup pharmGroup;
					pharmGroup = new PharmacologicalProtocolSettingsGroup();
					m_curProtocolSettingsGroup = pharmGroup;
					break;
			}

			// ProtSetGroup is a hidden placeholder; the real group takes its position, size and
			// tab order.
			m_curProtocolSettingsGroup.Location = this.ProtSetGroup.Location;
			m_curProtocolSettingsGroup.Name = "PSGroup";
			m_curProtocolSettingsGroup.Size = this.ProtSetGroup.Size;
			m_curProtocolSettingsGroup.TabIndex = this.ProtSetGroup.TabIndex;
			m_curProtocolSettingsGroup.UsingMetric = this.m_CommonConfig.UsingMetric;

			// Add control, reload protocol list box
			this.Protocols.Controls.Add(m_curProtocolSettingsGroup);
			// Must follow the index update, because the list is filtered by
			// m_curProtocolTypeIndex; its initial selection then binds the first protocol to the
			// new group.
			this.LoadProtocolListBox();
		}

		/// <summary>
		/// Uses the selected profile as a template: AddProfileDlg supplies the new name, then a
		/// clone renamed and marked non-default is edited in ProfilesForm.
		/// </summary>
		private void AddProfile_Click(object sender, System.EventArgs e)
		{
			DORDEREX.Stress.StressProfile prfCur = (StressProfile)ProfileList.SelectedItem;
			if( prfCur == null )
			{
				DORDEREX.Stress.GenFunc.ShowErrorMessage("SelectProfileFromList");
				return;
			}

			AddProfileDlg addDlg = new AddProfileDlg(
				m_StressConfig.StressProfiles, prfCur);
			if (addDlg.ShowDialog() == DialogResult.OK)
			{
				// make a copy of the profile for editing..
				DORDEREX.Stress.StressProfile prfNew = (StressProfile)DORDEREX.Stress.GenFunc.Clone(prfCur);
				prfNew.strProfileName = addDlg.ProfileName();
				prfNew.IsDefault = false;

				// now, pop a profile edit container to change it all
				ProfilesForm pfDlg = new ProfilesForm(m_StressConfig.StressProfiles, 
					m_StressConfig.Protocols, prfNew, m_CommonConfig.UsingMetric);
				// The dialog result is not checked; the profile is added whether the editor was
				// closed with OK or Cancel.
				pfDlg.ShowDialog();

				// since it's a new name, we can just ADD to the dict
				m_StressConfig.StressProfiles.Add(prfNew.strProfileName, prfNew);
				ReloadProfileListAndComboBox(ProfileCombo.SelectedItem, prfNew);
				m_SettingsChanged = true;
			}
		}

		/// <summary>
		/// Removes a user profile after confirmation; default profiles are refused.
		/// </summary>
		private void DeleteProfile_Click(object sender, System.EventArgs e)
		{
            StressProfile curProfile = (StressProfile)ProfileList.SelectedItem;

			if (curProfile == null)
			{
				GenFunc.ShowErrorMessage("SelectProfileFromList");
				return;
			}

            if (curProfile.IsDefault == true)
            {
                GenFunc.ShowErrorMessage("CannotDeleteDefaultProfile");
                return;
            }

            if (MessageBox.Show(GenFunc.LoadString("ConfirmDeleteProfile"),
				GenFunc.LoadString("IQmarkStress"),
				MessageBoxButtons.YesNo,
				MessageBoxIcon.Question) == DialogResult.Yes)
			{
                // Remove profile from dictionary
				m_StressConfig.StressProfiles.Remove(curProfile.ToString());

                // Recreate the profile list box
                LoadProfileListAndComboBox();

                // If the deleted profile was current, the reload falls back as described in
                // LoadProfileListAndComboBox. Because FindString matches prefixes, deleting
                // "Adult" while "Adult 2" exists makes "Adult 2" current.
                m_SettingsChanged = true;
			}
		}

		/// <summary>
		/// Fires for programmatic selections during reloads as well as for user choices, so
		/// CurrentProfile always mirrors the combo text.
		/// </summary>
		private void ProfileCombo_SelectedValueChanged(object sender, System.EventArgs e)
		{
			m_StressConfig.CurrentProfile = ProfileCombo.Text;
			m_SettingsChanged = true;
		}

	    /// <summary>
	    /// Shows only protocols whose ProtocolType equals the current type index, sorted with
	    /// ProtocolListItemComparer. Selecting the first item raises
	    /// ProtocolList_SelectedIndexChanged, which binds it to the settings group; an empty result
	    /// leaves nothing selected.
	    /// </summary>
	    private void LoadProtocolListBox()
	    {
            // Load a sorted version of user and default protocols into protocol list
            ArrayList sortedProtocols = new ArrayList();
            foreach (DictionaryEntry kvp in m_StressConfig.Protocols)
            {
                sortedProtocols.Add(kvp.Value);
            }
            sortedProtocols.Sort(new ProtocolListItemComparer());

            ProtocolList.Items.Clear();
            this.ProtocolList.BeginUpdate();
			int i = 0;
			for (i = 0; i < sortedProtocols.Count; i++)
			{
				ProtocolSettings setting = (ProtocolSettings)sortedProtocols[i];

				// Only add protocols of the currect protocol display type
				if( (int)setting.ProtocolType == this.m_curProtocolTypeIndex)
				{
					ProtocolList.Items.Add(setting);
				}
			}
			this.ProtocolList.EndUpdate();

			if(ProtocolList.Items.Count >= 1)
			{
				ProtocolList.SelectedIndex = 0;
			}
        }

		/// <summary>
		/// Deletes a user protocol after confirmation; default protocols are refused.
		/// </summary>
		private void ProtocolDeleteButton_Click(object sender, System.EventArgs e)
		{
			ProtocolSettings protocolSettings = (ProtocolSettings) ProtocolList.SelectedItem;
			
			if (protocolSettings == null)
			{
				GenFunc.ShowErrorMessage("SelectProtocolFromList");
				return;
			}

			if (protocolSettings.IsDefault == true)
			{
				GenFunc.ShowErrorMessage("ProtocolDeleteDefaultErr");
				return;
			}

			if (MessageBox.Show(GenFunc.LoadString("ConfirmDeleteProtocol"),GenFunc.LoadString("IQmarkStress"), MessageBoxButtons.YesNo,MessageBoxIcon.Question) == DialogResult.Yes)
			{
				this.m_StressConfig.Protocols.Remove(protocolSettings.ToString());
				// We have to remove the settings pointer from the ProtocolSettingsGroup
				this.m_curProtocolSettingsGroup.ProtocolSettings = null;
				this.LoadProtocolListBox();
				this.m_SettingsChanged = true;
			}
		}

		/// <summary>
		/// Creates a protocol of the current type: a clone of the selected protocol when one
		/// exists, otherwise fresh settings with default values.
		/// </summary>
		private void ProtocolAddButton_Click(object sender, System.EventArgs e)
		{
			// Need to make sure that the current protocol data is valid and
			// saved before we add a new one
			if( this.m_SettingsChanged ||
				this.m_curProtocolSettingsGroup.SettingsChanged)
			{		// but could have been updated by deletes, etc.
				if(!this.m_curProtocolSettingsGroup.UpdateData(true))
				{
					// Invalid data, get out rather than be annoying
					return;
				}
			}

			// The combo text is passed to AddProtocol as the test type label.
			string testType = ProtocolTestTypeCombo.Text;
			AddProtocol addDlg = new AddProtocol(
				this.m_StressConfig.Protocols, testType);

			if (addDlg.ShowDialog() == DialogResult.OK)
			{
				ProtocolSettings protSetting;
				// Build the new protocol setting
				if(this.ProtocolList.SelectedItem == null)
				{
					// Create the proper protocol settings object
					ProtocolType protType = (ProtocolType)this.m_curProtocolTypeIndex;
					switch (protType)
					{
						case ProtocolType.TreadmillProtocol:
							protSetting = new ProtocolSettings(
								ProtocolType.TreadmillProtocol, addDlg.ProtocolName(), false);
							break;
						case ProtocolType.RampTreadmillProtocol:
							TimeSpan defRampPhase = new TimeSpan(0);
							// Ramp defaults: start at 1.0, no increment step and no recovery ramp.
							double defRampStart = 1.0;	// 1.0 mph default
							double defRampIncLevel = 0.0;	// not ramping by default
							TimeSpan defRampIncTime = new TimeSpan(0);
							double defRampDecLevel = 0.0;	// not using recovery ramp by default
							RampSettings rampProtSetting = new RampSettings(
								addDlg.ProtocolName(),defRampPhase, defRampStart,
								defRampIncLevel,defRampIncTime, defRampDecLevel,
								true,false);
							protSetting = (ProtocolSettings)rampProtSetting;
							break;
						case ProtocolType.ErgometerProtocol:
							protSetting = new ProtocolSettings(
								ProtocolType.ErgometerProtocol, addDlg.ProtocolName(), false);
							break;
						default:
							PharmProtocolSettings pharmProt;
							pharmProt = new PharmProtocolSettings(
								addDlg.ProtocolName(),
								"",	// Initial infusion description
								"", // Initial serial port desc
								false);	// not default
							protSetting = (ProtocolSettings)pharmProt;
							break;		// no binding to controls at this point...
					}
				}
				else
				{		// is used as templates only of the same type...
					// The clone keeps the template's type, because the list only holds protocols
					// of the current type.
					protSetting = (ProtocolSettings)DORDEREX.Stress.GenFunc.Clone(this.ProtocolList.SelectedItem);
					protSetting.Name = addDlg.ProtocolName();
					protSetting.IsDefault = false;
				}
				
				// Keyed by name, matching how ProtocolDeleteButton_Click removes entries by
				// ToString().
				m_StressConfig.Protocols.Add(protSetting.Name, protSetting);

				LoadProtocolListBox();
				// Selecting the new object runs ProtocolList_SelectedIndexChanged, which binds it
				// to the group and loads its values into the controls.
				this.ProtocolList.SelectedItem = protSetting;
				m_SettingsChanged = true;
				// Marks the group dirty so leaving the tab or pressing OK validates the new
				// protocol.
				this.m_curProtocolSettingsGroup.SettingsChanged = true;
			}
		}


		/// <summary>
		/// Saves and validates the protocol being left before binding the newly selected one.
		/// </summary>
		private void ProtocolList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Need to be careful about whether the current protocol is still c/w the user's selection...
			if( this.m_curProtocolSettingsGroup.ProtocolSettings != null )
			{		// previous settings exist so data may be lost!
				if ( this.ProtocolList.SelectedItem == this.m_curProtocolSettingsGroup.ProtocolSettings )
				{		// no change, don't blow away the changes
					// Also ends the re-entrant call made when an invalid save forces the selection
					// back below.
					return;
				}
				// otherwise did not use add new, so data may be lost...
				if(this.m_curProtocolSettingsGroup.UpdateData(true) == false)
				{		// data was invalid, can't proceed...
					// Restoring the selection re-fires this handler, which returns at the equality
					// check above.
					this.ProtocolList.SelectedItem = (object)this.m_curProtocolSettingsGroup.ProtocolSettings;
					return;
				}
			}

			this.m_SettingsChanged |= this.m_curProtocolSettingsGroup.SettingsChanged;

			// OK, change of user selection so time to load new stuff...
			this.m_curProtocolSettingsGroup.ProtocolSettings = (ProtocolSettings)this.ProtocolList.SelectedItem;
			// Passing false loads the group's controls from the bound settings rather than saving
			// them.
			this.m_curProtocolSettingsGroup.UpdateData(false);

			if (this.m_curProtocolSettingsGroup.ProtocolSettings.IsDefault)
			{
				ProtocolStatusLabel.Text = GenFunc.LoadString("DefaultProtocolComment");
			}
			else
			{
				ProtocolStatusLabel.Text = GenFunc.LoadString("UserDefinedProtocolComment");
			}
		}

		/// <summary>
		/// Validates the protocol group and then the hardware page; the || stops at the first
		/// failure, and the dialog stays open. Hardware values reach the config only through this
		/// successful UpdateDataHardWarePage(true) call.
		/// </summary>
		private void OK_Click(object sender, System.EventArgs e)
		{
            if ((this.m_curProtocolSettingsGroup.UpdateData(true) == false)
                || (!this.UpdateDataHardWarePage(true))
                )
			{
				return;
			}

			m_SettingsChanged |= this.m_curProtocolSettingsGroup.SettingsChanged;

			// With no changes, or when the user declines to save, the result is Cancel, so the
			// caller sees OK only for confirmed changes.
			if (m_SettingsChanged)
			{
				DialogResult ret;
				ret = MessageBox.Show(GenFunc.LoadString("ConfirmSaveConfigSettings"),
					GenFunc.LoadString("IQmarkStress"),
					MessageBoxButtons.YesNo, MessageBoxIcon.Question,
					MessageBoxDefaultButton.Button1);
				if (ret == DialogResult.Yes)
				{
					this.DialogResult = DialogResult.OK;
				}
				else
				{
					DialogResult = DialogResult.Cancel;
				}
			}
			else
			{
				DialogResult = DialogResult.Cancel;
			}

			Close();
		}

		// Cancel Button

		private void Cancel_Click(object sender, System.EventArgs e)
		{
			// Closing a modal form with no DialogResult set reports Cancel; the in-place edits to
			// the config collections stay in place.
			Close();
		}

        /// <summary>
        /// Also called directly by the hardware loader with the combo as sender. Index 0 and
        /// indices 3 through 6 disable the treadmill port combo.
        /// </summary>
        private void HWTreadmillCombo_SelectionChangeCommitted(object sender, System.EventArgs e)
        {
            bool bEnable = true;
            ComboBox combo = (ComboBox)sender;
            if (combo.SelectedIndex == 0)
            {
                bEnable = false;
            }
			else if (combo.SelectedIndex >= 3
					&& combo.SelectedIndex <= 6)
			{
				bEnable = false;
			}
			HWTmillPortCombo.Enabled = bEnable;
			m_SettingsChanged = true;
		}

		/// <summary>
		/// Index 0 has no ergometer device, so the port combo is disabled for it.
		/// </summary>
		private void HWErgometerCombo_SelectionChangeCommitted(object sender, System.EventArgs e)
		{
			// Enable port if an ergometer device selected...
			bool bEnable = true;
			ComboBox combo = (ComboBox)sender;
			if( combo.SelectedIndex == 0 )
			{
				bEnable = false;
			}
			HWErgoPortCombo.Enabled = bEnable;
			m_SettingsChanged = true;
		}

        /// <summary>
        /// Index 0 has no BP device, so the BP port combo is disabled for it.
        /// </summary>
        private void HWAutoBpCombo_SelectionChangeCommitted(object sender, System.EventArgs e)
        {
            // Enable port if an automatic BP device selected...
            bool bEnable = true;
            ComboBox combo = (ComboBox)sender;
            if (combo.SelectedIndex == 0)
            {
                bEnable = false;
            }
            HWAutoBpPortCombo.Enabled = bEnable;
            m_SettingsChanged = true;
        }

        /// <summary>
        /// Only records a change; the port value is read when OK saves the hardware page.
        /// </summary>
        private void HWAutoBpPortCombo_SelectionChangeCommitted(object sender, System.EventArgs e)
        {
            m_SettingsChanged = true;
        }

		/// <summary>
		/// Attached only to the serial radio. The two radios share a group box and uncheck each
		/// other, so this handler also runs when USB is chosen and disables the port combo and Auto
		/// Detect.
		/// </summary>
		private void HWSerialPortRadio_CheckedChanged(object sender, System.EventArgs e)
		{
			// Enable port if serial port option selected...
			bool bEnable = true;
			RadioButton radio = (RadioButton)sender;
			if( !radio.Checked )
			{
				bEnable = false;
			}
			HWEcgPortCombo.Enabled = bEnable;
			HWAutoDetect.Enabled = bEnable;
			m_SettingsChanged = true;
		}

		/// <summary>
		/// Shared by the treadmill, ergometer and ECG port combos; it also fires when the loader or
		/// auto-detect sets an index.
		/// </summary>
		private void HWPortCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			m_SettingsChanged = true;
		}

        // Handler for Auto Detect Buttons
        private void HWAutoDetect_Click(object sender, System.EventArgs e)
        {
			// Set it to detecting for ECG module only...
			this.HWAutoDetectX.SetDeviceType(0);
			// The chosen port comes back asynchronously through the ComSettingOk event.
			this.HWAutoDetectX.DisplayDialog();
		}

		private void HWAutoDetectCtrl_ComSettingOk(object sender, System.EventArgs e)
		{
			// ComPortSetting is used directly as the combo index, so it is treated as zero-based,
			// with 0 meaning "COM 1".
			this.HWEcgPortCombo.SelectedIndex = this.HWAutoDetectX.ComPortSetting;
		}

		/// <summary>
		/// Replaces the designer's default items with the config's reasons; the list box is Sorted,
		/// so items display alphabetically whatever their order in the config.
		/// </summary>
		private void LoadReasonListBox()
        {
            this.ReasonsList.Items.Clear();
            for (int i = 0; i < this.m_StressConfig.Reasons.Count; i++)
            {
                this.ReasonsList.Items.Add(
                    this.m_StressConfig.Reasons[i]
                );
            }
        }

		private void ReasonAdd_Click(object sender, System.EventArgs e)
		{
			AddEditReason addDlg = new AddEditReason(true);

			if( addDlg.ShowDialog() == DialogResult.OK )
			{
				// If string does not exist, then add it...
				if( !ReasonsList.Items.Contains(addDlg.Reason) )
				{
					m_StressConfig.Reasons.Add(addDlg.Reason);
					LoadReasonListBox();
					// Ensure selection of new item for consistency
					this.ReasonsList.SelectedItem = addDlg.Reason;
					m_SettingsChanged = true;
				}
				else
				{
					// The duplicate is selected and an information message shown; nothing is
					// added.
					this.ReasonsList.SelectedItem = addDlg.Reason;
					string msg = GenFunc.LoadString("ReasonAlreadyExist");
                    GenFunc.ShowInformation(msg);
				}
			}
		}

		private void ReasonEdit_Click(object sender, System.EventArgs e)
		{
			// Verify something is selected...
			if( this.ReasonsList.SelectedItems.Count <= 0 )
			{
				DORDEREX.Stress.GenFunc.ShowErrorMessage("SelectReasonFromList");
				return;
			}

			AddEditReason editDlg = new AddEditReason(false);
			// The old text is kept so the matching config entry can be removed after the dialog
			// closes.
			string oldReason = this.ReasonsList.SelectedItem.ToString();
			editDlg.Reason = oldReason;

			if( editDlg.ShowDialog() == DialogResult.OK )
			{
				// The edited text is appended to the end of the config list; the sorted list box
				// puts it back in alphabetical order.
				m_StressConfig.Reasons.Remove(oldReason);
				m_StressConfig.Reasons.Add(editDlg.Reason);
				LoadReasonListBox();
				this.ReasonsList.SelectedItem = editDlg.Reason;
				m_SettingsChanged = true;
			}
		}

		/// <summary>
		/// Deletes the selected reason at once with no confirmation, updating both the list box and
		/// the config.
		/// </summary>
		private void ReasonDelete_Click(object sender, System.EventArgs e)
		{
			// Verify something is selected...
			if( this.ReasonsList.SelectedItems.Count <= 0 )
			{
				DORDEREX.Stress.GenFunc.ShowErrorMessage("SelectReasonFromList");
				return;
			}

			// Get index for reselect in case more than one left
			int idx = this.ReasonsList.SelectedIndex;
			string reason = this.ReasonsList.SelectedItem.ToString();
			this.ReasonsList.Items.Remove(reason);
			m_StressConfig.Reasons.Remove(reason);
			// Reselect an item if any are left
			if(ReasonsList.Items.Count > 0)
			{
				// Keeps the selection at the same position, wrapping to the top. Example: with 5
				// reasons, deleting index 4 leaves 4 items; idx 4 is no longer valid, so index 0
				// is selected.
				if(idx >= ReasonsList.Items.Count)
				{
					idx = 0;
				}
				ReasonsList.SelectedIndex = idx;
			}
			m_SettingsChanged = true;
		}

		/// <summary>
		/// Sending the user back to Protocols re-fires this handler, but then the selected tab is
		/// Protocols and the check is skipped.
		/// </summary>
		private void TabCtrl_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Only need to check when leaving the protocol settings tab...
			// Note that you cannot leave the tab page until the user satisfies
			// the validation!!! Must check for change first as well...
			if( this.TabCtrl.SelectedTab != this.Protocols &&
				this.m_curProtocolSettingsGroup.SettingsChanged )
			{
				if( !this.m_curProtocolSettingsGroup.UpdateData(true) )
				{		// only if it's bad...
					this.TabCtrl.SelectedTab = this.Protocols;
				}
			}
		}

		private void SetupOutputModule_Click(object sender, System.EventArgs e)
		{
			// The output module dialog receives HardwareSettings directly; this form records a
			// change only when that dialog returns OK and reports a change.
			StressOutModForm	stressOutModDlg = new StressOutModForm(m_StressConfig.HardwareSettings);

			DialogResult r;
			r = stressOutModDlg.ShowDialog();
			if (r == DialogResult.OK && stressOutModDlg.SettingsChanged == true)
			{
				m_SettingsChanged = true;
			}
		}

		private void ProfileList_DoubleClick(object sender, System.EventArgs e)
		{
			this.EditProfile_Click(sender, e);
		}

		/// <summary>
		/// Writes OutputModuleEnabled to the config immediately instead of waiting for OK, and
		/// greys out Setup while the module is disabled.
		/// </summary>
		private void EnableOutputModuleCb_Click(object sender, System.EventArgs e)
		{
			if(this.EnableOutputModuleCb.Checked)
			{
				this.SetupOutputModule.Enabled = true;
			}
			else
			{
				this.SetupOutputModule.Enabled = false;
			}
			m_SettingsChanged = true;
			m_StressConfig.HardwareSettings.OutputModuleEnabled = EnableOutputModuleCb.Checked;
		}

		/// <summary>
		/// Double-clicking a reason behaves like pressing Edit.
		/// </summary>
		private void ReasonsList_DoubleClick(object sender, System.EventArgs e)
		{
			this.ReasonEdit_Click(sender, e);
		}

	}
}
