// Stand-in for Infragistics' explorer bar (Infragistics.Win.UltraWinExplorerBar): a bar of groups, each with a
// container control for its content; the active group's container fills the bar below the group headers, which
// are buttons that activate their group.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public enum GroupStyle { Default, ExplorerBarWindowsOutlook2Small }

    public enum ItemStyle { Default, NoBorders }

    public enum UltraExplorerBarStyle { Default, Listbar }

    public enum UltraExplorerBarViewStyle { Default, Outlook }

    public class GroupSettings
    {
        public GroupStyle Style { get; set; }
    }

    public class ItemSettings
    {
        public ItemStyle Style { get; set; }
    }

    /// <summary>The control that holds a group's content.</summary>
    public class UltraExplorerBarContainerControl : Panel
    {
    }

    public class UltraExplorerBarGroup
    {
        private UltraExplorerBarContainerControl container;
        private string text = "";
        private bool visible = true;

        public UltraExplorerBarGroup() : this(null) { }

        public UltraExplorerBarGroup(string key)
        {
            Key = key;
            Header = new Button { FlatStyle = FlatStyle.Flat, Dock = DockStyle.Top, Height = 24, TextAlign = ContentAlignment.MiddleLeft };
            Header.Click += (s, e) => { if (ExplorerBar != null) ExplorerBar.ActiveGroup = this; };
        }

        public string Key { get; set; }

        public string Text
        {
            get { return text; }
            set { text = value ?? ""; Header.Text = text; }
        }

        public string ToolTipText { get; set; }

        public bool Selected { get; set; }

        public bool Expanded { get; set; }

        public bool Active
        {
            get { return ExplorerBar != null && ExplorerBar.ActiveGroup == this; }
            set { if (value && ExplorerBar != null) ExplorerBar.ActiveGroup = this; }
        }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; if (ExplorerBar != null) ExplorerBar.LayoutGroups(); }
        }

        public UltraExplorerBarContainerControl Container
        {
            get { return container; }
            set { container = value; if (ExplorerBar != null) ExplorerBar.Adopt(this); }
        }

        public UltraExplorerBar ExplorerBar { get; internal set; }

        internal Button Header { get; private set; }
    }

    public class UltraExplorerBarGroupsCollection : IEnumerable
    {
        private readonly List<UltraExplorerBarGroup> groups = new List<UltraExplorerBarGroup>();
        private readonly UltraExplorerBar owner;

        internal UltraExplorerBarGroupsCollection(UltraExplorerBar owner)
        {
            this.owner = owner;
        }

        public int Count { get { return groups.Count; } }

        public UltraExplorerBarGroup this[int index] { get { return groups[index]; } }

        public UltraExplorerBarGroup this[string key] { get { return groups.Find(g => g.Key == key); } }

        public UltraExplorerBarGroup Add(UltraExplorerBarGroup group)
        {
            groups.Add(group);
            group.ExplorerBar = owner;
            owner.Adopt(group);
            return group;
        }

        public void AddRange(UltraExplorerBarGroup[] newGroups)
        {
            foreach (var group in newGroups) Add(group);
        }

        public IEnumerator GetEnumerator()
        {
            return groups.GetEnumerator();
        }
    }

    public class UltraExplorerBar : Control, ISupportInitialize
    {
        private UltraExplorerBarGroup activeGroup;

        public UltraExplorerBar()
        {
            Groups = new UltraExplorerBarGroupsCollection(this);
            GroupSettings = new GroupSettings();
            ItemSettings = new ItemSettings();
        }

        public UltraExplorerBarGroupsCollection Groups { get; private set; }

        public GroupSettings GroupSettings { get; private set; }

        public ItemSettings ItemSettings { get; private set; }

        public string SettingsKey { get; set; }

        public bool ShowDefaultContextMenu { get; set; }

        public UltraExplorerBarStyle Style { get; set; }

        public UltraExplorerBarViewStyle ViewStyle { get; set; }

        public UltraExplorerBarGroup ActiveGroup
        {
            get { return activeGroup ?? FirstVisible(); }
            set { activeGroup = value; LayoutGroups(); }
        }

        public void BeginInit() { }

        public void EndInit() { LayoutGroups(); }

        /// <summary>Gives a group a container (a new one where it has none) and shows its header.</summary>
        internal void Adopt(UltraExplorerBarGroup group)
        {
            if (group.Container == null)
            {
                group.Container = new UltraExplorerBarContainerControl();
                return;
            }
            if (group.Container.Parent != this) Controls.Add(group.Container);
            if (group.Header.Parent != this) Controls.Add(group.Header);
            LayoutGroups();
        }

        private UltraExplorerBarGroup FirstVisible()
        {
            foreach (UltraExplorerBarGroup group in Groups)
                if (group.Visible) return group;
            return null;
        }

        /// <summary>Headers at the top in group order; the active group's container fills the rest.</summary>
        internal void LayoutGroups()
        {
            SuspendLayout();
            var active = ActiveGroup;
            for (int i = Groups.Count - 1; i >= 0; i--)
            {
                var group = Groups[i];
                group.Header.Visible = group.Visible;
                group.Header.SendToBack();
                if (group.Container != null)
                {
                    group.Container.Dock = DockStyle.Fill;
                    group.Container.Visible = group == active && group.Visible;
                    if (group.Container.Visible) group.Container.BringToFront();
                }
            }
            ResumeLayout(true);
        }
    }
}
