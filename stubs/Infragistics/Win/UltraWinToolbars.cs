// Stand-in for Infragistics' toolbars manager (Infragistics.Win.UltraWinToolbars): a manager that keeps its
// tools and toolbars by key, the dock areas of its form, and raises ToolClick with the clicked tool.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum DockedPosition { Top, Bottom, Left, Right, Floating }
    public enum ToolDisplayStyle { Default, ImageAndText, TextOnlyAlways }
    [Flags]
    public enum RuntimeCustomizationOptions { None = 0, All = -1 }

    /// <summary>Settings that a tool's instances share (caption, enabled state, display style).</summary>
    public partial class SharedProps
    {
        public string Caption { get; set; }
        public string CustomizerCaption { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool Spring { get; set; }
        public ToolDisplayStyle DisplayStyle { get; set; }
        public string ToolTipText { get; set; }
    }

    /// <summary>Settings of one tool instance on a toolbar.</summary>
    public partial class InstanceProps
    {
        public int Width { get; set; }
    }

    public abstract class ToolBase : Infragistics.Shared.KeyedSubObjectBase
    {
        private SharedProps m_shared;

        protected ToolBase(string key) { Key = key; }

        /// <summary>The tool of the manager whose key this instance shares, once it is on a toolbar of a manager.</summary>
        internal ToolBase RootTool { get; set; }

        public SharedProps SharedProps
        {
            get { return RootTool != null && RootTool != this ? RootTool.SharedProps : SharedPropsInternal; }
        }

        public SharedProps SharedPropsInternal
        {
            get { return m_shared ?? (m_shared = new SharedProps()); }
        }

        public InstanceProps InstanceProps { get; } = new InstanceProps();
    }

    public partial class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key) { }
    }

    public class LabelTool : ToolBase
    {
        public LabelTool(string key) : base(key) { }
    }

    public partial class ToolsCollection : List<ToolBase>
    {
        internal UltraToolbarsManager Manager { get; set; }

        public ToolBase this[string key]
        {
            get { return this.FirstOrDefault(t => t.Key == key); }
        }

        public new void AddRange(IEnumerable<ToolBase> tools)
        {
            foreach (var tool in tools)
            {
                Add(tool);
            }
        }

        public new void Add(ToolBase tool)
        {
            base.Add(tool);
            if (Manager != null)
            {
                Manager.Attach(tool);
            }
        }
    }

    public class ToolbarSettings
    {
        public DefaultableBoolean AllowCustomize { get; set; }
    }

    public class UltraToolbarSettings
    {
        public DefaultableBoolean FillEntireRow { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
    }

    public partial class UltraToolbar : Infragistics.Shared.KeyedSubObjectBase
    {
        public UltraToolbar(string key) { Key = key; Tools = new ToolsCollection(); NonInheritedTools = Tools; }
        public string Text { get; set; }
        public DockedPosition DockedPosition { get; set; }
        public int DockedColumn { get; set; }
        public int DockedRow { get; set; }
        public Point FloatingLocation { get; set; }
        public Size FloatingSize { get; set; }
        public UltraToolbarSettings Settings { get; } = new UltraToolbarSettings();
        public ToolsCollection Tools { get; }
        public ToolsCollection NonInheritedTools { get; }
    }

    public class ToolbarsCollection : List<UltraToolbar>
    {
        internal UltraToolbarsManager Manager { get; set; }

        public UltraToolbar this[string key]
        {
            get { return this.FirstOrDefault(t => t.Key == key); }
        }

        public new void AddRange(IEnumerable<UltraToolbar> toolbars)
        {
            foreach (var toolbar in toolbars)
            {
                Add(toolbar);
            }
        }

        public new void Add(UltraToolbar toolbar)
        {
            base.Add(toolbar);
            toolbar.Tools.Manager = Manager;
            foreach (var tool in toolbar.Tools)
            {
                Manager.Attach(tool);
            }
        }
    }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; }
    }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    public partial class UltraToolbarsManager : Component, ISupportInitialize
    {
        public UltraToolbarsManager() { Tools = new ToolsCollection { Manager = this }; Toolbars = new ToolbarsCollection { Manager = this }; }
        public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }

        public ToolsCollection Tools { get; }
        public ToolbarsCollection Toolbars { get; }
        public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();
        public Appearance Appearance { get; } = new Appearance();
        public int DesignerFlags { get; set; }
        public Control DockWithinContainer { get; set; }
        public Type DockWithinContainerBaseType { get; set; }
        public bool LockToolbars { get; set; }
        public DefaultableBoolean RightAlignedMenus { get; set; }
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }
        public int ShowFullMenusDelay { get; set; }

        public event ToolClickEventHandler ToolClick;

        /// <summary>Ties a toolbar's instance of a tool to the manager's tool of the same key.</summary>
        internal void Attach(ToolBase tool)
        {
            if (!Tools.Contains(tool))
            {
                tool.RootTool = Tools[tool.Key];
            }
        }

        public void BeginInit() { }

        public void EndInit()
        {
            foreach (var toolbar in Toolbars)
            {
                foreach (var tool in toolbar.Tools)
                {
                    Attach(tool);
                }
            }
        }
    }

    public class UltraToolbarsDockArea : Control
    {
        public DockedPosition DockedPosition { get; set; }
        public UltraToolbarsManager ToolbarsManager { get; set; }
    }
}
