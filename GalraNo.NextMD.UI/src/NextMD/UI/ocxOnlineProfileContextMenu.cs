/*
 * Builds a right-click menu of the online profiles for the session's current user and practice,
 * with the current user's own entry placed first. The two-argument constructor stores the session
 * and type, then loadItem fetches the profiles, adds one item per profile, and calls
 * AppendDefaultuser to insert the user item at index 0. Clicking any item raises ExtendContextMenu
 * with that item, then records the item's text as the selected name. getOnlineProfile and
 * defaultItem look items up afterwards.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.NextMD.Objects;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers;

namespace GalraNo.NextMD.UI
{
    public class ocxOnlineProfileContextMenu : ContextMenuStrip
    {
        /// <summary>
        /// Exposed only through ContextType; menu building here does not read it.
        /// </summary>
        private OnlineProfileContextType m_type;
        private NextMDSessionGlobals m_session;
        /// <summary>
        /// Text of the last clicked item; null until the first click.
        /// </summary>
        private string m_name;
        private System.ComponentModel.IContainer components;
        #region Public Method and Events
        public event ExtendToolStripMenuEventHandler ExtendContextMenu;

        public ocxOnlineProfileContextMenu()
        {
            InitializeComponent();
        }

        public ocxOnlineProfileContextMenu(OnlineProfileContextType type, NextMDSessionGlobals session)
        {
            InitializeComponent();
            m_session = session;
            m_type = type;
            // Loading reads m_session, so it must run after the fields are assigned.
            this.loadItem();
        }
        /// <summary>
        /// This event should be triggered when you need to add the menu item at runtime.
        /// </summary>
        public void OnExtendContextMenu(ToolStripDropDownItem menu)
        {
            if (ExtendContextMenu != null)
            {
                // Exceptions from any handler are swallowed, so a failing handler does not
                // propagate out of the click.
                try
                {
                    ExtendContextMenu.Invoke(this, new ExtendToolStripDropDownItemArgs(menu));
                }
                catch (Exception) { }
            }
        }
        #endregion
        #region Private Method and Events
        private void loadItem()
        {
            // Without a session nothing is added, not even the default user item.
            if (m_session == null)
            {
                return;
            }
            OnlineProfileManager mgr = new OnlineProfileManager(m_session);
            NextMDRoutingNode[] onlineprofiles = mgr.FetchOnlineProfileByUserPractice(m_session.CurrentUserId, m_session.CurrentPractice.Id);
            ToolStripMenuItem item = new ToolStripMenuItem();
            foreach (NextMDRoutingNode o in onlineprofiles)
            {
                item = new ToolStripMenuItem();
                item.Name = o.Id;
                item.Image = Properties.Resources.imgUsers_16x16;
                item.Text = o.Description;
                item.ImageTransparentColor = System.Drawing.Color.Magenta;
                // The routing node is kept in Tag so handlers can reach the whole profile; the
                // default user item gets no Tag.
                item.Tag = o;
                item.Click += new System.EventHandler(this.menuItem_Click);
                this.Items.Add(item);
            }
            // Runs after the loop and inserts at index 0, so the user item ends up before all
            // profile items.
            this.AppendDefaultuser();
        }
        private void menuItem_Click(object sender, EventArgs e)
        {
            this.OnExtendContextMenu((ToolStripDropDownItem)sender);
            // Set after the event is raised, so handlers reading SelectedOnlineProfileName during
            // the event still see the previous name.
            m_name = ((ToolStripDropDownItem)sender).Text;
        }
        #endregion

        public OnlineProfileContextType ContextType
        {
            get { return m_type; }
            set { m_type = value; }
        }
        public string SelectedOnlineProfileName { get { return m_name; } }
        public ToolStripMenuItem defaultItem
        {
            get
            {
                if (this.Items.Count > 0)
                {
                    // After loadItem, this is the current user item that AppendDefaultuser put
                    // first.
                    return (ToolStripMenuItem)this.Items[0];
                }
                return null;
            }
        }
        public int MenuItemCount
        {
            get { return this.Items.Count;  }
        }
        public void AppendDefaultuser()
        {
            ToolStripMenuItem item = new ToolStripMenuItem();
            // Reads m_session, which is set only by the two-argument constructor.
            item.Name = m_session.CurrentUserId;
            item.Image = Properties.Resources.imgUser_16x16;
            item.Text = m_session.CurrentUser.Name;
            item.ImageTransparentColor = System.Drawing.Color.Magenta;
            item.Click += new System.EventHandler(this.menuItem_Click);
            this.Items.Insert(0, item);
        }

        public ToolStripMenuItem getOnlineProfile(string onlineId)
        {
            if (string.IsNullOrEmpty(onlineId))
            {
                return null;
            }
            // Compares Name without regard to case via ToUpper, so "ab12" matches an item named
            // "AB12". Returns the first match, or null if none matches.
            foreach (ToolStripMenuItem i in this.Items)
            {
                if (i.Name.ToUpper() == onlineId.ToUpper())
                {
                    return i;
                }
            }
            return null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }
    }
}
