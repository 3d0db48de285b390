/*
 * Holds the settings of the export queue processor and does the database work that must follow a
 * settings change. The constructor maps three fixed server values to host names. SetDefaultValues
 * gives an hourly schedule and a server address read from assembly settings.
 * PostConfigurationProcessing saves and renames categories, then exports systems, enterprises and
 * each enterprise's practices. It works in that order because the later steps take the first
 * system's id.
 */
using System;
using System.Security;
using GalraNo.Core.ConfigurationSettings;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Data.ComponentSupport;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.FootHold;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// Configuration class for GaldaRel processor.
    /// </summary>
    [Serializable]
    [GlobalizedName("NameGaldaRelExport", typeof(GaldaRelExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelExport", typeof(GaldaRelExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameGaldaRelExport", typeof(GaldaRelExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelExportConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// Default Constructor
        /// </summary>
        public GaldaRelExportConfig() : base() { }

        /// <summary>
        /// Constructor with DSN and InstanceName
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceName"></param>
        public GaldaRelExportConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NameGaldaRelExport, instanceName)
        {
            // Each value is compared after Trim, but the whole stored value is replaced, spaces
            // included. A value that matches none of the three checks stays as it is.
            if (ServerAddress.Trim().Equals("203.0.113.50"))
                ServerAddress = "if.portal.example";

            if (ServerAddress.Trim().Equals("203.0.113.51"))
                ServerAddress = "if-lanteto-test.portal.example";

            if (ServerAddress.Trim().Equals("203.0.113.52"))
                ServerAddress = "if-lanteto-prod.portal.example";

        }

        /// <summary>
        /// Set default values of the connectivity parameters
        /// </summary>
        protected override void SetDefaultValues()
        {
            // Errors here are logged and swallowed, so the settings keep whatever values were set
            // before the failing step.
            try
            {
                //Call the base connectivity parameter default value method.
                base.SetDefaultValues();
                // Replaces the base schedule with hourly polling.
                Interval = PollingInterval.Hourly;
                PollingPeriod = 1;

                AssemblySettings _Settings = new AssemblySettings();
                // Reads the URLGaldaRelDefault key from the assembly's settings.
                ServerAddress = _Settings["URLGaldaRelDefault"];
                // If the setting is missing or empty, a fixed host name is used instead.
                if (String.IsNullOrEmpty(ServerAddress))
                    ServerAddress = "if.portal.example";
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
            }
        }

        /// <summary>
        /// Method that handles what needes to occur after processor settings are changed.
        /// </summary>
        /// <param name="cdb"></param>
        /// <returns></returns>
        public override bool PostConfigurationProcessing(ref ClientDatabaseConnection cdb)
        {
            // Stays true unless the outer catch runs. Errors caught for a single enterprise or
            // practice do not change it.
            bool result = true;

            
            try
            {
                // A disabled processor skips all of the work below and reports success.
                if (!Enabled)
                    return result;

                // The category saves and renames share one transaction, which is completed only
                // after every statement has run.
                using (GalraNo.GaldaRel.Data.TransactionalBlock TB = new GalraNo.GaldaRel.Data.TransactionalBlock(cdb))
                {
                    GaldaRelWorkFlowTaskCategoryCollection cats = new GaldaRelWorkFlowTaskCategoryCollection();
                    // Every category is marked dirty so that Save writes all of them, not just
                    // changed ones.
                    cats.SetAllDirtyStatus(true);
                    cats.Save(cdb, m_ServiceUserAccount);

                    GalraNo.GaldaRel.Communications.MessageCategoryCollection _mesageCategories = new GalraNo.GaldaRel.Communications.MessageCategoryCollection(true);
                    _mesageCategories.Save(cdb, m_ServiceUserAccount);

                    // Each rename matches only the old description, so running this again after a
                    // success changes no rows.
                    string CategorySql = "update brilelix_practice_web_settings  set description = 'INSTANT MEDICAL HISTORY' where description = 'INSTANCE MEDICATION HISTORY'";
                    cdb.ExecuteNonQuery(CategorySql);

                    string CategorySql2 = "update brilelix_practice_web_settings  set description = 'ONLINE FORMS' where description = 'TEMPLATES'";
                    cdb.ExecuteNonQuery(CategorySql2);

                    string CategorySql3 = "update brilelix_practice_web_settings  set description = 'MY ACCOUNT' where description = 'PROFILE'";
                    cdb.ExecuteNonQuery(CategorySql3);

                    string CategorySql4 = "update brilelix_practice_web_settings  set description = 'SECURE COMMUNICATIONS' where description = 'MESSAGES'";
                    cdb.ExecuteNonQuery(CategorySql4);

                    // Turns a parent id of 0 into NULL. Rows that already hold NULL are left
                    // alone.
                    string IMHSql = "update ngweb_imh_complaints set parent_complaint_id = NULL where parent_complaint_id = 0";
                    cdb.ExecuteNonQuery(IMHSql);

                    string IMHSql2 = "update  security_items set description = 'Interactive Medical History'" +
                                 "\r\nwhere description = 'Instant Medical History Configuration'";
                    cdb.ExecuteNonQuery(IMHSql2);

                    string IMHSql3 = "update  menu_items set description = 'Interactive Medical History'" +
                                 "\r\nwhere description = 'Instant Medical History Configuration'";
                    cdb.ExecuteNonQuery(IMHSql3);
                    
                    TB.Complete();
                }

                // Loaded outside the transaction below. The later steps use systems[0], so the
                // list must not be empty when they run.
                GaldaRelSystemCollection systems = new GaldaRelSystemCollection(cdb);

                using (GalraNo.GaldaRel.Data.TransactionalBlock TB = new GalraNo.GaldaRel.Data.TransactionalBlock(cdb))
                {
                    // On an empty table, one new system is added and saved first. This gives the
                    // enterprise and practice steps a first system to fall back on.
                    if (systems.Count == 0)
                    {
                        systems.Add(new GaldaRelSystem());
                        systems[0].Save(cdb, m_ServiceUserAccount);
                    }

                    // Every system is exported, including a system that was just created.
                    foreach (GaldaRelSystem s in systems)
                    {
                        s.Export(cdb, m_ServiceUserAccount);
                    }

                    TB.Complete();
                }

                GaldaRelEnterpriseCollection enterprises = new GaldaRelEnterpriseCollection(cdb);

                using (GalraNo.GaldaRel.Data.TransactionalBlock TB = new GalraNo.GaldaRel.Data.TransactionalBlock(cdb))
                {
                    // Each enterprise has its own try, so one failure is logged and the rest still
                    // run. TB.Complete is still reached afterwards.
                    foreach (GaldaRelEnterprise ent in enterprises)
                    {
                        try
                        {
                            // An enterprise with no system id is given the first system's id.
                            if (string.IsNullOrEmpty(ent.NXSystemID))
                                ent.NXSystemID = systems[0].Id;

                            // The enterprise is forced dirty so Save writes it even when nothing
                            // changed, and Export runs after the save.
                            ent.IsDirty = true;
                            ent.Save(cdb, m_ServiceUserAccount);
                            ent.Export(cdb, m_ServiceUserAccount);
                        }
                        catch (Exception ex)
                        {
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(ex, LogTargetName);
                        }
                    }

                    TB.Complete();
                }

                // The enterprises are loaded again from the database, after the saves above,
                // before their practices are processed.
                enterprises = new GaldaRelEnterpriseCollection(cdb);
                foreach (GaldaRelEnterprise ent in enterprises)
                {
                    // Each enterprise's practices get a separate transaction, so a failure with
                    // one enterprise does not affect another.
                    GaldaRelPracticesCollection nexPractices = new GaldaRelPracticesCollection(cdb, ent);

                    using (GalraNo.GaldaRel.Data.TransactionalBlock TB = new TransactionalBlock(cdb))
                    {
                        foreach (Practice.GaldaRelPractice npr in nexPractices)
                        {
                            try
                            {
                                // Each practice is loaded again by PracticeId, and that copy is
                                // the one changed and saved.
                                Practice.GaldaRelPractice _savedPractice = new Practice.GaldaRelPractice(cdb, npr.PracticeId);
                                if (String.IsNullOrEmpty(_savedPractice.NxSystemId))
                                    _savedPractice.NxSystemId = systems[0].Id;

                                _savedPractice.IsDirty = true;
                                // Links the practice to its enterprise twice: EnterpriseId takes
                                // the enterprise's EMRId and NxEnterpriseId takes its Id.
                                _savedPractice.EnterpriseId = ent.EMRId;
                                _savedPractice.NxEnterpriseId = ent.Id;
                                _savedPractice.Save(cdb, m_ServiceUserAccount);
                                _savedPractice.Export(cdb, m_ServiceUserAccount);
                            }
                            catch (Exception ex)
                            {
                                ExceptionHandler.ShowGUI = false;
                                ExceptionHandler.HandleException(ex, LogTargetName);
                            }
                        }

                        TB.Complete();
                    }
                }
            }
            catch (Exception ex)
            {
                // Reached by failures outside the per-item catches, such as loading a collection
                // or running a rename statement. They make the method return false.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
                result = false;
            }

            return result;
        }
    }
}
