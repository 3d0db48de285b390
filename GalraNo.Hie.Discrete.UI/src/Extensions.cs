using System;
using System.Linq;
using System.Reflection;
using Infragistics.Win.UltraWinGrid;
using System.ComponentModel.DataAnnotations;
using GalraNo.Hie.Discrete.Model;


namespace GalraNo.Hie.Discrete.UI
{
    internal static class Extensions
    {
        internal static void NormalizeFor(this UltraGridColumn column, Type type)
        {
            // Every bound column is made non-editable before any annotation is read.
            column.CellActivation = Activation.Disabled;
            column.PerformAutoResize();
            var properties = type.GetProperties();
            // Properties are matched to columns by exact key, so columns with no matching property
            // keep only the disabled, auto-sized state set above.
            var property = properties.Where(p => p.Name == column.Key).FirstOrDefault();
            if (property == null) return;

            var displayAttribute = property.GetCustomAttributes(typeof(DisplayAttribute), false).FirstOrDefault();
            if (displayAttribute != null)
            {
                var display = displayAttribute as DisplayAttribute;
                // Falls back to the property name when the attribute gives no Name.
                column.Header.Caption = display == null ? property.Name : display.Name ?? property.Name;
                // The visible position comes from Order; with no Order set on the
                // attribute, it falls back to 0.
                column.Header.VisiblePosition = display == null ? 0 : display.GetOrder() ?? 0;
            }

            var uiHint = property.GetCustomAttributes(typeof(UIHintAttribute), false).FirstOrDefault();
            if (uiHint == null) return;
            // Only the exact, case-sensitive hint "Hidden" hides a column; other hints are
            // ignored.
            if (((UIHintAttribute)uiHint).UIHint == "Hidden")
            {
                column.Hidden = true;
            }
        }

        internal static void ExpandGroupRows(this UltraGrid grid, string id = "")
        {
            foreach (UltraGridRow row in grid.Rows)
            {
                if (row.IsGroupByRow)
                {
                    row.ExpandAll();
                }
            }
            // Only the first selected row is kept in view, and only if it is a data row.
            if (grid.Selected.Rows.Count > 0 && grid.Selected.Rows[0].IsDataRow)
            {
               grid.Selected.Rows[0].ExpandAncestors();
            }
        }

        /// <summary>
        /// Bug 79920: Collapse all data (child) rows for a grid 
        /// </summary>
        internal static void CollapseAllChildRows(this UltraGrid grid)
        {
            if (grid.DisplayLayout.Bands.Count > 0)
            {
                // The enumerator yields data rows, so the check below keeps every row it
                // returns.
                foreach (UltraGridRow row in grid.DisplayLayout.Bands[0].GetRowEnumerator(GridRowType.DataRow))
                {
                    if (!row.IsGroupByRow)
                    {
                        row.CollapseAll();
                    }
                }
            }
        }

        internal static void NormalizeBoundColumns(this InitializeLayoutEventArgs e, bool skipActionColumn, params Type[] types)
        {
            // There is one View producing multiple DataSources
            // Each DataSource can have a matching TabPage or a second level Band or a ColumnSet
            // In the case of a DataSource related to one of these areas, we have to know
            // which Columns to include, which to hide and which to place and how (visible position) from a
            // Property set

            // Because we assume one VIEW and multiple Bands, we need to normalize all children Bands bound
            // columns on a per band basis.
            var band = -1;
            foreach (var t in types)
            {
                // Band index advances once per type, so types must match bands in order, and more
                // types than bands will throw.
                foreach (var column in e.Layout.Bands[++band].Columns
                    .Cast<UltraGridColumn>()
                    .Where(column => !skipActionColumn || column.Key != "Action"))
                {
                    column.NormalizeFor(t);
                }
            }
            // Bands keyed "CodedValues" are normalized against CodedValue whatever types were
            // passed, even if a band was already handled above.
            e.Layout.Bands.Cast<UltraGridBand>().Where(b => b.Key == "CodedValues").ToList().ForEach(delegate(UltraGridBand codedValuesBand)
            {
                if (codedValuesBand == null) return;
                foreach (UltraGridColumn column in codedValuesBand.Columns)
                {
                    column.NormalizeFor(typeof(CodedValue));
                }
            });
        }

        internal static void HideColumn(this UltraGrid grid, string column, bool hide)
        {
            // Both helpers act only on the root band and do nothing when the key is absent.
            if (grid.Rows.Band.Columns.Exists(column))
            {
                grid.Rows.Band.Columns[column].Hidden = hide;
            }
        }

        internal static void RenameColumn(this UltraGrid grid, string column, string newName)
        {
            if (grid.Rows.Band.Columns.Exists(column))
            {
                grid.Rows.Band.Columns[column].Header.Caption = newName;
            }
        }

        internal static void ClearSelectedRows(this UltraGrid grid)
        {
            if (grid.Selected != null && grid.Selected.Rows != null)
            {
                foreach (UltraGridRow row in grid.Selected.Rows)
                {
                    row.Selected = false;
                }
            }
        }

    }
}
