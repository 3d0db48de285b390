/*
 * Read-only two-column grid that grows to hold its rows up to MaximumSize.Height. When more rows
 * are passed than fit, it shows a truncation label at the bottom. Callers set the height limit,
 * headers and widths, then call one of the SetRows overloads. Each overload calls SetupRows, which
 * clears the grid, adds as many empty rows as fit and resizes the grid and the control. The
 * overload then fills those rows, and any data past the last row that fits is dropped. The grid is
 * disabled, and its selection is cleared on Load and on every selection change, so rows never
 * appear selected.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.PatientInfoControl;

namespace GalraNo.Controls
{
    public partial class HoverTableControl : UserControl
    {
        private System.ComponentModel.IContainer components;
        private DataGridView dgDataGrid;
        private DataGridViewTextBoxColumn dgcName;
        private DataGridViewTextBoxColumn dgcData;
        /// <summary>
        /// Hidden until SetupRows runs out of vertical room.
        /// </summary>
        private AlwaysEnabledLabel lblMoreInModule;

        #region Constructors

        public HoverTableControl()
        {
            this.InitializeComponent();
            this.lblMoreInModule.Visible = false;
        }

        /// <summary>
        /// Only the height limit matters here, because SetupRows reads MaximumSize.Height. Call
        /// this before SetRows.
        /// </summary>
        public void SetMaxHeight(int height)
        {
            this.MaximumSize = new System.Drawing.Size(this.Size.Width, height);
        }

        public void SetColumnNames(string column1Name, string column2Name)
        {
            this.dgcName.HeaderText = column1Name;
            this.dgcData.HeaderText = column2Name;
        }

        public void SetColumnSizes(int column1Width, int column2Width)
        {
            // A zero width hides that column, but a later call with a non-zero width does not make
            // it visible again.
            if (column1Width == 0)
                this.dgcName.Visible = false;
            if (column2Width == 0)
                this.dgcData.Visible = false;

            if (column1Width != 0)
                this.dgcName.Width = column1Width;
            if (column2Width != 0)
                this.dgcData.Width = column2Width;
            // The grid and the control are both as wide as the two widths added together. For
            // example, (0,300) hides the name column and makes both 300 wide.
            this.dgDataGrid.Width = column1Width + column2Width;
            this.Width = column1Width + column2Width;
        }

        public void SetRows(List<string> rowData)
        {
            // SetupRows decides how many rows exist, which may be fewer than rowData.Count.
            SetupRows(rowData.Count);

            int index = 0;
            DataGridViewRow setRow;
            foreach (string s in rowData)
            {
                // Stops at the rows SetupRows managed to fit.
                if (index >= this.dgDataGrid.Rows.Count)
                    break;

                setRow = this.dgDataGrid.Rows[index++];
                // Only the first column is filled, and the second stays empty.
                setRow.Cells[0].Value = s;
            }
        }


        /// <summary>
        /// Used to set a string pair for each row
        /// </summary>
        public void SetRows(List<Tuple<string,string>> rowData)
        {
            SetupRows(rowData.Count);

            int index = 0;
            DataGridViewRow setRow;
            foreach (Tuple<string, string> s in rowData)
            {
                if (index >= this.dgDataGrid.Rows.Count)
                    break;

                setRow = this.dgDataGrid.Rows[index++];
                setRow.Cells[0].Value = s.Item1;
                setRow.Cells[1].Value = s.Item2;
            }
        } 
        
        /// <summary>
        /// Used to set a string pair for each row, and highlight rows if desired
        /// </summary>
        public void SetRows(List<Tuple<string, string, bool>> rowData, bool highlight)
        {
            SetupRows(rowData.Count);

            int index = 0;
            DataGridViewRow setRow;
            DataGridViewCellStyle style;
            foreach (Tuple<string, string, bool> s in rowData)
            {
                if (index >= this.dgDataGrid.Rows.Count)
                    break;

                setRow = this.dgDataGrid.Rows[index++];
                setRow.Cells[0].Value = s.Item1;
                setRow.Cells[1].Value = s.Item2;
                // Rows are created fresh by SetupRows, so rows that are not highlighted keep the
                // grid's default style.
                if (highlight && s.Item3)
                {
                    style = new DataGridViewCellStyle();
                    style.ForeColor = Color.Red;
                    setRow.DefaultCellStyle = style;
                }
            }
        }

        /// <summary>
        /// Sets up the rows and auto-fits the grid to the rows that fit
        /// </summary>
        private void SetupRows(int rowCount)
        {
            // Resetting the label first means a second call starts from a clean state.
            this.lblMoreInModule.Visible = false;
            this.dgDataGrid.Rows.Clear();
            // Height starts from the header plus 2 pixels.
            int heightAdded = this.dgDataGrid.ColumnHeadersHeight + 2;
            for (int i = 0; i < rowCount; i++)
            {
                DataGridViewRow addRow = new DataGridViewRow();
                // Check if we have room for another row, not considering the link label location
                if (heightAdded + addRow.Height > (this.MaximumSize.Height - this.lblMoreInModule.Size.Height))
                {
                    // Slap the 'more in module...' text at the very bottom of the control
                    heightAdded += this.lblMoreInModule.Size.Height;
                    // Worked example: MaximumSize.Height 100, label 18, header 23, rows 22. The
                    // height goes 25, 47, 69. The third row would reach 91, which is over 82, so
                    // the height becomes 87 and the label sits at y=72.
                    this.lblMoreInModule.Location = new Point(this.lblMoreInModule.Location.X, heightAdded - this.lblMoreInModule.Size.Height + 3);
                    this.lblMoreInModule.Visible = true;
                    // The label is stretched to the grid's width so its text is not clipped.
                    this.lblMoreInModule.Size = new Size(this.dgDataGrid.Width, this.lblMoreInModule.Height);
                    break;
                }

                heightAdded += addRow.Height;
                this.dgDataGrid.Rows.Add(addRow);
            }
            // With zero rows, both heights are just the header height plus 2.
            this.dgDataGrid.Height = heightAdded;
            this.Height = heightAdded;
        }


        #endregion

        /// <summary>
        /// Wired to both Load and the grid's SelectionChanged, so any selection is removed as soon
        /// as it happens.
        /// </summary>
        private void HoverTableControl_Load(object sender, EventArgs e)
        {
            this.dgDataGrid.ClearSelection();
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Only components created through the designer container are released here.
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
            this.dgDataGrid = new System.Windows.Forms.DataGridView();
            this.dgcName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dgcData = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.lblMoreInModule = new GalraNo.EMR.PatientInfoControl.AlwaysEnabledLabel();
            ((System.ComponentModel.ISupportInitialize)(this.dgDataGrid)).BeginInit();
            this.SuspendLayout();
            // 
            // dgDataGrid
            // 
            this.dgDataGrid.AllowUserToAddRows = false;
            this.dgDataGrid.AllowUserToDeleteRows = false;
            this.dgDataGrid.AllowUserToResizeColumns = false;
            this.dgDataGrid.AllowUserToResizeRows = false;
            this.dgDataGrid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(219)))), ((int)(((byte)(229)))), ((int)(((byte)(241)))));
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgDataGrid.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.dgDataGrid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.dgcName,
            this.dgcData});
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgDataGrid.DefaultCellStyle = dataGridViewCellStyle2;
            this.dgDataGrid.Enabled = false;
            this.dgDataGrid.EnableHeadersVisualStyles = false;
            this.dgDataGrid.Location = new System.Drawing.Point(1, 0);
            this.dgDataGrid.MaximumSize = new System.Drawing.Size(704, 1000);
            this.dgDataGrid.MinimumSize = new System.Drawing.Size(50, 41);
            this.dgDataGrid.MultiSelect = false;
            this.dgDataGrid.Name = "dgDataGrid";
            this.dgDataGrid.ReadOnly = true;
            this.dgDataGrid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Single;
            this.dgDataGrid.RowHeadersVisible = false;
            this.dgDataGrid.ScrollBars = System.Windows.Forms.ScrollBars.None;
            this.dgDataGrid.Size = new System.Drawing.Size(504, 41);
            this.dgDataGrid.TabIndex = 0;
            this.dgDataGrid.SelectionChanged += new System.EventHandler(this.HoverTableControl_Load);
            // 
            // dgcName
            // 
            this.dgcName.HeaderText = "Column1";
            this.dgcName.Name = "dgcName";
            this.dgcName.ReadOnly = true;
            this.dgcName.Width = 250;
            // 
            // dgcData
            // 
            this.dgcData.HeaderText = "Column2";
            this.dgcData.Name = "dgcData";
            this.dgcData.ReadOnly = true;
            this.dgcData.Width = 250;
            // 
            // lblMoreInModule
            // 
            this.lblMoreInModule.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMoreInModule.Location = new System.Drawing.Point(1, 42);
            this.lblMoreInModule.Name = "lblMoreInModule";
            this.lblMoreInModule.Size = new System.Drawing.Size(254, 18);
            this.lblMoreInModule.TabIndex = 1;
            this.lblMoreInModule.Text = "Results truncated: More in module...";
            // 
            // HoverTableControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.lblMoreInModule);
            this.Controls.Add(this.dgDataGrid);
            this.MaximumSize = new System.Drawing.Size(2000, 1000);
            this.Name = "HoverTableControl";
            this.Size = new System.Drawing.Size(505, 61);
            this.Load += new System.EventHandler(this.HoverTableControl_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dgDataGrid)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
