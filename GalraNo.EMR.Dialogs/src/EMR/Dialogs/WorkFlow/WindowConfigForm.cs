/*
 * A modal dialog that lets the user pick one of five window layouts and what each of two panes
 * shows, then hands the choice back through WinLayout, Pane1Config and Pane2Config. The
 * constructor pushes the incoming values into the radio buttons. From then on, each pane
 * CheckedChanged handler resolves a clash between the panes, calls UpdatePanes to apply the
 * layout's limits, and calls SetPaneConfigs to copy the buttons back into the fields. Layout
 * buttons work through Click instead: each stores m_layout and then calls SelectLayout, which
 * moves the Firebrick highlight and reapplies the limits. The fields, not the controls, are what
 * the caller reads.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.WorkFlow
{
	public class WindowConfigForm : Form
	{
        /// <summary>
        /// Each value maps to one layout button in SelectLayout; a value outside the five leaves
        /// the previous highlight in place.
        /// </summary>
        public enum WindowLayout
        {
            TwoTopOneBottom,
            TopBottom,
            LeftRight,
            OneTopTwoBottom,
            FullScreen
        }

        /// <summary>
        /// SelectPaneConfig has no case for None, so it checks no button. SetPaneConfig returns
        /// None when a pane has nothing checked, as pane 2 does under FullScreen.
        /// </summary>
        public enum PaneConfiguration
        {
            None,
            PatientAppointments,
            ToDoTasks,
            Inbox
        }
            
		public WindowConfigForm(WindowLayout layout, PaneConfiguration pane1Config, PaneConfiguration pane2Config)
		{
			InitializeComponent();

            // Setup keyboard handling.
            this.AcceptButton = this.btnOk;
            this.CancelButton = this.btnCancel;

            // Stored before SelectPaneConfigs runs, because checking pane buttons fires the
            // CheckedChanged handlers, whose UpdatePanes call reads m_layout to decide which Inbox
            // buttons are enabled.
            m_layout     = layout;
            m_pane1Config = pane1Config;
            m_pane2Config = pane2Config;

            // Created here and released in WindowConfigForm_FormClosing. DrawSelectedRectangle
            // uses the pen without a null check, so the pen must exist before SelectLayout
            // triggers a repaint.
            m_selLayoutBrush = new System.Drawing.SolidBrush(Color.Firebrick);
            m_selLayoutPen   = new Pen(m_selLayoutBrush, 4);

            // Pane buttons are set before the layout, so SelectLayout's UpdatePanes pass sees the
            // final pane choices and can fill an empty pane 2 or move a pane off a disabled Inbox.
            SelectPaneConfigs();
            SelectLayout(layout);

            // Focus starts on the highlighted layout button; it stays null if layout was not one
            // of the five values.
            this.ActiveControl = m_selLayout;
        }

        /// <summary>
        /// These track the user's latest edits whichever button closed the form, so only
        /// DialogResult tells OK from Cancel.
        /// </summary>
        public WindowLayout WinLayout
        {
            get
            {
                return m_layout;
            }
        }

        public PaneConfiguration Pane1Config
        {
            get
            {
                return m_pane1Config;
            }
        }

        public PaneConfiguration Pane2Config
        {
            get
            {
                return m_pane2Config;
            }
        }

        /// <summary>
        /// Only moves the highlight and reapplies the pane limits; it does not set m_layout.
        /// UpdatePanes reads m_layout rather than selLayout, so every caller assigns m_layout
        /// first.
        /// </summary>
        private void SelectLayout(WindowLayout selLayout)
        {
            switch (selLayout)
            {
                case WindowLayout.TwoTopOneBottom: m_selLayout = this.rbn2Top1Bottom; break;
                case WindowLayout.TopBottom:       m_selLayout = this.rbnTopBottom;     break;
                case WindowLayout.LeftRight:       m_selLayout = this.rbnLeftRight;     break;
                case WindowLayout.OneTopTwoBottom: m_selLayout = this.rbn1Top2Bottom;   break;
                case WindowLayout.FullScreen:      m_selLayout = this.rbnFullScreen;    break;
            }

            UpdatePanes();
            // Repaints so the Paint handlers erase the old highlight and draw the new one.
            this.Refresh();
        }

        private void SelectPaneConfigs()
        {
            // Copied to locals first, because checking a pane 1 button fires its handler. That
            // handler calls SetPaneConfigs, which overwrites m_pane2Config from the pane 2 buttons
            // before pane 2 has been applied.
            PaneConfiguration pane1Config = m_pane1Config;
            PaneConfiguration pane2Config = m_pane2Config;

            SelectPaneConfig(pane1Config, this.rbnPatApptsPane1, this.rbnToDoTasksPane1, this.rbnInboxPane1);
            SelectPaneConfig(pane2Config, this.rbnPatApptsPane2, this.rbnToDoTasksPane2, this.rbnInboxPane2);
        }

        /// <summary>
        /// Radio buttons in the same group box uncheck one another, so checking one button replaces
        /// the pane's old choice. For None, the pane keeps whatever was already checked.
        /// </summary>
        private void SelectPaneConfig(PaneConfiguration config, RadioButton rbnAppts, RadioButton rbnTasks, RadioButton rbnInbox)
        {
            switch (config)
            {
                case PaneConfiguration.PatientAppointments: rbnAppts.Checked = true; break;
                case PaneConfiguration.ToDoTasks:           rbnTasks.Checked = true; break;
                case PaneConfiguration.Inbox:               rbnInbox.Checked = true; break;
            }
        }

        /// <summary>
        /// Applies the layout's limits, reading m_layout: Inbox is allowed for pane 1 only in
        /// TopBottom or FullScreen, Inbox for pane 2 only in TopBottom, and pane 2 is switched off
        /// entirely in FullScreen. Its own Checked assignments fire the CheckedChanged handlers,
        /// which call UpdatePanes again before this call finishes.
        /// </summary>
        private void UpdatePanes()
        {
            // Enable/disable the Inboxes.
            rbnInboxPane1.Enabled = (m_layout == WindowLayout.TopBottom) ||
                                    (m_layout == WindowLayout.FullScreen);

            rbnInboxPane2.Enabled = (m_layout == WindowLayout.TopBottom);
                                   
            // A disabled Inbox must not stay selected, so pane 1 falls back to To Do Tasks unless
            // pane 2 already has it. Example: LeftRight with pane 1 on Inbox and pane 2 on To Do
            // Tasks moves pane 1 to Patient Appointments.
            if (rbnInboxPane1.Enabled == false && rbnInboxPane1.Checked)
            {
                if (rbnToDoTasksPane2.Checked)
                {
                    rbnPatApptsPane1.Checked = true;
                }
                else
                {
                    rbnToDoTasksPane1.Checked = true;
                }
            }

            // Same fallback for pane 2, avoiding To Do Tasks when pane 1 holds it.
            if (rbnInboxPane2.Enabled == false && rbnInboxPane2.Checked)
            {
                if (rbnToDoTasksPane1.Checked)
                {
                    rbnPatApptsPane2.Checked = true;
                }
                else
                {
                    rbnToDoTasksPane2.Checked = true;
                }
            }

            // Enable/disable the pane2 controls.
            bool pane2Enabled  = (m_layout != WindowLayout.FullScreen);

            rbnPatApptsPane2.Enabled = pane2Enabled;
            rbnToDoTasksPane2.Enabled = pane2Enabled;

            // With nothing checked here, SetPaneConfig later reports None for pane 2.
            if (pane2Enabled == false)
            {
                // Pane 2 is disabled so uncheck everything and return.
                rbnPatApptsPane2.Checked = false;
                rbnToDoTasksPane2.Checked = false;
                rbnInboxPane2.Checked = false;
                return;
            }

            // If nothing is selected for pane 2, pick a value that doesn't overlap pane 1.
            if (rbnPatApptsPane2.Checked == false &&
                rbnToDoTasksPane2.Checked == false &&
                rbnInboxPane2.Checked == false)
            {
                // Example: leaving FullScreen with pane 1 on Inbox checks Patient Appointments for
                // pane 2; with pane 1 on Patient Appointments, pane 2 gets To Do Tasks instead.
                if (rbnPatApptsPane1.Checked)
                {
                    rbnToDoTasksPane2.Checked = true;
                }
                else
                {
                    rbnPatApptsPane2.Checked = true;
                }
            }
        }

        /// <summary>
        /// Copies the checked buttons back into the fields that the public properties return; runs
        /// after each pane change.
        /// </summary>
        private void SetPaneConfigs()
        {
            SetPaneConfig(out m_pane1Config, this.rbnPatApptsPane1, this.rbnToDoTasksPane1, this.rbnInboxPane1);
            SetPaneConfig(out m_pane2Config, this.rbnPatApptsPane2, this.rbnToDoTasksPane2, this.rbnInboxPane2);
        }

        /// <summary>
        /// Precedence is Appointments, then Tasks, then Inbox, with None when no button in the
        /// group is checked.
        /// </summary>
        private void SetPaneConfig(out PaneConfiguration config, RadioButton rbnAppts, RadioButton rbnTasks, RadioButton rbnInbox)
        {
            if (rbnAppts.Checked)
            {
                config = PaneConfiguration.PatientAppointments;
            }
            else if (rbnTasks.Checked)
            {
                config = PaneConfiguration.ToDoTasks;
            }
            else if (rbnInbox.Checked)
            {
                config = PaneConfiguration.Inbox;
            }
            else
            {
                config =  PaneConfiguration.None;
            }
        }

        /// <summary>
        /// Draws in the button's own coordinates. The 4-pixel pen is centred on the edges, and the
        /// right and bottom edges lie at Width and Height, just past the last pixel. As a result,
        /// about 2 pixels of border show inside each side.
        /// </summary>
        private void DrawSelectedRectangle(RadioButton layout, PaintEventArgs e)
        {
            if (m_selLayout == layout)
            {
                e.Graphics.DrawRectangle(m_selLayoutPen, new Rectangle(0, 0, layout.Width, layout.Height));
            }
        }

        /// <summary>
        /// Releases the GDI+ objects made in the constructor; nulling them keeps a second close
        /// from disposing them again.
        /// </summary>
        private void WindowConfigForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (m_selLayoutBrush != null)
            {
                m_selLayoutBrush.Dispose();
                m_selLayoutBrush = null;
            }

            if (m_selLayoutPen != null)
            {
                m_selLayoutPen.Dispose();
                m_selLayoutPen = null;
            }
        }

        /// <summary>
        /// The fields already hold the user's choices, because each pane change runs SetPaneConfigs
        /// and each layout click sets m_layout; OK only reports the result.
        /// </summary>
        private void btnOk_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// The values passed to the constructor are not restored; only the DialogResult differs
        /// from OK.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Panes are set while m_layout still holds the old layout. Trace from FullScreen:
        /// UpdatePanes undoes the check on pane 2 To Do Tasks because pane 2 is disabled.
        /// SelectLayout(TwoTopOneBottom) then finds pane 2 empty and, with pane 1 on Patient
        /// Appointments, checks To Do Tasks again.
        /// </summary>
        private void btnDefault_Click(object sender, EventArgs e)
        {
            m_pane1Config  = PaneConfiguration.PatientAppointments;
            m_pane2Config  = PaneConfiguration.ToDoTasks;

            SelectPaneConfigs();

            WindowLayout layout = WindowLayout.TwoTopOneBottom;
            m_layout = layout;
            SelectLayout(layout);
        }

        /// <summary>
        /// ButtonBase raises Paint after drawing the button, so the highlight lands over its image;
        /// the other four layout buttons follow the same pattern.
        /// </summary>
        private void rbn2Top1Bottom_Paint(object sender, PaintEventArgs e)
        {
            DrawSelectedRectangle(this.rbn2Top1Bottom, e);
            base.OnPaint(e);
        }

        private void rbnTopBottom_Paint(object sender, PaintEventArgs e)
        {
            DrawSelectedRectangle(this.rbnTopBottom, e);
            base.OnPaint(e);
        }

        private void rbnLeftRight_Paint(object sender, PaintEventArgs e)
        {
            DrawSelectedRectangle(this.rbnLeftRight, e);
            base.OnPaint(e);
        }

        private void rbn1Top2Bottom_Paint(object sender, PaintEventArgs e)
        {
            DrawSelectedRectangle(this.rbn1Top2Bottom, e);
            base.OnPaint(e);
        }

        private void rbnFullScreen_Paint(object sender, PaintEventArgs e)
        {
            DrawSelectedRectangle(this.rbnFullScreen, e);
            base.OnPaint(e);
        }

        /// <summary>
        /// Layout is driven by Click rather than CheckedChanged. m_layout is assigned before
        /// SelectLayout because UpdatePanes reads the field.
        /// </summary>
        private void rbn2Top1Bottom_Click(object sender, EventArgs e)
        {
            WindowLayout layout = WindowLayout.TwoTopOneBottom;
            m_layout = layout;
            SelectLayout(layout);
        }

        private void rbnTopBottom_Click(object sender, EventArgs e)
        {
            WindowLayout layout = WindowLayout.TopBottom;
            m_layout  = layout;
            SelectLayout(layout);
        }

        private void rbnLeftRight_Click(object sender, EventArgs e)
        {
            WindowLayout layout = WindowLayout.LeftRight;
            m_layout = layout;
            SelectLayout(layout);
        }

        private void rbn1Top2Bottom_Click(object sender, EventArgs e)
        {
            WindowLayout layout = WindowLayout.OneTopTwoBottom;
            m_layout = layout;
            SelectLayout(layout);
        }

        private void rbnFullScreen_Click(object sender, EventArgs e)
        {
            WindowLayout layout = WindowLayout.FullScreen;
            m_layout = layout;
            SelectLayout(layout);
        }

        /// <summary>
        /// CheckedChanged fires on both checking and unchecking. When both panes land on the same
        /// choice, the pane the user did not touch is moved; here pane 2 goes to To Do Tasks.
        /// </summary>
        private void rbnPatApptsPane1_CheckedChanged(object sender, EventArgs e)
        {
            if (rbnPatApptsPane1.Checked && rbnPatApptsPane2.Checked)
            {
                rbnToDoTasksPane2.Checked = true;
            }

            UpdatePanes();
            SetPaneConfigs();
        }

        /// <summary>
        /// On a To Do Tasks clash, pane 2 moves to Patient Appointments.
        /// </summary>
        private void rbnToDoTasksPane1_CheckedChanged(object sender, EventArgs e)
        {
            if (rbnToDoTasksPane1.Checked && rbnToDoTasksPane2.Checked)
            {
                rbnPatApptsPane2.Checked = true;
            }

            UpdatePanes();
            SetPaneConfigs();
        }

        /// <summary>
        /// On an Inbox clash, pane 2 moves to To Do Tasks.
        /// </summary>
        private void rbnInboxPane1_CheckedChanged(object sender, EventArgs e)
        {
            if (rbnInboxPane1.Checked && rbnInboxPane2.Checked)
            {
                rbnToDoTasksPane2.Checked = true;
            }

            UpdatePanes();
            SetPaneConfigs();
        }

        /// <summary>
        /// Pane 2 handlers mirror pane 1's but move pane 1 instead. Example: if pane 1 holds
        /// Patient Appointments when pane 2 picks it, pane 1 moves to To Do Tasks.
        /// </summary>
        private void rbnPatApptsPane2_CheckedChanged(object sender, EventArgs e)
        {
            if (rbnPatApptsPane1.Checked && rbnPatApptsPane2.Checked)
            {
                rbnToDoTasksPane1.Checked = true;
            }

            UpdatePanes();
            SetPaneConfigs();
        }

        /// <summary>
        /// On a To Do Tasks clash, pane 1 moves to Patient Appointments.
        /// </summary>
        private void rbnToDoTasksPane2_CheckedChanged(object sender, EventArgs e)
        {
            if (rbnToDoTasksPane1.Checked && rbnToDoTasksPane2.Checked)
            {
                rbnPatApptsPane1.Checked = true;
            }

            UpdatePanes();
            SetPaneConfigs();
        }

        /// <summary>
        /// On an Inbox clash, pane 1 moves to To Do Tasks.
        /// </summary>
        private void rbnInboxPane2_CheckedChanged(object sender, EventArgs e)
        {
            if (rbnInboxPane1.Checked && rbnInboxPane2.Checked)
            {
                rbnToDoTasksPane1.Checked = true;
            }

            UpdatePanes();
            SetPaneConfigs();
        }

		/// <summary>
		/// Releases the designer container; the brush and pen are released in
		/// WindowConfigForm_FormClosing instead.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Pane buttons sit in two separate group boxes, so each pane has its own exclusive set.
		/// Layout buttons use button appearance with images from the form's resources and wire
		/// Click and Paint, while pane buttons wire CheckedChanged.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(WindowConfigForm));
            this.grpLayout = new System.Windows.Forms.GroupBox();
            this.rbnFullScreen = new System.Windows.Forms.RadioButton();
            this.rbn1Top2Bottom = new System.Windows.Forms.RadioButton();
            this.rbnLeftRight = new System.Windows.Forms.RadioButton();
            this.rbnTopBottom = new System.Windows.Forms.RadioButton();
            this.rbn2Top1Bottom = new System.Windows.Forms.RadioButton();
            this.grpPane1Config = new System.Windows.Forms.GroupBox();
            this.rbnInboxPane1 = new System.Windows.Forms.RadioButton();
            this.rbnToDoTasksPane1 = new System.Windows.Forms.RadioButton();
            this.rbnPatApptsPane1 = new System.Windows.Forms.RadioButton();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnDefault = new System.Windows.Forms.Button();
            this.grpPane2Config = new System.Windows.Forms.GroupBox();
            this.rbnInboxPane2 = new System.Windows.Forms.RadioButton();
            this.rbnToDoTasksPane2 = new System.Windows.Forms.RadioButton();
            this.rbnPatApptsPane2 = new System.Windows.Forms.RadioButton();
            this.grpLayout.SuspendLayout();
            this.grpPane1Config.SuspendLayout();
            this.grpPane2Config.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpLayout
            // 
            this.grpLayout.Controls.Add(this.rbnFullScreen);
            this.grpLayout.Controls.Add(this.rbn1Top2Bottom);
            this.grpLayout.Controls.Add(this.rbnLeftRight);
            this.grpLayout.Controls.Add(this.rbnTopBottom);
            this.grpLayout.Controls.Add(this.rbn2Top1Bottom);
            this.grpLayout.Location = new System.Drawing.Point(12, 12);
            this.grpLayout.Name = "grpLayout";
            this.grpLayout.Size = new System.Drawing.Size(400, 233);
            this.grpLayout.TabIndex = 0;
            this.grpLayout.TabStop = false;
            this.grpLayout.Text = "Layout";
            // 
            // rbnFullScreen
            // 
            this.rbnFullScreen.Appearance = System.Windows.Forms.Appearance.Button;
            this.rbnFullScreen.AutoSize = true;
            this.rbnFullScreen.Image = ((System.Drawing.Image)(resources.GetObject("rbnFullScreen.Image")));
            this.rbnFullScreen.Location = new System.Drawing.Point(144, 124);
            this.rbnFullScreen.Name = "rbnFullScreen";
            this.rbnFullScreen.Size = new System.Drawing.Size(110, 89);
            this.rbnFullScreen.TabIndex = 4;
            this.rbnFullScreen.TabStop = true;
            this.rbnFullScreen.UseVisualStyleBackColor = true;
            this.rbnFullScreen.Click += new System.EventHandler(this.rbnFullScreen_Click);
            this.rbnFullScreen.Paint += new System.Windows.Forms.PaintEventHandler(this.rbnFullScreen_Paint);
            // 
            // rbn1Top2Bottom
            // 
            this.rbn1Top2Bottom.Appearance = System.Windows.Forms.Appearance.Button;
            this.rbn1Top2Bottom.AutoSize = true;
            this.rbn1Top2Bottom.Image = ((System.Drawing.Image)(resources.GetObject("rbn1Top2Bottom.Image")));
            this.rbn1Top2Bottom.Location = new System.Drawing.Point(19, 124);
            this.rbn1Top2Bottom.Name = "rbn1Top2Bottom";
            this.rbn1Top2Bottom.Size = new System.Drawing.Size(111, 89);
            this.rbn1Top2Bottom.TabIndex = 3;
            this.rbn1Top2Bottom.TabStop = true;
            this.rbn1Top2Bottom.UseVisualStyleBackColor = true;
            this.rbn1Top2Bottom.Click += new System.EventHandler(this.rbn1Top2Bottom_Click);
            this.rbn1Top2Bottom.Paint += new System.Windows.Forms.PaintEventHandler(this.rbn1Top2Bottom_Paint);
            // 
            // rbnLeftRight
            // 
            this.rbnLeftRight.Appearance = System.Windows.Forms.Appearance.Button;
            this.rbnLeftRight.AutoSize = true;
            this.rbnLeftRight.Image = ((System.Drawing.Image)(resources.GetObject("rbnLeftRight.Image")));
            this.rbnLeftRight.Location = new System.Drawing.Point(268, 26);
            this.rbnLeftRight.Name = "rbnLeftRight";
            this.rbnLeftRight.Size = new System.Drawing.Size(110, 89);
            this.rbnLeftRight.TabIndex = 2;
            this.rbnLeftRight.TabStop = true;
            this.rbnLeftRight.UseVisualStyleBackColor = true;
            this.rbnLeftRight.Click += new System.EventHandler(this.rbnLeftRight_Click);
            this.rbnLeftRight.Paint += new System.Windows.Forms.PaintEventHandler(this.rbnLeftRight_Paint);
            // 
            // rbnTopBottom
            // 
            this.rbnTopBottom.Appearance = System.Windows.Forms.Appearance.Button;
            this.rbnTopBottom.AutoSize = true;
            this.rbnTopBottom.Image = ((System.Drawing.Image)(resources.GetObject("rbnTopBottom.Image")));
            this.rbnTopBottom.Location = new System.Drawing.Point(144, 26);
            this.rbnTopBottom.Name = "rbnTopBottom";
            this.rbnTopBottom.Size = new System.Drawing.Size(110, 89);
            this.rbnTopBottom.TabIndex = 1;
            this.rbnTopBottom.TabStop = true;
            this.rbnTopBottom.UseVisualStyleBackColor = true;
            this.rbnTopBottom.Click += new System.EventHandler(this.rbnTopBottom_Click);
            this.rbnTopBottom.Paint += new System.Windows.Forms.PaintEventHandler(this.rbnTopBottom_Paint);
            // 
            // rbn2Top1Bottom
            // 
            this.rbn2Top1Bottom.Appearance = System.Windows.Forms.Appearance.Button;
            this.rbn2Top1Bottom.AutoSize = true;
            this.rbn2Top1Bottom.Image = ((System.Drawing.Image)(resources.GetObject("rbn2Top1Bottom.Image")));
            this.rbn2Top1Bottom.Location = new System.Drawing.Point(19, 26);
            this.rbn2Top1Bottom.Name = "rbn2Top1Bottom";
            this.rbn2Top1Bottom.Size = new System.Drawing.Size(111, 89);
            this.rbn2Top1Bottom.TabIndex = 0;
            this.rbn2Top1Bottom.TabStop = true;
            this.rbn2Top1Bottom.UseVisualStyleBackColor = true;
            this.rbn2Top1Bottom.Click += new System.EventHandler(this.rbn2Top1Bottom_Click);
            this.rbn2Top1Bottom.Paint += new System.Windows.Forms.PaintEventHandler(this.rbn2Top1Bottom_Paint);
            // 
            // grpPane1Config
            // 
            this.grpPane1Config.Controls.Add(this.rbnInboxPane1);
            this.grpPane1Config.Controls.Add(this.rbnToDoTasksPane1);
            this.grpPane1Config.Controls.Add(this.rbnPatApptsPane1);
            this.grpPane1Config.Location = new System.Drawing.Point(12, 258);
            this.grpPane1Config.Name = "grpPane1Config";
            this.grpPane1Config.Size = new System.Drawing.Size(400, 67);
            this.grpPane1Config.TabIndex = 1;
            this.grpPane1Config.TabStop = false;
            this.grpPane1Config.Text = "Pane #1 Configuration";
            // 
            // rbnInboxPane1
            // 
            this.rbnInboxPane1.AutoSize = true;
            this.rbnInboxPane1.Location = new System.Drawing.Point(268, 29);
            this.rbnInboxPane1.Name = "rbnInboxPane1";
            this.rbnInboxPane1.Size = new System.Drawing.Size(51, 17);
            this.rbnInboxPane1.TabIndex = 2;
            this.rbnInboxPane1.TabStop = true;
            this.rbnInboxPane1.Text = "Inbox";
            this.rbnInboxPane1.UseVisualStyleBackColor = true;
            this.rbnInboxPane1.CheckedChanged += new System.EventHandler(this.rbnInboxPane1_CheckedChanged);
            // 
            // rbnToDoTasksPane1
            // 
            this.rbnToDoTasksPane1.AutoSize = true;
            this.rbnToDoTasksPane1.Location = new System.Drawing.Point(163, 29);
            this.rbnToDoTasksPane1.Name = "rbnToDoTasksPane1";
            this.rbnToDoTasksPane1.Size = new System.Drawing.Size(87, 17);
            this.rbnToDoTasksPane1.TabIndex = 1;
            this.rbnToDoTasksPane1.TabStop = true;
            this.rbnToDoTasksPane1.Text = "To Do Tasks";
            this.rbnToDoTasksPane1.UseVisualStyleBackColor = true;
            this.rbnToDoTasksPane1.CheckedChanged += new System.EventHandler(this.rbnToDoTasksPane1_CheckedChanged);
            // 
            // rbnPatApptsPane1
            // 
            this.rbnPatApptsPane1.AutoSize = true;
            this.rbnPatApptsPane1.Location = new System.Drawing.Point(32, 29);
            this.rbnPatApptsPane1.Name = "rbnPatApptsPane1";
            this.rbnPatApptsPane1.Size = new System.Drawing.Size(125, 17);
            this.rbnPatApptsPane1.TabIndex = 0;
            this.rbnPatApptsPane1.TabStop = true;
            this.rbnPatApptsPane1.Text = "Patient Appointments";
            this.rbnPatApptsPane1.UseVisualStyleBackColor = true;
            this.rbnPatApptsPane1.CheckedChanged += new System.EventHandler(this.rbnPatApptsPane1_CheckedChanged);
            // 
            // btnOk
            // 
            this.btnOk.Location = new System.Drawing.Point(256, 415);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 4;
            this.btnOk.Text = "OK";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(337, 415);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 5;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnDefault
            // 
            this.btnDefault.Location = new System.Drawing.Point(12, 415);
            this.btnDefault.Name = "btnDefault";
            this.btnDefault.Size = new System.Drawing.Size(75, 23);
            this.btnDefault.TabIndex = 3;
            this.btnDefault.Text = "Default";
            this.btnDefault.UseVisualStyleBackColor = true;
            this.btnDefault.Click += new System.EventHandler(this.btnDefault_Click);
            // 
            // grpPane2Config
            // 
            this.grpPane2Config.Controls.Add(this.rbnInboxPane2);
            this.grpPane2Config.Controls.Add(this.rbnToDoTasksPane2);
            this.grpPane2Config.Controls.Add(this.rbnPatApptsPane2);
            this.grpPane2Config.Location = new System.Drawing.Point(12, 334);
            this.grpPane2Config.Name = "grpPane2Config";
            this.grpPane2Config.Size = new System.Drawing.Size(400, 67);
            this.grpPane2Config.TabIndex = 2;
            this.grpPane2Config.TabStop = false;
            this.grpPane2Config.Text = "Pane #2 Configuration";
            // 
            // rbnInboxPane2
            // 
            this.rbnInboxPane2.AutoSize = true;
            this.rbnInboxPane2.Location = new System.Drawing.Point(268, 28);
            this.rbnInboxPane2.Name = "rbnInboxPane2";
            this.rbnInboxPane2.Size = new System.Drawing.Size(51, 17);
            this.rbnInboxPane2.TabIndex = 2;
            this.rbnInboxPane2.TabStop = true;
            this.rbnInboxPane2.Text = "Inbox";
            this.rbnInboxPane2.UseVisualStyleBackColor = true;
            this.rbnInboxPane2.CheckedChanged += new System.EventHandler(this.rbnInboxPane2_CheckedChanged);
            // 
            // rbnToDoTasksPane2
            // 
            this.rbnToDoTasksPane2.AutoSize = true;
            this.rbnToDoTasksPane2.Location = new System.Drawing.Point(163, 28);
            this.rbnToDoTasksPane2.Name = "rbnToDoTasksPane2";
            this.rbnToDoTasksPane2.Size = new System.Drawing.Size(87, 17);
            this.rbnToDoTasksPane2.TabIndex = 1;
            this.rbnToDoTasksPane2.TabStop = true;
            this.rbnToDoTasksPane2.Text = "To Do Tasks";
            this.rbnToDoTasksPane2.UseVisualStyleBackColor = true;
            this.rbnToDoTasksPane2.CheckedChanged += new System.EventHandler(this.rbnToDoTasksPane2_CheckedChanged);
            // 
            // rbnPatApptsPane2
            // 
            this.rbnPatApptsPane2.AutoSize = true;
            this.rbnPatApptsPane2.Location = new System.Drawing.Point(32, 28);
            this.rbnPatApptsPane2.Name = "rbnPatApptsPane2";
            this.rbnPatApptsPane2.Size = new System.Drawing.Size(125, 17);
            this.rbnPatApptsPane2.TabIndex = 0;
            this.rbnPatApptsPane2.TabStop = true;
            this.rbnPatApptsPane2.Text = "Patient Appointments";
            this.rbnPatApptsPane2.UseVisualStyleBackColor = true;
            this.rbnPatApptsPane2.CheckedChanged += new System.EventHandler(this.rbnPatApptsPane2_CheckedChanged);
            // 
            // WindowConfigForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(431, 449);
            this.Controls.Add(this.grpPane2Config);
            this.Controls.Add(this.btnDefault);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.grpPane1Config);
            this.Controls.Add(this.grpLayout);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "WindowConfigForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Window Configuration";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.WindowConfigForm_FormClosing);
            this.grpLayout.ResumeLayout(false);
            this.grpLayout.PerformLayout();
            this.grpPane1Config.ResumeLayout(false);
            this.grpPane1Config.PerformLayout();
            this.grpPane2Config.ResumeLayout(false);
            this.grpPane2Config.PerformLayout();
            this.ResumeLayout(false);

		}

        /// <summary>
        /// Field initializers run before the constructor, which overwrites all three from its
        /// arguments; these are the same values btnDefault applies.
        /// </summary>
        WindowLayout m_layout      = WindowLayout.TwoTopOneBottom;
        PaneConfiguration m_pane1Config = PaneConfiguration.PatientAppointments;
        PaneConfiguration m_pane2Config = PaneConfiguration.ToDoTasks;
        SolidBrush m_selLayoutBrush;
        Pen m_selLayoutPen;
        /// <summary>
        /// The layout button that gets the highlight, compared by reference in
        /// DrawSelectedRectangle.
        /// </summary>
        RadioButton m_selLayout = null;

        private System.ComponentModel.IContainer components;
        private GroupBox grpLayout;
        private GroupBox grpPane1Config;
        private Button btnOk;
        private Button btnCancel;
        private Button btnDefault;
        private RadioButton rbnInboxPane1;
        private RadioButton rbnToDoTasksPane1;
        private RadioButton rbnPatApptsPane1;
        private GroupBox grpPane2Config;
        private RadioButton rbnInboxPane2;
        private RadioButton rbnToDoTasksPane2;
        private RadioButton rbnPatApptsPane2;
        private RadioButton rbn2Top1Bottom;
        private RadioButton rbn1Top2Bottom;
        private RadioButton rbnLeftRight;
        private RadioButton rbnTopBottom;
        private RadioButton rbnFullScreen;
	}
}
