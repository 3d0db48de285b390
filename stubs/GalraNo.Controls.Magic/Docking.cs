// Stand-in for the docking-window library (GalraNo.Controls.Magic.Docking): each content (a form or control) is
// shown as a pane docked to a side of the container with plain WinForms docking; contents added to the same window
// content share its pane as tabs. Layouts are saved to and loaded from a small XML file.
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;
using GalraNo.Controls.Magic.Common;

namespace GalraNo.Controls.Magic.Docking
{
    public enum State
    {
        Floating,
        DockTop,
        DockBottom,
        DockLeft,
        DockRight
    }

    /// <summary>One pane of contents: a tab page per content, docked to one side of the container.</summary>
    public class WindowContent : Panel
    {
        private readonly TabControl m_Tabs = new TabControl();

        internal WindowContent(State state)
        {
            State = state;
            m_Tabs.Dock = DockStyle.Fill;
            Controls.Add(m_Tabs);
            switch (state)
            {
                case State.DockLeft: Dock = DockStyle.Left; break;
                case State.DockRight: Dock = DockStyle.Right; break;
                case State.DockTop: Dock = DockStyle.Top; break;
                default: Dock = DockStyle.Bottom; break;
            }
        }

        public State State { get; private set; }

        internal TabPage Add(Content c)
        {
            var page = new TabPage(c.Title);
            Control control = c.Control;
            Form form = control as Form;
            if (form != null)
            {
                form.TopLevel = false;
                form.FormBorderStyle = FormBorderStyle.None;
            }
            control.Dock = DockStyle.Fill;
            page.Controls.Add(control);
            control.Visible = true;
            m_Tabs.TabPages.Add(page);
            if (Dock == DockStyle.Left || Dock == DockStyle.Right)
                Width = Math.Max(Width, c.DisplaySize.Width);
            else
                Height = Math.Max(Height, c.DisplaySize.Height);
            return page;
        }

        internal void Select(TabPage page)
        {
            if (m_Tabs.TabPages.Contains(page))
                m_Tabs.SelectedTab = page;
        }

        internal void Hide(TabPage page)
        {
            if (m_Tabs.TabPages.Contains(page))
                m_Tabs.TabPages.Remove(page);
            Visible = m_Tabs.TabPages.Count > 0;
        }

        internal void Show(TabPage page)
        {
            if (!m_Tabs.TabPages.Contains(page))
                m_Tabs.TabPages.Add(page);
            Visible = true;
            m_Tabs.SelectedTab = page;
        }
    }

    /// <summary>A pane's content: a control with its title and sizes.</summary>
    public class Content
    {
        private readonly DockingManager m_Manager;
        private string m_FullTitle;

        public Content(DockingManager manager, Control control, string title, ImageList imageList, int imageIndex)
        {
            m_Manager = manager;
            Control = control;
            Title = title;
            m_FullTitle = title;
            ImageList = imageList;
            ImageIndex = imageIndex;
            CloseButton = true;
        }

        public Control Control { get; private set; }
        public string Title { get; set; }
        public ImageList ImageList { get; set; }
        public int ImageIndex { get; set; }
        public bool CloseButton { get; set; }
        public Size DisplaySize { get; set; }
        public Size FloatingSize { get; set; }
        public Size AutoHideSize { get; set; }

        /// <summary>The title shown on the pane (the tab's text).</summary>
        public string FullTitle
        {
            get { return m_FullTitle; }
            set
            {
                m_FullTitle = value;
                if (Page != null)
                    Page.Text = value;
            }
        }

        /// <summary>Auto-hidden panes slide in from an edge; this stand-in docks every pane, so none is.</summary>
        public bool AutoHidden
        {
            get { return false; }
        }

        /// <summary>Whether the pane is shown.</summary>
        public bool Visible
        {
            get { return Window != null && Window.Visible && Page != null && Page.Parent != null; }
        }

        internal WindowContent Window { get; set; }
        internal TabPage Page { get; set; }

