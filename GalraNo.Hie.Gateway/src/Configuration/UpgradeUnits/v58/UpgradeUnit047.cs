/*
 * Writes enterprise and practice settings into records tied to the external system of each RHIO
 * listed in the HIE configuration document, using the connection string from the gateway
 * Web.config. ExecuteInternal stores the start time, connection string and the two helpers in
 * fields that ConfigureMultiRhioSettings and its callees read, so it must run first. For each
 * RHIO's ExternalSystemId, the enterprise and practice rows are upserted through DBHelper.
 * InsertExternalSystemEntForMissingEnterprises is then called with the default RHIO's id.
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
    [Upgrade("5.8.1", 1.25, "5.8.1", 1.26, "8B7CEABC-FB1A-4161-8437-6751E8939C0D", Description = "Configure enterprise, practice and external system values for each RHIO configured in the HIEGateway")]
    public class UpgradeUnit047 : BaseUpgradeUnit
    {
        /// <summary>
        /// Shared state set by ExecuteInternal; these fields are reassigned on every run.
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
            return ConfigureMultiRhioSettings().AsList();
        }

        private UpgradeActivity ConfigureMultiRhioSettings()
        {
            try
            {
                // ExternalSystemId is read as an int for each RHIO element, and enterprise
                // settings are handled before practice settings for the same RHIO.
                foreach (var rhio in configHelper.GetAllRhios().Select(rhio => rhio.GetElementValueByName<int>("ExternalSystemId")))
                {
                    UpgradeEnterpriseSettings(rhio);
                    UpgradePracticeSettings(rhio);
                }

                // Runs only after all RHIOs have been processed, and only if none of them threw.
                var defaultRhioExtSysId = configHelper.GetDefaultRhio().GetElementValueByName<int>("ExternalSystemId");
                dbHelper.InsertExternalSystemEntForMissingEnterprises(defaultRhioExtSysId);
            }
            catch
            {
                // Every exception is caught without its detail and reported as ERROR. This method
                // does not undo writes that DBHelper calls have already made.
                return new UpgradeActivity(ActivityIndicator.ERROR, 1.26, "5.8.1", "Unable to complete 'enterprise' and 'practice' configuration settings upgrade for each RHIO configured in the HIEGateway.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }

            return new UpgradeActivity(ActivityIndicator.OK, 1.26, "5.8.1", "Successfully completed 'enterprise' and 'practice' configuration settings upgrade for each RHIO configured in the HIEGateway.")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }

        /// <summary>
        /// Upserts one record per enterprise preference row for the RHIO, with an existence check
        /// deciding between insert and update. A null or empty result does nothing.
        /// </summary>
        private void UpgradeEnterpriseSettings(int externalSystemId)
        {
            var entPrefs = dbHelper.GetEnterprisePrefsDtoForRhio(externalSystemId);
            if (entPrefs == null || entPrefs.Count() == 0)
                return;
            foreach (EnterprisePrefsDto entPref in entPrefs)
            {
                if (!dbHelper.ExternalSystemEntExistForRhio(entPref))
                {
                    // New records get both flag arguments as Y; the update path passes no flags.
                    dbHelper.InsertExternalSystemEnt(entPref, "Y", "Y");
                }
                else
                {
                    dbHelper.UpdateExternalSystemEnt(entPref);
                }
            }
        }

        /// <summary>
        /// Same insert-or-update pattern as UpgradeEnterpriseSettings, applied to the RHIO's
        /// practice rows.
        /// </summary>
        private void UpgradePracticeSettings(int externalSystemId)
        {
            var practMisces = dbHelper.GetPracticeMiscDtoForRhio(externalSystemId);
            if (practMisces == null || practMisces.Count() == 0)
                return;
            foreach (PracticeMiscDto practMisc in practMisces)
            {
                if (!dbHelper.ExternalSystemPractExistForRhio(practMisc))
                {
                    dbHelper.InsertExternalSystemPract(practMisc);
                }
                else
                {
                    dbHelper.UpdateExternalSystemPract(practMisc);
                }
            }
        }
    }
}
