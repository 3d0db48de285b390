namespace GalraNo.Interfaces.RosettaClient
{
  partial class DSNControl
  {
	/// <summary>
	/// Required designer variable.
	/// </summary>
	private System.ComponentModel.IContainer components = null;
   

	/// <summary>
	/// Clean up any resources being used.
	/// </summary>
	/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	protected override void Dispose(bool disposing)
	{
	  if(disposing && (components != null))
	  {
		components.Dispose();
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
        Infragistics.Win.UltraWinTabControl.UltraTab ultraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
        Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
        Infragistics.Win.UltraWinTabControl.UltraTab ultraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
        Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
        Infragistics.Win.UltraWinTabControl.UltraTab ultraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
        Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
        this.ultraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
        this.ultraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
        this.tabControl = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
        this.ultraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
        this.ultraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
        this.agentsGrid = new GalraNo.Interfaces.RosettaClient.AgentsGrid();
        this.intrfQueueControl = new GalraNo.Interfaces.RosettaClient.IntrfQueueControl();
        this.agentLogViewerControl = new GalraNo.Interfaces.RosettaClient.AgentLogViewerControl();
        this.headerControl = new GalraNo.Interfaces.RosettaClient.HeaderControl();
        this.ultraTabPageControl1.SuspendLayout();
        this.ultraTabPageControl2.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.tabControl)).BeginInit();
        this.tabControl.SuspendLayout();
        this.ultraTabPageControl3.SuspendLayout();
        this.SuspendLayout();
        // 
        // ultraTabPageControl1
        // 
        this.ultraTabPageControl1.Controls.Add(this.agentsGrid);
        this.ultraTabPageControl1.Location = new System.Drawing.Point(-10000, -10000);
        this.ultraTabPageControl1.Name = "ultraTabPageControl1";
        this.ultraTabPageControl1.Size = new System.Drawing.Size(533, 254);
        // 
        // ultraTabPageControl2
        // 
        this.ultraTabPageControl2.AutoScroll = true;
        this.ultraTabPageControl2.AutoScrollMinSize = new System.Drawing.Size(626, 320);
        this.ultraTabPageControl2.Controls.Add(this.intrfQueueControl);
        this.ultraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
        this.ultraTabPageControl2.Name = "ultraTabPageControl2";
        this.ultraTabPageControl2.Size = new System.Drawing.Size(533, 254);
        // 
        // tabControl
        // 
        this.tabControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
        this.tabControl.Controls.Add(this.ultraTabSharedControlsPage1);
        this.tabControl.Controls.Add(this.ultraTabPageControl1);
        this.tabControl.Controls.Add(this.ultraTabPageControl2);
        this.tabControl.Controls.Add(this.ultraTabPageControl3);
        this.tabControl.Location = new System.Drawing.Point(3, 55);
        this.tabControl.Name = "tabControl";
        this.tabControl.SharedControlsPage = this.ultraTabSharedControlsPage1;
        this.tabControl.Size = new System.Drawing.Size(537, 277);
        this.tabControl.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.Office2010;
        this.tabControl.TabIndex = 8;
        this.tabControl.TabOrientation = Infragistics.Win.UltraWinTabs.TabOrientation.TopLeft;
        appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.None;
        ultraTab1.ClientAreaAppearance = appearance1;
        ultraTab1.Key = "Agents";
        ultraTab1.TabPage = this.ultraTabPageControl1;
        ultraTab1.Text = "Agents";
        ultraTab1.ToolTipText = "Agent Details";
        appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.None;
        ultraTab2.ClientAreaAppearance = appearance2;
        ultraTab2.TabPage = this.ultraTabPageControl2;
        ultraTab2.Text = "Message Queue";
        ultraTab2.ToolTipText = "DSN Message Queue";
        appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.None;
        ultraTab3.ClientAreaAppearance = appearance3;
        ultraTab3.Key = "LogViewer";
        ultraTab3.TabPage = this.ultraTabPageControl3;
        ultraTab3.Text = "Log Viewer";
        ultraTab3.ToolTipText = "Log File Viewer";
        this.tabControl.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {
            ultraTab1,
            ultraTab2,
            ultraTab3});
        this.tabControl.ViewStyle = Infragistics.Win.UltraWinTabControl.ViewStyle.Standard;
        // 
        // ultraTabSharedControlsPage1
        // 
        this.ultraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
        this.ultraTabSharedControlsPage1.Name = "ultraTabSharedControlsPage1";
        this.ultraTabSharedControlsPage1.Size = new System.Drawing.Size(533, 254);
        // 
        // ultraTabPageControl3
        // 
        this.ultraTabPageControl3.Controls.Add(this.agentLogViewerControl);
        this.ultraTabPageControl3.Location = new System.Drawing.Point(2, 21);
        this.ultraTabPageControl3.Name = "ultraTabPageControl3";
        this.ultraTabPageControl3.Size = new System.Drawing.Size(533, 254);
        // 
        // agentsGrid
        // 
        this.agentsGrid.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
        this.agentsGrid.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.agentsGrid.Location = new System.Drawing.Point(2, 0);
        this.agentsGrid.Mode = RosettaEntity.Type.DSN;
        this.agentsGrid.Name = "agentsGrid";
        this.agentsGrid.Size = new System.Drawing.Size(529, 245);
        this.agentsGrid.TabIndex = 0;
        // 
        // intrfQueueControl
        // 
        this.intrfQueueControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
        this.intrfQueueControl.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.intrfQueueControl.Location = new System.Drawing.Point(0, 3);
        this.intrfQueueControl.MinimumSize = new System.Drawing.Size(626, 320);
        this.intrfQueueControl.Name = "intrfQueueControl";
        this.intrfQueueControl.Size = new System.Drawing.Size(626, 320);
        this.intrfQueueControl.TabIndex = 0;
        // 
        // agentLogViewerControl
        // 
        this.agentLogViewerControl.Dock = System.Windows.Forms.DockStyle.Fill;
        this.agentLogViewerControl.Location = new System.Drawing.Point(0, 0);
        this.agentLogViewerControl.Margin = new System.Windows.Forms.Padding(0);
        this.agentLogViewerControl.Name = "agentLogViewerControl";
        this.agentLogViewerControl.Size = new System.Drawing.Size(533, 254);
        this.agentLogViewerControl.TabIndex = 0;
        // 
        // headerControl
        // 
        this.headerControl.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
        this.headerControl.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.headerControl.Location = new System.Drawing.Point(2, 2);
        this.headerControl.Margin = new System.Windows.Forms.Padding(2);
        this.headerControl.MinimumSize = new System.Drawing.Size(438, 48);
        this.headerControl.Mode = RosettaEntity.Type.DSN;
        this.headerControl.Name = "headerControl";
        this.headerControl.NameText = "";
        this.headerControl.Size = new System.Drawing.Size(539, 48);
        this.headerControl.Status = RosettaEntity.Status.Unknown;
        this.headerControl.TabIndex = 0;
        // 
        // DSNControl
        // 
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
        this.Controls.Add(this.tabControl);
        this.Controls.Add(this.headerControl);
        this.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        this.MinimumSize = new System.Drawing.Size(543, 335);
        this.Name = "DSNControl";
        this.Size = new System.Drawing.Size(543, 335);
        this.ultraTabPageControl1.ResumeLayout(false);
        this.ultraTabPageControl2.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.tabControl)).EndInit();
        this.tabControl.ResumeLayout(false);
        this.ultraTabPageControl3.ResumeLayout(false);
        this.ResumeLayout(false);

	}
	#endregion

	private HeaderControl headerControl;
	private Infragistics.Win.UltraWinTabControl.UltraTabControl tabControl;
	private Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage ultraTabSharedControlsPage1;
	private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl1;
	private Infragistics.Win.UltraWinTabControl.UltraTabPageControl ultraTabPageControl2;
  }
}
