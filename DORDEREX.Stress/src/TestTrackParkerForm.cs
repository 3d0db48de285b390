/*
 * Drives a treadmill through a TrackParkerThd worker. The operator connects on a chosen COM port,
 * then either types a speed and grade or steps them with press-and-hold buttons. A
 * System.Timers.Timer ticks every 200 ms on the form's own thread, because its SynchronizingObject
 * is this form. Each tick repeats held-button steps, shows the worker's status and current speed
 * and grade, and advances any running recovery. Recovery can stop the belt, run an automatic stop
 * with an optional timed cool-down, or walk through m_GradualStopSteps, which is mirrored into a
 * ListView that is rebuilt after every insert or delete.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Timers;
using System.Collections.Generic;


namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for TestTrackParkerForm.
	/// </summary>
	internal class TestTrackParkerForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Step sizes for one press or one repeat: Faster and Slower move speed by 0.1 mph, and
		/// Higher and Lower move grade by 0.5 percent.
		/// </summary>
		const double	SpeedIncrement = 0.1;
		const double	GradeIncrement = 0.5;
		
		/// <summary>
		/// Records which step button is held, so the timer can keep repeating its step; the value
		/// is None when no button is held.
		/// </summary>
		enum	Buttons {None, Faster, Slower, Higher, Lower}
		
		private System.Windows.Forms.TextBox SpeedSetting;
		private System.Windows.Forms.Button SetSpeedButton;
		private System.Windows.Forms.Button Faster;
		private System.Windows.Forms.Button Slower;
		private System.Windows.Forms.TextBox GradeSetting;
		private System.Windows.Forms.Button SetGradeButton;
		private System.Windows.Forms.Button Exit;
		private System.Windows.Forms.Button Lower;
		private System.Windows.Forms.Button Higher;
		private System.Windows.Forms.GroupBox SpeedGroup;
		private System.Windows.Forms.GroupBox GradeGroup;
		private System.Windows.Forms.GroupBox StatusGroup;
		private System.Windows.Forms.Label StatusLabel;
		private System.Windows.Forms.Label ComPortLabel;
		private System.Windows.Forms.ComboBox ComPortCombo;
		private System.Windows.Forms.Button ConnectButton;
		private System.Windows.Forms.Label MphLabel;
		private System.Windows.Forms.Label GradeLabel;
		private System.ComponentModel.IContainer components;

        /// <summary>
        /// Null while disconnected, so every handler that talks to the treadmill tests it first.
        /// </summary>
        TrackParkerThd      m_TreadmillThd;
        /// <summary>
        /// Holds the last value parsed from the setting boxes; the step methods add to or subtract
        /// from it and send the result.
        /// </summary>
        double              m_SpeedInMph;
        double              m_GradeInPercent;

        /// <summary>
        /// Cool-down state: when it started, whether it is running, and how long it lasts. The
        /// duration is replaced from the duration box when a cool-down starts; speed and grade are
        /// used only for a manual cool-down.
        /// </summary>
        DateTime            m_CoolDownTime = DateTime.MinValue;
        bool                m_CoolDownInProgress = false;
        TimeSpan            m_CoolDownDuration = TimeSpan.FromSeconds(10);
		double				m_CoolDownSpeed = 1;
		double				m_CoolDownGrade;

        /// <summary>
        /// Start time of the gradual-stop step now running; the timer compares each step's Duration
        /// against it.
        /// </summary>
        DateTime            m_GradualStopTime = DateTime.MinValue;
        bool                m_GradualStopInProgress = false;
        
        List<GradualStopStep> m_GradualStopSteps;
        /// <summary>
        /// Index into m_GradualStopSteps of the step being applied; the timer advances it.
        /// </summary>
        int                 m_CurGradualStep;

        System.Timers.Timer timer1;
        bool                m_Connected;
        Buttons             m_CurrentButtonDown;
        
        /// <summary>
        /// Press time of the held button; repeats begin only once more than 200 ms have passed
        /// since it.
        /// </summary>
        DateTime            m_ButtonDownTime = DateTime.Now;
        private System.Windows.Forms.ErrorProvider errorProvider1;
        private System.Windows.Forms.TextBox CurSpeed;
        private System.Windows.Forms.Label CurMphLabel;
        private System.Windows.Forms.TextBox CurGrade;
        private System.Windows.Forms.Label CurGradeLabel;
        private System.Windows.Forms.GroupBox RecoveryGroup;
        private System.Windows.Forms.RadioButton StopBelt;
        private System.Windows.Forms.RadioButton RegularStop;
        private System.Windows.Forms.Button StartRecovery;
        private System.Windows.Forms.RadioButton GradualStop;
        private System.Windows.Forms.GroupBox CoolDownGroup;
        private System.Windows.Forms.RadioButton AutoCoolDown;
        private System.Windows.Forms.CheckBox CoolDownEnable;
        private System.Windows.Forms.Label CoolDownPctLabel;
        private MaskedEditControl CoolDownGrade;
        private System.Windows.Forms.Label CoolDownGradeLabel;
        private System.Windows.Forms.Label CoolDownMPHLabel;
        private MaskedEditControl CoolDownSpeed;
        private System.Windows.Forms.Label CoolDownSpeedLabel;
        private System.Windows.Forms.RadioButton ManualCoolDown;
        private System.Windows.Forms.Label CoolDownMMSSLabel;
        private MaskedEditControl CoolDownDuration;
        private System.Windows.Forms.ListView GradualStopList;
        private System.Windows.Forms.Button DeleteGradualStopStep;
        private System.Windows.Forms.Button EditGradualStopStep;
        private System.Windows.Forms.Button AddGradualStopStepAbove;
        private System.Windows.Forms.Button AddGradualStopStepBelow;
        private System.Windows.Forms.Label CoolDownTimeLabel;



        public TestTrackParkerForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
            // A width of -2 makes each column size itself to its header text.
            GradualStopList.Columns.Add(GenFunc.LoadString("Step"), -2, HorizontalAlignment.Left);  
            GradualStopList.Columns.Add(GenFunc.LoadString("SpeedReductionPercent"), -2, HorizontalAlignment.Center);
            GradualStopList.Columns.Add(GenFunc.LoadString("GradeReductionPercent"), -2, HorizontalAlignment.Center);
            GradualStopList.Columns.Add(GenFunc.LoadString("TimeInMMSS"), -2, HorizontalAlignment.Center);            
            
            m_GradualStopSteps = new List<GradualStopStep>();
			// Seeds three default steps so the list starts non-empty; the Delete button is
			// disabled at one row, so the UI cannot empty it.
			for ( int i = 0; i < 3; i++ )
			{
				m_GradualStopSteps.Add(new GradualStopStep());
			}
        }

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if ( components != null ) 
				{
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
            this.SpeedSetting = new System.Windows.Forms.TextBox();
            this.SetSpeedButton = new System.Windows.Forms.Button();
            this.Faster = new System.Windows.Forms.Button();
            this.Slower = new System.Windows.Forms.Button();
            this.GradeSetting = new System.Windows.Forms.TextBox();
            this.SetGradeButton = new System.Windows.Forms.Button();
            this.Exit = new System.Windows.Forms.Button();
            this.Lower = new System.Windows.Forms.Button();
            this.Higher = new System.Windows.Forms.Button();
            this.MphLabel = new System.Windows.Forms.Label();
            this.GradeLabel = new System.Windows.Forms.Label();
            this.SpeedGroup = new System.Windows.Forms.GroupBox();
            this.GradeGroup = new System.Windows.Forms.GroupBox();
            this.StatusGroup = new System.Windows.Forms.GroupBox();
            this.CurGradeLabel = new System.Windows.Forms.Label();
            this.CurGrade = new System.Windows.Forms.TextBox();
            this.CurMphLabel = new System.Windows.Forms.Label();
            this.CurSpeed = new System.Windows.Forms.TextBox();
            this.StatusLabel = new System.Windows.Forms.Label();
            this.ComPortLabel = new System.Windows.Forms.Label();
            this.ComPortCombo = new System.Windows.Forms.ComboBox();
            this.ConnectButton = new System.Windows.Forms.Button();
            this.timer1 = new System.Timers.Timer();
            this.errorProvider1 = new System.Windows.Forms.ErrorProvider(this.components);
            this.RecoveryGroup = new System.Windows.Forms.GroupBox();
            this.AddGradualStopStepBelow = new System.Windows.Forms.Button();
            this.DeleteGradualStopStep = new System.Windows.Forms.Button();
            this.EditGradualStopStep = new System.Windows.Forms.Button();
            this.AddGradualStopStepAbove = new System.Windows.Forms.Button();
            this.GradualStopList = new System.Windows.Forms.ListView();
            this.CoolDownGroup = new System.Windows.Forms.GroupBox();
            this.CoolDownMMSSLabel = new System.Windows.Forms.Label();
            this.CoolDownDuration = new DORDEREX.Stress.MaskedEditControl();
            this.CoolDownTimeLabel = new System.Windows.Forms.Label();
            this.CoolDownPctLabel = new System.Windows.Forms.Label();
            this.CoolDownGrade = new DORDEREX.Stress.MaskedEditControl();
            this.CoolDownGradeLabel = new System.Windows.Forms.Label();
            this.CoolDownMPHLabel = new System.Windows.Forms.Label();
            this.CoolDownSpeed = new DORDEREX.Stress.MaskedEditControl();
            this.CoolDownSpeedLabel = new System.Windows.Forms.Label();
            this.ManualCoolDown = new System.Windows.Forms.RadioButton();
            this.AutoCoolDown = new System.Windows.Forms.RadioButton();
            this.CoolDownEnable = new System.Windows.Forms.CheckBox();
            this.StartRecovery = new System.Windows.Forms.Button();
            this.GradualStop = new System.Windows.Forms.RadioButton();
            this.StopBelt = new System.Windows.Forms.RadioButton();
            this.RegularStop = new System.Windows.Forms.RadioButton();
            this.SpeedGroup.SuspendLayout();
            this.GradeGroup.SuspendLayout();
            this.StatusGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timer1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).BeginInit();
            this.RecoveryGroup.SuspendLayout();
            this.CoolDownGroup.SuspendLayout();
            this.SuspendLayout();
            // 
            // SpeedSetting
            // 
            this.SpeedSetting.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.SpeedSetting.Location = new System.Drawing.Point(32, 32);
            this.SpeedSetting.Name = "SpeedSetting";
            this.SpeedSetting.Size = new System.Drawing.Size(48, 20);
            this.SpeedSetting.TabIndex = 0;
            this.SpeedSetting.Text = "0.0";
            // 
            // SetSpeedButton
            // 
            this.SetSpeedButton.Location = new System.Drawing.Point(32, 64);
            this.SetSpeedButton.Name = "SetSpeedButton";
            this.SetSpeedButton.Size = new System.Drawing.Size(48, 28);
            this.SetSpeedButton.TabIndex = 3;
            this.SetSpeedButton.Text = "Set";
            this.SetSpeedButton.Click += new System.EventHandler(this.SetSpeedButton_Click);
            // 
            // Faster
            // 
            this.Faster.Location = new System.Drawing.Point(144, 32);
            this.Faster.Name = "Faster";
            this.Faster.Size = new System.Drawing.Size(75, 28);
            this.Faster.TabIndex = 2;
            this.Faster.Text = "Faster";
            this.Faster.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Faster_MouseDown);
            this.Faster.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Faster_MouseUp);
            // 
            // Slower
            // 
            this.Slower.Location = new System.Drawing.Point(144, 64);
            this.Slower.Name = "Slower";
            this.Slower.Size = new System.Drawing.Size(75, 28);
            this.Slower.TabIndex = 4;
            this.Slower.Text = "Slower";
            this.Slower.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Slower_MouseDown);
            this.Slower.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Slower_MouseUp);
            // 
            // GradeSetting
            // 
            this.GradeSetting.Location = new System.Drawing.Point(32, 32);
            this.GradeSetting.Name = "GradeSetting";
            this.GradeSetting.Size = new System.Drawing.Size(48, 20);
            this.GradeSetting.TabIndex = 0;
            this.GradeSetting.Text = "0.0";
            // 
            // SetGradeButton
            // 
            this.SetGradeButton.Location = new System.Drawing.Point(32, 64);
            this.SetGradeButton.Name = "SetGradeButton";
            this.SetGradeButton.Size = new System.Drawing.Size(48, 28);
            this.SetGradeButton.TabIndex = 3;
            this.SetGradeButton.Text = "Set";
            this.SetGradeButton.Click += new System.EventHandler(this.SetGradeButton_Click);
            // 
            // Exit
            // 
            this.Exit.Location = new System.Drawing.Point(410, 498);
            this.Exit.Name = "Exit";
            this.Exit.Size = new System.Drawing.Size(120, 28);
            this.Exit.TabIndex = 7;
            this.Exit.Text = "Exit";
            this.Exit.Click += new System.EventHandler(this.Exit_Click);
            // 
            // Lower
            // 
            this.Lower.Location = new System.Drawing.Point(152, 64);
            this.Lower.Name = "Lower";
            this.Lower.Size = new System.Drawing.Size(75, 28);
            this.Lower.TabIndex = 4;
            this.Lower.Text = "Lower";
            this.Lower.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Lower_MouseDown);
            this.Lower.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Lower_MouseUp);
            // 
            // Higher
            // 
            this.Higher.Location = new System.Drawing.Point(152, 32);
            this.Higher.Name = "Higher";
            this.Higher.Size = new System.Drawing.Size(75, 28);
            this.Higher.TabIndex = 2;
            this.Higher.Text = "Higher";
            this.Higher.MouseDown += new System.Windows.Forms.MouseEventHandler(this.Higher_MouseDown);
            this.Higher.MouseUp += new System.Windows.Forms.MouseEventHandler(this.Higher_MouseUp);
            // 
            // MphLabel
            // 
            this.MphLabel.Location = new System.Drawing.Point(88, 32);
            this.MphLabel.Name = "MphLabel";
            this.MphLabel.Size = new System.Drawing.Size(48, 23);
            this.MphLabel.TabIndex = 1;
            this.MphLabel.Text = "(mph)";
            // 
            // GradeLabel
            // 
            this.GradeLabel.Location = new System.Drawing.Point(87, 32);
            this.GradeLabel.Name = "GradeLabel";
            this.GradeLabel.Size = new System.Drawing.Size(48, 23);
            this.GradeLabel.TabIndex = 1;
            this.GradeLabel.Text = "(%)";
            // 
            // SpeedGroup
            // 
            this.SpeedGroup.Controls.Add(this.MphLabel);
            this.SpeedGroup.Controls.Add(this.Slower);
            this.SpeedGroup.Controls.Add(this.SetSpeedButton);
            this.SpeedGroup.Controls.Add(this.Faster);
            this.SpeedGroup.Controls.Add(this.SpeedSetting);
            this.SpeedGroup.Location = new System.Drawing.Point(16, 16);
            this.SpeedGroup.Name = "SpeedGroup";
            this.SpeedGroup.Size = new System.Drawing.Size(248, 104);
            this.SpeedGroup.TabIndex = 0;
            this.SpeedGroup.TabStop = false;
            this.SpeedGroup.Text = "Speed";
            // 
            // GradeGroup
            // 
            this.GradeGroup.Controls.Add(this.Higher);
            this.GradeGroup.Controls.Add(this.GradeLabel);
            this.GradeGroup.Controls.Add(this.SetGradeButton);
            this.GradeGroup.Controls.Add(this.GradeSetting);
            this.GradeGroup.Controls.Add(this.Lower);
            this.GradeGroup.Location = new System.Drawing.Point(282, 16);
            this.GradeGroup.Name = "GradeGroup";
            this.GradeGroup.Size = new System.Drawing.Size(248, 104);
            this.GradeGroup.TabIndex = 1;
            this.GradeGroup.TabStop = false;
            this.GradeGroup.Text = "Grade";
            // 
            // StatusGroup
            // 
            this.StatusGroup.Controls.Add(this.CurGradeLabel);
            this.StatusGroup.Controls.Add(this.CurGrade);
            this.StatusGroup.Controls.Add(this.CurMphLabel);
            this.StatusGroup.Controls.Add(this.CurSpeed);
            this.StatusGroup.Controls.Add(this.StatusLabel);
            this.StatusGroup.Location = new System.Drawing.Point(16, 410);
            this.StatusGroup.Name = "StatusGroup";
            this.StatusGroup.Size = new System.Drawing.Size(248, 96);
            this.StatusGroup.TabIndex = 3;
            this.StatusGroup.TabStop = false;
            this.StatusGroup.Text = "Status";
            // 
            // CurGradeLabel
            // 
            this.CurGradeLabel.Location = new System.Drawing.Point(188, 58);
            this.CurGradeLabel.Name = "CurGradeLabel";
            this.CurGradeLabel.Size = new System.Drawing.Size(32, 23);
            this.CurGradeLabel.TabIndex = 4;
            this.CurGradeLabel.Text = "(%)";
            // 
            // CurGrade
            // 
            this.CurGrade.Location = new System.Drawing.Point(132, 58);
            this.CurGrade.Name = "CurGrade";
            this.CurGrade.ReadOnly = true;
            this.CurGrade.Size = new System.Drawing.Size(48, 20);
            this.CurGrade.TabIndex = 3;
            // 
            // CurMphLabel
            // 
            this.CurMphLabel.Location = new System.Drawing.Point(68, 58);
            this.CurMphLabel.Name = "CurMphLabel";
            this.CurMphLabel.Size = new System.Drawing.Size(48, 23);
            this.CurMphLabel.TabIndex = 2;
            this.CurMphLabel.Text = "(mph)";
            // 
            // CurSpeed
            // 
            this.CurSpeed.Location = new System.Drawing.Point(12, 58);
            this.CurSpeed.Name = "CurSpeed";
            this.CurSpeed.ReadOnly = true;
            this.CurSpeed.Size = new System.Drawing.Size(48, 20);
            this.CurSpeed.TabIndex = 1;
            // 
            // StatusLabel
            // 
            this.StatusLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.StatusLabel.Location = new System.Drawing.Point(12, 26);
            this.StatusLabel.Name = "StatusLabel";
            this.StatusLabel.Size = new System.Drawing.Size(224, 23);
            this.StatusLabel.TabIndex = 0;
            this.StatusLabel.Text = "Not Connected";
            // 
            // ComPortLabel
            // 
            this.ComPortLabel.Location = new System.Drawing.Point(281, 414);
            this.ComPortLabel.Name = "ComPortLabel";
            this.ComPortLabel.Size = new System.Drawing.Size(67, 23);
            this.ComPortLabel.TabIndex = 4;
            this.ComPortLabel.Text = "COM Port";
            // 
            // ComPortCombo
            // 
            this.ComPortCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComPortCombo.Items.AddRange(new object[] {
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
            "COM 12",
            "COM 13",
            "COM 14",
            "COM 15",
            "COM 16"});
            this.ComPortCombo.Location = new System.Drawing.Point(349, 411);
            this.ComPortCombo.Name = "ComPortCombo";
            this.ComPortCombo.Size = new System.Drawing.Size(104, 21);
            this.ComPortCombo.TabIndex = 5;
            // 
            // ConnectButton
            // 
            this.ConnectButton.Location = new System.Drawing.Point(284, 442);
            this.ConnectButton.Name = "ConnectButton";
            this.ConnectButton.Size = new System.Drawing.Size(120, 28);
            this.ConnectButton.TabIndex = 6;
            this.ConnectButton.Text = "Connect";
            this.ConnectButton.Click += new System.EventHandler(this.ConnectButton_Click);
            // 
            // timer1
            // 
            this.timer1.Enabled = true;
            this.timer1.Interval = 200;
            this.timer1.SynchronizingObject = this;
            this.timer1.Elapsed += new System.Timers.ElapsedEventHandler(this.timer1_Elapsed);
            // 
            // errorProvider1
            // 
            this.errorProvider1.ContainerControl = this;
            // 
            // RecoveryGroup
            // 
            this.RecoveryGroup.Controls.Add(this.AddGradualStopStepBelow);
            this.RecoveryGroup.Controls.Add(this.DeleteGradualStopStep);
            this.RecoveryGroup.Controls.Add(this.EditGradualStopStep);
            this.RecoveryGroup.Controls.Add(this.AddGradualStopStepAbove);
            this.RecoveryGroup.Controls.Add(this.GradualStopList);
            this.RecoveryGroup.Controls.Add(this.CoolDownGroup);
            this.RecoveryGroup.Controls.Add(this.StartRecovery);
            this.RecoveryGroup.Controls.Add(this.GradualStop);
            this.RecoveryGroup.Controls.Add(this.StopBelt);
            this.RecoveryGroup.Controls.Add(this.RegularStop);
            this.RecoveryGroup.Location = new System.Drawing.Point(16, 134);
            this.RecoveryGroup.Name = "RecoveryGroup";
            this.RecoveryGroup.Size = new System.Drawing.Size(514, 260);
            this.RecoveryGroup.TabIndex = 2;
            this.RecoveryGroup.TabStop = false;
            this.RecoveryGroup.Text = "Recovery phase treadmill control";
            // 
            // AddGradualStopStepBelow
            // 
            this.AddGradualStopStepBelow.Location = new System.Drawing.Point(304, 176);
            this.AddGradualStopStepBelow.Name = "AddGradualStopStepBelow";
            this.AddGradualStopStepBelow.Size = new System.Drawing.Size(68, 28);
            this.AddGradualStopStepBelow.TabIndex = 6;
            this.AddGradualStopStepBelow.Text = "Add Below";
            this.AddGradualStopStepBelow.UseVisualStyleBackColor = true;
            this.AddGradualStopStepBelow.Click += new System.EventHandler(this.AddGradualStopStep_Click);
            // 
            // DeleteGradualStopStep
            // 
            this.DeleteGradualStopStep.Location = new System.Drawing.Point(452, 176);
            this.DeleteGradualStopStep.Name = "DeleteGradualStopStep";
            this.DeleteGradualStopStep.Size = new System.Drawing.Size(46, 28);
            this.DeleteGradualStopStep.TabIndex = 8;
            this.DeleteGradualStopStep.Text = "Delete";
            this.DeleteGradualStopStep.UseVisualStyleBackColor = true;
            this.DeleteGradualStopStep.Click += new System.EventHandler(this.DeleteGradualStopStep_Click);
            // 
            // EditGradualStopStep
            // 
            this.EditGradualStopStep.Location = new System.Drawing.Point(391, 176);
            this.EditGradualStopStep.Name = "EditGradualStopStep";
            this.EditGradualStopStep.Size = new System.Drawing.Size(46, 28);
            this.EditGradualStopStep.TabIndex = 7;
            this.EditGradualStopStep.Text = "Edit";
            this.EditGradualStopStep.UseVisualStyleBackColor = true;
            this.EditGradualStopStep.Click += new System.EventHandler(this.EditGradualStopStep_Click);
            // 
            // AddGradualStopStepAbove
            // 
            this.AddGradualStopStepAbove.Location = new System.Drawing.Point(230, 176);
            this.AddGradualStopStepAbove.Name = "AddGradualStopStepAbove";
            this.AddGradualStopStepAbove.Size = new System.Drawing.Size(68, 28);
            this.AddGradualStopStepAbove.TabIndex = 5;
            this.AddGradualStopStepAbove.Text = "Add Above";
            this.AddGradualStopStepAbove.UseVisualStyleBackColor = true;
            this.AddGradualStopStepAbove.Click += new System.EventHandler(this.AddGradualStopStep_Click);
            // 
            // GradualStopList
            // 
            this.GradualStopList.FullRowSelect = true;
            this.GradualStopList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.GradualStopList.Location = new System.Drawing.Point(230, 48);
            this.GradualStopList.MultiSelect = false;
            this.GradualStopList.Name = "GradualStopList";
            this.GradualStopList.Size = new System.Drawing.Size(268, 122);
            this.GradualStopList.TabIndex = 4;
            this.GradualStopList.UseCompatibleStateImageBehavior = false;
            this.GradualStopList.View = System.Windows.Forms.View.Details;
            this.GradualStopList.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.GradualStopList_MouseDoubleClick);
            this.GradualStopList.SelectedIndexChanged += new System.EventHandler(this.GradualStopList_SelectedIndexChanged);
            // 
            // CoolDownGroup
            // 
            this.CoolDownGroup.Controls.Add(this.CoolDownMMSSLabel);
            this.CoolDownGroup.Controls.Add(this.CoolDownDuration);
            this.CoolDownGroup.Controls.Add(this.CoolDownTimeLabel);
            this.CoolDownGroup.Controls.Add(this.CoolDownPctLabel);
            this.CoolDownGroup.Controls.Add(this.CoolDownGrade);
            this.CoolDownGroup.Controls.Add(this.CoolDownGradeLabel);
            this.CoolDownGroup.Controls.Add(this.CoolDownMPHLabel);
            this.CoolDownGroup.Controls.Add(this.CoolDownSpeed);
            this.CoolDownGroup.Controls.Add(this.CoolDownSpeedLabel);
            this.CoolDownGroup.Controls.Add(this.ManualCoolDown);
            this.CoolDownGroup.Controls.Add(this.AutoCoolDown);
            this.CoolDownGroup.Controls.Add(this.CoolDownEnable);
            this.CoolDownGroup.Location = new System.Drawing.Point(32, 65);
            this.CoolDownGroup.Name = "CoolDownGroup";
            this.CoolDownGroup.Size = new System.Drawing.Size(167, 176);
            this.CoolDownGroup.TabIndex = 2;
            this.CoolDownGroup.TabStop = false;
            this.CoolDownGroup.Text = "Cool Down";
            // 
            // CoolDownMMSSLabel
            // 
            this.CoolDownMMSSLabel.AutoSize = true;
            this.CoolDownMMSSLabel.Location = new System.Drawing.Point(101, 148);
            this.CoolDownMMSSLabel.Name = "CoolDownMMSSLabel";
            this.CoolDownMMSSLabel.Size = new System.Drawing.Size(42, 13);
            this.CoolDownMMSSLabel.TabIndex = 11;
            this.CoolDownMMSSLabel.Text = "(mm:ss)";
            // 
            // CoolDownDuration
            // 
            this.CoolDownDuration.AllowEmpty = false;
            this.CoolDownDuration.DecimalOnly = false;
            this.CoolDownDuration.DigitOnly = false;
            this.CoolDownDuration.Location = new System.Drawing.Point(47, 145);
            this.CoolDownDuration.Name = "CoolDownDuration";
            this.CoolDownDuration.RangeFloatMax = 0;
            this.CoolDownDuration.RangeFloatMin = 0;
            this.CoolDownDuration.RangeIntMax = 0;
            this.CoolDownDuration.RangeIntMin = 0;
            this.CoolDownDuration.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
            this.CoolDownDuration.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
            this.CoolDownDuration.Size = new System.Drawing.Size(48, 20);
            this.CoolDownDuration.TabIndex = 10;
            this.CoolDownDuration.TimeSpanOnly = true;
            // 
            // CoolDownTimeLabel
            // 
            this.CoolDownTimeLabel.AutoSize = true;
            this.CoolDownTimeLabel.Location = new System.Drawing.Point(11, 148);
            this.CoolDownTimeLabel.Name = "CoolDownTimeLabel";
            this.CoolDownTimeLabel.Size = new System.Drawing.Size(30, 13);
            this.CoolDownTimeLabel.TabIndex = 9;
            this.CoolDownTimeLabel.Text = "Time";
            // 
            // CoolDownPctLabel
            // 
            this.CoolDownPctLabel.AutoSize = true;
            this.CoolDownPctLabel.Location = new System.Drawing.Point(127, 111);
            this.CoolDownPctLabel.Name = "CoolDownPctLabel";
            this.CoolDownPctLabel.Size = new System.Drawing.Size(21, 13);
            this.CoolDownPctLabel.TabIndex = 8;
            this.CoolDownPctLabel.Text = "(%)";
            // 
            // CoolDownGrade
            // 
            this.CoolDownGrade.AllowEmpty = false;
            this.CoolDownGrade.DecimalOnly = true;
            this.CoolDownGrade.DigitOnly = false;
            this.CoolDownGrade.Location = new System.Drawing.Point(73, 108);
            this.CoolDownGrade.Name = "CoolDownGrade";
            this.CoolDownGrade.RangeFloatMax = 10;
            this.CoolDownGrade.RangeFloatMin = 0;
            this.CoolDownGrade.RangeIntMax = 0;
            this.CoolDownGrade.RangeIntMin = 0;
            this.CoolDownGrade.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
            this.CoolDownGrade.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
            this.CoolDownGrade.Size = new System.Drawing.Size(48, 20);
            this.CoolDownGrade.TabIndex = 7;
            this.CoolDownGrade.TimeSpanOnly = false;
            // 
            // CoolDownGradeLabel
            // 
            this.CoolDownGradeLabel.AutoSize = true;
            this.CoolDownGradeLabel.Location = new System.Drawing.Point(31, 111);
            this.CoolDownGradeLabel.Name = "CoolDownGradeLabel";
            this.CoolDownGradeLabel.Size = new System.Drawing.Size(36, 13);
            this.CoolDownGradeLabel.TabIndex = 6;
            this.CoolDownGradeLabel.Text = "Grade";
            // 
            // CoolDownMPHLabel
            // 
            this.CoolDownMPHLabel.AutoSize = true;
            this.CoolDownMPHLabel.Location = new System.Drawing.Point(127, 87);
            this.CoolDownMPHLabel.Name = "CoolDownMPHLabel";
            this.CoolDownMPHLabel.Size = new System.Drawing.Size(33, 13);
            this.CoolDownMPHLabel.TabIndex = 5;
            this.CoolDownMPHLabel.Text = "(mph)";
            // 
            // CoolDownSpeed
            // 
            this.CoolDownSpeed.AllowEmpty = false;
            this.CoolDownSpeed.DecimalOnly = true;
            this.CoolDownSpeed.DigitOnly = false;
            this.CoolDownSpeed.Location = new System.Drawing.Point(73, 84);
            this.CoolDownSpeed.Name = "CoolDownSpeed";
            this.CoolDownSpeed.RangeFloatMax = 0;
            this.CoolDownSpeed.RangeFloatMin = 0;
            this.CoolDownSpeed.RangeIntMax = 0;
            this.CoolDownSpeed.RangeIntMin = 0;
            this.CoolDownSpeed.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
            this.CoolDownSpeed.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
            this.CoolDownSpeed.Size = new System.Drawing.Size(48, 20);
            this.CoolDownSpeed.TabIndex = 4;
            this.CoolDownSpeed.TimeSpanOnly = false;
            // 
            // CoolDownSpeedLabel
            // 
            this.CoolDownSpeedLabel.AutoSize = true;
            this.CoolDownSpeedLabel.Location = new System.Drawing.Point(29, 84);
            this.CoolDownSpeedLabel.Name = "CoolDownSpeedLabel";
            this.CoolDownSpeedLabel.Size = new System.Drawing.Size(38, 13);
            this.CoolDownSpeedLabel.TabIndex = 3;
            this.CoolDownSpeedLabel.Text = "Speed";
            // 
            // ManualCoolDown
            // 
            this.ManualCoolDown.AutoSize = true;
            this.ManualCoolDown.Location = new System.Drawing.Point(14, 62);
            this.ManualCoolDown.Name = "ManualCoolDown";
            this.ManualCoolDown.Size = new System.Drawing.Size(115, 17);
            this.ManualCoolDown.TabIndex = 2;
            this.ManualCoolDown.TabStop = true;
            this.ManualCoolDown.Text = "Manual Cool Down";
            this.ManualCoolDown.UseVisualStyleBackColor = true;
            // 
            // AutoCoolDown
            // 
            this.AutoCoolDown.AutoSize = true;
            this.AutoCoolDown.Location = new System.Drawing.Point(14, 41);
            this.AutoCoolDown.Name = "AutoCoolDown";
            this.AutoCoolDown.Size = new System.Drawing.Size(102, 17);
            this.AutoCoolDown.TabIndex = 1;
            this.AutoCoolDown.TabStop = true;
            this.AutoCoolDown.Text = "Auto Cool Down";
            this.AutoCoolDown.UseVisualStyleBackColor = true;
            this.AutoCoolDown.CheckedChanged += new System.EventHandler(this.AutoCoolDown_CheckedChanged);
            // 
            // CoolDownEnable
            // 
            this.CoolDownEnable.AutoSize = true;
            this.CoolDownEnable.Location = new System.Drawing.Point(13, 20);
            this.CoolDownEnable.Name = "CoolDownEnable";
            this.CoolDownEnable.Size = new System.Drawing.Size(59, 17);
            this.CoolDownEnable.TabIndex = 0;
            this.CoolDownEnable.Text = "Enable";
            this.CoolDownEnable.UseVisualStyleBackColor = true;
            this.CoolDownEnable.CheckedChanged += new System.EventHandler(this.CoolDownEnable_CheckedChanged);
            // 
            // StartRecovery
            // 
            this.StartRecovery.Location = new System.Drawing.Point(378, 213);
            this.StartRecovery.Name = "StartRecovery";
            this.StartRecovery.Size = new System.Drawing.Size(120, 28);
            this.StartRecovery.TabIndex = 9;
            this.StartRecovery.Text = "Start Recovery";
            this.StartRecovery.UseVisualStyleBackColor = true;
            this.StartRecovery.Click += new System.EventHandler(this.StartRecovery_Click);
            // 
            // GradualStop
            // 
            this.GradualStop.AutoSize = true;
            this.GradualStop.Location = new System.Drawing.Point(230, 22);
            this.GradualStop.Name = "GradualStop";
            this.GradualStop.Size = new System.Drawing.Size(87, 17);
            this.GradualStop.TabIndex = 3;
            this.GradualStop.TabStop = true;
            this.GradualStop.Text = "Gradual Stop";
            this.GradualStop.UseVisualStyleBackColor = true;
            this.GradualStop.CheckedChanged += new System.EventHandler(this.GradualStop_CheckedChanged);
            // 
            // StopBelt
            // 
            this.StopBelt.AutoSize = true;
            this.StopBelt.Location = new System.Drawing.Point(12, 22);
            this.StopBelt.Name = "StopBelt";
            this.StopBelt.Size = new System.Drawing.Size(68, 17);
            this.StopBelt.TabIndex = 0;
            this.StopBelt.TabStop = true;
            this.StopBelt.Text = "Stop Belt";
            this.StopBelt.UseVisualStyleBackColor = true;
            // 
            // RegularStop
            // 
            this.RegularStop.AutoSize = true;
            this.RegularStop.Location = new System.Drawing.Point(12, 44);
            this.RegularStop.Name = "RegularStop";
            this.RegularStop.Size = new System.Drawing.Size(87, 17);
            this.RegularStop.TabIndex = 1;
            this.RegularStop.TabStop = true;
            this.RegularStop.Text = "Regular Stop";
            this.RegularStop.UseVisualStyleBackColor = true;
            this.RegularStop.CheckedChanged += new System.EventHandler(this.RegularStop_CheckedChanged);
            // 
            // TestTrackParkerForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(546, 541);
            this.ControlBox = false;
            this.Controls.Add(this.RecoveryGroup);
            this.Controls.Add(this.ConnectButton);
            this.Controls.Add(this.ComPortCombo);
            this.Controls.Add(this.ComPortLabel);
            this.Controls.Add(this.StatusGroup);
            this.Controls.Add(this.GradeGroup);
            this.Controls.Add(this.SpeedGroup);
            this.Controls.Add(this.Exit);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MinimizeBox = false;
            this.Name = "TestTrackParkerForm";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Trackmaster/Parker Treadmill Test";
            this.Load += new System.EventHandler(this.TestTrackParkerForm_Load);
            this.SpeedGroup.ResumeLayout(false);
            this.SpeedGroup.PerformLayout();
            this.GradeGroup.ResumeLayout(false);
            this.GradeGroup.PerformLayout();
            this.StatusGroup.ResumeLayout(false);
            this.StatusGroup.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.timer1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProvider1)).EndInit();
            this.RecoveryGroup.ResumeLayout(false);
            this.RecoveryGroup.PerformLayout();
            this.CoolDownGroup.ResumeLayout(false);
            this.CoolDownGroup.PerformLayout();
            this.ResumeLayout(false);

		}
		#endregion

		private void Exit_Click(object sender, System.EventArgs e)
		{
			// Ends the worker thread, if one is connected, before the form closes.
			if ( m_TreadmillThd != null )
				m_TreadmillThd.EndThread(0);

			Close();
		}

		private void TestTrackParkerForm_Load(object sender, System.EventArgs e)
		{
			// Index 0 is the "COM 1" entry.
			ComPortCombo.SelectedIndex = 0;

			// m_Connected is still false here, so the speed, grade and Start Recovery controls
			// start disabled.
			UpdateConnectionStatus();

			LoadGradualStopListView();
			// The handler is also called directly so the list buttons get their state whether or
			// not CheckedChanged fired.
			GradualStop.Checked = true;
			GradualStop_CheckedChanged(GradualStop,new EventArgs());

            // Gradual Stop was just checked, so this leaves the cool-down group disabled until
            // Regular Stop is chosen.
            CoolDownGroup.Enabled = RegularStop.Checked;
            CoolDownEnable.Checked = false;
            AutoCoolDown.Checked = true;
            SetCoolDownGroupStatus();
            // Shows the default 10-second duration as mm:ss. The speed range of 1 to 3 is set here
            // and replaces the designer's zeros.
            CoolDownDuration.Text = GenFunc.ToStringStageTimeMMSS(m_CoolDownDuration);
            CoolDownSpeed.Text = m_CoolDownSpeed.ToString("F1");
            CoolDownGrade.Text = m_CoolDownGrade.ToString("F1");
            CoolDownSpeed.RangeFloatMax = 3;
            CoolDownSpeed.RangeFloatMin = 1;

		}

		private void ConnectButton_Click(object sender, System.EventArgs e)
		{
			if ( !m_Connected )
			{
                // Passes the zero-based combo index, and casts the factory result to
                // TrackParkerThd.
                m_TreadmillThd = (TrackParkerThd)TreadmillThd.CreateTreadmillThd(TreadmillType.Trackmaster_TMX425, ComPortCombo.SelectedIndex);
                m_Connected = true;
                ConnectButton.Text = "Disconnect";
				ComPortCombo.Enabled = false;
			}
			else
			{
				// On disconnect the belt is stopped before the thread ends and the reference is
				// cleared.
				m_TreadmillThd.StopTreadmill();
				m_TreadmillThd.EndThread(0);
				m_TreadmillThd = null;
				m_Connected = false;
				ConnectButton.Text = "Connect";
				ComPortCombo.Enabled = true;
			}

			UpdateConnectionStatus();
		}

		/// <summary>
		/// Runs on the UI thread, because of SynchronizingObject, so it can touch controls and form
		/// fields directly.
		/// </summary>
		private void timer1_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			if ( m_TreadmillThd != null )
			{
				if ( m_CurrentButtonDown != Buttons.None )
				{
					// After the first 200 ms of a hold, each tick adds one more step. Holding
					// Faster for about one second from 2.0 gives 2.1 at press plus roughly four
					// repeats, which is about 2.5.
					if ( (DateTime.Now - m_ButtonDownTime).TotalMilliseconds > 200 )
					{
                        switch (m_CurrentButtonDown)
                        {
                            case Buttons.Faster:
                                DoSpeedIncrement();
                                break;
                            case Buttons.Slower:
                                DoSpeedDecrement();
                                break;
                            case Buttons.Higher:
                                DoGradeIncrement();
                                break;
                            case Buttons.Lower:
                                DoGradeDecrement();
                                break;
                        }
					}
				}
                               
                // The speed and grade readouts refresh only while the worker reports Connected.
                switch ( m_TreadmillThd.Status )
				{
					case TreadmillStatus.Connected:	
                        StatusLabel.Text = "Responding";
						UpdateSpeedGrade();
						break;
					case TreadmillStatus.Disconnected:
							StatusLabel.Text = "Not Reponding";
						break;
					case TreadmillStatus.Com_Port_Error:
						StatusLabel.Text = "COM Port Error";
						break;
					case TreadmillStatus.Communication_Error:
						StatusLabel.Text = "Communications Error";
						break;
					case TreadmillStatus.Operator_Command_Overflow:
						StatusLabel.Text = "Command Overflow";
						break;
					default:
						StatusLabel.Text = "Unknown";
						break;
				}

				// Recovery timing is checked only while the treadmill responds. StartRecovery
				// refuses to start while either flag is set, so only one branch can be active.
				if ( m_TreadmillThd.Status == TreadmillStatus.Connected )
				{
					if ( m_CoolDownInProgress )
					{
						TimeSpan	ts = DateTime.Now - m_CoolDownTime;
						// Once the cool-down duration has passed, the worker's automatic stop
						// runs. With the default of 10 s, this happens on the first tick after 10
						// s.
						if ( ts > m_CoolDownDuration )
						{
							m_TreadmillThd.AutoStop();
							m_CoolDownInProgress = false;
						}
					}
					else if ( m_GradualStopInProgress )
					{
						TimeSpan	ts = DateTime.Now - m_GradualStopTime;
						// Each step is held for its Duration, measured from the time stamp set in
						// DoGradualStop. With three steps, the index runs 0, 1, 2; when it then
						// reaches 3, which equals Count, the treadmill stops.
						if ( ts > m_GradualStopSteps[m_CurGradualStep].Duration )
						{
							m_CurGradualStep++;
							if ( m_CurGradualStep == m_GradualStopSteps.Count )
							{
								m_TreadmillThd.AutoStop();
								m_GradualStopInProgress = false;
							}
							else
								DoGradualStop();
						}
					}
				}
				
			}
		}

		private void UpdateSpeedGrade()
		{
			// Shows the worker's current values to one decimal place.
			CurSpeed.Text = m_TreadmillThd.CurrentSpeed.ToString("F1");
			CurGrade.Text = m_TreadmillThd.CurrentGrade.ToString("F1");
		}

		#region Speed functions
		/// <summary>
		/// Parses SpeedSetting into m_SpeedInMph and clears any earlier error first. It returns
		/// false, with an error icon, on text that does not parse, on a value above MaxSpeed, or on
		/// a negative value. m_SpeedInMph is assigned even when the range check fails.
		/// </summary>
		private bool GetSpeedSetting()
		{
			bool	r = true;

			try
			{
				errorProvider1.SetError(SpeedSetting,"");
				m_SpeedInMph = double.Parse(SpeedSetting.Text);
				if ( m_SpeedInMph > m_TreadmillThd.MaxSpeed )
				{
					errorProvider1.SetError(SpeedSetting,"Speed exceeds maximum allowed setting");
					r = false;
				}
				else if ( m_SpeedInMph < 0.0 )
				{
					errorProvider1.SetError(SpeedSetting,"Speed must be greater than or equal to 0.0 MPH");
					r = false;
				}
			}
			catch ( FormatException ex )
			{
				errorProvider1.SetError(SpeedSetting,ex.Message);
				r = false;
			}
			
			return r;
		}

		private void SetSpeedButton_Click(object sender, System.EventArgs e)
		{
			// Sends the typed speed only when connected and the text is valid.
			if ( m_TreadmillThd != null && m_TreadmillThd.Status == TreadmillStatus.Connected
				&& GetSpeedSetting() )
			{
					m_TreadmillThd.SetSpeed(m_SpeedInMph);
			}
		}
		
		/// <summary>
		/// Re-parses the box each time, so typed edits become the base, and F1 text stops rounding
		/// drift from building up: 1.0 - 0.1 shows as "0.9". Below zero, only the field is clamped;
		/// nothing is sent and the box is unchanged, so "0.0" stays "0.0".
		/// </summary>
		private void DoSpeedDecrement()
		{
			if ( m_TreadmillThd != null && m_TreadmillThd.Status == TreadmillStatus.Connected
				&& GetSpeedSetting() )
			{
				m_SpeedInMph -= SpeedIncrement;
				if ( m_SpeedInMph < 0 ) m_SpeedInMph = 0;
				else
				{
					SpeedSetting.Text = m_SpeedInMph.ToString("F1");
					m_TreadmillThd.SetSpeed(m_SpeedInMph);
				}
			}
		}

		private void DoSpeedIncrement()
		{
			if ( m_TreadmillThd != null && m_TreadmillThd.Status == TreadmillStatus.Connected
				&& GetSpeedSetting() )
			{
				m_SpeedInMph += SpeedIncrement;
				// Past MaxSpeed, the field is clamped, but no command is sent and the box keeps
				// its old text.
				if ( m_SpeedInMph > m_TreadmillThd.MaxSpeed )
					m_SpeedInMph = m_TreadmillThd.MaxSpeed;
				else
				{
					SpeedSetting.Text = m_SpeedInMph.ToString("F1");
					m_TreadmillThd.SetSpeed(m_SpeedInMph);
				}
			}
		}
		#endregion

		#region Grade functions
		/// <summary>
		/// Same pattern as GetSpeedSetting, checked against MaxGrade and zero.
		/// </summary>
		private bool GetGradeSetting()
		{
			bool	r = true;

			try
			{
				errorProvider1.SetError(GradeSetting,"");
				m_GradeInPercent = double.Parse(GradeSetting.Text);
				if ( m_GradeInPercent > m_TreadmillThd.MaxGrade )
				{
					errorProvider1.SetError(GradeSetting,"Grade exceed maximum allowed setting");
					r = false;
				}
				else if ( m_GradeInPercent < 0.0 )
				{
					errorProvider1.SetError(GradeSetting,"Grade must be greater than or equal to 0.0");
					r = false;
				}
			}
			catch ( FormatException ex )
			{
				errorProvider1.SetError(GradeSetting,ex.Message);
				r = false;
			}
			
			return r;
		}
        
		private void SetGradeButton_Click(object sender, System.EventArgs e)
		{
			// Sends the typed grade only when connected and the text is valid.
			if ( m_TreadmillThd != null && m_TreadmillThd.Status == TreadmillStatus.Connected
				&& GetGradeSetting() )
			{
					m_TreadmillThd.SetGrade(m_GradeInPercent);
			}
		}

		private void DoGradeIncrement()
		{
			if ( m_TreadmillThd != null && m_TreadmillThd.Status == TreadmillStatus.Connected
				&& GetGradeSetting() )
			{

				// With "2.0" in the box, this sends 2.5. Above MaxGrade, nothing is sent.
				m_GradeInPercent += GradeIncrement;
				if ( m_GradeInPercent > m_TreadmillThd.MaxGrade ) 
					m_GradeInPercent = m_TreadmillThd.MaxGrade;
				else
				{
					GradeSetting.Text = m_GradeInPercent.ToString("F1");
					m_TreadmillThd.SetGrade(m_GradeInPercent);
				}
			}
		}

		private void DoGradeDecrement()
		{
			if ( m_TreadmillThd != null && m_TreadmillThd.Status == TreadmillStatus.Connected
				&& GetGradeSetting() )
			{

				// With "0.0" in the box, the result of -0.5 is clamped to 0 and nothing is sent.
				m_GradeInPercent -= GradeIncrement;
				if ( m_GradeInPercent < 0 ) 
					m_GradeInPercent = 0;
				else
				{
					GradeSetting.Text = m_GradeInPercent.ToString("F1");
					m_TreadmillThd.SetGrade(m_GradeInPercent);
				}
			}
		}
		#endregion

		/// <summary>
		/// Takes one step at once, then marks the button so the timer repeats it until MouseUp
		/// clears the mark.
		/// </summary>
		private void Faster_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_ButtonDownTime = DateTime.Now;
			DoSpeedIncrement();
			m_CurrentButtonDown = Buttons.Faster;
		}

		/// <summary>
		/// Ends repeating; the same holds for every MouseUp handler below.
		/// </summary>
		private void Faster_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_CurrentButtonDown = Buttons.None;
		}

		private void Slower_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_ButtonDownTime = DateTime.Now;
			DoSpeedDecrement();
			m_CurrentButtonDown = Buttons.Slower;
		}

		private void Slower_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_CurrentButtonDown = Buttons.None;
		}

		private void Higher_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_ButtonDownTime = DateTime.Now;
			DoGradeIncrement();
			m_CurrentButtonDown = Buttons.Higher;
		}

		private void Higher_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_CurrentButtonDown = Buttons.None;
		}

		private void Lower_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_ButtonDownTime = DateTime.Now;
			DoGradeDecrement();
			m_CurrentButtonDown = Buttons.Lower;
		}

		private void Lower_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_CurrentButtonDown = Buttons.None;
		}

		/// <summary>
		/// Radio buttons in one group raise this when Gradual Stop is checked or unchecked. When it
		/// is checked, the button states come from the current selection; when it is unchecked, all
		/// four buttons are turned off.
		/// </summary>
		private void GradualStop_CheckedChanged(object sender, System.EventArgs e)
		{
			bool	bEnabled = GradualStop.Checked;

			GradualStopList.Enabled = bEnabled;

			if (bEnabled)
			{
				GradualStopList_SelectedIndexChanged(GradualStopList, new EventArgs());
				GradualStopList.Focus();
			}
			else
			{
				AddGradualStopStepAbove.Enabled = bEnabled;
				AddGradualStopStepBelow.Enabled = bEnabled;
				EditGradualStopStep.Enabled = bEnabled;
				DeleteGradualStopStep.Enabled = bEnabled;
			}
		}

		private void RegularStop_CheckedChanged(object sender, System.EventArgs e)
		{
			// Cool-down settings apply only to Regular Stop.
			CoolDownGroup.Enabled = RegularStop.Checked;
		}

		/// <summary>
		/// Both checkbox and radio changes recompute which cool-down controls are usable.
		/// </summary>
		private void CoolDownEnable_CheckedChanged(object sender, System.EventArgs e)
		{
			SetCoolDownGroupStatus();
		}

		private void AutoCoolDown_CheckedChanged(object sender, System.EventArgs e)
		{
			SetCoolDownGroupStatus();
		}

		private void StartRecovery_Click(object sender, System.EventArgs e)
		{
            // Ignored unless connected and no recovery is already running, so clicking again
            // mid-run does nothing.
            if (m_TreadmillThd != null && m_TreadmillThd.Status == TreadmillStatus.Connected &&
                !m_CoolDownInProgress && !m_GradualStopInProgress)
            {
				if (StopBelt.Checked)
				{
					// Stop Belt stops the treadmill at once, with no timed phase.
					m_TreadmillThd.StopTreadmill();
				}
				else if (RegularStop.Checked)
				{
					if (CoolDownEnable.Checked)
					{
                              
						// A blank duration, or invalid manual speed or grade, leaves without
						// starting and without any message.
						if (CoolDownDuration.IsBlank())
							return;
                        m_CoolDownDuration = CoolDownDuration.ToTimeSpan();

						// Auto mode hands the cool-down to the worker; manual mode sends the
						// entered speed and grade itself.
						if (AutoCoolDown.Checked)
							m_TreadmillThd.AutoCoolDown();
						else if (ManualCoolDown.Checked)
						{
							if (CoolDownSpeed.IsBlank() || !double.TryParse(CoolDownSpeed.Text, out m_CoolDownSpeed))
								return;
							if (CoolDownGrade.IsBlank() || !CoolDownGrade.IsValidDecimalGrade())
								return;
							m_CoolDownGrade = double.Parse(CoolDownGrade.Text);
							m_TreadmillThd.SetSpeed(m_CoolDownSpeed);
							m_TreadmillThd.SetGrade(m_CoolDownGrade);
						}
						// Starts the timer-watched phase; timer1 calls AutoStop once the duration
						// has passed.
						m_CoolDownTime = DateTime.Now;
						m_CoolDownInProgress = true;
					}
					else
					{
						// Regular Stop without cool-down goes straight to the worker's automatic
						// stop.
						m_TreadmillThd.AutoStop();
					}
				}
				else    // Gradual stop
				{
					// Applies step 0 now; the timer applies later steps as each duration runs out.
					m_CurGradualStep = 0;
					DoGradualStop();
					m_GradualStopInProgress = true;
				}
			}
		}

		/// <summary>
		/// Reductions compound on the treadmill's current values. At 6.0 mph, a 20% step gives 4.8,
		/// and a following 50% step gives 2.4 from whatever speed is then reported. Grade works the
		/// same way: 10% with a 20% step gives 8%.
		/// </summary>
		private void DoGradualStop()
		{
			double	reducedSpeed = m_TreadmillThd.CurrentSpeed 
				* (1.0 - m_GradualStopSteps[m_CurGradualStep].SpeedReductionPct/100.0);
			m_TreadmillThd.SetSpeed(reducedSpeed);

			double	reducedGrade = m_TreadmillThd.CurrentGrade 
				* (1.0 - m_GradualStopSteps[m_CurGradualStep].GradeReductionPct/100.0);
            m_TreadmillThd.SetGrade(reducedGrade);

			// Resets the step clock, so each Duration counts from when that step was applied.
			m_GradualStopTime = DateTime.Now;
		}

		private void SetCoolDownGroupStatus()
		{
			// Enable gates every cool-down control; the speed and grade inputs also need Manual
			// Cool Down.
			bool	bEnableCoolDownCtrls = CoolDownEnable.Checked;
			AutoCoolDown.Enabled = bEnableCoolDownCtrls;
			ManualCoolDown.Enabled = bEnableCoolDownCtrls;
			CoolDownTimeLabel.Enabled = bEnableCoolDownCtrls;
			CoolDownDuration.Enabled = bEnableCoolDownCtrls;
			CoolDownMMSSLabel.Enabled = bEnableCoolDownCtrls;
			bool	bEnableManualCtrl = ManualCoolDown.Checked;
			CoolDownSpeedLabel.Enabled = bEnableCoolDownCtrls && bEnableManualCtrl;
			CoolDownSpeed.Enabled = bEnableCoolDownCtrls && bEnableManualCtrl;
			CoolDownMPHLabel.Enabled = bEnableCoolDownCtrls && bEnableManualCtrl;
			CoolDownGradeLabel.Enabled = bEnableCoolDownCtrls && bEnableManualCtrl;
			CoolDownGrade.Enabled = bEnableCoolDownCtrls && bEnableManualCtrl;
			CoolDownPctLabel.Enabled = bEnableCoolDownCtrls && bEnableManualCtrl;
		}

		private void GradualStopList_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// The hit test keeps a double-click on empty space from opening the editor.
			ListViewHitTestInfo hit = GradualStopList.HitTest(e.Location);
			ListViewItem lvi = hit.Item;
			if (lvi != null)
			{
				ChangeGradualStopSettings(lvi);
			}
		}

		private void UpdateConnectionStatus()
		{
			// Speed, grade and Start Recovery are usable only while connected.
			SpeedGroup.Enabled = m_Connected;
			GradeGroup.Enabled = m_Connected;
			StartRecovery.Enabled = m_Connected;
		}

		private void AddGradualStopStep_Click(object sender, System.EventArgs e)
		{
			// Both Add buttons share this handler and are told apart by sender. With row 2 (index
			// 1) selected, Add Above inserts at index 1 and Add Below inserts at index 2.
			if (GradualStopList.SelectedItems.Count > 0)
			{
				int nSelectedIndex = GradualStopList.SelectedIndices[0];
				int nInsertAt;
				if (sender == AddGradualStopStepAbove)
				{
					nInsertAt = nSelectedIndex;
				}
				else
				{
					nInsertAt = nSelectedIndex + 1;
				}

				GradualStopStep gss = new GradualStopStep();
				SlowDownSettingsForm dlg = new SlowDownSettingsForm(gss);
				// The new step is inserted only if the dialog returns OK. The list is then rebuilt
				// and renumbered, and the new row is reselected.
				if (dlg.ShowDialog() == DialogResult.OK)
				{
					m_GradualStopSteps.Insert(nInsertAt, gss);
					LoadGradualStopListView();
					GradualStopList.Items[nInsertAt].Selected = true;
					GradualStopList.Focus();
				}
			}
		}

		private void EditGradualStopStep_Click(object sender, System.EventArgs e)
		{
			if (GradualStopList.SelectedItems.Count > 0)
			{
				ListViewItem lvi = GradualStopList.SelectedItems[0];
				ChangeGradualStopSettings(lvi);
				GradualStopList.Focus();
			}
		}

		private void DeleteGradualStopStep_Click(object sender, System.EventArgs e)
		{
			if (GradualStopList.SelectedItems.Count > 0)
			{
				int nSelectedIndex = GradualStopList.SelectedItems[0].Index;
				// During a gradual stop, steps at or before the current index cannot be deleted,
				// so m_CurGradualStep keeps pointing at the same step.
				if (m_GradualStopInProgress && nSelectedIndex <= m_CurGradualStep)
					return;
				m_GradualStopSteps.RemoveAt(nSelectedIndex);
				LoadGradualStopListView();
				// After deleting the last row, selection moves to the new last row: with three
				// rows, deleting index 2 selects index 1.
				if (nSelectedIndex >= GradualStopList.Items.Count)
					nSelectedIndex = GradualStopList.Items.Count - 1;
				GradualStopList.Items[nSelectedIndex].Selected = true;
				GradualStopList.Focus();
			}
		}

		private void ChangeGradualStopSettings(ListViewItem lvi)
		{
			int nIndex = lvi.Index;
			// The dialog gets the list's own step, and the row is refreshed from that entry after
			// OK, without rebuilding the whole list.
			SlowDownSettingsForm dlg = new SlowDownSettingsForm(m_GradualStopSteps[nIndex]);
			if (dlg.ShowDialog() == DialogResult.OK)
			{
                lvi.SubItems[1].Text = m_GradualStopSteps[nIndex].SpeedReductionPct.ToString();
                lvi.SubItems[2].Text = m_GradualStopSteps[nIndex].GradeReductionPct.ToString();
                lvi.SubItems[3].Text = GenFunc.ToStringStageTimeMMSS(m_GradualStopSteps[nIndex].Duration);
			}
		}

		/// <summary>
		/// Rebuilds every row, numbered from 1. Clearing drops the selection, so callers reselect a
		/// row afterwards.
		/// </summary>
		private void LoadGradualStopListView()
		{
			GradualStopList.Items.Clear();

			GradualStopList.BeginUpdate();
			for (int i = 0; i < m_GradualStopSteps.Count; i++)
			{
				ListViewItem lvi = new ListViewItem();

				lvi.Text = String.Format("{0}", (i + 1));
                lvi.SubItems.Add(m_GradualStopSteps[i].SpeedReductionPct.ToString());
                lvi.SubItems.Add(m_GradualStopSteps[i].GradeReductionPct.ToString());
                lvi.SubItems.Add(GenFunc.ToStringStageTimeMMSS(m_GradualStopSteps[i].Duration));
				GradualStopList.Items.Add(lvi);
			}
			GradualStopList.EndUpdate();
		}

		private void GradualStopList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			bool	bEnabled = GradualStopList.SelectedItems.Count > 0;
			AddGradualStopStepAbove.Enabled = bEnabled;
			AddGradualStopStepBelow.Enabled = bEnabled;
			EditGradualStopStep.Enabled = bEnabled;
			// Add and Edit need a selection; Delete also needs more than one row, so the list
			// never becomes empty through this button.
			DeleteGradualStopStep.Enabled = bEnabled && GradualStopList.Items.Count > 1;
		}
	}
}
