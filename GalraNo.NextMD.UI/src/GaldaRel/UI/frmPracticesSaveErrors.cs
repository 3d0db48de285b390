/*
 * Shows a collection of validation errors in a read-only grid with one row per error, each with an
 * error icon, a source name and a message. Assign ValidationErrors before showing the form,
 * because the grid is filled from it when the form is shown.
 */
using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
    internal partial class frmPracticesSaveErrors : FormBase
    {
        private ValidationErrorsCollection m_ValidationErrors = null;

        public frmPracticesSaveErrors()
        {
            InitializeComponent();
            m_ilErrorIcon.Images.Add(Resources.imgError_16x16);
            // The icon column's shared image is set once here, so every row shows the same error
            // icon.
            m_colIcon.Image = m_ilErrorIcon.Images[0];
        }

        #region Properties

        public ValidationErrorsCollection ValidationErrors
        {
            get { return m_ValidationErrors; }
            set { m_ValidationErrors = value; }
        }

        #endregion Properties

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);

            m_grdErrors.Rows.Clear();

            DataGridViewRow row;
            foreach (ValidationError err in m_ValidationErrors)
            {
                // The source column shows the Name of an NGWebObject source and the ToString text
                // of any other source.
                if (err.Source is NGWebObject)
                {
                    row = m_grdErrors.Rows[m_grdErrors.Rows.Add()];
                    row.Cells[m_colSource.Index].Value = ((NGWebObject)err.Source).Name;
                    row.Cells[m_colText.Index].Value = err.Message;
                }
                else
                {
                    row = m_grdErrors.Rows[m_grdErrors.Rows.Add()];
                    row.Cells[m_colSource.Index].Value = err.Source.ToString();
                    row.Cells[m_colText.Index].Value = err.Message;
                }
            }
        }
    }
}
