// Stand-in for Infragistics' docking manager (Infragistics.Win.UltraWinDock): a manager that keeps the panes
// of its dock areas by key, pins, shows and hides them (a pane's control follows its visibility), and writes
// and reads the panes' state (pinned, closed) as XML, which the screens keep as a user preference.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;

namespace Infragistics.Win
{
    public enum BackHatchStyle { Default, None, BackwardDiagonal, ForwardDiagonal, Percent90 }

    public delegate void PropertyChangedEventHandler(object sender, PropertyChangedEventArgs e);
}

namespace Infragistics.Win.UltraWinDock
{
    public enum DockedLocation { Floating, DockedLeft, DockedRight, DockedTop, DockedBottom }
    public enum DockedState { Docked, Floating }
    public enum DragWindowStyle { Standard, Layered, Outline, TexturedSemiTransparent }
    public enum AnimationSpeed { StandardSpeed, StandardSpeedPlus3, StandardSpeedPlus4 }
    public enum WindowStyle { Standard, Office2003, VisualStudio2005, WindowsVista }
    public enum CaptionStyle { Standard, VisualStudio2005, WindowsVista }
    public enum ChildPaneStyle { HorizontalSplit }
    public enum CaptionButtonAlignment { Default, Left, Right }

    /// <summary>Appearances of a pane's caption, tab and body.</summary>
    public class PaneSettings
    {
        public Appearance ActiveCaptionAppearance { get; } = new Appearance();
        public Appearance ActivePaneAppearance { get; } = new Appearance();
        public Appearance ActiveSlidingGroupAppearance { get; } = new Appearance();
        public Appearance ActiveTabAppearance { get; } = new Appearance();
        public Appearance HotTrackingCaptionAppearance { get; } = new Appearance();
        public Appearance HotTrackingSlidingGroupAppearance { get; } = new Appearance();
        public Appearance HotTrackingTabAppearance { get; } = new Appearance();
        public Appearance PaneAppearance { get; } = new Appearance();
        public Appearance SlidingGroupAppearance { get; } = new Appearance();
        public Appearance TabAppearance { get; } = new Appearance();
        public Appearance CaptionAppearance { get; } = new Appearance();
        public Appearance Appearance { get; } = new Appearance();
        public int PaddingBottom { get; set; }
        public int PaddingLeft { get; set; }
        public int PaddingRight { get; set; }
        public int PaddingTop { get; set; }
    }

    public abstract class DockablePaneBase
    {
        protected DockablePaneBase(Guid id) { Id = id; }
        public Guid Id { get; }
        public string Key { get; set; } = string.Empty;
        public string Text { get; set; } = string.Empty;
        public Size Size { get; set; }
        public PaneSettings Settings { get; } = new PaneSettings();
        public DockAreaPane DockAreaPane { get; internal set; }
        public DockedState DockedState => DockAreaPane != null && DockAreaPane.DockedLocation == DockedLocation.Floating ? DockedState.Floating : DockedState.Docked;
    }

    /// <summary>A pane holding one control; closing or unpinning it hides the control.</summary>
    public class DockableControlPane : DockablePaneBase
    {
        private bool m_Closed;

        public DockableControlPane(Guid id, Guid floatingParentId, int floatingIndex, Guid dockedParentId, int dockedIndex)
            : base(id) { }

        public Control Control { get; set; }
        public Size FlyoutSize { get; set; }
        public Rectangle OriginalControlBounds { get; set; }
        public bool Pinned { get; set; } = true;
        public string TextTab { get; set; } = string.Empty;
        public void Pin() { Pinned = true; }

        /// <summary>Floats the pane (or docks it back) at the bounds given; the pane's control takes those bounds.</summary>
        public void Float(bool keepDocked, Rectangle floatingBounds)
        {
            Floating = !keepDocked;
            if (Control != null && Floating) Control.Bounds = floatingBounds;
        }

        public bool Floating { get; private set; }

        public bool Closed
        {
            get { return m_Closed; }
            set
            {
                m_Closed = value;
                if (Control != null) Control.Visible = !value;
            }
        }
    }

    public class DockablePanesCollection : List<DockablePaneBase>
    {
    }

