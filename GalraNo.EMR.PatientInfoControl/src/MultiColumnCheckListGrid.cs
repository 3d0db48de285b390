/*
 * Builds a grid of alert groups for one patient and collects the user's edits. The caller
 * constructs the control, then calls Initialize with the alert types, the patient's current alerts
 * and the permission set. For each alert type it adds a grey header label and, in the cell below,
 * a top-down flow panel. That panel holds one PatientAlert per selectable message, followed by a
 * user-defined entry. GetEditedAlerts later walks those panels and returns each alert model that a
 * PatientAlert still holds. A resize handler on every flow panel shows a hint below the grid while
 * tableLayoutPanel1 has a visible scrollbar.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.PatientInfoControl
{
    public class MultiColumnCheckListGrid:UserControl
    {
        /// <summary>
        /// Alerts already recorded for the patient; AddUserControlToPanel searches this list for
        /// each message, and it is only read after Initialize assigns it.
        /// </summary>
        private BindingList<EHRAlertModel> m_patientalerts;
        private IContainer components;
        private TableLayoutPanel tableLayoutPanel1;
        private TableLayoutPanel ContainerLayoutPanel;
        /// <summary>
        /// Guards the scroll hint so it is added at most once while scrollbars stay visible; it is
        /// rearmed when they disappear.
        /// </summary>
        private bool DisplayScrollMessage = true;
        public MultiColumnCheckListGrid()
        {
            InitializeComponent();
            tableLayoutPanel1.CellBorderStyle = TableLayoutPanelCellBorderStyle.Single;

        }
        /// <summary>
        /// Must run before GetEditedAlerts is useful; the patient alerts are stored first because
        /// LoadAlertTypes reads them through AddUserControlToPanel.
        /// </summary>
        public void Initialize(List<AlertTypeModel> myAlertTypes, BindingList<EHRAlertModel> patientalerts,AlertsSecurity mySecurity)
        {
            m_patientalerts = patientalerts;
            LoadAlertTypes(myAlertTypes,mySecurity);
        }
        /// <summary>
        /// Looks only one level into each FlowLayoutPanel cell and skips header labels. A
        /// PatientAlert whose message was never checked, or whose new alert was unchecked again,
        /// has a null EditedAlert and is left out.
        /// </summary>
        public List<EHRAlertModel> GetEditedAlerts()
        {
            List<EHRAlertModel> models=new List<EHRAlertModel>();
            foreach (Control control in tableLayoutPanel1.Controls)
            {
                if (control is FlowLayoutPanel)
                {
                    FlowLayoutPanel panel = (FlowLayoutPanel)control;
                    foreach (Control childControl in panel.Controls)
                    {
                        if (childControl is PatientAlert)
                        {
                            PatientAlert patientAlert = (PatientAlert)childControl;
                            if (patientAlert.EditedAlert != null)
                            {
                                models.Add(patientAlert.EditedAlert);
                            }
                        }
                    }
                }
            }
            return models;
        }
        /// <summary>
        /// Each type takes two vertical cells: the header at (column,row) and its flow panel at
        /// (column,row+1). The grid grows by adding columns.
        /// </summary>
        private void LoadAlertTypes(List<AlertTypeModel> myAlertTypes,AlertsSecurity mySecurity)
        {
            int column = 0, row = 0;
            ContainerLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.AutoSize));
            tableLayoutPanel1.SuspendLayout();
            for (int i = 0; i < myAlertTypes.Count; i++ )
            {
                string aid = myAlertTypes[i].Id;
                // Types whose id is the empty GUID get no header and no panel, but they still
                // count in myAlertTypes.Count below.
                if (aid != Guid.Empty.ToString())
                {
                    Label lblHeader = new Label
                    {
                        BackColor = Color.Gray,
                        ForeColor = Color.White,
                        Dock = DockStyle.Fill,
                        TextAlign = ContentAlignment.MiddleLeft,
                        Padding = new Padding(4, 0, 0, 0),
                        Margin = new Padding(0),
                        Font=SystemFonts.MessageBoxFont,
                        Text = myAlertTypes[i].Description
                    };
                    tableLayoutPanel1.AutoScroll = true;
                    tableLayoutPanel1.Controls.Add(lblHeader, column, row);
                    AddUserControlToPanel(myAlertTypes[i], column, row, mySecurity);
                    column = column + 1;
                    // Once the top band holds Count/2 types, the rest go to rows 2 and 3. With 5
                    // types, 5/2 = 2, so columns 0–1 fill rows 0/1 and columns 0–2 fill rows 2/3.
                    // With 1 type, Count/2 is 0, the column has already moved to 1, and everything
                    // stays on row 0.
                    if (row == 0 && column == (myAlertTypes.Count / 2))
                    {
                        column = 0;
                        row = 2;
                    }
                }
            }
            tableLayoutPanel1.ResumeLayout();
        }

        /// <summary>
        /// Fills one flow panel for the alert type and places it one row below that type's header;
        /// the panel's Tag carries the type id.
        /// </summary>
        private void AddUserControlToPanel(AlertTypeModel myalerttype, int column, int row,AlertsSecurity mySecurity)
        {
            bool match = false;
            int k = 0;
            Control control = new FlowLayoutPanel
                                  {
                                      FlowDirection = FlowDirection.TopDown,
                                      BorderStyle = BorderStyle.FixedSingle,
                                      AutoSize = true,AutoSizeMode = AutoSizeMode.GrowAndShrink,
                                      Dock=DockStyle.Fill,WrapContents=false,AutoScroll=false,Tag=myalerttype.Id
                                  };

            for (int j = 0; j < myalerttype.Messages.Count; j++)
            {
                for (int i = 0; i < m_patientalerts.Count; i++)
                {
                    // The first patient alert whose message id and source type both match wins;
                    // any later duplicates are ignored.
                    if (m_patientalerts[i].MessageTypeID == myalerttype.Messages[j].Id &&
                        m_patientalerts[i].SourceTypeID == myalerttype.Id)
                    {
                        match = true;
                        k = i;
                        break;
                    }
                }
                // A message with an existing alert is always shown, even when the message is
                // marked Delete_Ind. A message without an alert is offered as an empty choice only
                // when it is not marked for deletion.
                if (match)
                {
                    var patientAlert=new PatientAlert(m_patientalerts[k], myalerttype, j,mySecurity);
                    control.Controls.Add(patientAlert);
                }
                else if (!myalerttype.Messages[j].Delete_Ind)
                {
                    var patientAlert = new PatientAlert(myalerttype, j, mySecurity);
                    control.Controls.Add(patientAlert);
                }
                // Resets the search state so the next message starts unmatched.
                k = 0;
                match = false;
            }
            // Each panel always ends with one free-form entry, after all the message entries.
            var userdefinedControl=new PatientAlertUserDefined(myalerttype,mySecurity);
            control.Controls.Add(userdefinedControl);
            tableLayoutPanel1.Controls.Add(control, column, row + 1);
            control.Resize += FlowpanelControl_Resized;
        }

        /// <summary>
        /// Runs for every flow panel that changes size and checks whether the grid has started or
        /// stopped showing scrollbars.
        /// </summary>
        private void FlowpanelControl_Resized(object sender, EventArgs e)
        {
            if (tableLayoutPanel1.VerticalScroll.Visible || tableLayoutPanel1.HorizontalScroll.Visible)
            {
                if (DisplayScrollMessage)
                {
                    Label lblscrollmessage = new Label
                                                 {
                                                     BackColor = Color.FromArgb(unchecked((int) 0xff9ec3e8)),
                                                     ForeColor = Color.Black,
                                                     Dock = DockStyle.Fill,
                                                     TextAlign = ContentAlignment.MiddleCenter,
                                                     Font=SystemFonts.MessageBoxFont,
                                                     Text = "Please scroll to view all Alerts."
                                                 };
                    Font oldFont = lblscrollmessage.Font;
                    lblscrollmessage.Font = new Font(oldFont.FontFamily, 10, FontStyle.Bold);
                    // Added in row 1 of the container, below the grid in row 0.
                    ContainerLayoutPanel.Controls.Add(lblscrollmessage, 0, 1);
                    DisplayScrollMessage = false;
                }
            }
            else
            {
                // Removes every Label child of the container. The only labels there are the scroll
                // hints; tableLayoutPanel1 is a TableLayoutPanel, so it stays.
                foreach (Control control in ContainerLayoutPanel.Controls)
                {
                    if (control is Label)
                    {
                       ContainerLayoutPanel.Controls.Remove(control);
                    }
                }
                DisplayScrollMessage = true;
            }
        }
      
        private void RemoveControls()
        {
            ContainerLayoutPanel.Hide();
            foreach (Control control1 in tableLayoutPanel1.Controls)
            {
                if (control1 is FlowLayoutPanel)
                {
                    var panel1 = (FlowLayoutPanel)control1;
                    foreach (var control in panel1.Controls)
                    {
                        var c = (Control)control;
                        panel1.Controls.Clear();
                    }
                    control1.Controls.Clear();
                }
            }
            tableLayoutPanel1.Controls.Clear();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.ContainerLayoutPanel = new System.Windows.Forms.TableLayoutPanel();
            this.ContainerLayoutPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 1;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(3, 3);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 4;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanel1.Size = new System.Drawing.Size(694, 335);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // ContainerLayoutPanel
            // 
            this.ContainerLayoutPanel.ColumnCount = 1;
            this.ContainerLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.ContainerLayoutPanel.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.ContainerLayoutPanel.Controls.Add(this.tableLayoutPanel1, 0, 0);
            this.ContainerLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ContainerLayoutPanel.Location = new System.Drawing.Point(0, 0);
            this.ContainerLayoutPanel.Name = "ContainerLayoutPanel";
            this.ContainerLayoutPanel.RowCount = 1;
            this.ContainerLayoutPanel.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.ContainerLayoutPanel.Size = new System.Drawing.Size(700, 341);
            this.ContainerLayoutPanel.TabIndex = 1;
            // 
            // MultiColumnCheckListGrid
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.ContainerLayoutPanel);
            this.Name = "MultiColumnCheckListGrid";
            this.Size = new System.Drawing.Size(700, 341);
            this.ContainerLayoutPanel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
