/*
 * A grid row that keeps the object it was built from and a list of cell values. Values are added
 * with Add and read back by position with the indexer.
 */
namespace GalraNo.Controls.Grids {
    using System.Collections;
    internal class DataSourceRow : System.Collections.CollectionBase {
        private DataSourceManager manager;
        private object boundItem;
        public DataSourceRow(DataSourceManager manager, object boundItem) {
            this.manager = manager;
            this.boundItem = boundItem;
        }
        public object this[int index] {
            get {
                // An index outside the added values throws from the CollectionBase list.
                return List[index];
            }
        }
        public object BoundItem {
            get {
                return boundItem;
            }
        }
        /// <summary>
        /// Returns the zero-based position of the new value, which is the index to use with the
        /// indexer.
        /// </summary>
        public int Add(object val) {
            return List.Add(val);
        }
    }
}
