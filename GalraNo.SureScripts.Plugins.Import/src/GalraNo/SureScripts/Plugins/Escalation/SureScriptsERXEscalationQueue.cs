/*
 * Runs the retail escalation queue on QueueProcessorBase, using a SureScriptsERXEscalationConfig
 * loaded from the same data source. Each processing cycle builds a
 * SureScriptsEscalationQueueProcessor from the config and this queue, uploads pending data, and
 * periodically asks it to retry errors, counting cycles in miRetryErrorCounter. Failures become
 * the returned error text instead of propagating.
 */
using System;

using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;

using GalraNo.Core.ExceptionHandling;

namespace GalraNo.SureScripts.Plugins.Escalation
{
    [GlobalizedCategoryAttribute( "CategoryRetail", typeof(SureScriptsERXEscalationConfig), "SureScriptsERX.Properties.Resources" )]
	[GlobalizedNameAttribute( "NameRetailEscalation", typeof(SureScriptsERXEscalationConfig), "SureScriptsERX.Properties.Resources" )]
	[GlobalizedDescriptionAttribute( "DescriptionRetailEscalation", typeof(SureScriptsERXEscalationConfig), "SureScriptsERX.Properties.Resources" )]
	[LegacyGlobalizedNameAttribute( "LegacyNameRetailEscalaion", typeof(SureScriptsERXEscalationConfig), "SureScriptsERX.Properties.Resources" )]
	[QueueProcessorConfigClassAttribute(typeof(SureScriptsERXEscalationConfig), QueueProcessorScope.Any)]
	[QueueProcessorMinDBVersionAttribute( "5.5.27.1" )]
	public class SureScriptsERXEscalationQueue : QueueProcessorBase<SureScriptsERXEscalationConfig>
	{
		private const int TimeSpanExport = 5;

		private OdbcDataSource m_dsn;
        private ProcessorLog EscalationLog = new ProcessorLog();
		/// <summary>
		/// Cycle counter for RetryErrors; it advances only on cycles where UploadData does not
		/// throw.
		/// </summary>
		private int miRetryErrorCounter = 0;

		public SureScriptsERXEscalationQueue( OdbcDataSource dsn )
			: base( dsn, new SureScriptsERXEscalationConfig( dsn ) )
		{
			m_dsn = dsn;
			// Copies this instance's archive directory setting into ProcessorUtility.
			ProcessorUtility.LogArchiveDirectory = Config.LogArchiveDirectory;
		}

		public SureScriptsERXEscalationQueue( OdbcDataSource dsn, string instanceName )
			: base( dsn, new SureScriptsERXEscalationConfig( dsn, instanceName ) )
		{
			m_dsn = dsn;
			ProcessorUtility.LogArchiveDirectory = Config.LogArchiveDirectory;
		}

		/// <summary>
		/// Returns an empty string on success, or the nested exception messages on failure; the
		/// using block disposes the processor in either case.
		/// </summary>
		protected override string HandleMessageProcessing()
		{
			string sError = "";
			try
			{
				using (SureScriptsEscalationQueueProcessor ssqp = new SureScriptsEscalationQueueProcessor(this.Config.DSNEntry, this.Config, this, EscalationLog))
				{
					ssqp.UploadData();

					int msgSucceeded = ssqp.MessageCount;
					int msgFailed = ssqp.ErrorCount;
					// Starting from 0, the counter reaches 12 on the 13th successful cycle, which
					// retries and resets it, so retries run once every 13 cycles.
					if (miRetryErrorCounter == 12) // Do this every 12 cycles ~ every hour at 5 min cycles
					{
						ssqp.RetryErrors();
						miRetryErrorCounter = 0;
					}
					else
					{
						miRetryErrorCounter++;
					}
				}
			}
			catch (Exception e)
			{
				EscalationLog.CatchHandler(e, "HandleMessageProcessing()");
				ExceptionHandler.HandleException(e);
				sError = UtilityFunctions.RecursiveExceptionMessage(e);
			}

			return sError;
		}
    }
}
