// Stand-in for Infragistics' tab control (Infragistics.Win.UltraWinTabControl, .UltraWinTabs): tabs
// with their own pages, a selected tab (SelectedTabChanging can cancel a change, SelectedTabChanged
// follows it), tab rows laid out from TabsPerRow, and the element tree of header area, rows and tab items.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabs;

namespace Infragistics.Win.UltraWinTabs
{
    public enum TabLayoutStyle { SingleRowAutoSize, MultiRowAutoSize, MultiRowTabsPerRow }
    public enum TabOrientation { Default, TopLeft, TopRight, BottomLeft, BottomRight, LeftTop, LeftBottom, RightTop, RightBottom }
    [Flags] public enum TabScrollButtons { Default = 0, None = 1 }
    public enum MultiRowSelectionStyle { Default }
    public enum TabButtonStyle { Default, Flat, Borderless }

    /// <summary>Answers for the laid-out rows of a tab control.</summary>
    public class TabManager
    {
        internal TabManager(int rows) { TabRowCount = rows; }
        public int TabRowCount { get; }
    }

    public class TabRowUIElement : UIElement
    {
        internal TabRowUIElement(UIElement parent) : base(parent) { }
        public UltraWinTabControl.UltraTab FirstDisplayedTabItem { get; internal set; }
        internal List<UltraWinTabControl.UltraTab> Tabs = new List<UltraWinTabControl.UltraTab>();
        internal TabManager Manager;
    }

    public class TabItemUIElement : UIElement
    {
        internal TabItemUIElement(UIElement parent, UltraWinTabControl.UltraTab tab, TabManager manager) : base(parent) { TabItem = tab; TabManager = manager; }
        public UltraWinTabControl.UltraTab TabItem { get; }
        public TabManager TabManager { get; }
        public TextUIElement TextElement { get; internal set; }
        protected override object Context => TabItem;
    }

    public class TabItemButtonUIElement : ButtonUIElement
    {
        internal TabItemButtonUIElement(UIElement parent, UltraWinTabControl.UltraTab tab) : base(parent) { TabItem = tab; }
        public UltraWinTabControl.UltraTab TabItem { get; }
    }
}

namespace Infragistics.Win.UltraWinTabControl
{
    public enum NavigationStyle { Default, AutoSelect }
    public enum ViewStyle { Default, Standard, Office2003, VisualStudio2005, Office2007 }
    public enum UltraTabControlStyle { Default, Flat, Wizard, Excel, VisualStudio2005, BoxedFlat, Office2007Ribbon, Office2010 }

    public class TabHeaderAreaUIElement : UIElement
    {
        internal TabHeaderAreaUIElement(UIElement parent) : base(parent) { }
    }

    public class UltraTabPageControl : Panel
    {
        public UltraTab Tab { get; internal set; }
    }

    public class UltraTabSharedControlsPage : UltraTabPageControl { }

    public class UltraTab
    {
        /// <summary>A tab the designer makes, given its page and then added to a control by AddRange.</summary>
        public UltraTab() { }

        internal UltraTab(UltraTabControl owner, string key, string text)
        {
            TabControl = owner; Key = key; Text = text;
            TabPage = new UltraTabPageControl { Tab = this, Dock = DockStyle.Fill, Visible = false };
        }
        public UltraTabControl TabControl { get; internal set; }
        public string Key { get; set; }
        public string Text { get => text; set { text = value; TabControl?.Invalidate(); } }
        private string text;
        public object Tag { get; set; }
        public bool Visible { get => visible; set { visible = value; TabControl?.Invalidate(); } }
        private bool visible = true;
        public bool Enabled { get; set; } = true;
        public Appearance Appearance { get; set; } = new Appearance();
        public UltraTabPageControl TabPage { get => page; set { page = value; if (page != null) page.Tab = this; } }
        private UltraTabPageControl page;
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
        public string ToolTipText { get; set; }
        public int Index => TabControl.Tabs.IndexOf(this);
        public bool Selected { get => TabControl.SelectedTab == this; set { if (value) TabControl.SelectedTab = this; } }
        public bool Active => TabControl.ActiveTab == this;
        /// <summary>The 1-based row the tab is laid out in.</summary>
        public int RowNumber => TabControl.RowOf(this) + 1;

        /// <summary>Takes the tab off its control and frees its page.</summary>
        public void Dispose()
        {
            if (TabControl != null && Index >= 0) TabControl.Tabs.RemoveAt(Index);
            TabPage?.Dispose();
        }
    }

