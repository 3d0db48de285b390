/*
 * Runs a polling job that turns provider records changed since the last run into saved export
 * messages. The config class only supplies the polling defaults, and the processor builds its own
 * config from the same DSN and instance name it is given. On each run the processor opens one
 * database connection and uses it for all practices. For each practice it loads the changed
 * providers, serializes each one to XML and saves that as an export message. Any exception stops
 * the run, and its message text is returned.
 */
using System;
using System.Data.Odbc;
using System.Diagnostics;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Logging;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Properties;
using Logger = GalraNo.Core.Logging.Logger;
using MessageHandling=GalraNo.Core.ExceptionHandling.ExceptionHandler;

namespace GalraNo.GaldaRel.Plugins
{
	/// <summary>
	/// SyncProviders Config class
	/// </summary>
	[GlobalizedName("NameSyncProviders", typeof(GaldaRelSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedDescription("DescriptionSyncProviders", typeof(GaldaRelSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[LegacyGlobalizedName("LegacyNameSyncProviders", typeof(GaldaRelSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[QueueProcessorMinDBVersion()]
	[Serializable]
	public class GaldaRelSyncProvidersConfig : QueueProcessorConfigClient
	{
		#region Constructors
		/// <summary>
		/// Default Constructor for class
		/// </summary>
		public GaldaRelSyncProvidersConfig()
		{
		}

		/// <summary>
		/// Constructor which sets the database source and the service instance name.
		/// </summary>
		public GaldaRelSyncProvidersConfig(OdbcDataSource dsn, string instanceName) : base(dsn, Resources.NameSyncProviders, instanceName)
		{
		}
		#endregion

		#region Methods
		/// <summary>
		/// Set default values for class
		/// </summary>
		protected override void SetDefaultValues()
		{
			base.SetDefaultValues();
			
			// These are assigned after the base defaults, so they replace any interval and period
			// the base set.
			Interval = PollingInterval.EveryOtherDay;
			PollingPeriod = 4;									// Default of 4 day polling

		}

		#endregion
	}

	/// <summary>
	/// SyncProviders Processor class
	/// </summary>
	[GlobalizedName("NameSyncProviders", typeof(GaldaRelSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedDescription("DescriptionSyncProviders", typeof(GaldaRelSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[LegacyGlobalizedName("LegacyNameSyncProviders", typeof(GaldaRelSyncProvidersConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[QueueProcessorMinDBVersion()]
	[QueueProcessorConfigClass(typeof(GaldaRelSyncProvidersConfig))]
	public class GaldaRelSyncProvidersProcessor : QueueProcessorBase<GaldaRelSyncProvidersConfig>
	{
		#region Private Members

		/// <summary>
		/// The same value is the Type of every saved message and the suffix of the key sent with
		/// each completion event.
		/// </summary>
		private const string BRILELIX_EXPORT_MESSAGE_TYPE = "SYNC_PROV";
		#endregion

		#region Constructors
		/// <summary>
		/// Constructor which sets the database source for this class as well
		/// as the Service instance name.
		/// </summary>
		/// <param name="dsn">The DSN for the property database.</param>
		/// <param name="instanceName">The service instance from the service that instantiated this class.</param>
		public GaldaRelSyncProvidersProcessor(OdbcDataSource dsn, string instanceName) : base(dsn, new GaldaRelSyncProvidersConfig(dsn, instanceName))
		{			
		}
		#endregion

		#region Methods

		#region HandleMessageProcessing
		/// <summary>
		/// Saves an export message for each provider changed since the last run, per practice.
		/// </summary>
		/// <returns>Contains exception error.</returns>
		protected override string HandleMessageProcessing()
		{
			GaldaRelExportMessageCollection export = new GaldaRelExportMessageCollection();
			// Stays empty unless the catch block fills it, so callers get an empty string on
			// success.
			string retVal = string.Empty;
			// The completion-event key is built in steps: the GUID literal is trimmed and
			// uppercased, passed through ReplaceGuidChars, and then has the uppercased "SYNC_PROV"
			// appended.
			string messageTypeGuid =  "A008110D-5C45-4753-A286-0C88DAD7526A".Trim().ToUpper();
			messageTypeGuid = UtilityFunctions.ReplaceGuidChars(messageTypeGuid);

			messageTypeGuid += BRILELIX_EXPORT_MESSAGE_TYPE.Trim().ToUpper();
			try
			{
				//Data Source, close when done
				using (ClientDatabaseConnection dbConn = GetDBConnection())
				{
					// Holds the tick count at the start of one provider's export, so the event can
					// report elapsed milliseconds.
					long sendTimeStart = 0 ;

					// DEBUG
					FireEvent("Beginning Mail-Order Provider Export", enumQueueProcessorMessageType.Trace);
					Logger.Trace(m_LogWriter, "Beginning Mail-Order Provider Export");

					GaldaRelPracticesCollection practiceCollection = new GaldaRelPracticesCollection(dbConn);
				
					foreach (GaldaRelPractice practice in practiceCollection)
					{
						// Passing m_LastRunTime limits the set to providers changed since the
						// previous run, queried for this practice on the shared connection.
						GaldaRelExtendedInfoProvidersBaseCollection providerCollection = new GaldaRelExtendedInfoProvidersBaseCollection(dbConn, practice.PracticeId, m_LastRunTime);
                        foreach (GaldaRelProviderExtendedInfo provider in providerCollection)
                        {
                            sendTimeStart = System.Environment.TickCount;

                            // This must happen before ToXml below, so that the serialized provider
                            // carries the practice Id.
                            provider.NXPracticeId = practice.Id;

                            Logger.Trace(m_LogWriter, provider.ToString());

                            //*********Export************************
                            GaldaRelExportMessage exportMessage = new GaldaRelExportMessage();
                            // The message stores the raw GUID literal, not the processed key built
                            // at the top of the method.
                            exportMessage.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                            exportMessage.Type = BRILELIX_EXPORT_MESSAGE_TYPE;
                            exportMessage.NXPracticeGUID = practice.Id;
                            exportMessage.NXEnterpriseGUID = practice.NxEnterpriseId;
                            exportMessage.Message = SerializationUtility.ToXml(provider);

                            // An exception here or in any fetch leaves both loops, so the
                            // remaining providers and practices are skipped for this run.
                            exportMessage.Save(dbConn, m_ServiceAccount);
                            // Duration is the current tick count minus the value taken for this
                            // provider, in milliseconds.
                            FireTransCompleteEvent("Rx Provider Exported " + provider.Id, enumQueueProcessorMessageType.Success, System.Environment.TickCount - sendTimeStart, true, messageTypeGuid);
                        }
					}
				}
			} 
			catch (Exception ex)
			{
				retVal = UtilityFunctions.RecursiveExceptionMessage(ex);
				// GUI display is switched off before the handler logs the exception under
				// m_LogName.
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				MessageHandling.HandleException(ex, m_LogName);
			} 
			finally
			{
				// This runs after success and after a caught exception alike.
				FireEvent("Finishing Bulk State Export", enumQueueProcessorMessageType.Trace);
			}		
			return retVal;
		}
		#endregion
		#endregion
		
	}
}
