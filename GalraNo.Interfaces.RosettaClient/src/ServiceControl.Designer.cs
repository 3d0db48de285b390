namespace GalraNo.Interfaces.RosettaClient
{
    partial class ServiceControl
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
            this.headerControl = new GalraNo.Interfaces.RosettaClient.HeaderControl();
            this.agentsGrid1 = new GalraNo.Interfaces.RosettaClient.AgentsGrid();
            this.agentsGrid = new GalraNo.Interfaces.RosettaClient.AgentsGrid();
            this.SuspendLayout();
            // 
            // headerControl
            // 
            this.headerControl.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.headerControl.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.headerControl.Location = new System.Drawing.Point(2, 2);
            this.headerControl.Margin = new System.Windows.Forms.Padding(2);
            this.headerControl.MinimumSize = new System.Drawing.Size(438, 48);
            this.headerControl.Mode = GalraNo.Interfaces.RosettaClient.RosettaEntity.Type.Service;
            this.headerControl.Name = "headerControl";
            this.headerControl.NameText = "";
            this.headerControl.Size = new System.Drawing.Size(552, 48);
            this.headerControl.Status = GalraNo.Interfaces.RosettaClient.RosettaEntity.Status.Unknown;
            this.headerControl.TabIndex = 0;
            this.headerControl.StartClicked += new System.EventHandler(this.headerControl_StartClicked);
            this.headerControl.StopClicked += new System.EventHandler(this.headerControl_StopClicked);
            this.headerControl.OptionsClicked += new System.EventHandler(this.headerControl_OptionsClicked);
            // 
            // agentsGrid1
            // 
            this.agentsGrid1.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.agentsGrid1.Location = new System.Drawing.Point(0, 0);
            this.agentsGrid1.Mode = GalraNo.Interfaces.RosettaClient.RosettaEntity.Type.Service;
            this.agentsGrid1.Name = "agentsGrid1";
            this.agentsGrid1.Size = new System.Drawing.Size(528, 380);
            this.agentsGrid1.TabIndex = 0;
            // 
            // agentsGrid
            // 
            this.agentsGrid.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.agentsGrid.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.agentsGrid.Location = new System.Drawing.Point(15, 55);
            this.agentsGrid.Mode = GalraNo.Interfaces.RosettaClient.RosettaEntity.Type.Service;
            this.agentsGrid.Name = "agentsGrid";
            this.agentsGrid.Size = new System.Drawing.Size(526, 268);
            this.agentsGrid.TabIndex = 1;
            // 
            // ServiceControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.agentsGrid);
            this.Controls.Add(this.headerControl);
            this.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MinimumSize = new System.Drawing.Size(438, 165);
            this.Name = "ServiceControl";
            this.Size = new System.Drawing.Size(556, 336);
            this.ResumeLayout(false);

        }

        #endregion

        private HeaderControl headerControl;
        private AgentsGrid agentsGrid1;
        private AgentsGrid agentsGrid;
    }
}
