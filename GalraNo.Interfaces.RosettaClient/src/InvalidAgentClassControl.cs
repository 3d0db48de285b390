/*
 * Shows a fixed notice that the selected agent is not valid, headed by that agent's name. The name
 * label is blanked on construction and whenever DisplayAgentWrapper is set to null, and otherwise
 * shows the wrapper's Name.
 */
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaClient
{
	public class InvalidAgentClassControl : UserControl
	{
		private AgentWrapper displayAgentWrapper;
		private System.ComponentModel.IContainer components;
		private Infragistics.Win.Misc.UltraLabel agentNameLabel;
		private Infragistics.Win.Misc.UltraLabel ultraLabel1;
		private Infragistics.Win.Misc.UltraLabel ultraLabel2;
		
		#region Constructor and Desctructor
		public InvalidAgentClassControl()
		{
			InitializeComponent();
			// Runs after InitializeComponent so the label exists, and replaces the designer's
			// placeholder digits with an empty name.
			SetDefaults();
		}
		#endregion

		#region Initalize Defaults
		private void SetDefaults()
		{
			agentNameLabel.Text = "";
		}
		#endregion

		#region Public interface

		#region Public Property DisplayAgentWrapper

		public AgentWrapper DisplayAgentWrapper
		{
			get { return displayAgentWrapper; }
			set 
			{ 
				displayAgentWrapper = value; 
				
				//	Show the defaults if displayAgentWrapper is null
				if (displayAgentWrapper == null)
				{
					SetDefaults();
					// Returning here keeps RefreshUI from reading Name through a null wrapper.
					return;
				}
				RefreshUI();

			}
		}
		#endregion	
	
		#endregion

		#region Refresh and others
		private void RefreshUI()
		{
			agentNameLabel.Text = displayAgentWrapper.Name;
		}
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			this.agentNameLabel = new Infragistics.Win.Misc.UltraLabel();
			this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
			this.ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
			this.SuspendLayout();
			// 
			// agentNameLabel
			// 
			this.agentNameLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
			this.agentNameLabel.Font = new System.Drawing.Font("Century Gothic", 14F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.agentNameLabel.Location = new System.Drawing.Point(15, 17);
			this.agentNameLabel.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
			this.agentNameLabel.Name = "agentNameLabel";
			this.agentNameLabel.Size = new System.Drawing.Size(448, 30);
			this.agentNameLabel.TabIndex = 1;
			this.agentNameLabel.Text = "12345678901234567890";
			// 
			// ultraLabel1
			// 
			this.ultraLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
			appearance1.TextHAlignAsString = "Left";
			this.ultraLabel1.Appearance = appearance1;
			this.ultraLabel1.Font = new System.Drawing.Font("Century Gothic", 11.25F);
			this.ultraLabel1.Location = new System.Drawing.Point(15, 62);
			this.ultraLabel1.Name = "ultraLabel1";
			this.ultraLabel1.Size = new System.Drawing.Size(467, 25);
			this.ultraLabel1.TabIndex = 2;
			this.ultraLabel1.Text = "The selected agent is not valid for this version of Rosetta.";
			// 
			// ultraLabel2
			// 
			this.ultraLabel2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
			appearance2.TextHAlignAsString = "Left";
			this.ultraLabel2.Appearance = appearance2;
			this.ultraLabel2.Font = new System.Drawing.Font("Century Gothic", 11.25F);
			this.ultraLabel2.Location = new System.Drawing.Point(13, 90);
			this.ultraLabel2.Name = "ultraLabel2";
			this.ultraLabel2.Size = new System.Drawing.Size(472, 26);
			this.ultraLabel2.TabIndex = 3;
			this.ultraLabel2.Text = " If you wish to use it, please run the Rosetta Upgrade Program.";
			// 
			// InvalidAgentClassControl
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.Controls.Add(this.ultraLabel2);
			this.Controls.Add(this.ultraLabel1);
			this.Controls.Add(this.agentNameLabel);
			this.MinimumSize = new System.Drawing.Size(485, 139);
			this.Name = "InvalidAgentClassControl";
			this.Size = new System.Drawing.Size(485, 139);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
