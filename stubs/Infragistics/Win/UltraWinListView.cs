// Stand-in for Infragistics' list view (Infragistics.Win.UltraWinListView): keyed items with text and
// a check state, listed one a row with a check box (CheckedItems gives the checked ones); each row is
// an element whose context is its item, so a click finds the item under the mouse.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinScrollBar
{
    public enum ScrollBarViewStyle { Default, Standard, Office2007, Office2010 }

    public class ScrollBarLook
    {
        public ScrollBarViewStyle ViewStyle { get; set; }
    }

    /// <summary>A scroll bar's element (its context is its orientation).</summary>
    public class ScrollBarUIElement : UIElement
    {
        public ScrollBarUIElement(UIElement parent, System.Windows.Forms.Orientation orientation) : base(parent) { PrimaryContext = orientation; }
    }
}

namespace Infragistics.Win.UltraWinListView
{
    public enum UltraListViewStyle { Details, List, Icons, Tiles, Thumbnails }
    public enum CheckBoxStyle { None, CheckBox, RadioButton }
    public enum Sorting { None, Ascending, Descending }

    public class UltraListViewItem
    {
        private CheckState checkState;
        private readonly object[] subItemValues;
        internal UltraListView Owner;
        public UltraListViewItem(string key, string text) { Key = key; Text = text; Value = text; subItemValues = new object[0]; SubItems = new UltraListViewSubItemsCollection(this); }

        /// <summary>An item whose value (its main column) is value and whose sub-items hold subItemValues
        /// in the order of the list view's SubItemColumns; key and text are the value's text.</summary>
        public UltraListViewItem(object value, object[] subItemValues)
        {
            Value = value;
            Key = value?.ToString();
            Text = value?.ToString();
            this.subItemValues = subItemValues ?? new object[0];
            SubItems = new UltraListViewSubItemsCollection(this);
        }

        public string Key { get; }
        public string Text { get; set; }
        public object Value { get; set; }
        public object Tag { get; set; }
        public CheckState CheckState { get => checkState; set { checkState = value; Owner?.Invalidate(); } }
        public UltraListViewSubItemsCollection SubItems { get; private set; }

        internal object SubItemValue(string key)
        {
            int index = Owner == null ? -1 : Owner.SubItemColumns.IndexOf(key);
            if (index < 0 || subItemValues == null || index >= subItemValues.Length)
                throw new ArgumentException("No sub-item with the key '" + key + "'.");
            return subItemValues[index];
        }

        internal object SubItemValue(int index) => subItemValues[index];
    }

    /// <summary>One sub-item's value.</summary>
    public class UltraListViewSubItem
    {
        internal UltraListViewSubItem(object value) { Value = value; }
        public object Value { get; }
        public string Text => Value?.ToString();
    }

    public class UltraListViewSubItemsCollection
    {
        private readonly UltraListViewItem item;
        internal UltraListViewSubItemsCollection(UltraListViewItem item) { this.item = item; }
        public UltraListViewSubItem this[string key] => new UltraListViewSubItem(item.SubItemValue(key));
        public UltraListViewSubItem this[int index] => new UltraListViewSubItem(item.SubItemValue(index));
    }

    /// <summary>Column auto-size modes (flags, as Infragistics gives them).</summary>
    [Flags]
    public enum ColumnAutoSizeMode { None = 0, Header = 1, VisibleItems = 2, AllItems = 4 }

    public enum SelectionType { None, Single, Extended }

    /// <summary>A column after the main one; items give their values for it by position.</summary>
    public class UltraListViewSubItemColumn
    {
        public UltraListViewSubItemColumn(string key) { Key = key; Text = key; }
        public string Key { get; set; }
        public string Text { get; set; }
        public Type DataType { get; set; } = typeof(object);
        public DefaultableBoolean VisibleInDetailsView { get; set; }
        public int VisiblePositionInDetailsView { get; set; }
        public int Width { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
    }

