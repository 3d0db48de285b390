/*
 * Configures the PHR partial queue processor, which adds no settings of its own. Every field load
 * and every save goes to QueueProcessorConfigClient, and the only change is a default poll every
 * 30 seconds. The data source constructor passes the NamePHRPartial resource and the instance name
 * to the base class. Exceptions from loading a value or saving are logged through ExceptionHandler
 * with its GUI display turned off, not thrown to the caller.
 */
using System;
using System.Security.Cryptography;

using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Security;
using GalraNo.Core.Generics;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Notifications;

using GalraNo.Data;
using GalraNo.Data.Security;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Assemblies;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Interfaces;

using GalraNo.GaldaRel.HttpDownload;
using GalraNo.GaldaRel.HttpDownload.LoginScreenUtil;

namespace GalraNo.GaldaRel.Plugins
{
    [Serializable]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrPartialConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NamePHRPartial", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrPartialConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionPHRPartial", typeof(GalraNo.GaldaRel.Plugins.GaldaRelPhrPartialConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelPhrPartialConfig : QueueProcessorConfigClient
    {
       
        /// <summary>
        /// Adds nothing beyond the base constructor and, unlike the data source constructor, writes
        /// no trace entry.
        /// </summary>
        public GaldaRelPhrPartialConfig()
            : base()
        {
        }

        public GaldaRelPhrPartialConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, GalraNo.GaldaRel.Properties.Resources.NamePHRPartial, instanceName)
        {
            GalraNo.Core.Logging.Logger.Trace("GaldaRelPhrPartialConfig: Object created");
        }

        protected override void SetDefaultValues()
        {
            // Base defaults are applied first so the polling unit and period set next replace
            // whatever the base chose, giving one poll every 30 seconds.
            base.SetDefaultValues();

            this.Interval = GalraNo.GaldaRel.Contracts.PollingInterval.SECONDS;

            this.PollingPeriod = 30;
            Logger.Trace("GaldaRelPhrPartialConfig: SetDefaultValues() succeeded");            
        }

        protected override bool SetValue(string FldName, string val)
        {
            bool success = true;

            try
            {
                string fname = FldName.Trim().ToUpper();

                // Every field goes to the base class whatever its name, because this config has
                // none of its own; the field name is passed untrimmed.
                success = base.SetValue(FldName, val);
            }
            catch (Exception ex)
            {
                // ShowGUI is switched off before logging, so a failure while loading a value is
                // recorded under the log target with no dialog shown. The whole chain of inner
                // exception messages is also written to the console.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, base.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }

            return success;
        }

        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool success = true;

            try
            {
                success = base.Save(ref cdb);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                // As in the request config, an exception here makes Save return false.
                success = false;
            }

            return success;
        }
    }
}
