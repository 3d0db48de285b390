/*
 * A blank form that, once loaded, opens a DrugAllergyDlg modally, keeps that dialog's m_Allergy if
 * the user chooses OK, and then closes itself. Easy_Load runs the same flow for a given
 * DrugAllergy and copies the result into it. It also reports whether OK was chosen.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Dialogs.Popups
{
    public class DrugAllergyBackDlg : System.Windows.Forms.Form
    {
        /// <summary>
        /// Stays null unless the dialog opened by the load handler returns OK.
        /// </summary>
        public GalraNo.EMR.Data.DrugAllergyData m_Allergy;
        private string m_AllergyID;
        private string m_AllergyDescription;
        private string m_AllergyType;

        public string AllergyID
        {
            set
            {
                m_AllergyID = value;
            }
            get
            {
                return m_AllergyID;
            }
        }
        public string AllergyDescription
        {
            set
            {
                m_AllergyDescription = value;
            }
            get
            {
                return m_AllergyDescription;
            }
        }
        public string AllergyType
        {
            set
            {
                m_AllergyType = value;
            }
            get
            {
                return m_AllergyType;
            }
        }
        public DrugAllergyBackDlg()
        {
            // This call is required by the Windows Form Designer.
            InitializeComponent();
        }
        #region Component Designer generated code
        private System.ComponentModel.IContainer components;

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(761, 557);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MinimizeBox = false;
            this.Name = "DrugAllergyBackDlg";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "DrugAllergyBackDlg";
            this.TransparencyKey = System.Drawing.Color.Transparent;
            this.Load += new System.EventHandler(this.DrugAllergyForm_Load);
            this.ResumeLayout(false);
        }

        #endregion


        private void DrugAllergyForm_Load(object sender, System.EventArgs e)
        {
            DrugAllergyDlg newAllergy = new DrugAllergyDlg();
            // This form is passed as owner; any result other than OK leaves m_Allergy unchanged.
            if (newAllergy.ShowDialog(this) == DialogResult.OK)
            {
                m_Allergy = newAllergy.m_Allergy;
            }
            // Closing as soon as the dialog returns means the form is never left showing empty.
            this.Close();
        }
        public bool Easy_Load(GalraNo.EMR.Dialogs.DrugAllergy da)
        {
            // Stays false unless OK is returned, so a cancel leaves da.m_Allergy as it was.
            bool b = false;
            DrugAllergyDlg newAllergy = new DrugAllergyDlg(ref da);
            if (newAllergy.ShowDialog() == DialogResult.OK)
            {
                da.m_Allergy = newAllergy.m_Allergy;
                b = true;
            }
            this.Close();
            return b;
        }
        public string ToString()
        {
            // For example, ID "A1", description "Rash" and type "Drug" give three lines separated
            // by CRLF.
            return (String.Format("ID: {0}\r\nDescription: {1}\r\nType: {2}",
                            AllergyID, AllergyDescription, AllergyType));
        }

        public void Dispose()
        {
        }

    }
}