    public class UltraTabsCollection : IEnumerable<UltraTab>
    {
        private readonly List<UltraTab> list = new List<UltraTab>();
        private readonly UltraTabControl owner;
        internal UltraTabsCollection(UltraTabControl owner) { this.owner = owner; }
        public int Count => list.Count;
        public UltraTab this[int index] => list[index];
        public UltraTab this[string key] => list.FirstOrDefault(t => t.Key == key);
        public int IndexOf(UltraTab tab) => list.IndexOf(tab);
        public UltraTab Add(string key, string text)
        {
            var tab = new UltraTab(owner, key, text);
            list.Add(tab);
            owner.Controls.Add(tab.TabPage);
            if (owner.SelectedTab == null) owner.SelectedTab = tab;
            owner.Invalidate();
            return tab;
        }
        public UltraTab Add(string key) => Add(key, key);
        /// <summary>A new tab at that place.</summary>
        public UltraTab Insert(int index)
        {
            var tab = new UltraTab(owner, null, string.Empty);
            list.Insert(Math.Max(0, Math.Min(index, list.Count)), tab);
            owner.Controls.Add(tab.TabPage);
            owner.Invalidate();
            return tab;
        }
        /// <summary>Adds a tab made with its page.</summary>
        public UltraTab Add(UltraTab tab) { AddRange(new[] { tab }); return tab; }
        /// <summary>Adds tabs made with their pages (the designer's way).</summary>
        public void AddRange(UltraTab[] tabs)
        {
            foreach (var tab in tabs)
            {
                tab.TabControl = owner;
                if (tab.TabPage == null) tab.TabPage = new UltraTabPageControl();
                tab.TabPage.Visible = false;
                list.Add(tab);
                if (!owner.Controls.Contains(tab.TabPage)) owner.Controls.Add(tab.TabPage);
            }
            if (owner.SelectedTab == null && list.Count > 0) owner.SelectedTab = list[0];
            owner.Invalidate();
        }
        public void RemoveAt(int index)
        {
            var tab = list[index];
            list.RemoveAt(index);
            owner.Controls.Remove(tab.TabPage);
            if (owner.SelectedTab == tab) owner.SelectedTab = list.Count == 0 ? null : list[Math.Min(index, list.Count - 1)];
            owner.Invalidate();
        }
        public void Clear() { while (list.Count > 0) RemoveAt(list.Count - 1); }
        public IEnumerator<UltraTab> GetEnumerator() => list.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class SelectedTabChangingEventArgs : CancelEventArgs
    {
        public SelectedTabChangingEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }

    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; }
    }

    public class UltraTabControl : UltraControlBase
    {
        private UltraTab selected;

        public UltraTabControl() { Tabs = new UltraTabsCollection(this); }

        public event EventHandler<SelectedTabChangingEventArgs> SelectedTabChanging;
        public event EventHandler<SelectedTabChangedEventArgs> SelectedTabChanged;

        public UltraTabsCollection Tabs { get; }
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }
        public Appearance ActiveTabAppearance { get; set; } = new Appearance();
        public Appearance TabHeaderAreaAppearance { get; set; } = new Appearance();
        public Appearance TabListButtonAppearance { get; set; } = new Appearance();
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
        public Size ImageSize { get; set; } = new Size(16, 16);
        public ImageList ImageList { get; set; }
        public DefaultableInteger InterTabSpacing { get; set; }
        public int MinTabWidth { get; set; }
        public int MaxVisibleTabRows { get; set; } = 1;
        public int TabsPerRow { get; set; } = 3;
        public NavigationStyle NavigationStyle { get; set; }
        public ScaleImage ScaleImages { get; set; }
        public TabScrollButtons ScrollButtons { get; set; }
        public TabLayoutStyle TabLayoutStyle { get; set; }
        public TabOrientation TabOrientation { get; set; }
        public TabButtonStyle TabButtonStyle { get; set; }
        public MultiRowSelectionStyle MultiRowSelectionStyle { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public UltraTabControlStyle Style { get; set; }
        public Size TabPadding { get; set; }
        public Size TabSize { get; set; } = new Size(0, 18);
        public bool ShowTabListButton { get; set; }
        public UltraTab ActiveTab => selected;

        /// <summary>The shown tab; changing it raises SelectedTabChanging (which may cancel) and SelectedTabChanged.</summary>
        public UltraTab SelectedTab
        {
            get => selected;
            set
            {
                if (value == selected) return;
                if (value != null)
                {
                    var changing = new SelectedTabChangingEventArgs(value);
                    SelectedTabChanging?.Invoke(this, changing);
                    if (changing.Cancel) return;
                }
                selected = value;
                foreach (var t in Tabs) t.TabPage.Visible = t == selected;
                if (SharedControlsPage != null && selected != null) { SharedControlsPage.Visible = true; SharedControlsPage.BringToFront(); }
                LayoutPages();
                Invalidate();
                SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(selected));
            }
        }

        private bool MultiRow => TabLayoutStyle >= TabLayoutStyle.MultiRowAutoSize && TabLayoutStyle <= TabLayoutStyle.MultiRowTabsPerRow;
        private int PerRow => MultiRow ? Math.Max(1, TabsPerRow) : Math.Max(1, Tabs.Count(t => t.Visible));
        private List<UltraTab> VisibleTabs => Tabs.Where(t => t.Visible).ToList();
        private int RowCount => Math.Max(1, (VisibleTabs.Count + PerRow - 1) / PerRow);
        internal int RowOf(UltraTab tab) { var i = VisibleTabs.IndexOf(tab); return i < 0 ? 0 : i / PerRow; }
        private int TabHeight => TabSize.Height > 0 ? TabSize.Height : Font.Height + 6;
        private int HeaderHeight => TabHeight * RowCount;
        private bool Bottom => TabOrientation == TabOrientation.BottomLeft || TabOrientation == TabOrientation.BottomRight;

        public Rectangle ClientAreaRect => Bottom ? new Rectangle(0, 0, Width, Math.Max(0, Height - HeaderHeight)) : new Rectangle(0, HeaderHeight, Width, Math.Max(0, Height - HeaderHeight));

        private void LayoutPages()
        {
            var area = ClientAreaRect;
            foreach (var t in Tabs) { t.TabPage.Dock = DockStyle.None; t.TabPage.Bounds = area; }
            if (SharedControlsPage != null) SharedControlsPage.Bounds = area;
        }

        protected override void OnLayout(LayoutEventArgs e) { base.OnLayout(e); LayoutPages(); }

        /// <summary>The tab whose header holds a point, or Nothing.</summary>
        public UltraTab TabFromPoint(Point point)
        {
            var hit = UIElement.ElementFromPoint(point);
            for (var el = hit; el != null; el = el.Parent) if (el is TabItemUIElement ti) return ti.TabItem;
            return null;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            var tab = TabFromPoint(e.Location);
            if (tab != null && tab.Enabled) SelectedTab = tab;
        }

        protected override void CreateChildElements(UIElement parent)
        {
            if (parent is ControlUIElementBase)
            {
                var top = Bottom ? Height - HeaderHeight : 0;
                parent.AddChild(new TabHeaderAreaUIElement(parent) { Rect = new Rectangle(0, top, Width, HeaderHeight), Appearance = TabHeaderAreaAppearance });
            }
            else if (parent is TabHeaderAreaUIElement header)
            {
                var tabs = VisibleTabs;
                var manager = new TabManager(RowCount);
                for (int r = 0; r < RowCount; r++)
                {
                    var rowTabs = tabs.Skip(r * PerRow).Take(PerRow).ToList();
                    parent.AddChild(new TabRowUIElement(parent) { Rect = new Rectangle(header.Rect.X, header.Rect.Y + r * TabHeight, header.Rect.Width, TabHeight), FirstDisplayedTabItem = rowTabs.FirstOrDefault(), Tabs = rowTabs, Manager = manager });
                }
            }
            else if (parent is TabRowUIElement row)
            {
                int x = row.Rect.X, width = Math.Max(MinTabWidth, row.Rect.Width / PerRow);
                foreach (var t in row.Tabs)
                {
                    var w = MultiRow ? width : Math.Max(MinTabWidth, TextRenderer.MeasureText(t.Text ?? "", Font).Width + 12);
                    row.AddChild(new TabItemUIElement(row, t, row.Manager) { Rect = new Rectangle(x, row.Rect.Y, w, TabHeight), Appearance = t.Selected ? ActiveTabAppearance : t.Appearance });
                    x += w;
                }
            }
            else if (parent is TabItemUIElement item)
            {
                item.TextElement = item.AddChild(new TextUIElement(item, item.TabItem.Text) { Rect = item.Rect, Appearance = item.Appearance });
                item.AddChild(new TabItemButtonUIElement(item, item.TabItem) { Rect = item.Rect });
            }
        }
    }
}
