/*
 * Form that lists medication renewals in a read-only grid; loading runs InitializeGrid and then
 * PopulateGrid, so the grid styling is in place before PopulateGrid runs.
 */
using System;
using System.Windows.Forms;

using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.UI
{
    internal partial class frmMedicationRenewalList : FormBase
    {
        GaldaRelConfig m_Config;
        public frmMedicationRenewalList()
        {
            InitializeComponent();
        }
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            InitializeGrid();
            PopulateGrid();
        }

        private void InitializeGrid()
        {
            // A null NullValue makes empty Approved cells show no image instead of the column's
            // default placeholder image.
            m_colApproved.DefaultCellStyle.NullValue = null;
            m_Grid.DefaultCellStyle.Font = new System.Drawing.Font("Arial", 9, System.Drawing.FontStyle.Regular);

        }

        private void PopulateGrid()
        {
            System.Text.StringBuilder sb = new System.Text.StringBuilder();
            // The as cast yields null when the form's services hold no ClientDatabaseConnection.
            ClientDatabaseConnection cdb = GetService(typeof(ClientDatabaseConnection)) as ClientDatabaseConnection;

        }
    }
}
