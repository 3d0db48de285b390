/*
 * Shows an agent's message statistics in a WinForms user control: success, hold and failure counts
 * plus uptime. Assigning the AgentMetrics property stores the object and redraws the labels at
 * once, and a null value puts them back to zeros. Counts of ten million or more are shortened to
 * whole millions, and uptime is shown as days plus hours:minutes:seconds. The Reset button does
 * not clear the display itself; it only raises ResetClicked for a listener to act on.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>
    /// Summary description for AgentMetricsControl.
    /// </summary>
	public class AgentMetricsControl : System.Windows.Forms.UserControl
	{
        #region Private Members

        /// <summary>
        /// Read only by RefreshUI; null means the labels show their default zero values.
        /// </summary>
        AgentMetrics agentMetrics = null;

		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

        private Infragistics.Win.Misc.UltraGroupBox statsGroupBox;
        private Infragistics.Win.Misc.UltraLabel failureCountLabel;
        private Infragistics.Win.Misc.UltraLabel holdCountLabel;
        private Infragistics.Win.Misc.UltraLabel successCountLabel;
        private Infragistics.Win.Misc.UltraLabel uptimeValueLabel;
        private Infragistics.Win.Misc.UltraLabel uptimeLabel;
        private Infragistics.Win.Misc.UltraLabel failureLabel;
        private Infragistics.Win.Misc.UltraLabel successLabel;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;

        private Infragistics.Win.Misc.UltraButton btnReset;
        
        #endregion

        #region Constructor and Dispose

		public AgentMetricsControl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
        }       

        protected override void Dispose( bool disposing )
        {
            if(disposing && ( components != null ) )
            {
                components.Dispose();
            }

            base.Dispose( disposing );
        }
		
        #endregion

        #region Properties

        /// <summary>
        /// Write-only; every assignment refreshes the labels, so reassigning the same object is the
        /// way to show counts that have changed inside it.
        /// </summary>
        public AgentMetrics AgentMetrics
        {
            set
            {
                agentMetrics = value;
                RefreshUI();
            }
        }	

        #endregion

        #region Public Methods

        /// <summary>
        /// Each count shows "0" and the uptime shows "000d 00:00:00".
        /// </summary>
        public void SetToDefault()
        {
            this.successCountLabel.Text = FormatGaugeText(0);
            this.holdCountLabel.Text = FormatGaugeText(0);
            this.failureCountLabel.Text = FormatGaugeText(0);
            this.uptimeValueLabel.Text = FormatDateTimeText(new TimeSpan());
        }

        #endregion

        #region Protected & Private Methods

        private string FormatDateTimeText(TimeSpan time)
        {
            // Days are padded to at least three digits, so 1 day 2 h 3 m 4 s shows "001d
            // 02:03:04"; past 999 days the text grows wider instead of being cut.
            return time.Days.ToString("000")
                    + "d "
                    + time.Hours.ToString("00")
                    + ":"
                    + time.Minutes.ToString("00")
                    + ":"
                    + time.Seconds.ToString("00");
        }

        private string FormatGaugeText(int gaugeNumber)
        {
            // Greater than or equal to 10M, display for megaunits.
            if (gaugeNumber > 9999999)
            {
                // Integer division drops the remainder: 12,345,678 becomes "12M", while 9,999,999
                // still shows in full at seven digits, matching the width of the "0000000"
                // placeholder.
                return ((int)(gaugeNumber / 1000000)).ToString() + "M";
            }
            // Return the whole number as a string.
            else
            {
                return gaugeNumber.ToString();
            }
        }

        private void RefreshUI()
        {
            if (agentMetrics == null)
            {
                SetToDefault();
            }
            else
            {
                this.successCountLabel.Text = FormatGaugeText(agentMetrics.SuccessCount);
                this.holdCountLabel.Text = FormatGaugeText(agentMetrics.HoldingTankCount);
                this.failureCountLabel.Text = FormatGaugeText(agentMetrics.FailedCount);
                this.uptimeValueLabel.Text = FormatDateTimeText(agentMetrics.UpTime);
                // Repaints the uptime label at once; the count labels are left to normal painting.
                this.uptimeValueLabel.Refresh();
            }
        }

        #endregion

        #region Events

        public event EventHandler ResetClicked;
        protected virtual void OnResetButtonClick(EventArgs e)
        {
            // With no handler attached, nothing is logged or raised.
            if (ResetClicked != null)
            {
                Logger.Trace("AgentMetricsControl.OnResetButtonClick event fired.");
                ResetClicked(this, e);
            }
        }

        private void ResetButton_Click(object sender, EventArgs e)
        {
            // Passes null rather than EventArgs.Empty, so handlers receive a null e.
            OnResetButtonClick(null);
        }

        #endregion

        #region Component Designer generated code

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            this.statsGroupBox = new Infragistics.Win.Misc.UltraGroupBox();
            this.btnReset = new Infragistics.Win.Misc.UltraButton();
            this.failureCountLabel = new Infragistics.Win.Misc.UltraLabel();
            this.holdCountLabel = new Infragistics.Win.Misc.UltraLabel();
            this.successCountLabel = new Infragistics.Win.Misc.UltraLabel();
            this.uptimeValueLabel = new Infragistics.Win.Misc.UltraLabel();
            this.uptimeLabel = new Infragistics.Win.Misc.UltraLabel();
            this.failureLabel = new Infragistics.Win.Misc.UltraLabel();
            this.successLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            ((System.ComponentModel.ISupportInitialize)(this.statsGroupBox)).BeginInit();
            this.statsGroupBox.SuspendLayout();
            this.SuspendLayout();
            // 
            // statsGroupBox
            // 
            this.statsGroupBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            appearance7.FontData.Name = "Century Gothic";
            this.statsGroupBox.Appearance = appearance7;
            this.statsGroupBox.Controls.Add(this.btnReset);
            this.statsGroupBox.Controls.Add(this.failureCountLabel);
            this.statsGroupBox.Controls.Add(this.holdCountLabel);
            this.statsGroupBox.Controls.Add(this.successCountLabel);
            this.statsGroupBox.Controls.Add(this.uptimeValueLabel);
            this.statsGroupBox.Controls.Add(this.uptimeLabel);
            this.statsGroupBox.Controls.Add(this.failureLabel);
            this.statsGroupBox.Controls.Add(this.successLabel);
            this.statsGroupBox.Controls.Add(this.ultraLabel1);
            this.statsGroupBox.Location = new System.Drawing.Point(2, 2);
            this.statsGroupBox.Margin = new System.Windows.Forms.Padding(2);
            this.statsGroupBox.Name = "statsGroupBox";
            this.statsGroupBox.Size = new System.Drawing.Size(526, 109);
            this.statsGroupBox.TabIndex = 5;
            this.statsGroupBox.Text = "Message Statistics";
            // 
            // btnReset
            // 
            this.btnReset.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnReset.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsXPCommandButton;
            this.btnReset.Location = new System.Drawing.Point(445, 80);
            this.btnReset.Name = "btnReset";
            this.btnReset.Size = new System.Drawing.Size(75, 23);
            this.btnReset.TabIndex = 11;
            this.btnReset.Text = "Reset";
            this.btnReset.Click += new System.EventHandler(this.ResetButton_Click);
            // 
            // failureCountLabel
            // 
            this.failureCountLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            appearance1.BorderColor = System.Drawing.Color.Gray;
            appearance1.ForeColor = System.Drawing.Color.Crimson;
            appearance1.TextHAlignAsString = "Left";
            appearance1.TextVAlignAsString = "Middle";
            this.failureCountLabel.Appearance = appearance1;
            this.failureCountLabel.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.None;
            this.failureCountLabel.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.InsetSoft;
            this.failureCountLabel.Font = new System.Drawing.Font("Century Gothic", 14F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.failureCountLabel.Location = new System.Drawing.Point(423, 39);
            this.failureCountLabel.Margin = new System.Windows.Forms.Padding(2);
            this.failureCountLabel.Name = "failureCountLabel";
            this.failureCountLabel.Size = new System.Drawing.Size(97, 26);
            this.failureCountLabel.TabIndex = 10;
            this.failureCountLabel.Text = "0000000";
            // 
            // holdCountLabel
            // 
            this.holdCountLabel.Anchor = System.Windows.Forms.AnchorStyles.Top;
            appearance2.BorderColor = System.Drawing.Color.Gray;
            appearance2.ForeColor = System.Drawing.Color.DodgerBlue;
            appearance2.TextHAlignAsString = "Left";
            appearance2.TextVAlignAsString = "Middle";
            this.holdCountLabel.Appearance = appearance2;
            this.holdCountLabel.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.None;
            this.holdCountLabel.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.InsetSoft;
            this.holdCountLabel.Font = new System.Drawing.Font("Century Gothic", 14F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.holdCountLabel.Location = new System.Drawing.Point(252, 39);
            this.holdCountLabel.Margin = new System.Windows.Forms.Padding(2);
            this.holdCountLabel.Name = "holdCountLabel";
            this.holdCountLabel.Size = new System.Drawing.Size(97, 26);
            this.holdCountLabel.TabIndex = 9;
            this.holdCountLabel.Text = "0000000";
            // 
            // successCountLabel
            // 
            appearance3.BorderColor = System.Drawing.Color.Gray;
            appearance3.ForeColor = System.Drawing.Color.LimeGreen;
            appearance3.TextHAlignAsString = "Left";
            appearance3.TextVAlignAsString = "Middle";
            this.successCountLabel.Appearance = appearance3;
            this.successCountLabel.BorderStyleInner = Infragistics.Win.UIElementBorderStyle.None;
            this.successCountLabel.BorderStyleOuter = Infragistics.Win.UIElementBorderStyle.InsetSoft;
            this.successCountLabel.Font = new System.Drawing.Font("Century Gothic", 14F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.successCountLabel.Location = new System.Drawing.Point(91, 39);
            this.successCountLabel.Margin = new System.Windows.Forms.Padding(2);
            this.successCountLabel.Name = "successCountLabel";
            this.successCountLabel.Size = new System.Drawing.Size(97, 26);
            this.successCountLabel.TabIndex = 8;
            this.successCountLabel.Text = "0000000";
            // 
            // uptimeValueLabel
            // 
            this.uptimeValueLabel.Font = new System.Drawing.Font("Century Gothic", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uptimeValueLabel.Location = new System.Drawing.Point(104, 85);
            this.uptimeValueLabel.Margin = new System.Windows.Forms.Padding(2);
            this.uptimeValueLabel.Name = "uptimeValueLabel";
            this.uptimeValueLabel.Size = new System.Drawing.Size(105, 22);
            this.uptimeValueLabel.TabIndex = 7;
            this.uptimeValueLabel.Text = "upTimeLabel";
            // 
            // uptimeLabel
            // 
            this.uptimeLabel.Font = new System.Drawing.Font("Century Gothic", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uptimeLabel.Location = new System.Drawing.Point(11, 85);
            this.uptimeLabel.Margin = new System.Windows.Forms.Padding(2);
            this.uptimeLabel.Name = "uptimeLabel";
            this.uptimeLabel.Size = new System.Drawing.Size(72, 22);
            this.uptimeLabel.TabIndex = 6;
            this.uptimeLabel.Text = "Up Time:";
            // 
            // failureLabel
            // 
            this.failureLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            appearance4.FontData.BoldAsString = "True";
            appearance4.FontData.Name = "Century Gothic";
            this.failureLabel.Appearance = appearance4;
            this.failureLabel.Location = new System.Drawing.Point(358, 44);
            this.failureLabel.Margin = new System.Windows.Forms.Padding(2);
            this.failureLabel.Name = "failureLabel";
            this.failureLabel.Size = new System.Drawing.Size(64, 26);
            this.failureLabel.TabIndex = 5;
            this.failureLabel.Text = "Failures:";
            // 
            // successLabel
            // 
            appearance5.FontData.BoldAsString = "True";
            appearance5.FontData.Name = "Century Gothic";
            this.successLabel.Appearance = appearance5;
            this.successLabel.Location = new System.Drawing.Point(9, 44);
            this.successLabel.Margin = new System.Windows.Forms.Padding(2);
            this.successLabel.Name = "successLabel";
            this.successLabel.Size = new System.Drawing.Size(80, 26);
            this.successLabel.TabIndex = 1;
            this.successLabel.Text = "Successes:";
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Anchor = System.Windows.Forms.AnchorStyles.Top;
            appearance6.FontData.BoldAsString = "True";
            appearance6.FontData.Name = "Century Gothic";
            this.ultraLabel1.Appearance = appearance6;
            this.ultraLabel1.Location = new System.Drawing.Point(201, 44);
            this.ultraLabel1.Margin = new System.Windows.Forms.Padding(2);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(48, 26);
            this.ultraLabel1.TabIndex = 2;
            this.ultraLabel1.Text = "Holds:";
            // 
            // AgentMetricsControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.statsGroupBox);
            this.Font = new System.Drawing.Font("Century Gothic", 8.25F);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MinimumSize = new System.Drawing.Size(530, 113);
            this.Name = "AgentMetricsControl";
            this.Size = new System.Drawing.Size(530, 113);
            ((System.ComponentModel.ISupportInitialize)(this.statsGroupBox)).EndInit();
            this.statsGroupBox.ResumeLayout(false);
            this.ResumeLayout(false);
        }

		#endregion       

    }
}
