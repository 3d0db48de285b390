using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.GaldaRel.ClientObjects;
using GalraNo.GaldaRel.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// The wizard's message processor pages and the contact information panel: for the database picked,
    /// its contact information (ViewPlugins) or its global options (ViewConfigurationOptions) in a
    /// property grid; SaveCurrentCntInfo and SaveGlobalOptions save them to that database.
    /// </summary>
    public class ocxPluginSettings : UserControl
    {
        public enum enumSettingsViewType
        {
            ViewPlugins,
            ViewConfigurationOptions
        }

        private readonly ComboBox cboEnvironments = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Dock = DockStyle.Top };
        private readonly PropertyGrid grdSettings = new PropertyGrid { Dock = DockStyle.Fill };
        private ClientDBEnvironments m_Envs;
        private enumSettingsViewType m_ViewType;

        public ocxPluginSettings()
        {
            Controls.Add(grdSettings);
            Controls.Add(cboEnvironments);
            cboEnvironments.SelectedIndexChanged += delegate { ShowSettings(); };
        }

        public ClientDBEnvironment CurrentEnvironment
        {
            get { return cboEnvironments.SelectedItem as ClientDBEnvironment; }
        }

        public object SelectedSettings
        {
            get { return grdSettings.SelectedObject; }
        }

        public void PopulateControlWithData(ref ClientDBEnvironments envs, enumSettingsViewType viewType)
        {
            m_Envs = envs;
            m_ViewType = viewType;
            cboEnvironments.Items.Clear();
            if (envs != null)
                foreach (ClientDBEnvironment env in envs)
                    cboEnvironments.Items.Add(env);
            if (cboEnvironments.Items.Count > 0)
                cboEnvironments.SelectedIndex = 0;
            ShowSettings();
        }

        private void ShowSettings()
        {
            ClientDBEnvironment env = CurrentEnvironment;
            if (env == null)
                grdSettings.SelectedObject = null;
            else if (m_ViewType == enumSettingsViewType.ViewPlugins)
                grdSettings.SelectedObject = env.contactInfo;
            else
                grdSettings.SelectedObject = env.GlobalOptions;
        }

        /// <summary>Saves the contact information of the database picked; nothing before the page was filled.</summary>
        public void SaveCurrentCntInfo()
        {
            ClientDBEnvironment env = CurrentEnvironment;
            if (m_Envs == null || env == null || env.DSNSource.IsPortalServerDB)
                return;
            env.SaveContactInfo(Globals.Config.InstanceName, Globals.Config.SiteName);
        }

        /// <summary>Saves the global options of the database picked; nothing before the page was filled.</summary>
        public void SaveGlobalOptions()
        {
            ClientDBEnvironment env = CurrentEnvironment;
            if (m_Envs == null || env == null || env.GlobalOptions == null || env.DSNSource.IsPortalServerDB)
                return;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(env.DSNSource))
                env.SaveGlobalOptions(cdb);
        }
    }
}