    public class UltraListViewSubItemColumnsCollection : IEnumerable<UltraListViewSubItemColumn>
    {
        private readonly List<UltraListViewSubItemColumn> list = new List<UltraListViewSubItemColumn>();
        public int Count => list.Count;
        public UltraListViewSubItemColumn this[int index] => list[index];
        public UltraListViewSubItemColumn this[string key] => list.First(c => c.Key == key);
        public int IndexOf(string key) => list.FindIndex(c => c.Key == key);
        public UltraListViewSubItemColumn Add(string key) { var c = new UltraListViewSubItemColumn(key); list.Add(c); return c; }
        public void Add(UltraListViewSubItemColumn column) => list.Add(column);
        public void AddRange(UltraListViewSubItemColumn[] columns) => list.AddRange(columns);
        public void Clear() => list.Clear();
        public IEnumerator<UltraListViewSubItemColumn> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraListViewSelectedItemsCollection : IEnumerable<UltraListViewItem>
    {
        internal readonly List<UltraListViewItem> List = new List<UltraListViewItem>();
        public int Count => List.Count;
        public UltraListViewItem this[int index] => List[index];
        public void Clear() => List.Clear();
        public void Add(UltraListViewItem item) { if (!List.Contains(item)) List.Add(item); }
        public IEnumerator<UltraListViewItem> GetEnumerator() => List.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraListViewDetailsSettings
    {
        public bool AllowColumnMoving { get; set; } = true;
        public bool FullRowSelect { get; set; }
        public Size ImageSize { get; set; }
        public bool SubItemColumnsVisibleByDefault { get; set; } = true;
    }

    public delegate void ItemActivatedEventHandler(object sender, ItemActivatedEventArgs e);
    public delegate void ItemDoubleClickEventHandler(object sender, ItemDoubleClickEventArgs e);

    public class UltraListViewItemsCollection : IEnumerable<UltraListViewItem>
    {
        private readonly List<UltraListViewItem> list = new List<UltraListViewItem>();
        private readonly UltraListView owner;
        internal UltraListViewItemsCollection(UltraListView owner) { this.owner = owner; }
        public int Count => list.Count;
        public UltraListViewItem this[int index] => list[index];
        public UltraListViewItem this[string key] => list.First(i => i.Key == key);
        public bool Contains(string key) => list.Any(i => i.Key == key);
        public UltraListViewItem Add(string key, string text)
        {
            if (key != null && Contains(key)) throw new ArgumentException("An item with the key '" + key + "' already exists.");
            var item = new UltraListViewItem(key, text) { Owner = owner };
            list.Add(item);
            owner.Invalidate();
            return item;
        }
        public UltraListViewItem Add(UltraListViewItem item)
        {
            if (item.Key != null && Contains(item.Key)) throw new ArgumentException("An item with the key '" + item.Key + "' already exists.");
            item.Owner = owner;
            list.Add(item);
            owner.Invalidate();
            return item;
        }
        /// <summary>Gives every item the same check state.</summary>
        public void SetCheckState(CheckState state) { foreach (var i in list) i.CheckState = state; }
        public void Clear() { list.Clear(); owner.Invalidate(); }
        public IEnumerator<UltraListViewItem> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraListViewItemSettings
    {
        public DefaultableBoolean AllowEdit { get; set; }
        public bool HideSelection { get; set; } = true;
        public SelectionType SelectionType { get; set; } = SelectionType.Extended;
    }

    public class UltraListViewMainColumn
    {
        public Sorting Sorting { get; set; }
        public string Key { get; set; }
        public string Text { get; set; }
        public Type DataType { get; set; } = typeof(object);
        public DefaultableBoolean ShowSortIndicators { get; set; }
        public int VisiblePositionInDetailsView { get; set; }
        public int Width { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
    }
    public class UltraListViewListSettings
    {
        public CheckBoxStyle CheckBoxStyle { get; set; }
        public Size ImageSize { get; set; }
        public bool MultiColumn { get; set; } = true;
        public int ColumnWidth { get; set; }
    }

    public class UltraListViewItemUIElement : UIElement
    {
        internal UltraListViewItemUIElement(UIElement parent, UltraListViewItem item) : base(parent) { Item = item; }
        public UltraListViewItem Item { get; }
        protected override object Context => Item;
    }

    public class UltraListView : UltraControlBase
    {
        public UltraListView() { Items = new UltraListViewItemsCollection(this); }

        public UltraListViewItemsCollection Items { get; }
        public IEnumerable<UltraListViewItem> CheckedItems => Items.Where(i => i.CheckState == CheckState.Checked).ToList();
        public UltraListViewStyle View { get; set; }
        public UltraListViewItemSettings ItemSettings { get; } = new UltraListViewItemSettings();
        public UltraListViewMainColumn MainColumn { get; } = new UltraListViewMainColumn();
        public UltraListViewListSettings ViewSettingsList { get; } = new UltraListViewListSettings();
        public UltraWinScrollBar.ScrollBarLook ScrollBarLook { get; } = new UltraWinScrollBar.ScrollBarLook();
        public UltraListViewDetailsSettings ViewSettingsDetails { get; } = new UltraListViewDetailsSettings();
        public UltraListViewSubItemColumnsCollection SubItemColumns { get; } = new UltraListViewSubItemColumnsCollection();
        public UltraListViewSelectedItemsCollection SelectedItems { get; } = new UltraListViewSelectedItemsCollection();

        /// <summary>The active item; setting it also makes it the one selected item.</summary>
        public UltraListViewItem ActiveItem
        {
            get => activeItem;
            set
            {
                activeItem = value;
                SelectedItems.Clear();
                if (value != null) SelectedItems.Add(value);
                if (value != null) ItemActivated?.Invoke(this, new ItemActivatedEventArgs(value));
            }
        }
        private UltraListViewItem activeItem;

        public event ItemActivatedEventHandler ItemActivated;
        public event ItemDoubleClickEventHandler ItemDoubleClick;

        private int RowHeight => Font.Height + 4;

        protected override void CreateChildElements(UIElement parent)
        {
            if (!(parent is ControlUIElementBase)) return;
            int y = 0;
            foreach (var item in Items)
            {
                var row = parent.AddChild(new UltraListViewItemUIElement(parent, item) { Rect = new Rectangle(0, y, Width, RowHeight) });
                row.AddChild(new TextUIElement(row, (item.CheckState == CheckState.Checked ? "[x] " : "[ ] ") + item.Text) { Rect = row.Rect, HAlign = HAlign.Left });
                y += RowHeight;
            }
        }
    }
}
