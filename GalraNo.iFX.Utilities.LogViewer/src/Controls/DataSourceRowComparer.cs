/*
 * Sorts grid rows by the objects they are bound to. Each comparison unwraps both rows and passes
 * their BoundItem values to the wrapped comparer.
 */
namespace GalraNo.Controls.Grids {
    using System.Collections;
    internal class DataSourceRowComparer : IComparer {
        private IComparer baseComparer;
        public DataSourceRowComparer(IComparer baseComparer) {
            this.baseComparer = baseComparer;
        }
        public int Compare(object x, object y) {
            // An argument that is not a DataSourceRow throws InvalidCastException here.
            DataSourceRow xrow = (DataSourceRow) x;
            DataSourceRow yrow = (DataSourceRow) y;
            return baseComparer.Compare(xrow.BoundItem, yrow.BoundItem);
        }
    }
}
