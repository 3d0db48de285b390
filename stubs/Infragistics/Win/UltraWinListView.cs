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
        internal UltraListView Owner;
        public UltraListViewItem(string key, string text) { Key = key; Text = text; }
        public string Key { get; }
        public string Text { get; set; }
        public object Tag { get; set; }
        public CheckState CheckState { get => checkState; set { checkState = value; Owner?.Invalidate(); } }
    }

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
        public void Clear() { list.Clear(); owner.Invalidate(); }
        public IEnumerator<UltraListViewItem> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraListViewItemSettings { public DefaultableBoolean AllowEdit { get; set; } }
    public class UltraListViewMainColumn { public Sorting Sorting { get; set; } }
    public class UltraListViewListSettings
    {
        public CheckBoxStyle CheckBoxStyle { get; set; }
        public Size ImageSize { get; set; }
        public bool MultiColumn { get; set; } = true;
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