    /// <summary>A docking area (left, right, top, bottom or floating) and its panes.</summary>
    public class DockAreaPane : DockablePaneBase
    {
        public DockAreaPane(DockedLocation location, Guid id) : base(id) { DockedLocation = location; }
        public DockAreaPane(DockedLocation location) : this(location, Guid.NewGuid()) { }
        public DockedLocation DockedLocation { get; set; }
        public Guid DockedBefore { get; set; }
        public Point FloatingLocation { get; set; }
        public DockAreaPanesPanes Panes { get; } = new DockAreaPanesPanes();

        public void Pin()
        {
            foreach (DockableControlPane p in Panes.OfType<DockableControlPane>()) p.Pinned = true;
        }

        public class DockAreaPanesPanes : DockablePanesCollection
        {
            public new void AddRange(IEnumerable<DockablePaneBase> panes) { base.AddRange(panes); }
        }
    }

    public class DockAreasCollection : List<DockAreaPane>
    {
        public new void AddRange(IEnumerable<DockAreaPane> areas)
        {
            foreach (DockAreaPane a in areas)
            {
                foreach (DockablePaneBase p in a.Panes) p.DockAreaPane = a;
                Add(a);
            }
        }
    }

    public class ControlPanesCollection : IEnumerable<DockableControlPane>
    {
        private readonly DockAreasCollection m_Areas;
        internal ControlPanesCollection(DockAreasCollection areas) { m_Areas = areas; }
        private IEnumerable<DockableControlPane> All => m_Areas.SelectMany(a => a.Panes.OfType<DockableControlPane>());
        public DockableControlPane this[string key] => All.FirstOrDefault(p => p.Key == key);
        public DockableControlPane this[Control control] => All.FirstOrDefault(p => p.Control == control);
        public int Count => All.Count();
        public IEnumerator<DockableControlPane> GetEnumerator() => All.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class PaneEventArgs : EventArgs { public PaneEventArgs(DockablePaneBase pane) { Pane = pane; } public DockablePaneBase Pane { get; } }
    public class ControlPaneEventArgs : EventArgs { public ControlPaneEventArgs(DockableControlPane pane) { Pane = pane; } public DockableControlPane Pane { get; } }
    public class CancelableControlPaneEventArgs : CancelEventArgs { public CancelableControlPaneEventArgs(DockableControlPane pane) { Pane = pane; } public DockableControlPane Pane { get; } }
    public class PaneHiddenEventArgs : EventArgs { public PaneHiddenEventArgs(DockablePaneBase pane) { Pane = pane; } public DockablePaneBase Pane { get; } }
    public class PaneDisplayedEventArgs : EventArgs { public PaneDisplayedEventArgs(DockablePaneBase pane) { Pane = pane; } public DockablePaneBase Pane { get; } }
    public class BeforeDockChangeEventArgs : CancelEventArgs { public BeforeDockChangeEventArgs(DockablePaneBase pane) { Pane = pane; } public DockablePaneBase Pane { get; } }
    public class AfterNavigatorClosedEventArgs : EventArgs { }

    public delegate void PaneEventHandler(object sender, PaneEventArgs e);
    public delegate void ControlPaneEventHandler(object sender, ControlPaneEventArgs e);
    public delegate void CancelableControlPaneEventHandler(object sender, CancelableControlPaneEventArgs e);
    public delegate void PaneHiddenEventHandler(object sender, PaneHiddenEventArgs e);
    public delegate void PaneDisplayedEventHandler(object sender, PaneDisplayedEventArgs e);
    public delegate void BeforeDockChangeEventHandler(object sender, BeforeDockChangeEventArgs e);
    public delegate void AfterNavigatorClosedHandler(object sender, AfterNavigatorClosedEventArgs e);

    /// <summary>The docking manager of a host control.</summary>
    public class UltraDockManager : Component, ISupportInitialize
    {
        private bool m_Visible = true;

        public UltraDockManager() { DockAreas = new DockAreasCollection(); ControlPanes = new ControlPanesCollection(DockAreas); }
        public UltraDockManager(IContainer container) : this() { container?.Add(this); }

        public DockAreasCollection DockAreas { get; }
        public ControlPanesCollection ControlPanes { get; }
        public Control HostControl { get; set; }
        public AnimationSpeed AnimationSpeed { get; set; }
        public int AutoHideDelay { get; set; }
        public WindowStyle WindowStyle { get; set; }
        public DragWindowStyle DragWindowStyle { get; set; }
        public bool ShowCloseButton { get; set; }
        public bool ShowPinButton { get; set; }
        public CaptionStyle CaptionStyle { get; set; }
        public string SettingsKey { get; set; }
        public CaptionButtonAlignment CaptionButtonAlignment { get; set; }
        public bool SaveSettings { get; set; }

