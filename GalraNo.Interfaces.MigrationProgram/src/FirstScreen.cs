/*
 * Start screen showing three upgrade choices as radio buttons in one group box, with the agent
 * upgrade checked by default. The buttons are public so the hosting form can read which one is
 * Checked and pick the matching path.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Interfaces.MigrationProgram
{
    /// <summary>
    /// Summary description for FirstScreen.
    /// </summary>
    public class FirstScreen : System.Windows.Forms.UserControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private GroupBox groupBox1;
        public RadioButton radioButtonAgent;
        public RadioButton radioButtonXML;
        public RadioButton radioButtonHoldingTank;

		public FirstScreen()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();
            // The buttons already belong to groupBox1 from InitializeComponent. Keeping all three
            // in that one container makes them a single mutually exclusive radio group.
            groupBox1.Controls.Add(radioButtonAgent);
            groupBox1.Controls.Add(radioButtonXML);
            groupBox1.Controls.Add(radioButtonHoldingTank);

        }


        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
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
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.radioButtonXML = new System.Windows.Forms.RadioButton();
            this.radioButtonAgent = new System.Windows.Forms.RadioButton();
            this.radioButtonHoldingTank = new System.Windows.Forms.RadioButton();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.radioButtonHoldingTank);
            this.groupBox1.Controls.Add(this.radioButtonXML);
            this.groupBox1.Controls.Add(this.radioButtonAgent);
            this.groupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.groupBox1.Location = new System.Drawing.Point(81, 169);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(496, 163);
            this.groupBox1.TabIndex = 2;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Upgrade Options";
            // 
            // radioButtonXML
            // 
            this.radioButtonXML.AutoSize = true;
            this.radioButtonXML.Location = new System.Drawing.Point(27, 76);
            this.radioButtonXML.Name = "radioButtonXML";
            this.radioButtonXML.Size = new System.Drawing.Size(267, 17);
            this.radioButtonXML.TabIndex = 3;
            this.radioButtonXML.Text = "Upgrade 5.5 Agent XML File to 5.6 Agent XML File.";
            this.radioButtonXML.UseVisualStyleBackColor = true;
            // 
            // radioButtonAgent
            // 
            this.radioButtonAgent.AutoSize = true;
            this.radioButtonAgent.Checked = true;
            this.radioButtonAgent.Location = new System.Drawing.Point(27, 37);
            this.radioButtonAgent.Name = "radioButtonAgent";
            this.radioButtonAgent.Size = new System.Drawing.Size(189, 17);
            this.radioButtonAgent.TabIndex = 2;
            this.radioButtonAgent.TabStop = true;
            this.radioButtonAgent.Text = "Upgrade 5.5 Agents to 5.6 Agents.";
            this.radioButtonAgent.UseVisualStyleBackColor = true;
            // 
            // radioButtonHoldingTank
            // 
            this.radioButtonHoldingTank.AutoSize = true;
            this.radioButtonHoldingTank.Location = new System.Drawing.Point(27, 116);
            this.radioButtonHoldingTank.Name = "radioButtonHoldingTank";
            this.radioButtonHoldingTank.Size = new System.Drawing.Size(238, 17);
            this.radioButtonHoldingTank.TabIndex = 4;
            this.radioButtonHoldingTank.Text = "Re-Migrate 5.5 Holding Tank Records to 5.6.";
            this.radioButtonHoldingTank.UseVisualStyleBackColor = true;
            // 
            // FirstScreen
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.groupBox1);
            this.Name = "FirstScreen";
            this.Size = new System.Drawing.Size(658, 484);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
