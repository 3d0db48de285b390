/*
 * Header strip for one Rosetta entity, showing its name with start, stop and options buttons. The
 * entity type decides which buttons are visible and which tooltips they carry, and the status
 * decides which buttons are enabled. Each property setter re-runs only the refresh step tied to
 * it. Button clicks are forwarded as the StartClicked, StopClicked and OptionsClicked events for
 * the owning view to act on.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinToolTip;

using GalraNo.Core.Logging;


namespace GalraNo.Interfaces.RosettaClient
{
	public class HeaderControl : UserControl
    {
        #region Fields
        RosettaEntity.Type controlType;
        RosettaEntity.Status controlStatus;
        string name = String.Empty;

        private IContainer components;
        private UltraButton optionsButton;
        private UltraButton stopButton;
        private UltraButton startButton;
        private UltraLabel nameLabel;
        private UltraToolTipManager ultraToolTipManager1;
        
        #endregion
        
        #region CTORs
        /// <summary>
        /// Used by the designer; no refresh runs here, so the label and buttons keep their designer
        /// defaults until properties are set.
        /// </summary>
        public HeaderControl()
		{
            InitializeComponent();            
		}

        public HeaderControl(string theName, RosettaEntity.Type theControlType, RosettaEntity.Status theControlStatus)
        {
            InitializeComponent();
            this.name           = theName;
            this.controlType    = theControlType;
            this.controlStatus  = theControlStatus;
            // Applies name, type and status together so the buttons match the given state from the
            // start.
            this.RefreshUI();
        }
        #endregion
        #region Properties
        public RosettaEntity.Type Mode
        {
            get { return controlType; }
            set
            {
                controlType = value;
                // Changing the type re-enables the options button and resets visibility and
                // tooltips, but does not recompute whether start and stop are enabled.
                this.RefreshButtonUIMode();
            }
        }
        public RosettaEntity.Status Status
        {
            get { return controlStatus; }
            set
            {
                controlStatus = value;
                this.RefreshButtonUIStatus();
            }
        }
        public string NameText
        {
            get { return name; }
            set
            {
                this.name = value;
                this.RefreshNameUI();
            }
        }
        #endregion
        #region Establish UI Characteristics
        private void RefreshUI()
        {
            this.RefreshNameUI();
            // Mode is applied before status because the mode step enables the options button
            // unconditionally; running the status step last lets an Unknown status disable it
            // again.
            this.RefreshButtonUIMode();
            this.RefreshButtonUIStatus();
        }
        private void RefreshNameUI()
        {
            this.nameLabel.Text = this.name;
        }
        private void RefreshButtonUIMode()
        {
            this.optionsButton.Enabled = true;
            this.SetButtonVisibility();
            this.SetButtonToolTips();
        }
        private void SetButtonVisibility()
        {
            // DSN doesn't have traditional start/stop        
            this.startButton.Visible    = true;
            this.stopButton.Visible     = true;
            this.optionsButton.Visible  = true;

            // All three buttons are shown first, so a control moved away from DSN gets its buttons
            // back.
            if (this.controlType == RosettaEntity.Type.DSN)
            {
                this.startButton.Visible = false;
                this.stopButton.Visible = false;
                this.optionsButton.Visible = false;
            }
        }
        private void SetButtonToolTips()
        {
            // Message Consolidator - "Start the Service" "Stop the Service"
            // Task Agent - "Start the Agent" "Stop the Agent"

            if (this.controlType == RosettaEntity.Type.Agent)
            {
                // Only Agent and MessageConsolidator change the start and stop tooltips; other
                // types keep whatever text was last set, which starts as the designer's service
                // wording.
                SetToolTip(this.startButton, "Start the Agent");
                SetToolTip(this.stopButton,  "Stop the Agent");
            }
            else if (this.controlType == RosettaEntity.Type.MessageConsolidator)
            {
                SetToolTip(this.startButton, "Start the Service");
                SetToolTip(this.stopButton,  "Stop the Service");
            }
        }
        private void RefreshButtonUIStatus()
        {
            if (this.controlStatus == RosettaEntity.Status.Unknown)
            {
                this.startButton.Enabled = false;
                this.stopButton.Enabled = false;
                this.optionsButton.Enabled = false;
                return;
            }

            // if you don't know what state you are in - both buttons are grayed out.

            this.optionsButton.Enabled = true;

            // For DSN the start and stop enabled flags are left as they were, since those buttons
            // are hidden.
            if (this.controlType != RosettaEntity.Type.DSN)
            {               
                // Exactly one of start and stop is enabled: Running enables stop, and any other
                // known status enables start.
                this.startButton.Enabled    = (this.controlStatus != RosettaEntity.Status.Running);
                this.stopButton.Enabled     = (this.controlStatus == RosettaEntity.Status.Running);
            }
        }
        private void SetToolTip(Control control, string toolTip)
        {
            UltraToolTipInfo info = this.ultraToolTipManager1.GetUltraToolTip(control);
            // The tooltip is replaced only when its text differs, so repeated refreshes with the
            // same type do not rebuild tooltip objects.
            if (info.ToolTipText != toolTip)
            {
                info = new UltraToolTipInfo(toolTip, ToolTipImage.Default, null, DefaultableBoolean.Default);                
                this.ultraToolTipManager1.SetUltraToolTip(control, info);
            }
           
        }
        #endregion Establish UI Characteristics
        #region Events

        public event EventHandler StartClicked;
        protected virtual void OnStartButtonClick(EventArgs e)
        {
            // As with stop and options, the event is raised and traced only when something is
            // subscribed.
            if (StartClicked != null)
            {
                Logger.Trace("HeaderControl.OnStartButtonClicked event fired.");
                StartClicked(this, e);
            }                        
        }
        private void startButton_Click(object sender, EventArgs e)
        {
            // Subscribers receive null rather than EventArgs.Empty as e.
            this.OnStartButtonClick(null);
        }
        public event EventHandler StopClicked;
        protected virtual void OnStopButtonClick(EventArgs e)
        {
            if (StopClicked != null)
            {
                Logger.Trace("HeaderControl.OnStopButtonClicked event fired.");
                StopClicked(this, e);
            }
        }
        private void stopButton_Click(object sender, EventArgs e)
        {
            this.OnStopButtonClick(null);
        }
        public event EventHandler OptionsClicked;
        protected virtual void OnOptionsButtonClick(EventArgs e)
        {
            if (OptionsClicked != null)
            {
                Logger.Trace("HeaderControl.OnOptionsButtonClicked event fired.");
                OptionsClicked(this, e);
            }
        }
        private void optionsButton_Click(object sender, EventArgs e)
        {
            this.OnOptionsButtonClick(null);
        }
        #endregion
        #region Component Designer generated code
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the three 45-pixel right-anchored buttons with their designer tooltips, plus the
        /// bold name label; the label's design-time text is replaced once RefreshNameUI runs.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance optionsAppearance = new Infragistics.Win.Appearance();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(HeaderControl));
            UltraToolTipInfo optionsToolTipInfo = new UltraToolTipInfo("Open the Configuration Options", ToolTipImage.Default, null, DefaultableBoolean.Default);
            Infragistics.Win.Appearance stopAppearance = new Infragistics.Win.Appearance();
            UltraToolTipInfo stopToolTipInfo = new UltraToolTipInfo("Stop the Service", ToolTipImage.Default, null, DefaultableBoolean.Default);
            Infragistics.Win.Appearance startAppearance = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance startPressedAppearance = new Infragistics.Win.Appearance();
            UltraToolTipInfo startToolTipInfo = new UltraToolTipInfo("Start the Service", ToolTipImage.Default, null, DefaultableBoolean.Default);
            Infragistics.Win.Appearance nameAppearance = new Infragistics.Win.Appearance();
            this.optionsButton = new UltraButton();
            this.stopButton = new UltraButton();
            this.startButton = new UltraButton();
            this.nameLabel = new UltraLabel();
            this.ultraToolTipManager1 = new UltraToolTipManager(this.components);
            this.SuspendLayout();
            // 
            // optionsButton
            // 
            this.optionsButton.Anchor = AnchorStyles.Right;
            optionsAppearance.FontData.Name = "Century Gothic";
            optionsAppearance.Image = resources.GetObject("appearance16.Image");
            optionsAppearance.ImageHAlign = HAlign.Center;
            this.optionsButton.Appearance = optionsAppearance;
            this.optionsButton.ButtonStyle = UIElementButtonStyle.Office2003BorderlessButton;
            this.optionsButton.ImageSize = new Size(32, 32);
            this.optionsButton.Location = new Point(384, 3);
            this.optionsButton.Margin = new Padding(0);
            this.optionsButton.Name = "optionsButton";
            this.optionsButton.ShowFocusRect = false;
            this.optionsButton.ShowOutline = false;
            this.optionsButton.Size = new Size(45, 45);
            this.optionsButton.TabIndex = 7;
            optionsToolTipInfo.ToolTipText = "Open the Configuration Options";
            this.ultraToolTipManager1.SetUltraToolTip(this.optionsButton, optionsToolTipInfo);
            this.optionsButton.UseOsThemes = DefaultableBoolean.False;
            this.optionsButton.Click += new EventHandler(this.optionsButton_Click);
            // 
            // stopButton
            // 
            this.stopButton.Anchor = AnchorStyles.Right;
            stopAppearance.FontData.Name = "Century Gothic";
            stopAppearance.Image = resources.GetObject("appearance11.Image");
            stopAppearance.ImageHAlign = HAlign.Center;
            this.stopButton.Appearance = stopAppearance;
            this.stopButton.ButtonStyle = UIElementButtonStyle.Office2003BorderlessButton;
            this.stopButton.ImageSize = new Size(27, 27);
            this.stopButton.Location = new Point(337, 3);
            this.stopButton.Margin = new Padding(2);
            this.stopButton.Name = "stopButton";
            this.stopButton.ShowFocusRect = false;
            this.stopButton.ShowOutline = false;
            this.stopButton.Size = new Size(45, 45);
            this.stopButton.TabIndex = 6;
            stopToolTipInfo.ToolTipText = "Stop the Service";
            this.ultraToolTipManager1.SetUltraToolTip(this.stopButton, stopToolTipInfo);
            this.stopButton.UseOsThemes = DefaultableBoolean.False;
            this.stopButton.Click += new EventHandler(this.stopButton_Click);
            // 
            // startButton
            // 
            this.startButton.Anchor = AnchorStyles.Right;
            startAppearance.FontData.Name = "Century Gothic";
            startAppearance.Image = resources.GetObject("appearance1.Image");
            startAppearance.ImageHAlign = HAlign.Center;
            this.startButton.Appearance = startAppearance;
            this.startButton.ButtonStyle = UIElementButtonStyle.Office2003BorderlessButton;
            this.startButton.ImageSize = new Size(32, 32);
            this.startButton.Location = new Point(289, 3);
            this.startButton.Margin = new Padding(0);
            this.startButton.Name = "startButton";
            startPressedAppearance.Image = resources.GetObject("appearance7.Image");
            this.startButton.PressedAppearance = startPressedAppearance;
            this.startButton.ShowFocusRect = false;
            this.startButton.ShowOutline = false;
            this.startButton.Size = new Size(45, 45);
            this.startButton.TabIndex = 5;
            startToolTipInfo.ToolTipText = "Start the Service";
            this.ultraToolTipManager1.SetUltraToolTip(this.startButton, startToolTipInfo);
            this.startButton.UseOsThemes = DefaultableBoolean.False;
            this.startButton.Click += new EventHandler(this.startButton_Click);
            // 
            // nameLabel
            // 
            this.nameLabel.Anchor = AnchorStyles.Left | AnchorStyles.Right;
            nameAppearance.TextVAlignAsString = "Middle";
            this.nameLabel.Appearance = nameAppearance;
            this.nameLabel.Font = new Font("Century Gothic", 14F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.nameLabel.Location = new Point(11, 6);
            this.nameLabel.Margin = new Padding(2);
            this.nameLabel.Name = "nameLabel";
            this.nameLabel.Size = new Size(220, 42);
            this.nameLabel.TabIndex = 4;
            this.nameLabel.Text = "1234567890";
            // 
            // ultraToolTipManager1
            // 
            this.ultraToolTipManager1.ContainingControl = this;
            // 
            // HeaderControl
            // 
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(this.optionsButton);
            this.Controls.Add(this.stopButton);
            this.Controls.Add(this.startButton);
            this.Controls.Add(this.nameLabel);
            this.Font = new Font("Century Gothic", 9F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new Padding(2);
            this.MinimumSize = new Size(438, 48);
            this.Name = "HeaderControl";
            this.Size = new Size(438, 48);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
