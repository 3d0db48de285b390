using System;
using System.Collections;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI.Plugins
{
    /// <summary>Raised by an inbox page after it has reloaded its items.</summary>
    public delegate void InboxPluginBaseRefreshEvent();

    /// <summary>
    /// A page of the EMR's portal inbox (inbox, outbox, drafts, archive ...). The host activates and
    /// deactivates the page, asks it to open, delete or chart the selected items and for its unread count,
    /// and hands it the portal services; the page gets the session and the host's services through
    /// its service provider.
    /// </summary>
    public class InboxPluginBase : UserControl, IServiceConsumer, IServiceProvider
    {
        private IServiceProvider m_ServiceProvider;
        private NextMDServices m_Services;

        /// <summary>The portal services the host works with.</summary>
        public virtual NextMDServices NextMDServices
        {
            get { return m_Services; }
            set { m_Services = value; }
        }

        /// <summary>Whether the host shows this page.</summary>
        public bool IsActive { get; private set; }

        /// <summary>The items of the page not read yet.</summary>
        public virtual int NumberUnreadItems
        {
            get { return 0; }
        }

        public virtual event InboxPluginBaseRefreshEvent OnDataRefresh;

        protected GaldaRelSessionGlobals Session
        {
            get { return GaldaRelSessionGlobals.Instance; }
        }

        public virtual void Activate()
        {
            IsActive = true;
        }

        public virtual void Deactivate()
        {
            IsActive = false;
        }

        public virtual void Open() { }

        public virtual void Delete() { }

        public virtual void GoToChart() { }

        public virtual void AddToChart() { }

        public virtual void CreateTaskItem() { }

        public virtual void ComposeNew() { }

        public virtual void FireOnInboxSelected() { }

        /// <summary>Called by the host's refresh timer while the page is shown.</summary>
        public virtual void OnAutoRefresh() { }

        /// <summary>
        /// True where one of the items (one item or a list of them) belongs to a patient the user may
        /// not see; the user is told so where showMessage is set.
        /// </summary>
        protected bool RestrictedItemsFound(object items, bool showMessage)
        {
            IEnumerable list = items as IEnumerable ?? new object[] { items };
            foreach (object item in list)
            {
                NGWebObject obj = item as NGWebObject;
                if (obj != null && Session.IsRestrictedItem(obj))
                {
                    if (showMessage)
                        MessageBox.Show("*** Access Restricted ***\n\r\n\rUnable to proceed", "View Message", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return true;
                }
            }
            return false;
        }

        /// <summary>The page's own container first, then the provider the host set.</summary>
        protected override object GetService(Type service)
        {
            object retVal = base.GetService(service);
            if (retVal == null && m_ServiceProvider != null)
                retVal = m_ServiceProvider.GetService(service);
            return retVal;
        }

        IServiceProvider IServiceConsumer.ServiceProvider
        {
            get { return m_ServiceProvider; }
            set { m_ServiceProvider = value; }
        }

        object IServiceProvider.GetService(Type serviceType)
        {
            return GetService(serviceType);
        }
    }
}
