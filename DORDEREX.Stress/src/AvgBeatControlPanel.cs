/*
 * A WinForms panel that shows one average beat's protocol phase and stage, up to three
 * exercise-level values, heart rate and the nearest blood pressure, with Accept/Reject choices and
 * Prev/Next buttons. The host calls SetDataParams first, which stores the report and config and
 * sets the captions and visibility of the exercise-level rows. It then calls SetAvgBeat, which
 * fills the value labels through UpdateDisplay or clears them. Button clicks and radio changes are
 * forwarded as public events, and holding Prev or Next repeats the click from a timer until
 * release. GetPhaseAndStageStr and GetELDataStr read the displayed texts back as tab-separated
 * lines.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using DORDEREX.DORDEREXCustomControls;
using DORDEREX.Settings;
using DORDEREX.ECG;
using DORDEREX.HScribeClient.Data;
using DORDEREX.ECG.Settings;
using DORDEREX.DORDEREXCommonData.SpcArrhythmiaSelection;
using DORDEREX.DORDEREXCommonUIComponents.SpcArrhythmiaSelection;


namespace DORDEREX.Stress
{
//Begin class AvgBeatControlPanel
	internal class AvgBeatControlPanel : System.Windows.Forms.UserControl
	{
#region Constants
  /// <summary>
  /// A held Prev/Next raises its first repeated click after 220 ms and then one every 50 ms; a
  /// press released sooner only produces the button's own Click.
  /// </summary>
  private const int MOUSE_HOLD_BEGIN_INTERVAL = 220;
  private const int MOUSE_HOLD_CONTINUE_INTERVAL = 50;
#endregion
#region Non-UI Data Members
		protected Scaling           m_Scaling;
		protected Font              m_LabelFont;
		protected StressReport      m_StressReport;
		protected CommonConfig      m_CommonConfig;
		private AvgBeat             m_AvgBeat;
#endregion Non-UI Data Members
#region UI Data Members

    /// <summary>
    /// Which button the repeat timer acts for: true repeats Next, false repeats Prev; each
    /// MouseDown sets it before the timer starts.
    /// </summary>
    private bool                m_fNextBeatMouseDown = true;

    private System.Windows.Forms.Label PhaseLabel;
    private System.Windows.Forms.Label PhaseTimeLabel;
    protected System.Windows.Forms.Label PhaseText;
    protected System.Windows.Forms.Label PhaseTimeText;
    private System.Windows.Forms.GroupBox PhaseGrp;
    private System.Windows.Forms.Label StageLabel;
    protected System.Windows.Forms.Label StageText;
    private System.Windows.Forms.Label StageTimeLabel;
    protected System.Windows.Forms.Label StageTimeText;
    private System.Windows.Forms.GroupBox SpeedGradeGrp;
    private System.Windows.Forms.Label HRLabel;
    protected System.Windows.Forms.Label HRText;
    private System.Windows.Forms.GroupBox HRGrp;
    protected System.Windows.Forms.Label BPText;
		private System.Windows.Forms.Label BPLabel;
    protected System.Windows.Forms.GroupBox AbGrp;
    protected System.Windows.Forms.Button btnPrevBeat;
    protected System.Windows.Forms.Button btnNextBeat;
    protected RadioButton radioButtonAccept;
    protected RadioButton radioButtonReject;
    private System.Windows.Forms.Label ExerciseLevelParam2Label;
    protected System.Windows.Forms.Label ExerciseLevelParam1Text;
    private System.Windows.Forms.Label ExerciseLevelParam1Label;
    private System.Windows.Forms.Label HRUnit;
    private System.Windows.Forms.Label ExerciseLevelParam1Unit;
    protected System.Windows.Forms.Label ExerciseLevelParam2Text;
    protected System.Windows.Forms.Label ExerciseLevelParam3Text;
    private System.Windows.Forms.Label ExerciseLevelParam3Label;
    private System.Windows.Forms.Label ExerciseLevelParam2Unit;
    private System.Windows.Forms.Button btnSelectLeads;
    /// <summary>
    /// Gates the Accept/Reject radio buttons; SetAvgBeat enables them only when this is true and a
    /// beat is loaded.
    /// </summary>
    protected bool  m_bAllowEdit = true;
    private System.Windows.Forms.Timer tmrMouseDown;
    private System.ComponentModel.IContainer components;

#endregion
#region Properties

#endregion
#region Constructor, Initialization

		public AvgBeatControlPanel()
		{
#region InitializeComponent / Base Constructr
			//This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// The label font height is scaled from 10 points, and the same font is applied to
			// every listed control below.
			m_Scaling = new Scaling();
			m_LabelFont = new Font("Arial", m_Scaling.ScaleFontHeight(10f));

			if(!DesignMode)
			{
				m_Scaling.ScaleControl( this.PhaseLabel, m_LabelFont);
				m_Scaling.ScaleControl( this.PhaseTimeLabel, m_LabelFont);
				m_Scaling.ScaleControl( this.PhaseText, m_LabelFont);
				m_Scaling.ScaleControl( this.PhaseTimeText, m_LabelFont);
				m_Scaling.ScaleControl( this.PhaseGrp, m_LabelFont);
				m_Scaling.ScaleControl( this.StageLabel, m_LabelFont);
				m_Scaling.ScaleControl( this.StageText, m_LabelFont);
				m_Scaling.ScaleControl( this.StageTimeLabel, m_LabelFont);
				m_Scaling.ScaleControl( this.StageTimeText, m_LabelFont);
				m_Scaling.ScaleControl( this.SpeedGradeGrp, m_LabelFont);
				m_Scaling.ScaleControl( this.ExerciseLevelParam1Text, m_LabelFont);
				m_Scaling.ScaleControl( this.ExerciseLevelParam1Label, m_LabelFont);
				m_Scaling.ScaleControl( this.ExerciseLevelParam1Unit, m_LabelFont);
				m_Scaling.ScaleControl( this.ExerciseLevelParam2Text, m_LabelFont);
				m_Scaling.ScaleControl( this.ExerciseLevelParam2Label, m_LabelFont);
				m_Scaling.ScaleControl( this.ExerciseLevelParam2Unit, m_LabelFont);
				m_Scaling.ScaleControl( this.ExerciseLevelParam3Text, m_LabelFont);
				m_Scaling.ScaleControl( this.ExerciseLevelParam3Label, m_LabelFont);
				m_Scaling.ScaleControl( this.HRLabel, m_LabelFont);
				m_Scaling.ScaleControl( this.HRText, m_LabelFont);
				m_Scaling.ScaleControl( this.HRUnit, m_LabelFont);
				m_Scaling.ScaleControl( this.HRGrp, m_LabelFont);
				m_Scaling.ScaleControl( this.BPText, m_LabelFont);
				m_Scaling.ScaleControl( this.BPLabel, m_LabelFont);
				m_Scaling.ScaleControl( this.AbGrp, m_LabelFont);
				m_Scaling.ScaleControl( this.btnPrevBeat, m_LabelFont);
				m_Scaling.ScaleControl( this.btnNextBeat, m_LabelFont);
				m_Scaling.ScaleControl( this.radioButtonAccept, m_LabelFont);
				m_Scaling.ScaleControl( this.radioButtonReject, m_LabelFont);
        m_Scaling.ScaleControl( this.btnSelectLeads, m_LabelFont);
			}
#endregion		//InitializeComponent / Base Constructr
		}//End Constructor

#endregion Constructor, Initialization


#region Destruction

    /// <summary>
    /// Lays out four group boxes stacked down a 200x416 control at y 0, 120, 216 and 288. Prev
    /// starts disabled, Accept starts checked, and the mouse-repeat timer is owned by the
    /// components container.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      this.PhaseLabel = new System.Windows.Forms.Label();
      this.PhaseGrp = new System.Windows.Forms.GroupBox();
      this.PhaseText = new System.Windows.Forms.Label();
      this.PhaseTimeLabel = new System.Windows.Forms.Label();
      this.PhaseTimeText = new System.Windows.Forms.Label();
      this.StageLabel = new System.Windows.Forms.Label();
      this.StageText = new System.Windows.Forms.Label();
      this.StageTimeLabel = new System.Windows.Forms.Label();
      this.StageTimeText = new System.Windows.Forms.Label();
      this.SpeedGradeGrp = new System.Windows.Forms.GroupBox();
      this.ExerciseLevelParam2Text = new System.Windows.Forms.Label();
      this.ExerciseLevelParam2Label = new System.Windows.Forms.Label();
      this.ExerciseLevelParam1Text = new System.Windows.Forms.Label();
      this.ExerciseLevelParam1Label = new System.Windows.Forms.Label();
      this.ExerciseLevelParam1Unit = new System.Windows.Forms.Label();
      this.ExerciseLevelParam3Text = new System.Windows.Forms.Label();
      this.ExerciseLevelParam3Label = new System.Windows.Forms.Label();
      this.ExerciseLevelParam2Unit = new System.Windows.Forms.Label();
      this.HRLabel = new System.Windows.Forms.Label();
      this.HRText = new System.Windows.Forms.Label();
      this.HRGrp = new System.Windows.Forms.GroupBox();
      this.HRUnit = new System.Windows.Forms.Label();
      this.BPText = new System.Windows.Forms.Label();
      this.BPLabel = new System.Windows.Forms.Label();
      this.AbGrp = new System.Windows.Forms.GroupBox();
      this.btnSelectLeads = new System.Windows.Forms.Button();
      this.radioButtonAccept = new System.Windows.Forms.RadioButton();
      this.btnPrevBeat = new System.Windows.Forms.Button();
      this.btnNextBeat = new System.Windows.Forms.Button();
      this.radioButtonReject = new System.Windows.Forms.RadioButton();
      this.tmrMouseDown = new System.Windows.Forms.Timer(this.components);
      this.PhaseGrp.SuspendLayout();
      this.SpeedGradeGrp.SuspendLayout();
      this.HRGrp.SuspendLayout();
      this.AbGrp.SuspendLayout();
      this.SuspendLayout();
      // 
      // PhaseLabel
      // 
      this.PhaseLabel.AutoSize = true;
      this.PhaseLabel.Location = new System.Drawing.Point(8, 16);
      this.PhaseLabel.Name = "PhaseLabel";
      this.PhaseLabel.Size = new System.Drawing.Size(40, 13);
      this.PhaseLabel.TabIndex = 0;
      this.PhaseLabel.Text = "Phase:";
      // 
      // PhaseGrp
      // 
      this.PhaseGrp.Controls.Add(this.PhaseText);
      this.PhaseGrp.Controls.Add(this.PhaseLabel);
      this.PhaseGrp.Controls.Add(this.PhaseTimeLabel);
      this.PhaseGrp.Controls.Add(this.PhaseTimeText);
      this.PhaseGrp.Controls.Add(this.StageLabel);
      this.PhaseGrp.Controls.Add(this.StageText);
      this.PhaseGrp.Controls.Add(this.StageTimeLabel);
      this.PhaseGrp.Controls.Add(this.StageTimeText);
      this.PhaseGrp.Location = new System.Drawing.Point(8, 0);
      this.PhaseGrp.Name = "PhaseGrp";
      this.PhaseGrp.Size = new System.Drawing.Size(184, 120);
      this.PhaseGrp.TabIndex = 1;
      this.PhaseGrp.TabStop = false;
      // 
      // PhaseText
      // 
      this.PhaseText.AutoSize = true;
      this.PhaseText.Location = new System.Drawing.Point(88, 16);
      this.PhaseText.Name = "PhaseText";
      this.PhaseText.Size = new System.Drawing.Size(0, 13);
      this.PhaseText.TabIndex = 1;
      // 
      // PhaseTimeLabel
      // 
      this.PhaseTimeLabel.AutoSize = true;
      this.PhaseTimeLabel.Location = new System.Drawing.Point(8, 40);
      this.PhaseTimeLabel.Name = "PhaseTimeLabel";
      this.PhaseTimeLabel.Size = new System.Drawing.Size(66, 13);
      this.PhaseTimeLabel.TabIndex = 0;
      this.PhaseTimeLabel.Text = "Phase Time:";
      // 
      // PhaseTimeText
      // 
      this.PhaseTimeText.AutoSize = true;
      this.PhaseTimeText.Location = new System.Drawing.Point(96, 40);
      this.PhaseTimeText.Name = "PhaseTimeText";
      this.PhaseTimeText.Size = new System.Drawing.Size(0, 13);
      this.PhaseTimeText.TabIndex = 1;
      // 
      // StageLabel
      // 
      this.StageLabel.AutoSize = true;
      this.StageLabel.Location = new System.Drawing.Point(8, 64);
      this.StageLabel.Name = "StageLabel";
      this.StageLabel.Size = new System.Drawing.Size(38, 13);
      this.StageLabel.TabIndex = 0;
      this.StageLabel.Text = "Stage:";
      // 
      // StageText
      // 
      this.StageText.AutoSize = true;
      this.StageText.Location = new System.Drawing.Point(96, 64);
      this.StageText.Name = "StageText";
      this.StageText.Size = new System.Drawing.Size(0, 13);
      this.StageText.TabIndex = 1;
      // 
      // StageTimeLabel
      // 
      this.StageTimeLabel.AutoSize = true;
      this.StageTimeLabel.Location = new System.Drawing.Point(8, 88);
      this.StageTimeLabel.Name = "StageTimeLabel";
      this.StageTimeLabel.Size = new System.Drawing.Size(64, 13);
      this.StageTimeLabel.TabIndex = 0;
      this.StageTimeLabel.Text = "Stage Time:";
      // 
      // StageTimeText
      // 
      this.StageTimeText.AutoSize = true;
      this.StageTimeText.Location = new System.Drawing.Point(96, 88);
      this.StageTimeText.Name = "StageTimeText";
      this.StageTimeText.Size = new System.Drawing.Size(0, 13);
      this.StageTimeText.TabIndex = 1;
      // 
      // SpeedGradeGrp
      // 
      this.SpeedGradeGrp.Controls.Add(this.ExerciseLevelParam2Text);
      this.SpeedGradeGrp.Controls.Add(this.ExerciseLevelParam2Label);
      this.SpeedGradeGrp.Controls.Add(this.ExerciseLevelParam1Text);
      this.SpeedGradeGrp.Controls.Add(this.ExerciseLevelParam1Label);
      this.SpeedGradeGrp.Controls.Add(this.ExerciseLevelParam1Unit);
      this.SpeedGradeGrp.Controls.Add(this.ExerciseLevelParam3Text);
      this.SpeedGradeGrp.Controls.Add(this.ExerciseLevelParam3Label);
      this.SpeedGradeGrp.Controls.Add(this.ExerciseLevelParam2Unit);
      this.SpeedGradeGrp.Location = new System.Drawing.Point(8, 120);
      this.SpeedGradeGrp.Name = "SpeedGradeGrp";
      this.SpeedGradeGrp.Size = new System.Drawing.Size(184, 96);
      this.SpeedGradeGrp.TabIndex = 2;
      this.SpeedGradeGrp.TabStop = false;
      // 
      // ExerciseLevelParam2Text
      // 
      this.ExerciseLevelParam2Text.Location = new System.Drawing.Point(96, 40);
      this.ExerciseLevelParam2Text.Name = "ExerciseLevelParam2Text";
      this.ExerciseLevelParam2Text.Size = new System.Drawing.Size(32, 16);
      this.ExerciseLevelParam2Text.TabIndex = 3;
      this.ExerciseLevelParam2Text.Text = "0";
      // 
      // ExerciseLevelParam2Label
      // 
      this.ExerciseLevelParam2Label.Location = new System.Drawing.Point(8, 40);
      this.ExerciseLevelParam2Label.Name = "ExerciseLevelParam2Label";
      this.ExerciseLevelParam2Label.Size = new System.Drawing.Size(56, 23);
      this.ExerciseLevelParam2Label.TabIndex = 2;
      this.ExerciseLevelParam2Label.Text = "Grade:";
      // 
      // ExerciseLevelParam1Text
      // 
      this.ExerciseLevelParam1Text.Location = new System.Drawing.Point(96, 16);
      this.ExerciseLevelParam1Text.Name = "ExerciseLevelParam1Text";
      this.ExerciseLevelParam1Text.Size = new System.Drawing.Size(32, 16);
      this.ExerciseLevelParam1Text.TabIndex = 1;
      this.ExerciseLevelParam1Text.Text = "0";
      // 
      // ExerciseLevelParam1Label
      // 
      this.ExerciseLevelParam1Label.Location = new System.Drawing.Point(8, 16);
      this.ExerciseLevelParam1Label.Name = "ExerciseLevelParam1Label";
      this.ExerciseLevelParam1Label.Size = new System.Drawing.Size(56, 23);
      this.ExerciseLevelParam1Label.TabIndex = 0;
      this.ExerciseLevelParam1Label.Text = "Speed:";
      // 
      // ExerciseLevelParam1Unit
      // 
      this.ExerciseLevelParam1Unit.AutoSize = true;
      this.ExerciseLevelParam1Unit.Location = new System.Drawing.Point(128, 16);
      this.ExerciseLevelParam1Unit.Name = "ExerciseLevelParam1Unit";
      this.ExerciseLevelParam1Unit.Size = new System.Drawing.Size(27, 13);
      this.ExerciseLevelParam1Unit.TabIndex = 6;
      this.ExerciseLevelParam1Unit.Text = "mph";
      // 
      // ExerciseLevelParam3Text
      // 
      this.ExerciseLevelParam3Text.Location = new System.Drawing.Point(96, 64);
      this.ExerciseLevelParam3Text.Name = "ExerciseLevelParam3Text";
      this.ExerciseLevelParam3Text.Size = new System.Drawing.Size(48, 16);
      this.ExerciseLevelParam3Text.TabIndex = 3;
      this.ExerciseLevelParam3Text.Text = "--";
      // 
      // ExerciseLevelParam3Label
      // 
      this.ExerciseLevelParam3Label.Location = new System.Drawing.Point(8, 64);
      this.ExerciseLevelParam3Label.Name = "ExerciseLevelParam3Label";
      this.ExerciseLevelParam3Label.Size = new System.Drawing.Size(56, 23);
      this.ExerciseLevelParam3Label.TabIndex = 2;
      this.ExerciseLevelParam3Label.Text = "METs:";
      // 
      // ExerciseLevelParam2Unit
      // 
      this.ExerciseLevelParam2Unit.Location = new System.Drawing.Point(128, 40);
      this.ExerciseLevelParam2Unit.Name = "ExerciseLevelParam2Unit";
      this.ExerciseLevelParam2Unit.Size = new System.Drawing.Size(32, 16);
      this.ExerciseLevelParam2Unit.TabIndex = 6;
      this.ExerciseLevelParam2Unit.Text = "%";
      // 
      // HRLabel
      // 
      this.HRLabel.Location = new System.Drawing.Point(8, 16);
      this.HRLabel.Name = "HRLabel";
      this.HRLabel.Size = new System.Drawing.Size(80, 23);
      this.HRLabel.TabIndex = 0;
      this.HRLabel.Text = "HR:";
      // 
      // HRText
      // 
      this.HRText.Location = new System.Drawing.Point(96, 16);
      this.HRText.Name = "HRText";
      this.HRText.Size = new System.Drawing.Size(32, 23);
      this.HRText.TabIndex = 1;
      this.HRText.Text = "0";
      // 
      // HRGrp
      // 
      this.HRGrp.Controls.Add(this.HRUnit);
      this.HRGrp.Controls.Add(this.BPText);
      this.HRGrp.Controls.Add(this.BPLabel);
      this.HRGrp.Controls.Add(this.HRText);
      this.HRGrp.Controls.Add(this.HRLabel);
      this.HRGrp.Location = new System.Drawing.Point(8, 216);
      this.HRGrp.Name = "HRGrp";
      this.HRGrp.Size = new System.Drawing.Size(184, 64);
      this.HRGrp.TabIndex = 3;
      this.HRGrp.TabStop = false;
      // 
      // HRUnit
      // 
      this.HRUnit.Location = new System.Drawing.Point(128, 16);
      this.HRUnit.Name = "HRUnit";
      this.HRUnit.Size = new System.Drawing.Size(40, 16);
      this.HRUnit.TabIndex = 6;
      this.HRUnit.Text = "BPM";
      // 
      // BPText
      // 
      this.BPText.Location = new System.Drawing.Point(96, 40);
      this.BPText.Name = "BPText";
      this.BPText.Size = new System.Drawing.Size(72, 16);
      this.BPText.TabIndex = 5;
      this.BPText.Text = "0/0";
      // 
      // BPLabel
      // 
      this.BPLabel.Location = new System.Drawing.Point(8, 40);
      this.BPLabel.Name = "BPLabel";
      this.BPLabel.Size = new System.Drawing.Size(80, 16);
      this.BPLabel.TabIndex = 4;
      this.BPLabel.Text = "BP:";
      // 
      // AbGrp
      // 
      this.AbGrp.Controls.Add(this.btnSelectLeads);
      this.AbGrp.Controls.Add(this.radioButtonAccept);
      this.AbGrp.Controls.Add(this.btnPrevBeat);
      this.AbGrp.Controls.Add(this.btnNextBeat);
      this.AbGrp.Controls.Add(this.radioButtonReject);
      this.AbGrp.Location = new System.Drawing.Point(8, 288);
      this.AbGrp.Name = "AbGrp";
      this.AbGrp.Size = new System.Drawing.Size(184, 116);
      this.AbGrp.TabIndex = 4;
      this.AbGrp.TabStop = false;
      this.AbGrp.Text = "Average Beat Controls";
      // 
      // btnSelectLeads
      // 
      this.btnSelectLeads.Location = new System.Drawing.Point(8, 84);
      this.btnSelectLeads.Name = "btnSelectLeads";
      this.btnSelectLeads.Size = new System.Drawing.Size(168, 23);
      this.btnSelectLeads.TabIndex = 2;
      this.btnSelectLeads.Text = "Select ST Leads";
      this.btnSelectLeads.Click += new System.EventHandler(this.btnSelectLeads_Click);
      // 
      // radioButtonAccept
      // 
      this.radioButtonAccept.AutoSize = true;
      this.radioButtonAccept.Checked = true;
      this.radioButtonAccept.Location = new System.Drawing.Point(12, 56);
      this.radioButtonAccept.Name = "radioButtonAccept";
      this.radioButtonAccept.Size = new System.Drawing.Size(59, 17);
      this.radioButtonAccept.TabIndex = 1;
      this.radioButtonAccept.TabStop = true;
      this.radioButtonAccept.Text = "Accept";
      this.radioButtonAccept.CheckedChanged += new System.EventHandler(this.radioButtonAccept_CheckedChanged);
      // 
      // btnPrevBeat
      // 
      this.btnPrevBeat.Enabled = false;
      this.btnPrevBeat.Location = new System.Drawing.Point(8, 24);
      this.btnPrevBeat.Name = "btnPrevBeat";
      this.btnPrevBeat.Size = new System.Drawing.Size(80, 23);
      this.btnPrevBeat.TabIndex = 0;
      this.btnPrevBeat.Text = "&Prev Beat";
      this.btnPrevBeat.Click += new System.EventHandler(this.btnPrevBeat_Click);
      this.btnPrevBeat.MouseDown += new System.Windows.Forms.MouseEventHandler(this.btnPrevBeat_MouseDown);
      this.btnPrevBeat.MouseUp += new System.Windows.Forms.MouseEventHandler(this.btnPrevBeat_MouseUp);
      // 
      // btnNextBeat
      // 
      this.btnNextBeat.Location = new System.Drawing.Point(96, 24);
      this.btnNextBeat.Name = "btnNextBeat";
      this.btnNextBeat.Size = new System.Drawing.Size(80, 23);
      this.btnNextBeat.TabIndex = 0;
      this.btnNextBeat.Text = "&Next Beat";
      this.btnNextBeat.Click += new System.EventHandler(this.btnNextBeat_Click);
      this.btnNextBeat.MouseDown += new System.Windows.Forms.MouseEventHandler(this.btnNextBeat_MouseDown);
      this.btnNextBeat.MouseUp += new System.Windows.Forms.MouseEventHandler(this.btnNextBeat_MouseUp);
      // 
      // radioButtonReject
      // 
      this.radioButtonReject.AutoSize = true;
      this.radioButtonReject.Location = new System.Drawing.Point(96, 56);
      this.radioButtonReject.Name = "radioButtonReject";
      this.radioButtonReject.Size = new System.Drawing.Size(56, 17);
      this.radioButtonReject.TabIndex = 1;
      this.radioButtonReject.Text = "Reject";
      this.radioButtonReject.CheckedChanged += new System.EventHandler(this.radioButtonReject_CheckedChanged);
      // 
      // tmrMouseDown
      // 
      this.tmrMouseDown.Tick += new System.EventHandler(this.tmrMouseDown_Tick);
      // 
      // AvgBeatControlPanel
      // 
      this.Controls.Add(this.AbGrp);
      this.Controls.Add(this.HRGrp);
      this.Controls.Add(this.SpeedGradeGrp);
      this.Controls.Add(this.PhaseGrp);
      this.Name = "AvgBeatControlPanel";
      this.Size = new System.Drawing.Size(200, 416);
      this.PhaseGrp.ResumeLayout(false);
      this.PhaseGrp.PerformLayout();
      this.SpeedGradeGrp.ResumeLayout(false);
      this.SpeedGradeGrp.PerformLayout();
      this.HRGrp.ResumeLayout(false);
      this.AbGrp.ResumeLayout(false);
      this.AbGrp.PerformLayout();
      this.ResumeLayout(false);

    }

    /// <summary>
    /// Disposing the components container also disposes the repeat timer; the child controls are
    /// disposed by the base class.
    /// </summary>
    protected override void Dispose( bool disposing )
		{
			if(disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

#endregion Destruction

#region UI Methods

    /// <summary>
    /// If the button the running hold-repeat targets has just been disabled, the timer stops. For
    /// example, holding Next (flag true) stops repeating once the host disables Next at the last
    /// beat. Stopping a timer that is not running has no effect.
    /// </summary>
    public void EnableScrollBtns(bool bEnablePrev, bool bEnableNext)
    {
      btnPrevBeat.Enabled = bEnablePrev;
      btnNextBeat.Enabled = bEnableNext;
      if ((!btnPrevBeat.Enabled && !m_fNextBeatMouseDown) || (!btnNextBeat.Enabled && m_fNextBeatMouseDown))
      {
        MouseUpHandler();
      }
    }

    /// <summary>
    /// The &amp;= can only turn the radio buttons off; passing true leaves them as they are until
    /// the next SetAvgBeat with a different beat recomputes them from the stored flag.
    /// </summary>
    public void AllowEdit(bool bCanEdit)
    {
      m_bAllowEdit = bCanEdit;
      this.radioButtonAccept.Enabled &= bCanEdit;
      this.radioButtonReject.Enabled &= bCanEdit;
    }

    public void HideBtnSelectSTLeads()
    {
      btnSelectLeads.Visible = false;
    }

     public delegate void PrevBtnClickEventHandler(object sender, System.EventArgs e);
    public event PrevBtnClickEventHandler PrevBtnClick;

    /// <summary>
    /// Forwards the click with this panel as sender. The hold-repeat timer also calls it directly.
    /// </summary>
    private void btnPrevBeat_Click(object sender, System.EventArgs e)
    {
      if (PrevBtnClick != null)
      {
        PrevBtnClick(this, e);
      }
    }

    public delegate void NextBtnClickEventHandler(object sender, System.EventArgs e);
    public event NextBtnClickEventHandler NextBtnClick;
    
    private void btnNextBeat_Click(object sender, System.EventArgs e)
    {
      if (NextBtnClick != null)
      {
        NextBtnClick(this, e);
      }
    }

    public delegate void AcceptBtnCheckedChangedEventHandler(object sender, System.EventArgs e);
    public event AcceptBtnCheckedChangedEventHandler AcceptBtnCheckedChanged;
    
    /// <summary>
    /// Unlike the button events, the sender passed on is the radio button itself. Programmatic
    /// changes in SetAvgBeat reach listeners too.
    /// </summary>
    private void radioButtonAccept_CheckedChanged(object sender, System.EventArgs e)
    {
      if (AcceptBtnCheckedChanged != null)
      {
        AcceptBtnCheckedChanged(sender, e);
      }
    }


    public delegate void DeclineBtnCheckedChangedEventHandler(object sender, System.EventArgs e);
    public event DeclineBtnCheckedChangedEventHandler DeclineBtnCheckedChanged;
    
    private void radioButtonReject_CheckedChanged(object sender, System.EventArgs e)
    {
      if (DeclineBtnCheckedChanged != null)
      {
        DeclineBtnCheckedChanged(sender, e);
      }
    }


    /// <summary>
    /// A null report returns after storing the arguments, leaving captions as they were. Each trend
    /// parameter's caption gets a trailing colon. Indexes 0 and 1 also set their unit labels. Index
    /// 2 and any higher index all write the third caption, so the last one wins, and the third row
    /// has no unit label.
    /// </summary>
    public void SetDataParams(StressReport sr, CommonConfig cc)
    {
      m_StressReport = sr;
      m_CommonConfig = cc;
      if (m_StressReport == null)
      {
        return;
      }
      
      DeviceTrend trend = m_StressReport.DeviceTrend;
      if (trend != null)
      {
        string strParamName = String.Empty;
        string strUnits = String.Empty;
        int iDecimalPlaces = 0;
        int iParams = trend.NumParam;

        for (int i=0; i < iParams; i ++)
        {
          trend.GetLabelAndUnits(i, m_CommonConfig.UsingMetric, ref strParamName, ref strUnits, ref iDecimalPlaces);

          strParamName += ":";
          switch (i)
          {
            case 0:
              this.ExerciseLevelParam1Label.Text = strParamName;
              this.ExerciseLevelParam1Unit.Text = strUnits;
              break;
            case 1:
              this.ExerciseLevelParam2Label.Text = strParamName;
              this.ExerciseLevelParam2Unit.Text = strUnits;
              break;
            case 2:
            default:
              this.ExerciseLevelParam3Label.Text = strParamName;
              break;
          } // switch
        } // for i = 0 to iParams

        bool bParam1Visible = true;
        bool bParam2Visible = true;
        bool bParam3Visible = true;

        // One to three parameters show that many rows. Zero, or more than three, hides all three
        // rows.
        switch (iParams)
        {
          case 1:
            bParam2Visible = false;
            bParam3Visible = false;
            break;
          case 2:
            bParam3Visible = false;
            break;
          case 3:
            break;
          default:
            bParam1Visible = false;
            bParam2Visible = false;
            bParam3Visible = false;
            break;
        } // switch
        this.ExerciseLevelParam1Label.Visible = bParam1Visible;
        this.ExerciseLevelParam1Text.Visible  = bParam1Visible;
        this.ExerciseLevelParam1Unit.Visible  = bParam1Visible;
        this.ExerciseLevelParam2Label.Visible = bParam2Visible;
        this.ExerciseLevelParam2Text.Visible  = bParam2Visible;
        this.ExerciseLevelParam2Unit.Visible  = bParam2Visible;
        this.ExerciseLevelParam3Label.Visible = bParam3Visible; 
        this.ExerciseLevelParam3Text.Visible  = bParam3Visible;

        // If device is pharm, allow param1 room for big text
        if (trend.GetType() == typeof(PharmTrend))
        {
          // The exact type is compared, so a subclass of PharmTrend does not match. The value is
          // moved to start at the caption's right edge, the unit follows it, and the unit width
          // doubles on each such call.
          int left = this.ExerciseLevelParam1Label.Right; // left side of param1 text
          this.ExerciseLevelParam1Text.Left = left;
          this.ExerciseLevelParam1Unit.Left = this.ExerciseLevelParam1Text.Right;
          this.ExerciseLevelParam1Unit.Width *= 2;
        }
      }
    }

    /// <summary>
    /// Clears only the value labels; captions and units stay. It is virtual so derived panels can
    /// clear extra fields.
    /// </summary>
    protected virtual void EraseData()
    {
      this.ExerciseLevelParam1Text.Text    = this.ExerciseLevelParam2Text.Text  =
        this.ExerciseLevelParam3Text.Text = this.PhaseText.Text = this.PhaseTimeText.Text = 
        this.StageText.Text = this.StageTimeText.Text = this.HRText.Text = this.BPText.Text = String.Empty;
    }

    /// <summary>
    /// The reference check means passing the same beat again does nothing, so edits to that beat's
    /// data are not redrawn. Setting Checked raises the forwarded Accept/Decline events whenever
    /// the state actually changes.
    /// </summary>
    public void SetAvgBeat(AvgBeat av)
    {
      if(m_AvgBeat == av)
        return;

      m_AvgBeat = av;

      this.radioButtonAccept.Enabled = 
        this.radioButtonReject.Enabled = (m_AvgBeat != null && m_bAllowEdit) ? true : false;

      if(m_AvgBeat == null)
      {
        EraseData();
      }
      else
      {
        UpdateDisplay(m_AvgBeat.PhaseAndStage, m_AvgBeat.StMeas, m_AvgBeat.ExerciseLevel);

        if(m_AvgBeat.Accepted)
          this.radioButtonAccept.Checked = true;
        else
          this.radioButtonReject.Checked = true;
      }
    }

    /// <summary>
    /// Returns without changes when no report is set or psd is null. Only Exercise and Recovery
    /// fill the exercise-level values; every other phase blanks all three.
    /// </summary>
    protected void UpdateDisplay(PhaseStageData psd, StMeas sm, ExerciseLevel el)
    {
      if (m_StressReport == null || psd == null)
      {
        return;
      }

      short nExercStartSec = 0;
      bool bIsExercOrRecovery = false;

      switch(psd.Phase)
      {
        case PhaseType.Recovery:
          nExercStartSec  = m_StressReport.PhaseAndStageInfo.RecoveryStartSeconds;
          bIsExercOrRecovery = true;
          break;
        case PhaseType.Exercise:
          nExercStartSec = m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds;
          bIsExercOrRecovery = true;
          break;
        case PhaseType.PreExercise:
          nExercStartSec          = 0;
          break;
      }

      
      // update procotol info
      PhaseText.Text     = GenFunc.GetPhaseTypeName(psd.Phase);
      // PhaseTime is truncated to whole seconds before formatting.
      PhaseTimeText.Text = GenFunc.ToStringStageTimeMMSS(new TimeSpan(0, 0, 0, (int)psd.PhaseTime, 0));
      StageText.Text     = psd.Stage;
      StageTimeText.Text = GenFunc.ToStringStageTimeMMSS(new TimeSpan(0, 0, 0, (int)psd.StageTime, 0));

      // Now the exercise level labels
      ArrayList paramList = new ArrayList();
      paramList.Add(this.ExerciseLevelParam1Text);
      paramList.Add(this.ExerciseLevelParam2Text);
      paramList.Add(this.ExerciseLevelParam3Text);
      if (bIsExercOrRecovery)
      {
        string strLabel = "";
        string strUnits = "";
        float flReportNum = 0;
        int iParamIndex;
        for (iParamIndex = 0; iParamIndex < el.NumParams; iParamIndex ++)
        {
          el.GetParamData(m_CommonConfig.UsingMetric, iParamIndex, ref strLabel, 
            ref flReportNum, ref strUnits );
          System.Windows.Forms.Label label = (System.Windows.Forms.Label) paramList[iParamIndex];
          // The third value and a lone single value are shown as integers, and the others with one
          // decimal. For example, 3.45 at index 0 shows "3.5" with two parameters but "3" when it
          // is the only one.
          string strFormat = ((iParamIndex == 2) || (el.NumParams == 1))
            ? "{0:#0}" : "{0:#0.0}";
          label.Text = String.Format(strFormat, flReportNum);
        }
      }
      else
      {
        for (int i = 0; i < 3; i ++)
        {
          System.Windows.Forms.Label lab = (System.Windows.Forms.Label) paramList[i];
          lab.Text = "";
        }
      }

      // update hr, bp
      HRText.Text = sm.HR.ToString();
      // Stays " / " when no sample matches, rather than showing zeros.
      BPText.Text = " / "; // don't want to say n/m if no bp
      // find a bp point
      for(int i= m_StressReport.BpSamples.Count - 1; i >= 0; i--)
      {
        BpSample sample = (BpSample)m_StressReport.BpSamples[i];

        if(sample.PhaseAndStage.Phase == psd.Phase && 
          String.Compare(sample.PhaseAndStage.Stage, psd.Stage, true)==0 &&
            sample.PhaseAndStage.StageTime <= psd.StageTime)
        {
          BPText.Text = String.Format("{0}/{1}", sample.Systolic, sample.Diastolic);
          return; // found a match
        }
      }

    }//End Method UpdateDisplay()

    /// <summary>
    /// The first line holds the phase value alone. The next three are caption, tab, value, and each
    /// line ends in "\n".
    /// </summary>
    public string GetPhaseAndStageStr()
    {
      string strOut = String.Empty;

      strOut = this.PhaseText.Text + "\n";
      strOut += this.PhaseTimeLabel.Text + "\t" + this.PhaseTimeText.Text + "\n";
      strOut += this.StageLabel.Text + "\t" + this.StageText.Text + "\n";
      strOut += this.StageTimeLabel.Text + "\t" + this.StageTimeText.Text + "\n";
      return strOut;
    }

    public string GetELDataStr(bool NoNewLine)
    {
      string strOut = String.Empty;
    
      // Visible reads false while this panel or its group is hidden, and then the row is left out.
      // The third row never carries a unit.
      if (this.ExerciseLevelParam1Label.Visible)
      {
        strOut += this.ExerciseLevelParam1Label.Text + "\t" + 
          this.ExerciseLevelParam1Text.Text + " " + 
          this.ExerciseLevelParam1Unit.Text + "\n";
      }
      if (this.ExerciseLevelParam2Label.Visible)
      {
        strOut += this.ExerciseLevelParam2Label.Text + "\t" + 
          this.ExerciseLevelParam2Text.Text  + " " + 
          this.ExerciseLevelParam2Unit.Text + "\n";
      }
      if (this.ExerciseLevelParam3Label.Visible)
      {
        strOut += this.ExerciseLevelParam3Label.Text + "\t" + 
          this.ExerciseLevelParam3Text.Text + "\n";
      }
      // With NoNewLine true, HR and BP share one line joined by a tab, and BP's caption is
      // followed by a space instead of a tab. Otherwise each gets its own line.
      if (NoNewLine)
      {
        strOut += this.HRLabel.Text + "\t" + this.HRText.Text + " " + 
          this.HRUnit.Text + "\t";
        strOut += this.BPLabel.Text + " " + this.BPText.Text + "\n";
      }
      else
      {
        strOut += this.HRLabel.Text + "\t" + this.HRText.Text + " " + 
          this.HRUnit.Text + "\n";
        strOut += this.BPLabel.Text + "\t" + this.BPText.Text + "\n";
      }
      return strOut;
    }

    public delegate void SelectLeadsBtnClickEventHandler(object sender, System.EventArgs e);
    public event SelectLeadsBtnClickEventHandler SelectLeadsBtnClick;
    
    private void btnSelectLeads_Click(object sender, System.EventArgs e)
    {
      if (SelectLeadsBtnClick != null)
      {
        SelectLeadsBtnClick(this, e);
      }
    }

    /// <summary>
    /// The direction is set before the timer starts so each tick raises the right click.
    /// </summary>
    private void btnNextBeat_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      this.m_fNextBeatMouseDown = true;
      MouseDownHandler();
    }

    private void btnNextBeat_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      MouseUpHandler();
    }
    
    /// <summary>
    /// Each tick raises the chosen click, and the first tick switches to the faster interval for
    /// the rest of the hold.
    /// </summary>
    private void tmrMouseDown_Tick(object sender, System.EventArgs e)
    {
      if (m_fNextBeatMouseDown)
      {
        btnNextBeat_Click(this, e);
      }
      else
      {
        btnPrevBeat_Click(this, e);
      }
      if (tmrMouseDown.Interval == MOUSE_HOLD_BEGIN_INTERVAL)
      {
        tmrMouseDown.Interval = MOUSE_HOLD_CONTINUE_INTERVAL;
      }
    }

    private void btnPrevBeat_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      this.m_fNextBeatMouseDown = false;
      MouseDownHandler();
    }

    private void btnPrevBeat_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
    {
      MouseUpHandler();
    }

    /// <summary>
    /// The interval is reset each press so every hold starts with the longer delay, even after a
    /// previous hold ended at the fast rate.
    /// </summary>
    private void MouseDownHandler()
    {
      tmrMouseDown.Interval = MOUSE_HOLD_BEGIN_INTERVAL;
      tmrMouseDown.Start();
    }
    
    /// <summary>
    /// Called on release, and by EnableScrollBtns when the target button becomes disabled.
    /// </summary>
    private void MouseUpHandler()
    {
      tmrMouseDown.Stop();
    }
#endregion UI Methods

	} //End class AvgBeatControlPanel
} //End namespace DORDEREX.Stress