        /// <summary>Whether the panes show: hiding the manager hides every pane's control.</summary>
        public bool Visible
        {
            get { return m_Visible; }
            set
            {
                m_Visible = value;
                foreach (DockableControlPane p in ControlPanes)
                    if (p.Control != null) p.Control.Visible = value && !p.Closed;
            }
        }

        public event CancelableControlPaneEventHandler BeforeShowFlyout;
        public event ControlPaneEventHandler AfterHideFlyout;
        public event ControlPaneEventHandler PaneDeactivate;
        public event AfterNavigatorClosedHandler AfterNavigatorClosed;
        public event PaneHiddenEventHandler PaneHidden;
        public event PaneEventHandler AfterDockChange;
        public event BeforeDockChangeEventHandler BeforeDockChange;
        public event Infragistics.Win.PropertyChangedEventHandler PropertyChanged;
        public event PaneDisplayedEventHandler PaneDisplayed;

        /// <summary>Docks the controls in one new area at the host's side, each control in a pane of its own.</summary>
        public DockAreaPane DockControls(Control[] controls, DockedLocation location, ChildPaneStyle childPaneStyle)
        {
            var area = new DockAreaPane(location);
            foreach (Control control in controls)
            {
                var pane = new DockableControlPane(Guid.NewGuid(), Guid.Empty, 0, area.Id, area.Panes.Count) { Control = control, Key = control.Name, DockAreaPane = area };
                area.Panes.Add(pane);
                switch (location)
                {
                    case DockedLocation.DockedLeft: control.Dock = DockStyle.Left; break;
                    case DockedLocation.DockedRight: control.Dock = DockStyle.Right; break;
                    case DockedLocation.DockedTop: control.Dock = DockStyle.Top; break;
                    case DockedLocation.DockedBottom: control.Dock = DockStyle.Bottom; break;
                }
                if (HostControl != null && control.Parent != HostControl) HostControl.Controls.Add(control);
            }
            DockAreas.Add(area);
            return area;
        }

        public void PinAll()
        {
            foreach (DockableControlPane p in ControlPanes) p.Pinned = true;
        }

        public void ShowAll()
        {
            foreach (DockableControlPane p in ControlPanes)
            {
                p.Closed = false;
                PaneDisplayed?.Invoke(this, new PaneDisplayedEventArgs(p));
            }
        }

        public void HideAll()
        {
            foreach (DockableControlPane p in ControlPanes)
            {
                p.Closed = true;
                PaneHidden?.Invoke(this, new PaneHiddenEventArgs(p));
            }
        }

        /// <summary>Writes each control pane's key, pinned and closed state.</summary>
        public void SaveAsXML(Stream stream)
        {
            new XElement("DockManager", ControlPanes.Select(p => new XElement("Pane",
                new XAttribute("Key", p.Key), new XAttribute("Pinned", p.Pinned), new XAttribute("Closed", p.Closed)))).Save(stream);
        }

        /// <summary>Restores the state SaveAsXML wrote to the panes of the same keys.</summary>
        public void LoadFromXML(Stream stream)
        {
            foreach (XElement e in XElement.Load(stream).Elements("Pane"))
            {
                DockableControlPane p = ControlPanes[(string)e.Attribute("Key")];
                if (p == null) continue;
                p.Pinned = (bool)e.Attribute("Pinned");
                p.Closed = (bool)e.Attribute("Closed");
            }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>The controls the designer places for a docking manager's areas and windows.</summary>
    public class DockableWindow : UserControl { public UltraDockManager Owner { get; set; } }
    public class WindowDockingArea : Panel { public UltraDockManager Owner { get; set; } }
    public class UnpinnedTabArea : Panel { public UltraDockManager Owner { get; set; } }
    public class AutoHideControl : Panel { public UltraDockManager Owner { get; set; } }
}

namespace Infragistics.Win.UltraWinTab { internal static class NamespaceMarker { } }
namespace Infragistics.Win.UltraWinGrid.MultiColumnCombo { internal static class NamespaceMarker { } }
