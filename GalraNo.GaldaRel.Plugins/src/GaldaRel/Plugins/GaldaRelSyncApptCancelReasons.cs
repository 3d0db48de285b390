using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Logging;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Properties;
using Logger = GalraNo.Core.Logging.Logger;
using MessageHandling=GalraNo.Core.ExceptionHandling.ExceptionHandler;

namespace GalraNo.GaldaRel.Plugins
{
	/// <summary>
	/// SyncApptCancelReasons Config class
	/// </summary>
	[GlobalizedName("NameSyncApptCancelReasons", typeof(GaldaRelSyncApptCancelReasonsConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncApptCancelReasonsConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedDescription("DescriptionGaldaRelSyncApptCancelReasons", typeof(GaldaRelSyncApptCancelReasonsConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[LegacyGlobalizedName("LegacyNameSyncApptCancelReasons", typeof(GaldaRelSyncApptCancelReasonsConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[QueueProcessorMinDBVersion()]
	[Serializable]
	public class GaldaRelSyncApptCancelReasonsConfig : QueueProcessorConfigClient
	{
		#region Constructors
		/// <summary>
		/// Default Constructor for class
		/// </summary>
		public GaldaRelSyncApptCancelReasonsConfig()
		{
		}

		/// <summary>
		/// Constructor which sets the database source and the service instance name.
		/// </summary>
		public GaldaRelSyncApptCancelReasonsConfig(OdbcDataSource dsn, string instanceName) : base(dsn, Resources.NameSyncApptCancelReasons, instanceName)
		{
		}
		#endregion

		#region Methods
		/// <summary>
		/// Set default values for class
		/// </summary>
		protected override void SetDefaultValues()
		{
			// Base defaults run first so the polling settings below replace whatever the base
			// assigns.
			base.SetDefaultValues();
			
			// Interval and PollingPeriod are set together here; the trailing note reads the pair
			// as one run per day.
			Interval = PollingInterval.Daily;
			PollingPeriod = 1;									// Default of 1 day polling

		}

		#endregion
	}

	/// <summary>
	/// SyncApptCancelReasons Processor class
	/// </summary>
	[GlobalizedName("NameSyncApptCancelReasons", typeof(GaldaRelSyncApptCancelReasonsConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncApptCancelReasonsConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[GlobalizedDescription("DescriptionSyncApptCancelReasons", typeof(GaldaRelSyncApptCancelReasonsConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[LegacyGlobalizedName("LegacyNameSyncApptCancelReasons", typeof(GaldaRelSyncApptCancelReasonsConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[QueueProcessorMinDBVersion()]
	[QueueProcessorConfigClass(typeof(GaldaRelSyncApptCancelReasonsConfig))]
	public class GaldaRelSyncApptCancelReasonsProcessor : QueueProcessorBase<GaldaRelSyncApptCancelReasonsConfig>
	{
		#region Private Members

		private const string BRILELIX_EXPORT_MESSAGE_TYPE = "SYNC_RSN";
		#endregion

		#region Constructors
		/// <summary>
		/// Constructor which sets the database source for this class as well
		/// as the Service instance name.
		/// </summary>
		/// <param name="dsn">The DSN for the property database.</param>
		/// <param name="instanceName">The service instance from the service that instantiated this class.</param>
		public GaldaRelSyncApptCancelReasonsProcessor(OdbcDataSource dsn, string instanceName) : base(dsn, new GaldaRelSyncApptCancelReasonsConfig(dsn, instanceName))
		{			
		}
		#endregion

		#region Methods

		#region HandleMessageProcessing
		/// <summary>
		/// Queues the appointment cancel reasons changed since the last run.
		/// </summary>
		/// <returns>Contains exception error.</returns>
		protected override string HandleMessageProcessing()
		{
			// An empty string means success; callers read any other value as the error text.
			string retVal = string.Empty;
			
			try
			{
				// Debug
				FireEvent("Beginning Sync Practice Settings Export", enumQueueProcessorMessageType.Trace);
				Logger.Trace(m_LogWriter, "Beginning Sync Practice Settings Export");

				// The same Config object is passed for all three constructor arguments, so the
				// data object and the engine both read this job's settings.
				ApptCancelReasonData dataObj = new ApptCancelReasonData( Config, Config, Config );
				GalraNo.GaldaRel.Engines.MessageQueueEngine engine = new MessageQueueEngine(Config, Config, Config);

				//Fetch List of Changed Events since last poll
				ApptCancelReason[] reasons = dataObj.FetchClientCancelReasons(m_LastRunTime);
				
				// The whole changed set is handed to the queue in one call, so a failure here
				// stops the job before anything else runs.
				engine.EnQueue(reasons);
				
			} 
			catch (Exception ex)
			{
				// Errors are caught and returned as text rather than rethrown, so the scheduler
				// keeps running after a failed pass.
				retVal = UtilityFunctions.RecursiveExceptionMessage(ex);
				// This global flag is cleared before handling so a service job never tries to show
				// a dialog.
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
				MessageHandling.HandleException(ex, m_LogName);
			} 
			finally
			{
				// This trace fires even after an exception.
				FireEvent("Finishing Bulk State Export", enumQueueProcessorMessageType.Trace);
			}		
			return retVal;
		}
		#endregion
		#endregion
		
	}
}
