using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using GalraNo.EMR.PatientInfoControl;

namespace GalraNo.Controls
{
    public partial class HoverTableControl
    {
        /// <summary>The growth values that are charted for children only: percentiles up to 20 years, head circumference up to 3.</summary>
        private const int PercentileMaxAge = 20;
        private const int HeadCircumferenceMaxAge = 3;

        /// <summary>A two-column table; showMoreInModule sets whether the "more in module" line shows before rows are set.</summary>
        public HoverTableControl(bool showMoreInModule)
        {
            this.InitializeComponent();
            this.lblMoreInModule.Visible = showMoreInModule;
        }

        /// <summary>
        /// A table of the patient's vital signs, a row a set and a column a value (headed by its display name);
        /// the growth percentiles and head circumference show only at the ages they are charted for.
        /// </summary>
        public HoverTableControl(List<VitalSignsModel> vitals, int age)
        {
            this.InitializeComponent();
            this.lblMoreInModule.Visible = false;
            this.dgDataGrid.Columns.Clear();

            int width = 0;
            foreach (PropertyDescriptor property in TypeDescriptor.GetProperties(typeof(VitalSignsModel)))
            {
                if (property.PropertyType != typeof(string))
                    continue;
                if (age >= PercentileMaxAge && property.Name.EndsWith("Percent"))
                    continue;
                if (age >= HeadCircumferenceMaxAge && property.Name.StartsWith("HeadCircumference"))
                    continue;
                var column = new DataGridViewTextBoxColumn
                {
                    Name = property.Name,
                    HeaderText = property.DisplayName,
                    ReadOnly = true,
                    Width = 70
                };
                this.dgDataGrid.Columns.Add(column);
                width += column.Width;
            }

            this.dgDataGrid.Width = width;
            this.Width = width;
            this.SetupRows(vitals.Count);
            int index = 0;
            foreach (VitalSignsModel vital in vitals.Take(this.dgDataGrid.Rows.Count))
            {
                DataGridViewRow row = this.dgDataGrid.Rows[index++];
                foreach (DataGridViewColumn column in this.dgDataGrid.Columns)
                {
                    row.Cells[column.Index].Value = TypeDescriptor.GetProperties(vital)[column.Name].GetValue(vital);
                }
            }
        }
    }
}
