using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.Core.UI
{
    /// <summary>
    /// Data models for the select practice dialog.
    /// </summary>
    class SelectPracticeDataModels
    {
        GaldaRelPracticesCollection m_Practices;
        iSelectPracticesPresent m_Presenter;
        OdbcDataSource m_DSN;
        private iQueueProcessorConfig m_Config;
        private bool m_AllSelected;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn">
        /// Data source
        /// </param>
        /// <param name="presenter">
        /// Presenter (respond to data change)
        /// </param>
        /// <param name="config">
        /// Queue Config
        /// </param>
        public SelectPracticeDataModels(OdbcDataSource dsn, iSelectPracticesPresent presenter, iQueueProcessorConfig config)
        {
            m_DSN = dsn;
            m_Presenter = presenter;
            // These handlers are attached before AllSelected is set below, so that setter's
            // CheckedChanged already updates m_AllSelected.
            m_Presenter.OnPracticeSelected += new evtOnPracticeSelected(m_Presenter_OnPracticeSelected);
            m_Presenter.OnAllPracticesSelected += new evtOnAllPracticesSelected(m_Presenter_OnAllPracticesSelected);

            m_Config = config;

            m_AllSelected = false;
            // Options are keyed by the config Name plus "LST" within InstanceName; for example,
            // Name "Q1" gives "Q1LST". Save writes under the same key.
            using (ClientDatabaseConnection ports = new ClientDatabaseConnection(dsn, dsn.IsPortalServerDB, config.LogTargetName))
            {
                // see if we are loading all practices
                ConfigurationOptionCollection options = new ConfigurationOptionCollection(ports, m_Config.Name + "LST", m_Config.InstanceName);
                // The wildcard counts only when it is the only option; an "ALL" beside practice
                // ids is handled as an ordinary value below.
                if (options.Count == 1 && options[0].Value == "ALL")
                {
                    m_AllSelected = true;
                }

                // load all practices
                m_Practices = new GaldaRelPracticesCollection(ports);

                // mark the selected ones
                foreach (ConfigurationOption option in options)
                {
                    // Stored ids that match no loaded practice are skipped, so they disappear on
                    // the next Save.
                    if (m_Practices.ContainsId(option.Value))
                    {
                        // When an id occurs more than once, only the first match is marked.
                        m_Practices.FindById(option.Value)[0].IsSelected = true;
                    }
                }
            }

            m_Presenter.Practices = m_Practices.ToArray();
            m_Presenter.AllSelected = m_AllSelected;
        }

        /// <summary>
        /// When the presenter has changed data, update the data model.
        /// </summary>
        /// <param name="p">
        /// Practice
        /// </param>
        /// <param name="selected">
        /// true if selected
        /// </param>
        private void m_Presenter_OnPracticeSelected(GaldaRelPractice p, bool selected)
        {
            // Assumes the id is present; the practices shown come from this same collection.
            m_Practices.FindById(p.Id)[0].IsSelected = selected;
        }

        /// <summary>
        /// When presenter indicates save all practices selected.
        /// </summary>
        /// <param name="selected">
        /// true if all practices are selected
        /// </param>
        private void m_Presenter_OnAllPracticesSelected(bool selected)
        {
            m_AllSelected = selected;
        }

        /// <summary>
        /// Save all practices for this listener.
        /// </summary>
        public void Save()
        {
            // A fresh connection is opened because the one used in the constructor was disposed.
            using (ClientDatabaseConnection ports = new ClientDatabaseConnection(m_DSN, m_DSN.IsPortalServerDB, m_Config.LogTargetName))
            {
                // Complete is reached only after the delete and every insert, so an exception
                // part-way leaves the block uncompleted.
                using (TransactionalBlock tb = new TransactionalBlock(ports))
                {
                    // delete the old 
                    ConfigurationOptionCollection.Delete(ports, m_Config.Name + "LST", m_Config.InstanceName);

                    // ALL replaces the per-practice rows entirely; individual selections are not
                    // written.
                    if (m_AllSelected)
                    {
                        // save the wildcard
                        ConfigurationOption newOption = new ConfigurationOption(m_Config.Name + "LST",
                            m_Config.InstanceName,
                            "ALL",
                            "ALL");
                        // Name and value are both "ALL", which matches the single-option check in
                        // the constructor.
                        newOption.Save(ports, new ServiceUserAccount());
                    }
                    else
                    {
                        // save the selected practices
                        foreach (GaldaRelPractice p in m_Practices)
                        {
                            // With All off and nothing selected, no rows are written, and the
                            // constructor reads that back as no practices selected.
                            if (p.IsSelected)
                            {
                                // The practice id is stored as both name and value; the
                                // constructor matches on Value.
                                ConfigurationOption newOption = new ConfigurationOption(m_Config.Name + "LST",
                                    m_Config.InstanceName,
                                    p.Id,
                                    p.Id);
                                newOption.Save(ports, new ServiceUserAccount());
                            }
                        }
                    }
                    tb.Complete();
                }
            }
        }
    }
}