        public void BringToFront()
        {
            if (Window != null && Page != null)
            {
                Window.Select(Page);
                Window.BringToFront();
            }
        }
    }

    /// <summary>Lays the contents out as panes docked around the inner control of a container form.</summary>
    public class DockingManager
    {
        private readonly ContainerControl m_Container;
        private readonly ArrayList m_Contents = new ArrayList();

        public DockingManager(ContainerControl container, VisualStyle style)
        {
            m_Container = container;
            Style = style;
        }

        public VisualStyle Style { get; private set; }
        public Color BackColor { get; set; }
        public Color ResizeBarColor { get; set; }
        public bool AutoResize { get; set; }
        /// <summary>The control that panes dock around (it keeps the rest of the container).</summary>
        public Control InnerControl { get; set; }
        /// <summary>The control that stays outside the panes (a tool bar).</summary>
        public Control OuterControl { get; set; }

        public IList Contents
        {
            get { return m_Contents; }
        }

        /// <summary>Docks the content as a new pane on the side the state names.</summary>
        public WindowContent AddContentWithState(Content c, State state)
        {
            var window = new WindowContent(state) { BackColor = BackColor };
            m_Container.Controls.Add(window);
            // Docked controls are laid out in reverse z-order: the inner control fills what the panes leave and
            // the outer control stays at the edge.
            if (InnerControl != null)
                InnerControl.BringToFront();
            if (OuterControl != null)
                OuterControl.SendToBack();
            AddContentToWindowContent(c, window);
            return window;
        }

        /// <summary>Adds the content as a tab of an existing pane.</summary>
        public void AddContentToWindowContent(Content c, WindowContent window)
        {
            if (!m_Contents.Contains(c))
                m_Contents.Add(c);
            c.Window = window;
            c.Page = window.Add(c);
            c.Page.Text = c.FullTitle;
        }

        public void HideContent(Content c)
        {
            if (c.Window != null)
                c.Window.Hide(c.Page);
        }

        public void ShowContent(Content c)
        {
            if (c.Window == null)
                AddContentWithState(c, State.DockLeft);
            else
                c.Window.Show(c.Page);
        }

        public void BringAutoHideIntoView(Content c)
        {
            ShowContent(c);
        }

        /// <summary>Writes each content's title, side and whether it is shown.</summary>
        public void SaveConfigToFile(string filename)
        {
            var doc = new XmlDocument();
            XmlElement root = doc.CreateElement("DockingConfig");
            doc.AppendChild(root);
            foreach (Content c in m_Contents)
            {
                XmlElement e = doc.CreateElement("Content");
                e.SetAttribute("Title", c.Title);
                e.SetAttribute("State", (c.Window == null ? State.DockLeft : c.Window.State).ToString());
                e.SetAttribute("Visible", c.Visible ? "true" : "false");
                root.AppendChild(e);
            }
            doc.Save(filename);
        }

        /// <summary>
        /// Lays the contents out as a saved file says: contents of one side share a pane. A missing or unreadable file
        /// throws, and the contents stay as they were.
        /// </summary>
        public void LoadConfigFromFile(string filename)
        {
            var doc = new XmlDocument();
            doc.Load(filename);
            var panes = new Hashtable();
            var hidden = new ArrayList();
            foreach (XmlElement e in doc.SelectNodes("/DockingConfig/Content"))
            {
                Content c = Find(e.GetAttribute("Title"));
                if (c == null)
                    continue;
                State state = (State)Enum.Parse(typeof(State), e.GetAttribute("State"));
                var window = (WindowContent)panes[state];
                if (window == null)
                    panes[state] = AddContentWithState(c, state);
                else
                    AddContentToWindowContent(c, window);
                if (e.GetAttribute("Visible") != "true")
                    hidden.Add(c);
            }
            foreach (Content c in hidden)
                HideContent(c);
        }

        private Content Find(string title)
        {
            foreach (Content c in m_Contents)
                if (c.Title == title)
                    return c;
            return null;
        }
    }
}
