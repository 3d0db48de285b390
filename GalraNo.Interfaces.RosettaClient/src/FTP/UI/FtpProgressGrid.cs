/*
 * A read-only grid of file transfer entries, one row per agent, file, status and timestamp. It is
 * backed by FtpMetricses, a list of every entry it has added. RefreshGrid feeds metrics through
 * PopulateGrid, which skips entries already recorded, so a growing list can be passed repeatedly
 * and only new entries become rows. FilterGrid hides rows of other agents, recolours the rest and
 * returns their count. ClearGrid and Clearlist empty the rows and the list separately, so clearing
 * only the rows keeps the list used for duplicate checks.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.FTP;

namespace GalraNo.Interfaces.RosettaClient.FTP.UI
{
  public  class FtpProgressGrid : UserControl
    {
        private System.ComponentModel.IContainer components;
      System.Windows.Forms.DataGridView dataGridView1;
       /// <summary>
       /// Records every entry PopulateGrid has added, in order. It is used for duplicate checks and
       /// is not emptied by ClearGrid, so it can hold entries whose rows are gone.
       /// </summary>
       public  List<FTPMetrics> FtpMetricses = new List<FTPMetrics>();

        public FtpProgressGrid()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adds one row unless an equal entry is already recorded. Past 100 rows the grid is
        /// cleared first, and with no rows left the duplicate check is skipped. Example: at 101
        /// rows a recorded entry arrives again; the grid is cleared, the entry becomes row 1 and is
        /// listed a second time.
        /// </summary>
        private void PopulateGrid( string agent, string fileName, string status, string timeStamp)
        {
           
                      
            try
            {
                if (dataGridView1 != null)
                {
                    if (dataGridView1.Rows.Count > 100)
                    {
                        ClearGrid();
                    }
                   if (dataGridView1.Rows.Count > 0 && FtpMetricses.Count > 0)
                    {
                        try
                        {

                           
                            // All four fields must match after trimming, with status and timestamp
                            // turned into strings, for the entry to be skipped.
                            if (FtpMetricses.Any(ftpMetric =>
                                    ftpMetric.Name.Trim() == agent.Trim()
                                        && ftpMetric.FileName.Trim() == fileName.Trim()
                                        && ftpMetric.Status.ToString().Trim() ==   status.Trim()
                                        && ftpMetric.TimeStamp.ToString().Trim() == timeStamp.Trim()) )

                            {
                                return;
                            }
                        }
                        catch (Exception e)
                        {                             
                            // A failure while comparing, such as a null field, drops this entry
                            // without adding a row.
                            Logger.Trace("GalraNo.Interfaces.RosettaClient.FTP.UI::" + e.Message, e.Message);
                            return;                            
                        }

                    }
                }
                // Columns are redefined on every add; FilterGrid reads cells by the Agent name set
                // here.
                dataGridView1.ColumnCount = 4;
                dataGridView1.Columns[0].Name = "Agent";
                dataGridView1.Columns[0].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                dataGridView1.Columns[1].Name = "File";
                dataGridView1.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                dataGridView1.Columns[2].Name = "Status";
                dataGridView1.Columns[2].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                dataGridView1.Columns[3].Name = "Timestamp";
                dataGridView1.Columns[3].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                object[] row = new object[] { agent, fileName, status, timeStamp };                                  

                    dataGridView1.Rows.Add( row );  // entering a new entry into ftp metrices  

                   var   addRowDetails = new FTPMetrics
                        {
                            Name = agent,
                            FileName = fileName,
                            Status = status,
                            TimeStamp = timeStamp
                        };

                FTPMetrics  newItem = addRowDetails;

                FtpMetricses.Add ( newItem );

                // ClearGrid hides the grid, so adding a row makes it visible again.
                if (!dataGridView1.Visible) dataGridView1.Visible  = true;
            }
            catch (Exception e)
            {              
                // Any other failure is logged at Error level and the method returns without
                // rethrowing.
                Logger.Error("GalraNo.Interfaces.RosettaClient.FTP.UI::" + e.Message, e.Message);
            }

        }

        public void Clearlist()
        {
            FtpMetricses.Clear();
        }

        public void ClearGrid()
        {
            if (dataGridView1 != null)
            {
                // Rows are removed only when more than one is present. The grid is hidden whenever
                // it exists, and FtpMetricses is left untouched.
                if (dataGridView1.Rows.Count > 1)
                {
                    try
                    {
                        dataGridView1.Rows.Clear();
                    }
                    catch (Exception e)
                    {                      
                        Logger.Trace("GalraNo.Interfaces.RosettaClient.FTP.UI::" + e.Message, e.Message);
                    }

                }
                dataGridView1.Visible = false;

            }
        }

        /// <summary>
        /// A row is shown only when its trimmed Agent cell equals the trimmed agent, and shown rows
        /// alternate Bisque and Silver by their order among matches. Example: rows A, B, A filtered
        /// for A give A Bisque, B hidden and A Silver, and return 2. A row whose cell value throws
        /// is logged and keeps its previous visibility.
        /// </summary>
        public int FilterGrid(string agent)
        {
            int count = 0;
            if (dataGridView1 != null && dataGridView1.Rows.Count > 0)
            {
                 foreach (DataGridViewRow item in dataGridView1.Rows)
                 {
                     try
                     {
                         if (item.Cells["Agent"].Value.ToString().Trim() != agent.Trim())                                       
                                     item.Visible = false;
                         
                                else
                                     {
                                         item.Visible = true;
                                         item.DefaultCellStyle.BackColor = ((count % 2) == 0) ? System.Drawing.Color.Bisque : System.Drawing.Color.Silver;
                                             count++;
                                     }

                     }
                     catch (Exception e)
                     {                                                                           
                         Logger.Trace("GalraNo.Interfaces.RosettaClient.FTP.UI::" + e.Message, e.Message);
                     }


                 }

            }

            if (!dataGridView1.Visible) dataGridView1.Visible = true;

            return count;

        }

        public void RefreshGrid ( List<FTPMetrics> list )
        {

            // Rows are appended in list order; recorded entries are skipped one by one inside
            // PopulateGrid.
            foreach (var ftpMetric in list)
            {
                PopulateGrid(ftpMetric.Name,  ftpMetric.FileName, ftpMetric.Status, ftpMetric.TimeStamp);

            }

        }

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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridView1
            // 
            this.dataGridView1.AllowUserToAddRows = false;
            this.dataGridView1.AllowUserToDeleteRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.Silver;
            this.dataGridView1.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridView1.BackgroundColor = System.Drawing.SystemColors.ControlLightLight;
            this.dataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridView1.DefaultCellStyle = dataGridViewCellStyle3;
            this.dataGridView1.Location = new System.Drawing.Point(3, 3);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.ReadOnly = true;
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dataGridView1.RowHeadersDefaultCellStyle = dataGridViewCellStyle4;
            this.dataGridView1.RowHeadersVisible = false;
            this.dataGridView1.RowTemplate.Height = 24;
            this.dataGridView1.Size = new System.Drawing.Size(517, 257);
            this.dataGridView1.TabIndex = 0;
            // 
            // FtpProgressGrid
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.dataGridView1);
            this.Name = "FtpProgressGrid";
            this.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Size = new System.Drawing.Size(520, 260);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion


    }
}
