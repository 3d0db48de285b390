/*
 * Sets up direct recipients per HISP by staging data in a temporary upgrade table.
 * ConfigureMultipleDirectRecipientsAvailablePerHISP creates the table, then stages a row for each
 * RHIO's external system id from the HIE configuration. If the staged record is found, it inserts
 * HIE, inbound referral and outbound referral recipients for that id. After the loop it calls the
 * three recipient deletes and drops the table. ExecuteInternal sets the fields these steps read,
 * so it must run first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;
using System.Data.SqlClient;
using System.Transactions;
using GalraNo.Hie.Gateway.BusinessObjects;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    [Upgrade("5.8.1", 1.26, "5.8.1", 1.27, "618079B3-CD1A-4BDB-A567-442B56727E1F", Description = "Configure multiple direct recipients available for each HISP")]
    public class UpgradeUnit048 : BaseUpgradeUnit
    {
        /// <summary>
        /// Set in ExecuteInternal and read by the configuring method; reassigned on every run.
        /// </summary>
        private string connectionString;
        private HieConfigHelper configHelper;
        private DBHelper dbHelper;
        private DateTime started;

        /// <summary>
        ///     Executes this instance of the upgrade unit
        /// </summary>
        /// <param name="configDocuments">The configuration documents.</param>
        /// <param name="progressReporter">The progress reporter.</param>
        /// <returns>List{UpgradeActivity}.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            started = DateTime.Now;
            var hieConfigDoc = GetConfig(configDocuments, VersionedDocumentType.HIE);
            var gatewayWebConfig = GetConfig(configDocuments, VersionedDocumentType.WEB);
            connectionString = GetConnectionString(gatewayWebConfig);
            configHelper = new HieConfigHelper(hieConfigDoc.Document);
            dbHelper = new DBHelper(connectionString);
            return ConfigureMultipleDirectRecipientsAvailablePerHISP().AsList();
        }

        private UpgradeActivity ConfigureMultipleDirectRecipientsAvailablePerHISP()
        {
                    
            try
            {
                dbHelper.CreateTempRecipientsUpgradeTable();
                // A value that does not parse as an int, such as empty text, gives a null id, and
                // that null is still passed to the staging and insert calls.
                foreach (var rhio in configHelper.GetAllRhios().Select(rhio => rhio.GetElementValueByName<string>("ExternalSystemId")))
                {
                    int? extSysId = null;
                    int idOut;
                    if(int.TryParse(rhio, out idOut))
                        extSysId = idOut;

                    dbHelper.InsertTempRecipientsUpgrade(extSysId);
                    // The three inserts run only when the staged record exists for that id,
                    // including a null id.
                    if (dbHelper.RecordExistInTemmpRecipientsUpgrade(extSysId))
                    {
                        dbHelper.InsertHieRecipient(extSysId);
                        dbHelper.InsertInboundReferralRecipient(extSysId);
                        dbHelper.InsertOutboundReferralRecipient(extSysId);
                    }
                }

                // The deletes and the drop run once, after every RHIO has been staged. An
                // exception earlier skips all of them.
                dbHelper.DeleteHieRecipient();
                dbHelper.DeleteInboundReferralRecipient();
                dbHelper.DeleteOutboundReferralRecipient();
                dbHelper.DropTempRecipientsUpgrade();
            }
            catch (Exception ex)
            {
                // The error message carries the full exception text.
                return new UpgradeActivity(ActivityIndicator.ERROR, 1.27, "5.8.1", string.Format("Unable to complete configuring multiple direct recipients available for each HISP.\r\nError : \"{0}\"", ex))
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }

            return new UpgradeActivity(ActivityIndicator.OK, 1.27, "5.8.1", "Successfully completed configuring multiple direct recipients available for each HISP.")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }
    }
}
