// Stand-in for Infragistics' grid (Infragistics.Win.UltraWinGrid), continued: a band's column filters (rows whose
// value fails a column's conditions are filtered out), data binding in one call, and the row settings the alert
// screens set.
using System;
using System.Collections.Generic;
using System.Linq;

namespace Infragistics.Win.UltraWinGrid
{
    public enum FilterComparisionOperator { Equals, NotEquals, LessThan, LessThanOrEqualTo, GreaterThan, GreaterThanOrEqualTo, Like, Contains }
    public enum AllowRowSummaries { Default, False, True }

    /// <summary>One condition on a column's values.</summary>
    public class FilterCondition
    {
        public FilterCondition(FilterComparisionOperator comparisionOperator, object compareValue)
        {
            ComparisionOperator = comparisionOperator;
            CompareValue = compareValue;
        }

        /// <summary>A condition on that column's values.</summary>
        public FilterCondition(UltraGridColumn column, FilterComparisionOperator comparisionOperator, object compareValue)
            : this(comparisionOperator, compareValue)
        {
            Column = column;
        }

        /// <summary>A condition read back from serialized form (operator and value; no column).</summary>
        protected FilterCondition(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : this((FilterComparisionOperator)info.GetInt32("ComparisionOperator"), info.GetValue("CompareValue", typeof(object)))
        {
        }

        /// <summary>A condition whose operator and value are set after (no column).</summary>
        public FilterCondition() { }

        public FilterComparisionOperator ComparisionOperator { get; set; }
        public object CompareValue { get; set; }
        /// <summary>The column the condition is on (null for a condition made without one).</summary>
        public UltraGridColumn Column { get; }

        /// <summary>Whether the row passes: its cell of Column passes (any of its cells for a condition without a column).</summary>
        public virtual bool MeetsCriteria(UltraGridRow row)
        {
            if (Column != null)
                return Passes(row.Cells[Column].Value);
            foreach (UltraGridCell cell in row.Cells)
            {
                if (Passes(cell.Value))
                    return true;
            }
            return false;
        }

        /// <summary>Whether a value passes the condition (values compare as text, numbers and dates by value).</summary>
        public bool Passes(object value)
        {
            string text = value == null || value is DBNull ? string.Empty : Convert.ToString(value);
            string compare = CompareValue == null || CompareValue is DBNull ? string.Empty : Convert.ToString(CompareValue);
            switch (ComparisionOperator)
            {
                case FilterComparisionOperator.Equals: return string.Equals(text, compare, StringComparison.OrdinalIgnoreCase);
                case FilterComparisionOperator.NotEquals: return !string.Equals(text, compare, StringComparison.OrdinalIgnoreCase);
                case FilterComparisionOperator.Contains:
                case FilterComparisionOperator.Like: return text.IndexOf(compare.Trim('*', '%'), StringComparison.OrdinalIgnoreCase) >= 0;
                default:
                    int order = value is IComparable c && CompareValue != null && value.GetType() == CompareValue.GetType()
                        ? c.CompareTo(CompareValue) : string.Compare(text, compare, StringComparison.OrdinalIgnoreCase);
                    switch (ComparisionOperator)
                    {
                        case FilterComparisionOperator.LessThan: return order < 0;
                        case FilterComparisionOperator.LessThanOrEqualTo: return order <= 0;
                        case FilterComparisionOperator.GreaterThan: return order > 0;
                        default: return order >= 0;
                    }
            }
        }
    }

    /// <summary>The conditions of one column filter; a row passes when its value passes any of them.</summary>
    public class FilterConditionsCollection : List<object>
    {
        public FilterCondition Add(FilterComparisionOperator comparisionOperator, object compareValue)
        {
            var condition = new FilterCondition(comparisionOperator, compareValue);
            Add(condition);
            return condition;
        }

        /// <summary>The conditions, as an array.</summary>
        public object[] All => ToArray();
    }

    /// <summary>The column filters of a band, one a column, made when first asked for.</summary>
    public class ColumnFiltersCollection
    {
        private readonly UltraGridBand band;
        internal readonly Dictionary<string, ColumnFilter> Filters = new Dictionary<string, ColumnFilter>(StringComparer.OrdinalIgnoreCase);
        internal ColumnFiltersCollection(UltraGridBand band) { this.band = band; }

        public ColumnFilter this[string key]
        {
            get
            {
                ColumnFilter filter;
                if (!Filters.TryGetValue(key, out filter))
                {
                    filter = new ColumnFilter(band.Columns[key]);
                    Filters[key] = filter;
                }
                return filter;
            }
        }

        /// <summary>Drops the conditions of every column.</summary>
        public void ClearAllFilters()
        {
            foreach (var filter in Filters.Values) filter.FilterConditions.Clear();
        }
    }

    public partial class UltraGridBand
    {
        private ColumnFiltersCollection columnFilters;
        public ColumnFiltersCollection ColumnFilters => columnFilters ?? (columnFilters = new ColumnFiltersCollection(this));

        /// <summary>Whether the row's value of a filtered column passes none of that column's conditions.</summary>
        internal bool FiltersOut(UltraGridRow row)
        {
            if (columnFilters == null)
                return false;
            foreach (var filter in columnFilters.Filters.Values)
            {
                var conditions = filter.FilterConditions.OfType<FilterCondition>().ToList();
                if (conditions.Count == 0)
                    continue;
                object value = row.GetCellValue(filter.Column);
                if (!conditions.Any(c => c.Passes(value)))
                    return true;
            }
            return false;
        }
    }

    public partial class ColumnHeader
    {
        /// <summary>Whether the column stays in place while the others scroll (kept; the stand-in does not scroll columns apart).</summary>
        public bool Fixed { get; set; }
    }

    public partial class UltraGridOverride
    {
        public AllowRowSummaries AllowRowSummaries { get; set; }
        public string GroupByRowDescriptionMask { get; set; }
        public int DefaultRowHeight { get; set; }
    }

    public partial class SortedColumnsCollection
    {
        /// <summary>Sorts the rows again by the sorted columns.</summary>
        public void RefreshSort(bool regroup)
        {
            band.Layout.Grid.DataChanged();
        }
    }

    public abstract partial class UltraGridBase
    {
        /// <summary>Binds the grid to the data source and member at once.</summary>
        public void SetDataBinding(object dataSource, string dataMember, bool hideNewColumns, bool hideNewBands)
        {
            DataMember = dataMember;
            DataSource = dataSource;
        }
    }
}
