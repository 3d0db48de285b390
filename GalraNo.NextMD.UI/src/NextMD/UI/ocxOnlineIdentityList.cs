using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// A list of the practice's online identities: one line an identity by name; a selection raises
    /// ItemSelect and a double click ItemDoubleClick.
    /// </summary>
    public class ocxOnlineIdentityList : UserControl, System.ComponentModel.ISupportInitialize
    {
        // The designers of the forms that hold the control begin and end its initialization; it has nothing to defer.
        public void BeginInit() { }

        public void EndInit() { }

        private ListBox m_lstIdentities;
        private OnlineIdentitiesCollection m_Items;

        public event EventHandler ItemSelect;
        public event EventHandler ItemDoubleClick;

        public ocxOnlineIdentityList()
        {
            m_lstIdentities = new ListBox();
            m_lstIdentities.Name = "m_lstIdentities";
            m_lstIdentities.Dock = DockStyle.Fill;
            m_lstIdentities.DisplayMember = "Name";
            m_lstIdentities.SelectedIndexChanged += delegate(object sender, EventArgs e) { if (ItemSelect != null) ItemSelect(this, e); };
            m_lstIdentities.DoubleClick += delegate(object sender, EventArgs e) { if (ItemDoubleClick != null) ItemDoubleClick(this, e); };
            Controls.Add(m_lstIdentities);
        }

        /// <summary>The font of identities the user may not use (no other font where none is set).</summary>
        public Font RestrictedItemsFont { get; set; }

        /// <summary>The identities listed.</summary>
        public OnlineIdentitiesCollection Items
        {
            get { return m_Items; }
            set
            {
                m_Items = value;
                m_lstIdentities.Items.Clear();
                if (value != null)
                    foreach (OnlineIdentity identity in value)
                        m_lstIdentities.Items.Add(identity);
            }
        }

        public OnlineIdentity SelectedItem
        {
            get { return m_lstIdentities.SelectedItem as OnlineIdentity; }
        }

        /// <summary>Selects the identity of an id (none where it is not listed).</summary>
        public string SelectedId
        {
            get { return SelectedItem == null ? null : SelectedItem.Id; }
            set
            {
                m_lstIdentities.SelectedIndex = -1;
                for (int i = 0; i < m_lstIdentities.Items.Count; i++)
                    if (string.Compare(((OnlineIdentity)m_lstIdentities.Items[i]).Id, value, true) == 0)
                        m_lstIdentities.SelectedIndex = i;
            }
        }
    }
}
