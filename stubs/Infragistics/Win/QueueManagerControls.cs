// Stand-in for Infragistics WinForms controls and event arguments the Rosetta holding tank manager (146) names: the combo
// editor, calendar combo, progress bar and status bar as the plain WinForms controls, and the list view, toolbar and grid
// filter event arguments (only the members its handlers read).
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>A drop-down list editor (a WinForms combo box).</summary>
    public class UltraComboEditor : ComboBox, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }

        public void EndInit() { }

        /// <summary>Drop-down (typing allowed) or drop-down list (picking only), the WinForms styles underneath.</summary>
        public new Infragistics.Win.DropDownStyle DropDownStyle
        {
            get => base.DropDownStyle == ComboBoxStyle.DropDownList ? Infragistics.Win.DropDownStyle.DropDownList : Infragistics.Win.DropDownStyle.DropDown;
            set => base.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
        }

        /// <summary>Ascending or descending sorts the items (WinForms sorts ascending only; descending is kept as none).</summary>
        public Infragistics.Win.ValueListSortStyle SortStyle
        {
            get => sortStyle;
            set { sortStyle = value; if (DataSource == null) Sorted = value == Infragistics.Win.ValueListSortStyle.Ascending; }
        }
        private Infragistics.Win.ValueListSortStyle sortStyle;

        /// <summary>The picked item as a value/text pair (value from ValueMember, text as shown); null when none.</summary>
        public new Infragistics.Win.ValueListItem SelectedItem
        {
            get
            {
                object item = base.SelectedItem;
                if (item == null) return null;
                if (item is Infragistics.Win.ValueListItem vli) return vli;
                object value = string.IsNullOrEmpty(ValueMember) ? item : SelectedValue;
                return new Infragistics.Win.ValueListItem(value, GetItemText(item));
            }
            set => base.SelectedItem = value;
        }
    }
}

namespace Infragistics.Win.UltraWinSchedule
{
    /// <summary>A date picked from a drop-down calendar (a WinForms date picker).</summary>
    public class UltraCalendarCombo : DateTimePicker, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }

        public void EndInit() { }

        /// <summary>Buttons under the drop-down calendar (kept; the WinForms picker shows none).</summary>
        public System.Collections.Generic.List<CalendarCombo.DateButton> DateButtons { get; } = new System.Collections.Generic.List<CalendarCombo.DateButton>();
        public int NonAutoSizeHeight { get; set; }
    }
}

namespace Infragistics.Win.UltraWinSchedule.CalendarCombo
{
    public enum DateButtonType { Today, Custom }

    /// <summary>A button under a calendar combo's drop-down (Today unless set).</summary>
    public class DateButton
    {
        public DateButtonType Type { get; set; }
        public string Caption { get; set; }
        public DateTime Date { get; set; }
    }
}

namespace Infragistics.Win.UltraWinProgressBar
{
    public enum ProgressBarStyle { Continuous, Segmented, SegmentedPartial }

    /// <summary>A progress bar (the WinForms one).</summary>
    public class UltraProgressBar : ProgressBar
    {
        public Infragistics.Win.Appearance FillAppearance { get; set; } = new Infragistics.Win.Appearance();

        /// <summary>The bar's style, as the WinForms one underneath (segmented partial shows as blocks).</summary>
        public new ProgressBarStyle Style
        {
            get => base.Style == System.Windows.Forms.ProgressBarStyle.Continuous ? ProgressBarStyle.Continuous : ProgressBarStyle.Segmented;
            set => base.Style = value == ProgressBarStyle.Continuous ? System.Windows.Forms.ProgressBarStyle.Continuous : System.Windows.Forms.ProgressBarStyle.Blocks;
        }
    }
}

namespace Infragistics.Win.UltraWinStatusBar
{
    public enum ViewStyle { Standard, Office2007, VisualStudio2005 }

    /// <summary>A status bar (a WinForms status strip).</summary>
    public class UltraStatusBar : StatusStrip, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }

        public void EndInit() { }

        public ViewStyle ViewStyle { get; set; }
    }
}

namespace Infragistics.Win.Layout
{
    /// <summary>How a layout lays its items out.</summary>
    public enum LayoutStyle { GridBagLayout, FlowLayout }
}

namespace Infragistics.Win.UltraWinListView
{
    public class ItemActivatedEventArgs : EventArgs
    {
        public ItemActivatedEventArgs(UltraListViewItem item) { Item = item; }
        public UltraListViewItem Item { get; }
    }

    public class ItemDoubleClickEventArgs : EventArgs
    {
        public ItemDoubleClickEventArgs(UltraListViewItem item) { Item = item; }
        public UltraListViewItem Item { get; }
    }
}

namespace Infragistics.Win.UltraWinToolbars
{
    /// <summary>The ribbon tab an event is about.</summary>
    public class RibbonTabEventArgs : EventArgs
    {
        public RibbonTabEventArgs(RibbonTab tab) { Tab = tab; }
        public RibbonTab Tab { get; }
    }

    public delegate void RibbonTabEventHandler(object sender, RibbonTabEventArgs e);
    public delegate void BeforeToolbarListDropdownEventHandler(object sender, BeforeToolbarListDropdownEventArgs e);

    /// <summary>A toolbar list is about to drop down (Cancel keeps it closed).</summary>
    public class BeforeToolbarListDropdownEventArgs : CancelEventArgs
    {
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>A column's filter is about to change to NewColumnFilter (Cancel keeps the old one).</summary>
    public class BeforeRowFilterChangedEventArgs : CancelEventArgs
    {
        public BeforeRowFilterChangedEventArgs(ColumnFilter newColumnFilter) { NewColumnFilter = newColumnFilter; }
        public ColumnFilter NewColumnFilter { get; }
    }

    /// <summary>A column's filter drop-down is about to open with the choices in ValueList.</summary>
    public class BeforeRowFilterDropDownEventArgs : CancelEventArgs
    {
        public BeforeRowFilterDropDownEventArgs(ValueList valueList) { ValueList = valueList; }
        public ValueList ValueList { get; }
    }
}
