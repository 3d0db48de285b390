using System.Collections.Generic;
using System.ComponentModel;

namespace GalraNo.Dialogs
{
    /// <summary>
    /// A BindingList that a bound grid can sort by a column, with PropertyComparer.
    /// </summary>
    public class SortableBindingList<T> : BindingList<T>
    {
        private bool m_IsSorted;
        private PropertyDescriptor m_SortProperty;
        private ListSortDirection m_SortDirection = ListSortDirection.Ascending;

        protected override bool SupportsSortingCore
        {
            get { return true; }
        }

        protected override bool IsSortedCore
        {
            get { return m_IsSorted; }
        }

        protected override PropertyDescriptor SortPropertyCore
        {
            get { return m_SortProperty; }
        }

        protected override ListSortDirection SortDirectionCore
        {
            get { return m_SortDirection; }
        }

        protected override void ApplySortCore(PropertyDescriptor prop, ListSortDirection direction)
        {
            List<T> items = this.Items as List<T>;
            if (items != null)
            {
                items.Sort(new PropertyComparer<T>(prop, direction));
                m_SortProperty = prop;
                m_SortDirection = direction;
                m_IsSorted = true;
            }
            this.OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
        }

        protected override void RemoveSortCore()
        {
            m_IsSorted = false;
            m_SortProperty = null;
        }
    }
}
