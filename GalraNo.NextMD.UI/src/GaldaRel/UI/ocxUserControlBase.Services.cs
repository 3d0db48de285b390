using System;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    // The inbox pages hand their grids the portal services as the grids' service provider; the grids reach
    // the services under the NextMD half's name.
    public partial class ocxUserControlBase
    {
        /// <summary>The provider the control takes its services from (the host's portal services).</summary>
        public IServiceProvider ServiceProvider
        {
            get { return m_ServiceProvider; }
            set { m_ServiceProvider = value; }
        }

        private ToolTip m_ToolTips;

        /// <summary>The tool tips of the control's fields.</summary>
        protected ToolTip ToolTips
        {
            get { return m_ToolTips ?? (m_ToolTips = new ToolTip()); }
        }

        /// <summary>The portal services (GaldaRelServices under the NextMD half's name).</summary>
        protected INextMDServices NextMDServices
        {
            get { return GaldaRelServices; }
        }
    }
}
