/*
 * Compares two objects of type T by the value of one property read through a PropertyDescriptor.
 * At construction it resolves Comparer.Default for that property's type by reflection and stores a
 * sign of +1 or -1 for the sort direction. Compare multiplies the two.
 */
using System.ComponentModel;

namespace GalraNo.Dialogs
{
    /// <summary>
    ///   Provides a property comparer for the SortableBidingList class.
    /// </summary>
    public class PropertyComparer<T> : System.Collections.Generic.IComparer<T>
    {
        private readonly System.Collections.IComparer comparer;
        private PropertyDescriptor propertyDescriptor;
        private int reverse;

        public PropertyComparer(PropertyDescriptor property, ListSortDirection direction)
        {
            propertyDescriptor = property;
            // The property type is known only at run time, so the generic comparer type is built
            // and its static Default property is read through reflection; the non-generic
            // IComparer then accepts the boxed values.
            System.Type comparerForPropertyType = typeof(System.Collections.Generic.Comparer<>).MakeGenericType(property.PropertyType);
            comparer = (System.Collections.IComparer)comparerForPropertyType.InvokeMember("Default", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, null, null);
            SetListSortDirection(direction);
        }

        #region IComparer<T> Members

        public int Compare(T x, T y)
        {
            // If the comparer returns -1 for 3 against 5, a descending sort makes that 1.
            return reverse * comparer.Compare(propertyDescriptor.GetValue(x), propertyDescriptor.GetValue(y));
        }

        #endregion
        private void SetPropertyDescriptor(PropertyDescriptor descriptor)
        {
            propertyDescriptor = descriptor;
        }
        private void SetListSortDirection(ListSortDirection direction)
        {
            reverse = direction == ListSortDirection.Ascending ? 1 : -1;
        }
        /// <summary>
        /// Only the descriptor and direction change, and the comparer built for the first
        /// property's type is kept, so the new property must have the same type.
        /// </summary>
        public void SetPropertyAndDirection(PropertyDescriptor descriptor, ListSortDirection direction)
        {
            SetPropertyDescriptor(descriptor);
            SetListSortDirection(direction);
        }
    }
}
