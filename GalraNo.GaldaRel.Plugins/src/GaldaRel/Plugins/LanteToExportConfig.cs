using System;
using System.Collections;
using System.Collections.Generic;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.FootHold;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

using NG = GalraNo.GaldaRel.FootHold;
using QPLAttribs
    = GalraNo.GaldaRel.Attributes;
using System.Configuration;
using GalraNo.LanteTo;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// Queue processor configuration for the mail order eligibility export.
    /// </summary>
    [Serializable()]
    [QPLAttribs.GlobalizedName("NameMailOrderExport", typeof(LanteToExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QPLAttribs.LegacyGlobalizedName("LegacyNameMailOrderExport", typeof(LanteToExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QPLAttribs.GlobalizedCategory("CategoryMailOrder", typeof(LanteToExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QPLAttribs.GlobalizedDescription("DescriptionMailOrderExport", typeof(LanteToExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QPLAttribs.QueueProcessorMinDBVersion]
    public class LanteToExportConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// Default constructor. 
        /// </summary>
        public LanteToExportConfig()
        {

        }

        /// <summary>
        /// Builds a new <see cref="LanteToExportConfig"/> object from the given DSN and instance name.
        /// </summary>
        /// <param name="dsn">The <see cref="OdbcDataSource"/> that represents the connection to the practice SQL database.</param>
        /// <param name="instanceName">The name of the instance.</param>
        public LanteToExportConfig(OdbcDataSource dsn, String instanceName)
            : base(dsn, Properties.Resources.NameMailOrderExport, instanceName)
        {

            try
            {

                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(dsn, dsn.IsPortalServerDB, LogTargetName))
                {
                    // Preferences and the clearinghouse dictionary in Tag are only loaded against
                    // a practice database. On a portal server database, Tag stays unset.
                    if (!cdb.IsGaldaRelServerDB)
                    {
                        //load preferences
                        BuildPreferenceList();
                        Tag = new ClearingHouseDictionary(cdb);
                        SetLocalVariables();
                    }
                }

                //NOTE:  this is here to update all clients to the new server addresses
                if (ServerAddress.Trim().Equals("203.0.113.50")) ServerAddress = "if.portal.example";
                // Older configurations stored raw addresses, and these are mapped to host names on
                // load. Only an exact match after trimming is replaced. Any other value is kept as
                // it is.
                if (ServerAddress.Trim().Equals("203.0.113.51")) ServerAddress = "if-lanteto-test.portal.example";
                if (ServerAddress.Trim().Equals("203.0.113.52")) ServerAddress = "if-lanteto-prod.portal.example";

            }
            catch (Exception ex)
            {
                // The GUI is turned off so that a failure during construction is only logged. The
                // object is still returned, possibly with partial settings.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, LogTargetName);
            }
        }

        /// <summary>
        /// Saves this config to a database as a <see cref="QueueProcessorConfig"/>.
        /// </summary>
        /// <param name="cdb">The <see cref="ClientDatabaseConnection"/> where it will be saved.</param>
        /// <returns></returns>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            Boolean bRet = true;
            string query = string.Empty;
            bool CDBExists;
            bool ERXExists;

            try
            {
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    // The base save, the clearinghouse credentials and the ERX interchange record
                    // share one transaction. An exception before tb.Complete() means none of them
                    // is committed, and Save returns false.
                    bRet = base.Save(ref cdb);

                    // The clearinghouses table may not exist in every database. When it is
                    // missing, the credential update is skipped and the save still succeeds.
                    CDBExists = cdb.DoesTableExist("clearinghouses");
                    //CMS changes. ERX activation editing the database directly for clearinghouses
                    if (CDBExists)
                    {
                        // The database's own IsProductionDB flag decides whether the test or the
                        // production credentials are written. The server address chosen in
                        // SetDefaultValues does not affect this.
                        if (!cdb.IsProductionDB)
                        {
                            query = "UPDATE clearinghouses SET user_id = '<TEST_USER_ID>', password = '<TEST_PASSWORD>' where  id = '5'";
                        }
                        else
                        {
                            query = "UPDATE clearinghouses SET user_id = '<PROD_USER_ID>', password = '<PROD_PASSWORD>' where  id = '5'";
                        }
                        cdb.ExecuteNonQuery(query);
                    }
                        
                    ERXExists = cdb.DoesTableExist("erx_interchange_info");
                    if (ERXExists)
                    {
                        ERXInterchange info = new ERXInterchange();
                        // The interchange record is reset to its defaults on every save, then only
                        // the security info is set for the current environment.
                        info.LoadDefaults();
                        info.SecurityInfo = cdb.IsProductionDB ? "<PROD_PASSWORD>" : "<TEST_PASSWORD>";
                        info.Save(cdb, m_ServiceUserAccount);
                    }
                    tb.Complete();
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                bRet = false;
            }
            return bRet;
        }

        #region IRootBrowsable Members

        /// <summary>
        /// Sets default values for the instance variables specific to this class.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();

            //set variables
            this.Interval = PollingInterval.FifteenMinutes;		//default 15 mins
            // PollingPeriod is counted in minutes and has to stay in step with Interval.
            this.PollingPeriod = 15; //15 minutes interval for LanteToExport
   
            AssemblySettings asmSettings = new AssemblySettings();

            // The environment comes from the DSN entry. An app setting overrides the host name,
            // and a missing or empty key falls back to the built-in host.
            if (DSNEntry.IsProductionDatabase)
            {
                //setting component server settings for CMS/LANTETO LIVE
                ServerAddress = ConfigurationManager.AppSettings["URLLantetoProdDefault"];
                if (string.IsNullOrEmpty(ServerAddress))
                {
                    ServerAddress = "if-lanteto-prod.portal.example";
                }
                
            }
            else
            {
                //setting component to TEST SETTINGS FOR CMS/LANTETO
                ServerAddress = ConfigurationManager.AppSettings["URLLantetoTestDefault"];
                if (string.IsNullOrEmpty(ServerAddress))
                {
                    ServerAddress = "if-lanteto-test.portal.example";
                }
                
            }                    
        }

        #endregion

        #region ConfigPostProcessor Members

        /// <summary>
        /// Called after all instance configurations have been deployed in a deployment session.  Exports the
        /// system, enterprise and practice records of this instance as export messages.
        /// </summary>
        /// <param name="cdb">The configuration database connection being deployed to.</param>
        /// <returns>true if successful; otherwise false.</returns>
        public override bool PostConfigurationProcessing(ref ClientDatabaseConnection cdb)
        {
            bool bRet = true;


            try
            {
                // A disabled instance reports success so that it does not fail the deployment
                // session.
                if (!Enabled)
                    return bRet;

                // Find System 
                GaldaRelSystemCollection sysVars = new GaldaRelSystemCollection(cdb);
                // System entries are committed in their own transaction before any enterprise is
                // processed, so sysVars[0] below refers to a saved record.
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    // Ensure 1, and only 1, system level entry
                    if (sysVars.Count == 0)
                    {
                        // If no system entry exists, one is created so that there is always
                        // exactly one parent for enterprises and practices.
                        sysVars.Add(new GaldaRelSystem());
                        sysVars[0].Save(cdb, m_ServiceUserAccount);
                    }

                    // Write out a copy of system level entry for all instances
                    foreach (GaldaRelSystem sys in sysVars)
                    {
                        ExportObject(cdb, sys, "RYNC_SYS");
                    }
                    tb.Complete();
                }

                //
                // Export info for all enterprises this instance is a member of...
                //
                GaldaRelEnterpriseCollection enterprises = new GaldaRelEnterpriseCollection(cdb);
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    foreach (GaldaRelEnterprise ent in enterprises)
                    {
                        // Each enterprise is handled on its own. A failure is logged and the loop
                        // continues, and tb.Complete() still commits the enterprises that
                        // succeeded.
                        try
                        {
                            // if the "parent" entry is missing, populate...
                            if (String.IsNullOrEmpty(ent.NXSystemID))
                            {
                                // An enterprise without a parent is attached to the first system
                                // entry.
                                ent.NXSystemID = sysVars[0].Id;
                            }

                            ent.Save(cdb, m_ServiceUserAccount);
                            ExportObject(cdb, ent, "RYNC_ENTER");
                        }
                        catch (Exception enterExportException)
                        {
                            GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                            GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(enterExportException, LogTargetName);
                        }
                    }
                    tb.Complete();
                }

                //
                // Iterate through all the enterprise objects this instance is a member of, get all the
                // practices that are members of those enterprises and export them...
                //
                enterprises = new GaldaRelEnterpriseCollection(cdb);
                foreach (GaldaRelEnterprise ent in enterprises)
                {
                    GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, ent);

                    // Practices get one transaction per enterprise, so a failure in one
                    // enterprise's transaction does not roll back the others.
                    using (TransactionalBlock tb = new TransactionalBlock(cdb))
                    {
                        foreach (GaldaRelPractice prac in practices)
                        {
                            try
                            {
                                // Ensure that the 'Parent' key values are populated
                                if (String.IsNullOrEmpty(prac.NxSystemId))
                                {
                                    prac.NxSystemId = sysVars[0].Id;
                                }

                                // The enterprise keys are overwritten on every run, so a practice
                                // always follows the enterprise it is listed under.
                                prac.EnterpriseId = ent.EMRId;
                                prac.NxEnterpriseId = ent.Id;

                                prac.Save(cdb, m_ServiceUserAccount);

                                // Webtexts should not be sent with GaldaRelPractice
                                prac.WebTexts.Clear();
                                ExportObject(cdb, prac, "RYNC_PRACT");
                            }
                            catch (Exception practExportException)
                            {
                                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(practExportException, LogTargetName);
                            }
                        }
                        tb.Complete();
                    }
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, LogTargetName);
                // False is only returned when something fails outside the per-item handlers.
                // Failures on individual enterprises or practices are logged and still return
                // true.
                bRet = false;
            }
            return bRet;
        }

        #endregion

        #region Object Overrides Methods

        /// <summary>
        /// Overrides the standard ToString method of the object to return something useful
        /// </summary>
        /// <returns>the object as a string</returns>
        public override string ToString()
        {
            // No fields are added, so the result is the same as the base ToString.
            System.Text.StringBuilder buff = new System.Text.StringBuilder(base.ToString());

            return buff.ToString();
        }


        #endregion

        #region utility methods

        /// <summary>
        /// Creates a <see cref="GaldaRelExportMessage"/> that contains the serialized XML of the <paramref name="obj"/>
        /// parameter and saves that message.
        /// </summary>
        /// <param name="cdb">an open client database connection object</param>
        /// <param name="obj">GaldaRelPractice that will be serialized</param>
        /// <param name="msgType">Message type code</param>
        private void ExportObject(ClientDatabaseConnection cdb, GaldaRelPractice obj, String msgType)
        {
            GaldaRelExportMessage exportMessage = new GaldaRelExportMessage();

            // Every call creates a new message ID, so each deployment queues a fresh set of
            // messages rather than replacing earlier ones.
            exportMessage.Id = Guid.NewGuid().ToString();
            exportMessage.Message = SerializationUtility.ToXml(obj);
            exportMessage.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A"; // ExporterExtender Generic
            exportMessage.Name = String.Format("Export of Practice \"{0}\" ({1})", this.Name, obj.Id);
            exportMessage.NXEnterpriseGUID = obj.NxEnterpriseId;
            exportMessage.NXPracticeGUID = obj.Id;
            exportMessage.NXSystemGUID = obj.NxSystemId;
            exportMessage.Type = msgType;
            // The message is saved under a new ServiceUserAccount, not under m_ServiceUserAccount.
            exportMessage.Save(cdb, new ServiceUserAccount());
        }

        /// <summary>
        /// Creates a <see cref="GaldaRelExportMessage"/> that contains the serialized XML of the <paramref name="obj"/>
        /// parameter and saves that message.
        /// </summary>
        /// <param name="cdb">an open client database connection object</param>
        /// <param name="obj">GaldaRelEnterprise that will be serialized</param>
        /// <param name="msgType">Message type code</param>
        public Boolean ExportObject(ClientDatabaseConnection cdb, GaldaRelEnterprise obj, String msgType)
        {
            GaldaRelExportMessage exportMessage = new GaldaRelExportMessage();

            exportMessage.Id = Guid.NewGuid().ToString();
            exportMessage.Message = SerializationUtility.ToXml(obj);
            exportMessage.Id = exportMessage.Id;
            exportMessage.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A"; // ExporterExtender Generic
            exportMessage.Name = String.Format("Export of Enterprise \"{0}\" ({1})", this.Name, obj.Id);
            // An enterprise message carries only the system and enterprise keys. No practice GUID
            // is set.
            exportMessage.NXEnterpriseGUID = obj.Id;
            exportMessage.NXSystemGUID = obj.NXSystemID;
            exportMessage.Type = msgType;
            return exportMessage.Save(cdb, new ServiceUserAccount());
        }

        /// <summary>
        /// Creates a <see cref="GaldaRelExportMessage"/> that contains the serialized XML of the <paramref name="obj"/>
        /// parameter and saves that message.
        /// </summary>
        /// <param name="cdb">an open client database connection object</param>
        /// <param name="obj">GaldaRelSystem that will be serialized</param>
        /// <param name="msgType">Message type code</param>
        public Boolean ExportObject(ClientDatabaseConnection cdb, GaldaRelSystem obj, String msgType)
        {
            GaldaRelExportMessage exportMessage = new GaldaRelExportMessage();

            exportMessage.Id = Guid.NewGuid().ToString();
            exportMessage.Message = SerializationUtility.ToXml(obj);
            exportMessage.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A"; // ExporterExtender Generic
            // A system message carries only the system key and a fixed name, since there is one
            // system entry for all instances.
            exportMessage.Name = "Export of System";
            exportMessage.NXSystemGUID = obj.Id;
            exportMessage.Type = msgType;
            return exportMessage.Save(cdb, new ServiceUserAccount());
        }

        /// <summary>
        /// Sets local variables
        /// </summary>
        private void SetLocalVariables()
        {
          
        }

        /// <summary>
        /// Builds the list of preferences on the Configuration screen.
        /// </summary>
        private void BuildPreferenceList()
        {
            
        }
       

        #endregion
    }
}
