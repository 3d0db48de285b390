/*
 * Holds the allergy reaction dialog's state, along with a binding list that can reorder itself by
 * any bound property. The presenter fills AllergyReactionLst with copies, sets the filter flags
 * and search text, and hands the model to the view. Sorting goes through ApplySortCore. It uses
 * one shared SorterEx to compare property values as case-insensitive text, then rebuilds the list
 * in the new order.
 */
using System.Collections.Generic;
using System.ComponentModel;

namespace GalraNo.EMR.Dialogs.Allergies {

    /// <summary>
    /// Generic BindingList with sort functionality
    /// </summary>
    public class MySortableBindingList<T> : BindingList<T>
    {
        /// <summary>
        /// One comparer is reused for every sort, and ApplySortCore resets its property and
        /// direction each time before sorting.
        /// </summary>
        private SorterEx<T> m_Sorter = new SorterEx<T>();


        /// <summary>
        /// Support sort operations.
        /// </summary>
        private bool _SupportsSortingCore = true;
        /// <summary>
        /// Returning true tells bound consumers that the list can be sorted, so they may call
        /// ApplySort, which reaches ApplySortCore.
        /// </summary>
        protected override bool SupportsSortingCore
        {
            get { return _SupportsSortingCore; }
        }



        /// <summary>
        /// Sorts a separate copy with SorterEx, then clears the list and re-adds each item through
        /// base.Add. List.Sort is not stable, so items with equal text may change places. The clear
        /// and the re-adds raise list-change events for anything bound to the list.
        /// </summary>
        protected override void ApplySortCore(PropertyDescriptor prop, ListSortDirection direction)
        {
            List<T> sortedItems = new List<T>();
            T[] collectionItems = new T[this.Count];
            this.CopyTo(collectionItems, 0);
            foreach (T item in collectionItems)
            {
                sortedItems.Add(item);
            }

            this.m_Sorter.PropertyToSortOn = prop;
            this.m_Sorter.Direction = direction;
            sortedItems.Sort(this.m_Sorter);

            this.Clear();
            foreach (T item in sortedItems)
            {
                base.Add(item);
            }
        }

        /// <summary>
        /// Sort.
        /// </summary>
        public void Sort(PropertyDescriptor prop, ListSortDirection direction)
        {
            ApplySortCore(prop, direction);
        }

    }

    public class SorterEx<T> : System.Collections.Generic.IComparer<T>
    {
        private System.Collections.CaseInsensitiveComparer ObjectCompare;

        public SorterEx()
        {
            this.ObjectCompare = new System.Collections.CaseInsensitiveComparer();
        }

        private ListSortDirection m_Direction;
        public ListSortDirection Direction
        {
            get { return this.m_Direction; }
            set { this.m_Direction = value; }
        }

        private PropertyDescriptor m_PropertyToSortOn;
        public PropertyDescriptor PropertyToSortOn
        {
            get { return m_PropertyToSortOn; }
            set { this.m_PropertyToSortOn = value; }
        }

        /// <summary>
        /// Compares the chosen property of both items as strings. Convert.ToString turns null into
        /// an empty string, so null values sort first when ascending. Numbers compare as text, e.g.
        /// 10 sorts before 9 because '1' is less than '9'. Descending simply negates the
        /// case-insensitive result.
        /// </summary>
        public int Compare(T itemX, T itemY)
        {
            int Result;
            var sortX = System.Convert.ToString(this.m_PropertyToSortOn.GetValue(itemX));
            var sortY = System.Convert.ToString(this.m_PropertyToSortOn.GetValue(itemY));

            Result = this.ObjectCompare.Compare(sortX, sortY);

            if (this.m_Direction == ListSortDirection.Ascending)
            {
                return Result;
            }
            else
            {
                return -Result;
            }
        }
    }

    /// <summary>
    /// State shared by presenter and view: the presenter replaces AllergyReactionLst with a
    /// filtered copy on every refresh, reads the flags and strSearch when filtering, and clears
    /// bIsDirty after each save prompt.
    /// </summary>
    public class AllergyReactionModel
    {

        /// <summary>
        /// holds collection of All Allergy Reactions
        /// </summary>
        public MySortableBindingList<AllergyRxn> AllergyReactionLst { get; set; }

        /// <summary>
        /// Indicates if we should display hidden items
        /// </summary>
        public bool bIncludeHiddenItems { get; set; }

        /// <summary>
        /// Indicates if we should display only common items
        /// </summary>
        public bool bDisplayOnlyCommonReactions { get; set; }

        /// <summary>
        /// Indicates if there are unsaved changes
        /// </summary>
        public bool bIsDirty { get; set; }

        /// <summary>
        /// String to search for in the description
        /// </summary>
        public string strSearch { get; set; }

    }
}
