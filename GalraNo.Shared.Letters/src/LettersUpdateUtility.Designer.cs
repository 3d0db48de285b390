using System;

using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Shared.Letters
{
    public partial class LettersUpdateUtility : Form
    {

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LettersUpdateUtility));
            this.btnUpdateLetters = new System.Windows.Forms.Button();
            this.progressBar = new System.Windows.Forms.ProgressBar();
            this.btnExit = new System.Windows.Forms.Button();
            this.lblActionPerformed = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // btnUpdateLetters
            // 
            this.btnUpdateLetters.Location = new System.Drawing.Point(190, 163);
            this.btnUpdateLetters.Name = "btnUpdateLetters";
            this.btnUpdateLetters.Size = new System.Drawing.Size(142, 50);
            this.btnUpdateLetters.TabIndex = 0;
            this.btnUpdateLetters.Text = "Convert Letters";
            this.btnUpdateLetters.UseVisualStyleBackColor = false;
            this.btnUpdateLetters.Click += new System.EventHandler(this.btnUpdateLetters_Click);
            // 
            // progressBar
            // 
            this.progressBar.ForeColor = System.Drawing.Color.Orange;
            this.progressBar.Location = new System.Drawing.Point(47, 134);
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new System.Drawing.Size(429, 23);
            this.progressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            this.progressBar.TabIndex = 1;
            // 
            // btnExit
            // 
            this.btnExit.Location = new System.Drawing.Point(435, 187);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(72, 63);
            this.btnExit.TabIndex = 2;
            this.btnExit.Text = "Exit Utilility";
            this.btnExit.UseVisualStyleBackColor = false;
            this.btnExit.Click += new System.EventHandler(this.btnExit_click);
            // 
            // lblActionPerformed
            // 
            this.lblActionPerformed.AutoSize = true;
            this.lblActionPerformed.BackColor = System.Drawing.Color.Transparent;
            this.lblActionPerformed.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblActionPerformed.Location = new System.Drawing.Point(98, 91);
            this.lblActionPerformed.Name = "lblActionPerformed";
            this.lblActionPerformed.Size = new System.Drawing.Size(0, 16);
            this.lblActionPerformed.TabIndex = 3;
            // 
            // LettersUpdateUtility
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.ClientSize = new System.Drawing.Size(519, 262);
            this.Controls.Add(this.lblActionPerformed);
            this.Controls.Add(this.btnExit);
            this.Controls.Add(this.progressBar);
            this.Controls.Add(this.btnUpdateLetters);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "LettersUpdateUtility";
            this.Text = "Update Letters Utility";
            this.ResumeLayout(false);
            this.PerformLayout();
        this.btnUpdateLetters.BackColor = System.Drawing.Color.WhiteSmoke;
        }
        #endregion

    }

}
