/*
 * Binds one GaldaRelPracticeWebSetting to a panel with a name label, an enable checkbox, and
 * description and URL boxes. The BrilelixWebSetting setter copies model values into the controls.
 * Edits flow back as PropertySetCmd objects through DoCmd, so they can be undone when an
 * UndoManager service exists. Each change to description, URL, enabled state or panel position
 * raises DataChanged. Position is written to OrderID directly.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using Resx = GalraNo.GaldaRel.UI.Properties.Resources;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// One panel per web module: shows its name, edits its description and web address, toggles it,
    /// and writes its display order to OrderID.
    /// </summary>
    class ocxPracticeWebSetting : ocxPanelListPanel
	{
		/// <summary>
		/// Model shown by the panel; null leaves the panel blank and disabled.
		/// </summary>
		GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting m_BrilelixWebSetting;

		public ocxPracticeWebSetting() {
			InitializeComponent();
		}

		#region Data Changed Events
		/// <summary>
		/// Listeners hear of every committed edit, toggle or reorder, after the model has been
		/// updated.
		/// </summary>
		public event EventHandler DataChanged;
		#endregion


		protected override void OnLoad( EventArgs e) {
			base.OnLoad (e);

			// Builds a bold copy of the label's current font, so size and family still come from
			// the designer settings.
			m_lblName.Font = new Font( m_lblName.Font, FontStyle.Bold);

			// Edits are committed when a box loses focus, not per keystroke, so each field edit
			// becomes one command.
			m_txtDescription.LostFocus += new EventHandler( Multiple_LostFocus);
			m_txtUrl.LostFocus += new EventHandler( Multiple_LostFocus);
			
		}

		#region Undo Support
		/// <summary>
		/// execute the command on the undo/redo stack if we are using one, else just do it.
		/// </summary>
		/// <param name="command"></param>
		private void DoCmd( ICommand command) {
			// Without an UndoManager service, undoable commands still run but cannot be undone.
			if (command is GalraNo.GaldaRel.IUndoableCommand) {
				// GetService resolves through the control's site, so the result depends on the
				// container hosting the panel.
				UndoManager mgr = (UndoManager) GetService( typeof( UndoManager));
				if (mgr == null) {
					command.Do();
				}
				else {
					mgr.Do( (GalraNo.GaldaRel.IUndoableCommand) command);
				}
			}
			else command.Do();
		}
		#endregion


		#region Event Handlers
		/// <summary>
		/// One handler serves both text boxes, telling them apart by sender.
		/// </summary>
		private void Multiple_LostFocus( object sender, EventArgs e) {
			if (sender == m_txtDescription) {
				// Comparing first means tabbing through without editing creates no command and no
				// DataChanged.
				if (m_txtDescription.Text != m_BrilelixWebSetting.Description) {
					DoCmd( new GalraNo.NextMD.PropertySetCmd( m_BrilelixWebSetting, "Description", m_txtDescription.Text));
					OnDataChanged();
				}
			}
            else if (sender == m_txtUrl)
            {
                // When URL is null, an empty box counts as unchanged.
                if (m_BrilelixWebSetting.URL == null && !string.IsNullOrEmpty(m_txtUrl.Text))
                {
                    DoCmd(new GalraNo.NextMD.PropertySetCmd(m_BrilelixWebSetting, "URL", m_txtUrl.Text));
                    OnDataChanged();
				}
                else if (m_BrilelixWebSetting.URL != null && m_txtUrl.Text != m_BrilelixWebSetting.URL.ToString())
                {
                    DoCmd(new GalraNo.NextMD.PropertySetCmd(m_BrilelixWebSetting, "URL", m_txtUrl.Text));
                    OnDataChanged();
                }
			}
		}
		#endregion

		#region Overrides

		/// <summary>
		/// Replaces the designer placeholder texts such as "(Module web address)" with resource
		/// strings and adds tooltips for both boxes.
		/// </summary>
		protected override void LoadResStrings() {
			m_lblUrl.Text = Resx.GaldaRelPracticeWebSetting_URL_Name;
			ToolTips.SetToolTip( m_txtUrl, Resx.GaldaRelPracticeWebSetting_URL_Desc);
			m_lblDescription.Text = Resx.GaldaRelPracticeWebSetting_Description_Name;
			ToolTips.SetToolTip( m_txtDescription, Resx.GaldaRelPracticeWebSetting_Description_Desc);
		}

		#endregion

		#region Public Properties
		/// <summary>
		/// the component we will display as currently enabled
		/// </summary>
		[Browsable(false)]
		public GalraNo.GaldaRel.Practice.GaldaRelPracticeWebSetting BrilelixWebSetting {
			get { return m_BrilelixWebSetting; }
			set { 
				// The field is stored before any control is touched. When the checkbox change
				// below fires CheckedChanged, the model's Enabled already equals Checked, so no
				// command is created. For example, loading a disabled module into a checked box
				// only raises DataChanged.
				m_BrilelixWebSetting = value;
				// At design time the reference is only stored and the controls are left as built.
				if (DesignMode) return;

				if (value == null) {
					m_lblName.Text = string.Empty;
					m_chkEnableModule.Checked = false;
					m_txtDescription.Text = string.Empty;
					m_txtUrl.Text = string.Empty;
					Enabled = false;
				}
				else {
					m_lblName.Text = m_BrilelixWebSetting.Name;
					// Setting Checked to a different value fires CheckedChanged, which also raises
					// DataChanged.
					m_chkEnableModule.Checked = m_BrilelixWebSetting.Enabled;
					m_txtDescription.Text = m_BrilelixWebSetting.Description;
					if (m_BrilelixWebSetting.URL != null)
                        m_txtUrl.Text = m_BrilelixWebSetting.URL.ToString();
					else
						m_txtUrl.Text = string.Empty;
					Enabled = true;
					// These are set again here because CheckedChanged does not fire when Checked
					// already had this value.
					m_txtDescription.Enabled = m_chkEnableModule.Checked;
					m_txtUrl.Enabled = m_chkEnableModule.Checked;
				}
			}
		}
		#endregion

		private void OnDataChanged() {
			// A throwing listener is ignored so it cannot break focus changes or a drag.
			if (DataChanged != null) try {
				DataChanged( this, EventArgs.Empty);
			}
			catch {
			}
		}

		#region Overrides
		protected override void OnEnabledChanged( EventArgs e) {
			base.OnEnabledChanged (e);
			// Whenever the panel's enabled state changes, the checkbox's own Enabled flag is kept
			// on. Only the text boxes follow the checkbox.
			m_chkEnableModule.Enabled = true;
		}

		protected override void OnOrdinalPositionChanged() {
			base.OnOrdinalPositionChanged();

			if (DesignMode) return;

			if (m_BrilelixWebSetting != null) {
				// OrderID is set directly, not through DoCmd, so reordering does not go on the
				// undo stack.
				m_BrilelixWebSetting.OrderID = this.OrdinalPosition;
				OnDataChanged();
			}
		}
		#endregion

		#region Event Handlers
		private void m_chkEnableModule_CheckedChanged(object sender, EventArgs e) {
			if (DesignMode) return;

			m_txtDescription.Enabled = m_chkEnableModule.Checked;
			m_txtUrl.Enabled = m_chkEnableModule.Checked;
			// The comparison keeps the setter's own load from pushing a command.
			if (m_BrilelixWebSetting != null && m_BrilelixWebSetting.Enabled != m_chkEnableModule.Checked)
				DoCmd( new GalraNo.NextMD.PropertySetCmd( m_BrilelixWebSetting, "Enabled", m_chkEnableModule.Checked));
			// Raised even when no command was issued, such as during loading.
			OnDataChanged();
		}
		#endregion

		#region Non-designer code (this portion originally written by designer, but has been altered.)
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components is disposed only if it was assigned, then base disposal runs.
			if( disposing && (components != null) )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}



		#region Component Designer generated code

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.m_lblUrl = new System.Windows.Forms.Label();
			this.m_txtUrl = new System.Windows.Forms.TextBox();
			this.m_txtDescription = new System.Windows.Forms.TextBox();
			this.m_lblDescription = new System.Windows.Forms.Label();
			this.m_chkEnableModule = new System.Windows.Forms.CheckBox();
			this.m_lblName = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// m_lblUrl
			// 
			this.m_lblUrl.AutoSize = true;
			this.m_lblUrl.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblUrl.Location = new System.Drawing.Point(4, 23);
			this.m_lblUrl.Name = "m_lblUrl";
			this.m_lblUrl.Size = new System.Drawing.Size(111, 13);
			this.m_lblUrl.TabIndex = 0;
			this.m_lblUrl.Text = "(Module web address)";
			// 
			// m_txtUrl
			// 
			this.m_txtUrl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.m_txtUrl.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_TextBox_Font;
			this.m_txtUrl.Location = new System.Drawing.Point(4, 40);
			this.m_txtUrl.Name = "m_txtUrl";
			this.m_txtUrl.Size = new System.Drawing.Size(325, 20);
			this.m_txtUrl.TabIndex = 1;
			// 
			// m_txtDescription
			// 
			this.m_txtDescription.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
						| System.Windows.Forms.AnchorStyles.Left)
						| System.Windows.Forms.AnchorStyles.Right)));
			this.m_txtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.m_txtDescription.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Multiline_TextBox_Font;
			this.m_txtDescription.Location = new System.Drawing.Point(4, 83);
			this.m_txtDescription.Multiline = true;
			this.m_txtDescription.Name = "m_txtDescription";
			this.m_txtDescription.Size = new System.Drawing.Size(396, 46);
			this.m_txtDescription.TabIndex = 2;
			// 
			// m_lblDescription
			// 
			this.m_lblDescription.AutoSize = true;
			this.m_lblDescription.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblDescription.Location = new System.Drawing.Point(4, 67);
			this.m_lblDescription.Name = "m_lblDescription";
			this.m_lblDescription.Size = new System.Drawing.Size(66, 13);
			this.m_lblDescription.TabIndex = 2;
			this.m_lblDescription.Text = "(Description)";
			// 
			// m_chkEnableModule
			// 
			this.m_chkEnableModule.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.m_chkEnableModule.AutoSize = true;
			this.m_chkEnableModule.Checked = true;
			this.m_chkEnableModule.CheckState = System.Windows.Forms.CheckState.Checked;
			this.m_chkEnableModule.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.m_chkEnableModule.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_chkEnableModule.Location = new System.Drawing.Point(386, 4);
			this.m_chkEnableModule.Name = "m_chkEnableModule";
			this.m_chkEnableModule.Size = new System.Drawing.Size(13, 12);
			this.m_chkEnableModule.TabIndex = 0;
			this.m_chkEnableModule.UseVisualStyleBackColor = true;
			this.m_chkEnableModule.CheckedChanged += new System.EventHandler(this.m_chkEnableModule_CheckedChanged);
			// 
			// m_lblName
			// 
			this.m_lblName.AutoSize = true;
			this.m_lblName.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
			this.m_lblName.Location = new System.Drawing.Point(4, 3);
			this.m_lblName.Name = "m_lblName";
			this.m_lblName.Size = new System.Drawing.Size(41, 13);
			this.m_lblName.TabIndex = 5;
			this.m_lblName.Text = "(Name)";
			// 
			// ocxPracticeWebSetting
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.SystemColors.Control;
			this.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.Controls.Add(this.m_lblName);
			this.Controls.Add(this.m_chkEnableModule);
			this.Controls.Add(this.m_txtDescription);
			this.Controls.Add(this.m_lblDescription);
			this.Controls.Add(this.m_txtUrl);
			this.Controls.Add(this.m_lblUrl);
			this.Margin = new System.Windows.Forms.Padding(3, 3, 3, 3);
			this.Name = "ocxPracticeWebSetting";
			this.Size = new System.Drawing.Size(405, 132);
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion
		#endregion

		private IContainer components;
		private Label m_lblUrl;
		private TextBox m_txtUrl;
		private TextBox m_txtDescription;
		private Label m_lblDescription;
		private CheckBox m_chkEnableModule;
		private Label m_lblName;
	}
}
