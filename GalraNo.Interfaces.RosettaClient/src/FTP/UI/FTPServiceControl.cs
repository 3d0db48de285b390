/*
 * Shows one FTP service and, in agent mode, one of its agents. The view has a header with the
 * service name and running state, a metrics panel describing the agent, and a progress grid of
 * transferred files. Callers assign DisplayService and FtpAgentWrapper, then Mode. Every Mode
 * assignment runs RefreshUI, which updates the header first and then either hides both panels or
 * shows them and fills them from the service's entry for the current agent name. Header buttons
 * forward start, stop and options requests to the service wrapper.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using static GalraNo.Interfaces.RosettaClient.RosettaEntity;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.RosettaClient.Service;
using GalraNo.Interfaces.RosettaClient.UI;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.RosettaClient.FTP.UI
{
    public  class FTPServiceControl : UserControl
    {
        /// <summary>
        /// Static, so one lock is shared by every instance of this control. The service and agent
        /// setters, RefreshHeader, RefreshAgentUI and the header button handlers all take it.
        /// </summary>
        private static readonly object ServiceLock = new object();       
              private FtpServiceWrapper ftpService;
        FTPAgentWrapper ftpAgentWrapper;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Panel FTPMetricsPanel;
        private System.Windows.Forms.Label lblInputpath;
        private System.Windows.Forms.Label lblFTPServer;
        private System.Windows.Forms.Label lblAgentType;
        private System.Windows.Forms.Label lblAgentName;
        private System.Windows.Forms.Label lblOutFolder;
        private HeaderControl headerControl1;
        private System.Windows.Forms.Label lblFileCount;
        private System.Windows.Forms.Panel FTPGridPanel;
        private FtpProgressGrid ftpProgressGrid1;
        /// <summary>
        /// Starts as ShowService; SetDefaults assigns it again through Mode so that RefreshUI runs
        /// once during construction.
        /// </summary>
        FTPServiceControlMode mode = FTPServiceControlMode.ShowService;

        public FTPServiceControl()
        {
            // Must run before SetDefaults, which writes to the header and panels created here.
            InitializeComponent();
            SetDefaults();
        }

        /// <summary>
        /// Replaces the designer's Running status with Unknown. With no service assigned yet, the
        /// Mode assignment reaches RefreshHeader, which does nothing for a null service, and then
        /// hides the metrics and grid panels.
        /// </summary>
        private void SetDefaults()
        {
            headerControl1.NameText = "AgentName";
            headerControl1.Status = Status.Unknown;
            FTPMetricsPanel.Visible = false;
            Mode = FTPServiceControlMode.ShowService;
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public FtpServiceWrapper DisplayService
        {
            get { return ftpService; }
            set
            {
                lock (ServiceLock)
                {
                    ftpService = value;
                }
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public FTPAgentWrapper FtpAgentWrapper
        {
            get { return ftpAgentWrapper; }
            set
            {
                lock (ServiceLock)
                {
                    ftpAgentWrapper = value;
                }
            }
        }

        private string AgentName
        {
            get
            {
                // An empty string when there is no agent wrapper or no name; this value is the key
                // passed to the service indexer for every agent lookup below.
                return FtpAgentWrapper == null || FtpAgentWrapper.Name == null
                           ? string.Empty
                           : FtpAgentWrapper.Name;
            }
        }

        public FTPServiceControlMode Mode
        {
            get { return mode; }
            // Reassigning even the current value rebuilds the UI, so setting Mode also serves as a
            // refresh after the service or agent changes.
            set
            {
                mode = value;
                RefreshUI();
            }
        }

        #region UI Presentation Methods

        /// <summary>
        /// The header goes first, so a stopped service clears the grid and its recorded entries
        /// before agent mode re-adds rows. Any mode other than ShowService is treated as agent
        /// mode.
        /// </summary>
        private void RefreshUI()
        {
            RefreshHeader();
            if (mode == FTPServiceControlMode.ShowService)
            {
                SetUIForServiceMode();
            }
            else
            {
                RefreshAgentUI();
            }
        }

        private void RefreshAgentUI()
        {
            lock (ServiceLock)
            {
                SetUIForAgentMode();

                // A label already showing this agent means the metrics panel describes it, so only
                // the grid is refreshed and re-filtered. The filter's count is discarded there,
                // and the file count label keeps PopulateGrid's total. For a different agent,
                // LoadMetricsUI rewrites every label and replaces that total with the filtered row
                // count.
                if (lblAgentName.Text == "Agent Name: " + AgentName) // for scenario, when you switch back and fwd, from one node to another, file count is not being updated, and hence i added this condn.
                {
                    PopulateGrid();
                    Filter();
                }
                else
                {
                    PopulateGrid();
                    LoadMetricsUI();
                }
             
            }
        }

        private void SetUIForServiceMode()
        {
            FTPMetricsPanel.Visible = false;
            FTPGridPanel.Visible = false;
        }

        private void SetUIForAgentMode()
        {
            FTPMetricsPanel.Visible = true;
            FTPGridPanel.Visible = true;
        }

        /// <summary>
        /// Looks up the agent's entry through the service indexer several times. Only Upload and
        /// Download set the path and count labels; any other type leaves them as they were.
        /// </summary>
        private void LoadMetricsUI()
        {
            lblAgentName.Text = "Agent Name: " + AgentName;
            lblFTPServer.Text = "FTP Server: " + ftpService[AgentName].ServerName;

            switch (ftpService[AgentName].Type)
            {
                case FtpType.Upload:
                    SetMetricsPanelForUploadAgent(ftpService[AgentName].FtpInputPath);
                    break;
                case FtpType.Download:
                    SetMetricsPanelForDownloadAgent(ftpService[AgentName].FtpOutputPath);
                    break;
            }
        }

        /// <summary>
        /// The input and output labels share one position in the panel, so only one of them is made
        /// visible. The count shown is the number of grid rows left for this agent after filtering.
        /// </summary>
        private void SetMetricsPanelForUploadAgent(string inputFilePath)
        {
            lblOutFolder.Visible = false;
            lblInputpath.Visible = true;
            lblAgentType.Text = "Agent Type: Upload";
            lblInputpath.Text = "Input Path: " + inputFilePath;
            lblFileCount.Text = "Uploaded: " + Filter() + " Files.";
           
            
        }

        private void SetMetricsPanelForDownloadAgent(string outputFilePath)
        {
            lblInputpath.Visible = false;
            lblOutFolder.Visible = true;
            lblAgentType.Text = "Agent Type: Download";
            lblOutFolder.Text = "Output Path: " + outputFilePath;
            lblFileCount.Text = "Downloaded: " + Filter() + " Files.";
        }

        /// <summary>
        /// Passes the agent's whole metrics list to the grid, which appends only entries it has not
        /// recorded. The count label then gets the list's full length, e.g. 7 entries on an upload
        /// agent give "Uploaded: 7 Files.".
        /// </summary>
        protected void PopulateGrid()
        {
            List<FTPMetrics> p = ftpService[AgentName].Metrices;
            ftpProgressGrid1.RefreshGrid(p);
            int y = GetCurrentFileCount();
            switch (ftpService[AgentName].Type)
            {
                case FtpType.Upload:
                    lblFileCount.Text = "Uploaded: " + y + " Files.";
                    break;
                case FtpType.Download:
                    lblFileCount.Text = "Downloaded: " + y + " Files.";
                    break;
            }            
        }

        private int GetCurrentFileCount()
        {
            // An empty list yields 0, otherwise its Count.
            if (ftpService[AgentName].Metrices.Count > 0) return ftpService[AgentName].Metrices.Count;
            return 0;
        }

        /// <summary>
        /// Hides grid rows of other agents and returns how many rows belong to AgentName.
        /// </summary>
        private int Filter()
        {
            return ftpProgressGrid1.FilterGrid ( AgentName );
        }
        #endregion

        #region Event Handlers
                
        /// <summary>
        /// A null service leaves the header unchanged. When the service is not running, both the
        /// visible rows and the grid's recorded entries are dropped, so the next PopulateGrid
        /// starts again from the service's current metrics.
        /// </summary>
        private void RefreshHeader()
        {
            lock (ServiceLock)
            {
                if (ftpService != null)
                {                    
                    headerControl1.NameText = DisplayService .Name;
                    headerControl1.Status = ftpService.IsRunning ? Status.Running : Status.Stopped;
                    if (headerControl1.Status == Status.Stopped)
                    {
                        ftpProgressGrid1.ClearGrid();
                        ftpProgressGrid1.Clearlist();
                    }
                }
            }
        }
		
        private void headerControl_StopClicked ( object sender, EventArgs e )
        {
            Logger.Trace ( "ServiceControl.headerControl_StopClicked called" );
            // On Yes, the grid is emptied and the metrics panel hidden even when no service is
            // set. The grid's recorded entries are kept here, unlike in RefreshHeader.
            if ( MessageBox.Show ( "Are you sure you wish to stop this service?", "Confirm Service Stop",
                                   MessageBoxButtons.YesNo ) == DialogResult.Yes )
            {
                lock ( ServiceLock )
                {
                    if ( ftpService != null )
                    {
                        ftpService.StopService();
                    }
                    ftpProgressGrid1.ClearGrid();
                    FTPMetricsPanel.Visible = false;
                }
            }            
            Logger.Trace("ServiceControl.headerControl_StopClicked exited");
        }

        private void headerControl_StartClicked(object sender, EventArgs e)
        {
            Logger.Trace("ServiceControl.headerControl_StartClicked called");
            lock (ServiceLock)
            {
                if (ftpService != null)
                {
                    // Only the service is started; this handler changes nothing in the UI itself.
                    ftpService.StartService();                  
                }                
            }
            Logger.Trace("FTPServiceControl.headerControl_StartClicked exited");
        }
        
        private void headerControl_OptionsClicked(object sender, EventArgs e)
        {
            Logger.Trace("FTPServiceControl.headerControl_OptionsClicked called");
            lock (ServiceLock)
            {
                // A missing service is only logged at Info level; otherwise the wrapper opens its
                // configuration options.
                if (ftpService == null)
                {
                    Logger.Info("FTPDisplayed service in ServiceControl does not exist in Service List");
                }
                else
                {
                    ftpService.OpenConfigurationOptions();
                }
            }
            Logger.Trace("FTPServiceControl.headerControl_OptionsClicked exited");
        }       

        #endregion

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
            this.FTPMetricsPanel = new System.Windows.Forms.Panel();
            this.lblFileCount = new System.Windows.Forms.Label();
            this.lblOutFolder = new System.Windows.Forms.Label();
            this.lblInputpath = new System.Windows.Forms.Label();
            this.lblFTPServer = new System.Windows.Forms.Label();
            this.lblAgentType = new System.Windows.Forms.Label();
            this.lblAgentName = new System.Windows.Forms.Label();
            this.FTPGridPanel = new System.Windows.Forms.Panel();
            this.ftpProgressGrid1 = new FtpProgressGrid();
            this.headerControl1 = new HeaderControl();
            this.FTPMetricsPanel.SuspendLayout();
            this.FTPGridPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // FTPMetricsPanel
            // 
            this.FTPMetricsPanel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.FTPMetricsPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.FTPMetricsPanel.Controls.Add(this.lblFileCount);
            this.FTPMetricsPanel.Controls.Add(this.lblOutFolder);
            this.FTPMetricsPanel.Controls.Add(this.lblInputpath);
            this.FTPMetricsPanel.Controls.Add(this.lblFTPServer);
            this.FTPMetricsPanel.Controls.Add(this.lblAgentType);
            this.FTPMetricsPanel.Controls.Add(this.lblAgentName);
            this.FTPMetricsPanel.Location = new System.Drawing.Point(3, 45);
            this.FTPMetricsPanel.Name = "FTPMetricsPanel";
            this.FTPMetricsPanel.Size = new System.Drawing.Size(520, 81);
            this.FTPMetricsPanel.TabIndex = 3;
            // 
            // lblFileCount
            // 
            this.lblFileCount.AutoSize = true;
            this.lblFileCount.Location = new System.Drawing.Point(187, 58);
            this.lblFileCount.Name = "lblFileCount";
            this.lblFileCount.Size = new System.Drawing.Size(0, 13);
            this.lblFileCount.TabIndex = 5;
            // 
            // lblOutFolder
            // 
            this.lblOutFolder.AutoSize = true;
            this.lblOutFolder.Location = new System.Drawing.Point(187, 28);
            this.lblOutFolder.Name = "lblOutFolder";
            this.lblOutFolder.Size = new System.Drawing.Size(80, 13);
            this.lblOutFolder.TabIndex = 4;
            this.lblOutFolder.Text = "Output Folder : ";
            // 
            // lblInputpath
            // 
            this.lblInputpath.AutoSize = true;
            this.lblInputpath.Location = new System.Drawing.Point(187, 28);
            this.lblInputpath.Name = "lblInputpath";
            this.lblInputpath.Size = new System.Drawing.Size(72, 13);
            this.lblInputpath.TabIndex = 3;
            this.lblInputpath.Text = "Input Folder : ";
            // 
            // lblFTPServer
            // 
            this.lblFTPServer.AutoSize = true;
            this.lblFTPServer.Location = new System.Drawing.Point(3, 58);
            this.lblFTPServer.Name = "lblFTPServer";
            this.lblFTPServer.Size = new System.Drawing.Size(67, 13);
            this.lblFTPServer.TabIndex = 2;
            this.lblFTPServer.Text = "FTP Server :";
            // 
            // lblAgentType
            // 
            this.lblAgentType.AutoSize = true;
            this.lblAgentType.Location = new System.Drawing.Point(3, 28);
            this.lblAgentType.Name = "lblAgentType";
            this.lblAgentType.Size = new System.Drawing.Size(71, 13);
            this.lblAgentType.TabIndex = 1;
            this.lblAgentType.Text = "Agent Type : ";
            // 
            // lblAgentName
            // 
            this.lblAgentName.AutoSize = true;
            this.lblAgentName.Location = new System.Drawing.Point(3, 6);
            this.lblAgentName.Name = "lblAgentName";
            this.lblAgentName.Size = new System.Drawing.Size(72, 13);
            this.lblAgentName.TabIndex = 0;
            this.lblAgentName.Text = "Agent Name: ";
            // 
            // FTPGridPanel
            // 
            this.FTPGridPanel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.FTPGridPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.FTPGridPanel.Controls.Add(this.ftpProgressGrid1);
            this.FTPGridPanel.Location = new System.Drawing.Point(3, 132);
            this.FTPGridPanel.Name = "FTPGridPanel";
            this.FTPGridPanel.Size = new System.Drawing.Size(520, 218);
            this.FTPGridPanel.TabIndex = 5;
            // 
            // ftpProgressGrid1
            // 
            this.ftpProgressGrid1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ftpProgressGrid1.AutoScroll = true;
            this.ftpProgressGrid1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.ftpProgressGrid1.Location = new System.Drawing.Point(6, 3);
            this.ftpProgressGrid1.Name = "ftpProgressGrid1";
            this.ftpProgressGrid1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.ftpProgressGrid1.Size = new System.Drawing.Size(507, 204);
            this.ftpProgressGrid1.TabIndex = 1;
            // 
            // headerControl1
            // 
            this.headerControl1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.headerControl1.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.headerControl1.Location = new System.Drawing.Point(3, 2);
            this.headerControl1.Margin = new System.Windows.Forms.Padding(2);
            this.headerControl1.MinimumSize = new System.Drawing.Size(438, 48);
            this.headerControl1.Mode = RosettaEntity.Type.Service;
            this.headerControl1.Name = "headerControl1";
            this.headerControl1.NameText = "";
            this.headerControl1.Size = new System.Drawing.Size(521, 48);
            this.headerControl1.Status = RosettaEntity.Status.Running;
            this.headerControl1.TabIndex = 4;
            this.headerControl1.StartClicked += new System.EventHandler(this.headerControl_StartClicked);
            this.headerControl1.StopClicked += new System.EventHandler(this.headerControl_StopClicked);
            this.headerControl1.OptionsClicked += new System.EventHandler(this.headerControl_OptionsClicked);
            // 
            // FTPServiceControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.FTPMetricsPanel);
            this.Controls.Add(this.FTPGridPanel);
            this.Controls.Add(this.headerControl1);
            this.Name = "FTPServiceControl";
            this.Size = new System.Drawing.Size(526, 353);
            this.FTPMetricsPanel.ResumeLayout(false);
            this.FTPMetricsPanel.PerformLayout();
            this.FTPGridPanel.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
