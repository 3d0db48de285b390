using System.Runtime.CompilerServices;

namespace GalraNo.Interfaces.RosettaClient
{
    partial class RosettaAgentsTreeControl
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
            if (disposing && (components != null))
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
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinTree.Override ultraTreeOverride1 = new Infragistics.Win.UltraWinTree.Override();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RosettaAgentsTreeControl));
            Infragistics.Win.UltraWinToolTip.UltraToolTipInfo ultraToolTipInfo1 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Stops the \"Checked\" Agents and Services", Infragistics.Win.ToolTipImage.Default, null, Infragistics.Win.DefaultableBoolean.Default);
            Infragistics.Win.UltraWinToolTip.UltraToolTipInfo ultraToolTipInfo2 = new Infragistics.Win.UltraWinToolTip.UltraToolTipInfo("Starts the \"Checked\" Agents and Services", Infragistics.Win.ToolTipImage.Default, null, Infragistics.Win.DefaultableBoolean.Default);
            this.agentsTree = new Infragistics.Win.UltraWinTree.UltraTree();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.stopSelectedButton = new Infragistics.Win.Misc.UltraButton();
            this.startSelectedButton = new Infragistics.Win.Misc.UltraButton();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.startAll = new System.Windows.Forms.ToolStripMenuItem();
            this.stopAll = new System.Windows.Forms.ToolStripMenuItem();
            this.viewLogFolderToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.startAgent = new System.Windows.Forms.ToolStripMenuItem();
            this.stopAgent = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.startServiceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.stopServiceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.restartServiceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.configurationToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.agentOptionsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addHIEGatewayToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addFTPServiceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.remFTPServiceStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.addImmunizatonServiceToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.restartIISToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ultraToolTipManager1 = new Infragistics.Win.UltraWinToolTip.UltraToolTipManager(this.components);
            this.resetAgentStatisticsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.resetAllAgentStatisticsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.agentsTree)).BeginInit();
            this.contextMenuStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // agentsTree
            // 
            this.agentsTree.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            appearance1.BackColor = System.Drawing.Color.FromArgb(((int) (((byte) (224)))), ((int) (((byte) (224)))), ((int) (((byte) (224)))));
            appearance1.BackColor2 = System.Drawing.Color.White;
            appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.BackwardDiagonal;
            appearance1.BorderColor = System.Drawing.Color.Gray;
            this.agentsTree.Appearance = appearance1;
            this.agentsTree.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.agentsTree.HideSelection = false;
            this.agentsTree.ImageList = this.imageList1;
            this.agentsTree.Location = new System.Drawing.Point(2, 2);
            this.agentsTree.Margin = new System.Windows.Forms.Padding(2);
            this.agentsTree.Name = "agentsTree";
            ultraTreeOverride1.NodeStyle = Infragistics.Win.UltraWinTree.NodeStyle.CheckBox;
            ultraTreeOverride1.SelectionType = Infragistics.Win.UltraWinTree.SelectType.Extended;
            this.agentsTree.Override = ultraTreeOverride1;
            this.agentsTree.ScrollBounds = Infragistics.Win.UltraWinTree.ScrollBounds.ScrollToFill;
            this.agentsTree.Size = new System.Drawing.Size(226, 126);
            this.agentsTree.TabIndex = 0;
            this.agentsTree.AfterCheck += new Infragistics.Win.UltraWinTree.AfterNodeChangedEventHandler(this.agentsTree_AfterCheck);
            this.agentsTree.AfterSelect += new Infragistics.Win.UltraWinTree.AfterNodeSelectEventHandler(this.agentsTree_AfterSelect);
            this.agentsTree.MouseUp += new System.Windows.Forms.MouseEventHandler(this.agentsTree_MouseUp);
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.White;
            this.imageList1.Images.SetKeyName(0, "service.bmp");
            this.imageList1.Images.SetKeyName(1, "server.bmp");
            this.imageList1.Images.SetKeyName(2, "servers.bmp");
            this.imageList1.Images.SetKeyName(3, "Aqua-Ball-Green-New.PNG");
            this.imageList1.Images.SetKeyName(4, "Aqua-Ball-Red-NEW.png");
            this.imageList1.Images.SetKeyName(5, "Aqua-Ball-16x16-New.PNG");
            this.imageList1.Images.SetKeyName(6, "serviceError5.bmp");
            this.imageList1.Images.SetKeyName(7, "HIEGateway.ico");
            this.imageList1.Images.SetKeyName(8, "circle green.png");
            this.imageList1.Images.SetKeyName(9, "FTP.jpg");
            this.imageList1.Images.SetKeyName(10, "red-circle.jpg");
            this.imageList1.Images.SetKeyName(11, "FTPStopped.jpg");
            this.imageList1.Images.SetKeyName(12, "ImmunizationService.PNG");
            // 
            // stopSelectedButton
            // 
            this.stopSelectedButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.stopSelectedButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista;
            this.stopSelectedButton.Font = new System.Drawing.Font("Century Gothic", 9F);
            this.stopSelectedButton.Location = new System.Drawing.Point(119, 138);
            this.stopSelectedButton.Margin = new System.Windows.Forms.Padding(2);
            this.stopSelectedButton.Name = "stopSelectedButton";
            this.stopSelectedButton.Size = new System.Drawing.Size(107, 30);
            this.stopSelectedButton.TabIndex = 2;
            this.stopSelectedButton.Text = "Stop Selected";
            ultraToolTipInfo1.ToolTipText = "Stops the \"Checked\" Agents and Services";
            this.ultraToolTipManager1.SetUltraToolTip(this.stopSelectedButton, ultraToolTipInfo1);
            this.stopSelectedButton.Click += new System.EventHandler(this.stopAllSelected_Click);
            // 
            // startSelectedButton
            // 
            this.startSelectedButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.startSelectedButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVista;
            this.startSelectedButton.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.startSelectedButton.Location = new System.Drawing.Point(5, 138);
            this.startSelectedButton.Margin = new System.Windows.Forms.Padding(2);
            this.startSelectedButton.Name = "startSelectedButton";
            this.startSelectedButton.Size = new System.Drawing.Size(107, 30);
            this.startSelectedButton.TabIndex = 1;
            this.startSelectedButton.Text = "Start Selected";
            ultraToolTipInfo2.ToolTipText = "Starts the \"Checked\" Agents and Services";
            this.ultraToolTipManager1.SetUltraToolTip(this.startSelectedButton, ultraToolTipInfo2);
            this.startSelectedButton.Click += new System.EventHandler(this.startSelectedButton_Click);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.startAll,
            this.stopAll,
            this.viewLogFolderToolStripMenuItem,
            this.startAgent,
            this.stopAgent,
            this.toolStripSeparator1,
            this.startServiceToolStripMenuItem,
            this.stopServiceToolStripMenuItem,
            this.restartServiceToolStripMenuItem,
            this.toolStripSeparator2,
            this.configurationToolStripMenuItem,
            this.agentOptionsToolStripMenuItem,
            this.addHIEGatewayToolStripMenuItem,
            this.addFTPServiceToolStripMenuItem,
            this.remFTPServiceStripMenuItem,
            this.toolStripSeparator3,
            this.restartIISToolStripMenuItem,
            this.addImmunizatonServiceToolStripMenuItem,
            this.resetAgentStatisticsToolStripMenuItem,
            this.resetAllAgentStatisticsToolStripMenuItem});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional;
            this.contextMenuStrip1.Size = new System.Drawing.Size(223, 440);
            // 
            // startAll
            // 
            this.startAll.Name = "startAll";
            this.startAll.Size = new System.Drawing.Size(222, 22);
            this.startAll.Text = "Start All Agents";
            this.startAll.Click += new System.EventHandler(this.startAll_Click);
            // 
            // stopAll
            // 
            this.stopAll.Name = "stopAll";
            this.stopAll.Size = new System.Drawing.Size(222, 22);
            this.stopAll.Text = "Stop All Agents";
            this.stopAll.Click += new System.EventHandler(this.stopAll_Click);
            // 
            // viewLogFolderToolStripMenuItem
            // 
            this.viewLogFolderToolStripMenuItem.Name = "viewLogFolderToolStripMenuItem";
            this.viewLogFolderToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.viewLogFolderToolStripMenuItem.Text = "View Log Folder";
            this.viewLogFolderToolStripMenuItem.Click += new System.EventHandler(this.viewLogFolder_Click);
            // 
            // startAgent
            // 
            this.startAgent.Name = "startAgent";
            this.startAgent.Size = new System.Drawing.Size(222, 22);
            this.startAgent.Text = "Start Agent";
            this.startAgent.Click += new System.EventHandler(this.startAgent_Click);
            // 
            // stopAgent
            // 
            this.stopAgent.Name = "stopAgent";
            this.stopAgent.Size = new System.Drawing.Size(222, 22);
            this.stopAgent.Text = "Stop Agent";
            this.stopAgent.Click += new System.EventHandler(this.stopAgent_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(219, 6);
            // 
            // startServiceToolStripMenuItem
            // 
            this.startServiceToolStripMenuItem.Name = "startServiceToolStripMenuItem";
            this.startServiceToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.startServiceToolStripMenuItem.Text = "Start Service";
            this.startServiceToolStripMenuItem.Click += new System.EventHandler(this.startService_Click);
            // 
            // stopServiceToolStripMenuItem
            // 
            this.stopServiceToolStripMenuItem.Name = "stopServiceToolStripMenuItem";
            this.stopServiceToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.stopServiceToolStripMenuItem.Text = "Stop Service";
            this.stopServiceToolStripMenuItem.Click += new System.EventHandler(this.stopService_Click);
            // 
            // restartServiceToolStripMenuItem
            // 
            this.restartServiceToolStripMenuItem.Name = "restartServiceToolStripMenuItem";
            this.restartServiceToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.restartServiceToolStripMenuItem.Text = "Restart Service";
            this.restartServiceToolStripMenuItem.Click += new System.EventHandler(this.restartService_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(219, 6);
            // 
            // configurationToolStripMenuItem
            // 
            this.configurationToolStripMenuItem.Name = "configurationToolStripMenuItem";
            this.configurationToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.configurationToolStripMenuItem.Text = "Configuration Options";
            this.configurationToolStripMenuItem.Click += new System.EventHandler(this.configurationToolStripMenuItem_Click);
            // 
            // agentOptionsToolStripMenuItem
            // 
            this.agentOptionsToolStripMenuItem.Name = "agentOptionsToolStripMenuItem";
            this.agentOptionsToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.agentOptionsToolStripMenuItem.Text = "Agent Options";
            this.agentOptionsToolStripMenuItem.Click += new System.EventHandler(this.agentOptionsToolStripMenuItem_Click);
            // 
            // addHIEGatewayToolStripMenuItem
            // 
            this.addHIEGatewayToolStripMenuItem.Name = "addHIEGatewayToolStripMenuItem";
            this.addHIEGatewayToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.addHIEGatewayToolStripMenuItem.Text = "Add HIE Gateway...";
            this.addHIEGatewayToolStripMenuItem.Click += new System.EventHandler(this.addHIEGatewayToolStripMenuItem_Click);
            // 
            // addFTPServiceToolStripMenuItem
            // 
            this.addFTPServiceToolStripMenuItem.Name = "addFTPServiceToolStripMenuItem";
            this.addFTPServiceToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.addFTPServiceToolStripMenuItem.Text = "Add FTP Service";
            this.addFTPServiceToolStripMenuItem.Click += new System.EventHandler(this.addFTPServiceToolStripMenuItem_Click);
            // 
            // remFTPServiceStripMenuItem
            // 
            this.remFTPServiceStripMenuItem.Name = "remFTPServiceStripMenuItem";
            this.remFTPServiceStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.remFTPServiceStripMenuItem.Text = "Remove FTP Service";
            this.remFTPServiceStripMenuItem.Click += new System.EventHandler(this.remFTPServiceStripMenuItem_click);
            // 
            // addImmunizatonServiceToolStripMenuItem
            // 
            this.addImmunizatonServiceToolStripMenuItem.Name = "addImmunizatonServiceToolStripMenuItem";
            this.addImmunizatonServiceToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.addImmunizatonServiceToolStripMenuItem.Text = "Add Immunization Service...";
            this.addImmunizatonServiceToolStripMenuItem.Click += new System.EventHandler(this.addImmunizatonServiceToolStripMenuItem_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(219, 6);
            // 
            // restartIISToolStripMenuItem
            // 
            this.restartIISToolStripMenuItem.Name = "restartIISToolStripMenuItem";
            this.restartIISToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.restartIISToolStripMenuItem.Text = "Restart IIS";
            this.restartIISToolStripMenuItem.Click += new System.EventHandler(this.restartIISToolStripMenuItem_Click);
            // 
            // ultraToolTipManager1
            // 
            this.ultraToolTipManager1.ContainingControl = this;
            // 
            // resetAgentStatisticsToolStripMenuItem
            // 
            this.resetAgentStatisticsToolStripMenuItem.Name = "resetAgentStatisticsToolStripMenuItem";
            this.resetAgentStatisticsToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.resetAgentStatisticsToolStripMenuItem.Text = "Reset Agent Statistics";
            this.resetAgentStatisticsToolStripMenuItem.Click += new System.EventHandler(this.resetAgentStatisticsToolStrip_Click);
            // 
            // resetAllAgentStatisticsToolStripMenuItem
            // 
            this.resetAllAgentStatisticsToolStripMenuItem.Name = "resetAllAgentStatisticsToolStripMenuItem";
            this.resetAllAgentStatisticsToolStripMenuItem.Size = new System.Drawing.Size(222, 22);
            this.resetAllAgentStatisticsToolStripMenuItem.Text = "Reset All Agent Statistics";
            this.resetAllAgentStatisticsToolStripMenuItem.Click += new System.EventHandler(this.resetAllAgentStatisticsToolStrip_Click);
            // 
            // RosettaAgentsTreeControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ContextMenuStrip = this.contextMenuStrip1;
            this.Controls.Add(this.agentsTree);
            this.Controls.Add(this.stopSelectedButton);
            this.Controls.Add(this.startSelectedButton);
            this.Font = new System.Drawing.Font("Century Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MinimumSize = new System.Drawing.Size(231, 155);
            this.Name = "RosettaAgentsTreeControl";
            this.Size = new System.Drawing.Size(231, 177);
            ((System.ComponentModel.ISupportInitialize)(this.agentsTree)).EndInit();
            this.contextMenuStrip1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.UltraWinTree.UltraTree agentsTree;
        private System.Windows.Forms.ImageList imageList1;
        private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
        private System.Windows.Forms.ToolStripMenuItem startAgent;
        private System.Windows.Forms.ToolStripMenuItem stopAgent;
        private System.Windows.Forms.ToolStripMenuItem startAll;
        private System.Windows.Forms.ToolStripMenuItem stopAll;
        private System.Windows.Forms.ToolStripMenuItem viewLogFolderToolStripMenuItem;
        private Infragistics.Win.Misc.UltraButton stopSelectedButton;
        private Infragistics.Win.Misc.UltraButton startSelectedButton;
        private System.Windows.Forms.ToolStripMenuItem startServiceToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem stopServiceToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem restartServiceToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private Infragistics.Win.UltraWinToolTip.UltraToolTipManager ultraToolTipManager1;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem configurationToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem agentOptionsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addHIEGatewayToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addFTPServiceToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem addImmunizatonServiceToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem restartIISToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripMenuItem remFTPServiceStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem resetAgentStatisticsToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem resetAllAgentStatisticsToolStripMenuItem;
    }
}
