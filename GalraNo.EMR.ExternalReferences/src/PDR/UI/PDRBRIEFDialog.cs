/*
 * A fixed-size form that hosts the control and forces popup mode, so the built URL uses the popup
 * hub id. The Close button simply closes the form.
 */
using System;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.ExternalReferences.Properties;

namespace GalraNo.EMR.ExternalReferences.PDR.UI
{
    public partial class PDRBRIEFDialog : Form
    {
        public PDRBRIEFDialog()
        {
            InitializeComponent();
        }

        public void LoadPDRBrief(PDRBRIEFRequest request)
        {
            request.Mode = PDRBRIEFMode.Popup;
            pdrBriefControl1.LoadPDRBRIEFWithCoupon(request);
        }

        private void button1_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
