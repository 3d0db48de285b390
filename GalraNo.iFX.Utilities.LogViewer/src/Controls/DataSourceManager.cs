namespace GalraNo.Controls.Grids {
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Windows.Forms;

    /// <summary>
    /// Reads a data source (a DataTable, DataView, DataSet with its member, or any list) into column names
    /// and one DataSourceRow a bound item, in the source's order.
    /// </summary>
    internal class DataSourceManager {
        private readonly object dataSource;
        private readonly string dataMember;
        public readonly List<string> Columns = new List<string>();
        public readonly ArrayList Rows = new ArrayList();

        public DataSourceManager(object dataSource, string dataMember) {
            this.dataSource = dataSource;
            this.dataMember = dataMember;
            InitManager();
        }

        public object DataSource {
            get { return dataSource; }
        }

        public string DataMember {
            get { return dataMember; }
        }

        private void InitManager() {
            if (dataSource == null)
                return;

            IList list = ListBindingHelper.GetList(dataSource, dataMember) as IList;
            if (list == null)
                return;

            PropertyDescriptorCollection props = ListBindingHelper.GetListItemProperties(list);
            foreach (PropertyDescriptor pd in props)
                Columns.Add(pd.Name);

            foreach (object item in list) {
                DataSourceRow row = new DataSourceRow(this, item);
                foreach (PropertyDescriptor pd in props)
                    row.Add(pd.GetValue(item));
                Rows.Add(row);
            }
        }

        /// <summary>
        /// Orders the rows by their bound items.
        /// </summary>
        public void Sort(IComparer comparer) {
            Rows.Sort(new DataSourceRowComparer(comparer));
        }
    }
}
