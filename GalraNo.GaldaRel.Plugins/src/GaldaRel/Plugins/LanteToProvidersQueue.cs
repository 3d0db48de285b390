/*
 * Defines a provider-sync config and a processor that writes every practice's providers into the
 * database as export messages. The config copies the option values stored under the export config
 * for the same instance. It turns ForceReset on when no FORCE RESET option is stored. When
 * ForceReset is on, the processor moves its last run time back to 1980 before loading providers.
 * For each practice, the processor serializes each provider to XML and saves it as a message with
 * a fixed GUID and type. SaveLastRunTime then stores FORCE RESET as False, so later constructions
 * no longer force a reset.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Common;
using GalraNo.GaldaRel.Managers;
using System.Data.Odbc;
using GalraNo.GaldaRel.Practice;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Properties;
using GalraNo.GaldaRel;

using Threading = System.Threading;

namespace GalraNo.GaldaRel.Plugins
{
   [Serializable]
   [QueueProcessorMinDBVersion]
   [GlobalizedCategory("CategoryMailOrder", typeof(LantetoSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedName("NameMailOrderProviders", typeof(LantetoSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedDescription("DescriptionMailOrderProviders", typeof(LantetoSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [LegacyGlobalizedName("LegacyNameMailOrderProviderSync", typeof(LantetoSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
   public class LantetoSyncProvidersConfig : QueueProcessorConfigClient
   {
      public LantetoSyncProvidersConfig() { }
      /// <summary>
      /// Read and cleared by the processor; true requests a run from the 1980 date.
      /// </summary>
      private bool m_ForceReset;

      public LantetoSyncProvidersConfig(OdbcDataSource dsn, string instanceName) :
         base(dsn, Resources.NameMailOrderProviders, instanceName)
      {
         using (ClientDatabaseConnection DBConn = new ClientDatabaseConnection(dsn, dsn.IsPortalServerDB, LogTargetName))
         {
            //set from db - existing lanteto export config
            ConfigurationOptionCollection c = new ConfigurationOptionCollection(DBConn,
               Resources.NameMailOrderExport, instanceName, "Enabled");
            // Each option is applied by name through SetValue, so this config takes on the export
            // config's settings for the same instance.
            foreach (ConfigurationOption o in c)
            {
               SetValue(o.Name, o.Value);
            }

            //get the force reset option
            c = new ConfigurationOptionCollection(DBConn, Resources.NameMailOrderProviders, instanceName, "FORCE RESET");
            // Only whether a FORCE RESET option exists matters here, not its stored value;
            // SaveLastRunTime is what writes it.
            if (c.Count == 0)
            {
               m_ForceReset = true;
            }
         }
      }

      protected override void SetDefaultValues()
      {
         base.SetDefaultValues();

         // Defaults to daily polling with a period of 4, with reset off.
         Interval = PollingInterval.Daily;
         PollingPeriod = 4;
         m_ForceReset = false;
      }

      /// <summary>
      /// Hidden from property browsing, since it is managed in code rather than edited.
      /// </summary>
      [Browsable(false)]
      public bool ForceReset
      {
         get { return m_ForceReset; }
         set { m_ForceReset = value; }
      }
   }

   [QueueProcessorMinDBVersion]
   [GlobalizedCategory("CategoryMailOrder", typeof(LantetoSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedName("NameMailOrderProviders", typeof(LantetoSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedDescription("DescriptionLanteToProviders", typeof(LantetoSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [LegacyGlobalizedName("LegacyNameMailOrderProviderSync", typeof(LantetoSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [QueueProcessorConfigClass(typeof(LantetoSyncProvidersConfig))]
   public class LanteToSyncProvidersProcessor : QueueProcessorBase<LantetoSyncProvidersConfig>
   {
      private const string BRILELIX_EXPORT_MESSAGE_TYPE = "RXPRVUPL";

      public LanteToSyncProvidersProcessor(OdbcDataSource dsn, string instanceName)
         : base(dsn, new LantetoSyncProvidersConfig(dsn, instanceName))
      {
      }

      protected override string HandleMessageProcessing()
      {
         // Built the same way as the export queue's handler key, but used here only as the type
         // tag on completion events.
         string typeGuid = "A008110D-5C45-4753-A286-0C88DAD7526A".Trim().ToUpper();
         typeGuid = UtilityFunctions.ReplaceGuidChars(typeGuid);
         typeGuid += BRILELIX_EXPORT_MESSAGE_TYPE.Trim().ToUpper();
         if (Config.ForceReset)
         {
            // The 1980 date is passed to each provider query in place of the real last run time.
            // The flag is cleared in memory at once, while the stored option is updated later.
            m_LastRunTime = new DateTime(1980, 1, 1, 12, 0, 0);
            Config.ForceReset = false;
         }

         string msg = string.Empty;
         try
         {
            using (ClientDatabaseConnection DBConn = GetDBConnection())
            {
               long currentTime = 0;
               FireEvent("Beginning Mail-Order Provider Export", enumQueueProcessorMessageType.INFORMATION);
               Logger.Trace(m_LogWriter, "Beginning Mail-Order Provider Export");
               GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(DBConn);
               foreach (GaldaRelPractice practice in practices)
               {
                  LanteToProviderCollection providers = new LanteToProviderCollection(DBConn, practice.PracticeId, m_LastRunTime);
                  foreach (GaldaRelProviderExtendedInfo provider in providers)
                  {
                     currentTime = Environment.TickCount;
                     // Stamps the practice's Id onto the provider before it is logged and
                     // serialized.
                     provider.NXPracticeId = practice.Id;
                     Logger.Trace(m_LogWriter, provider.ToString());

                     GalraNo.GaldaRel.Messages.GaldaRelExportMessage xmlRecord = new GalraNo.GaldaRel.Messages.GaldaRelExportMessage();
                     // The ProviderUpload type doesn't fit with the GuidLookupTableGenerator method, so we hard coded it in the message.
                     xmlRecord.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                     xmlRecord.Type = BRILELIX_EXPORT_MESSAGE_TYPE;
                     xmlRecord.NXPracticeGUID = practice.Id;
                     xmlRecord.NXEnterpriseGUID = practice.NxEnterpriseId;
                     // The provider's XML should serialize just fine into the Message field.
                     xmlRecord.Message = SerializationUtility.ToXml(provider);

                     // Saved under the service account, one row per provider.
                     xmlRecord.Save(DBConn, m_ServiceAccount);
                     // Success is always reported as true, because any failure throws out of both
                     // loops and ends the whole run.
                     FireTransCompleteEvent("Rx Provider Exported " + provider.Id,
                                            enumQueueProcessorMessageType.TRANS_COMPLETE,
                                            Environment.TickCount - currentTime, true, typeGuid);
                  }
               }
            }
         }
         catch (Exception ex)
         {
            // One exception stops the remaining practices and providers; its flattened text is
            // returned.
            msg = UtilityFunctions.RecursiveExceptionMessage(ex);
            ExceptionHandler.ShowGUI = false;
            ExceptionHandler.HandleException(ex, m_LogName);
         }
         finally
         {
            FireEvent("Finishing Bulk State Export", enumQueueProcessorMessageType.INFORMATION);
         }
         return msg;
      }

      /// <summary>
      /// Reports failure as false instead of throwing. If the base save throws, the FORCE RESET
      /// option is not written.
      /// </summary>
      protected override bool SaveLastRunTime(ClientDatabaseConnection DBConn, NGWebObject currentUser)
      {
         bool b = true;
         try
         {
            base.SaveLastRunTime(DBConn,currentUser);
            //the provider sync has finished successfully, so can set the flag to false
            Config.ForceReset = false;

            // Stores "False" under this processor's name and instance, which makes the next config
            // construction leave ForceReset off.
            ConfigurationOption o = new ConfigurationOption(Name, Config.InstanceName, "FORCE RESET", false.ToString());
            o.Save(DBConn, currentUser);
         }
         catch (Exception e)
         {
            b = false;
            ExceptionHandler.ShowGUI = false;
            ExceptionHandler.HandleException(e, m_LogName);
         }
         return b;
      }
   }
}
