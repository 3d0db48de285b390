/*
 * Unlocks patient portal accounts on a timed poll and queues an import message for each account it
 * unlocks. GaldaRelServerExpiredEnrollmentsConfig holds the poll schedule and an expiration
 * period, and it loads and saves them by key. GaldaRelServerExpiredEnrollments builds that config
 * and runs HandleMessageProcessing on each poll. That method walks the patient collection when the
 * PROFILE table exists, then the web account collection when the NGWEB_ACCOUNT table exists. For
 * each account it unlocks the account and saves a serialized copy as an import message, both
 * inside one transaction.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Xml.Serialization;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.EM;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.Network;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;


namespace GalraNo.GaldaRel.Plugins
{
	[Serializable]
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelExpiredEnrollment", typeof(GaldaRelServerExpiredEnrollmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersionAttribute()]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelServerExpiredEnrollmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelExpiredEnrollment", typeof(GaldaRelServerExpiredEnrollmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerExpiredEnrollmentsConfig : QueueProcessorConfigServer
    {
        /// <summary>
        /// Setting key; SetValue compares it against the trimmed, upper-cased field name, so it
        /// must stay upper case to match.
        /// </summary>
        private const string ConfigExpirationPeriod = "EXPIRATION PERIOD";
		/// <summary>
		/// Value that SetDefaultValues puts into m_ExpirationPeriod before any stored setting
		/// replaces it.
		/// </summary>
		private const int DefaultExpirationPeriod = 180;

		private int m_ExpirationPeriod;

	    
        public GaldaRelServerExpiredEnrollmentsConfig()
            : base()
        {
        }

		public GaldaRelServerExpiredEnrollmentsConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Properties.Resources.NameGaldaRelExpiredEnrollment, instanceId)
		{
		}


		/// <summary>
		/// Sets the class members to their default values
		/// </summary>
		protected override void SetDefaultValues()
		{
			// The base defaults are applied first, so the schedule set below overrides them.
			base.SetDefaultValues();
			// With minute units and a period of 5, the processor polls every five minutes unless
			// stored settings change it.
			Interval = PollingInterval.Minutes;
            PollingPeriod = 5;
			
			m_ExpirationPeriod = DefaultExpirationPeriod;
		}


		/// <summary>
		/// Sets the member variable identyfied by FldName to value
		/// </summary>
		/// <param name="FldName">The Name of the member to set a value for.</param>
		/// <param name="val">The value to set for the specified member</param>
		/// <returns>Boolean True if set correctly, false other wise</returns>
		protected override bool SetValue(string FldName, string val)
		{
			bool bResult = true;
			try
			{
                // Names are normalized first, so " expiration period " is treated the same as
                // "EXPIRATION PERIOD".
                switch (FldName.Trim().ToUpper())
				{
					case ConfigExpirationPeriod:
						// A value that is not an integer, or that overflows Int32, throws here.
						// The catch below logs it and the method still returns true, so the
						// earlier value is kept.
						m_ExpirationPeriod = System.Convert.ToInt32(val);
						break;

					default:
                        // Any other key goes to the base class, and its result becomes the return
                        // value.
                        bResult = base.SetValue(FldName, val);

						break;
				}
			}
			catch (Exception ex)
			{
                // Errors are logged without showing a dialog and are echoed to the console.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
				Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
			}

			return bResult;
		}

		// *******************************************************************
		// PUBLIC PROPERTIES
		// *******************************************************************
		[Description("Enrollment Expiration Period")]
		[Browsable(true)]
		[Category("Message Processing")]
		public virtual int ExpirationPeriod
		{
			get { return m_ExpirationPeriod; }
			set { m_ExpirationPeriod = value; }
		}


		/// <summary>
		/// Saves the processor config settings
		/// </summary>
		/// <param name="cdb"></param>
        /// <remarks>Settings are saved to the database and to the flat settings file</remarks>
		/// <returns></returns>
        public override bool Save(ref ClientDatabaseConnection cdb)
		{
			bool retValue = true;

			try
			{
				//perform the base class save
				retValue = base.Save(ref cdb);

				// The base save has already run outside this block, so this transaction covers
				// only the expiration setting.
				using (TransactionalBlock tb = new TransactionalBlock(cdb))
				{
					if (retValue)
					{
						// The setting is written only when the base save succeeded. Its result
						// then decides between commit and abort.
						retValue = SaveSetting(ref cdb, ConfigExpirationPeriod, m_ExpirationPeriod.ToString());
					}


					if (retValue)
					{
						tb.Complete();
					}
					else
					{
						tb.Abort();
					}
				}

				//Needs to be outside of the transactional block
				this.SaveFlatSettingsFile();
			}
			catch (Exception ex)
			{
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
				retValue = false;
			}

			return retValue;
		}

    }

    
    /// <summary>
    /// Main Queue Processor
    /// </summary>
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelExpiredEnrollment", typeof(GaldaRelServerExpiredEnrollmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersionAttribute()]
    [QueueProcessorConfigClassAttribute(typeof(GaldaRelServerExpiredEnrollmentsConfig), QueueProcessorScope.Foothold)]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelServerExpiredEnrollmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelExpiredEnrollment", typeof(GaldaRelServerExpiredEnrollmentsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerExpiredEnrollments : QueueProcessorBase<GaldaRelServerExpiredEnrollmentsConfig>
    {
		/// <summary>
		/// Builds its own config from the data source and instance id.
		/// </summary>
		public GaldaRelServerExpiredEnrollments (OdbcDataSource dsn, string instanceId)
			: base(dsn, new GaldaRelServerExpiredEnrollmentsConfig(dsn, instanceId), GalraNo.GaldaRel.Properties.Resources.NameGaldaRelExpiredEnrollment)
		{
		}

		public GaldaRelServerExpiredEnrollments(OdbcDataSource dsn, GaldaRelServerExpiredEnrollmentsConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, GalraNo.GaldaRel.Properties.Resources.NameGaldaRelExpiredEnrollment)
		{
		}

		#region Main Functionality
		/// <summary>
		/// Returns the text of the last error, or an empty string when no error occurred.
		/// </summary>
		protected override string HandleMessageProcessing()
		{
			string error = "";

		    try
		    {
                FireEvent("Beginning Patient Portal Expired Enrollment Poll : " + Name, enumQueueProcessorMessageType.Info);

				GaldaRelServerExpiredEnrollmentsConfig cfg = Config;
				bool bRes = true;
				// Reset for each account below, so every transaction event reports that account's
				// own elapsed time in milliseconds.
				int iStart = Environment.TickCount;

				using (ClientDatabaseConnection cdb = GetDBConnection())
				{
					// Each table is checked before use, so a database without it skips that pass
					// instead of failing.
					if (cdb.DoesTableExist("PROFILE"))
					{
						GaldaRelPatientCollection oPatients = new GaldaRelPatientCollection(cdb, true, 20);

						foreach (GaldaRelPatient oPatient in oPatients)
						{
							iStart = Environment.TickCount;
							try
							{

								// The unlock and the import message share one transaction. If
								// either step throws, Complete is skipped, and the catch records
								// the failure and moves to the next patient.
								using (TransactionalBlock tb = new TransactionalBlock(cdb))
								{
									Logger.Info(Config.LogTargetName, string.Format("Unlocking Patient Account : {0} {1} {2}", oPatient.Id, oPatient.FirstName, oPatient.LastName));
									oPatient.SetAccountLockStatus(cdb,false);

									GaldaRelImportMessage msg = new GaldaRelImportMessage();
									// The message type tells patient-profile unlocks apart from
									// the "ULCKACCT2" web-account unlocks below.
									msg.Type = "ULOCK_ACCT";
									msg.Message = SerializationUtility.ToXml(oPatient);
									msg.Save(cdb, m_ServiceAccount);

									tb.Complete();
								}
								bRes = true;

							}
							catch (Exception ex)
							{
                                // error is never cleared after a later success, so the returned
                                // string keeps the message of the most recent failure.
                                error = ex.Message;
                                ExceptionHandler.ShowGUI = false;
                                ExceptionHandler.HandleException(ex, m_LogName);
								bRes = false;
							}

                            // Reports each account with its success flag, its elapsed ticks and
                            // the "EEXPIRED" tag.
                            FireTransCompleteEvent(error, enumQueueProcessorMessageType.Debug, (Environment.TickCount - iStart), bRes, "EEXPIRED");
						}

						oPatients.Clear();
						oPatients = null;
					}


					// Second pass over web accounts, using the same per-account transaction and
					// reporting pattern as the profile pass.
					if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
					{
						// This collection is disposable, so the using block releases it. The
						// profile collection above is cleared by hand instead.
						using (NGWebAccountCollection oPatients = new NGWebAccountCollection(cdb, true, 20))
						{
							foreach (NGWebAccount oPatient in oPatients)
							{
								iStart = Environment.TickCount;
								try
								{

									using (TransactionalBlock tb = new TransactionalBlock(cdb))
									{
										Logger.Info(Config.LogTargetName, string.Format("Unlocking Patient Account : {0} {1}",oPatient.Id, oPatient.UserName));
										oPatient.UnlockAccount(cdb);
										
										GaldaRelImportMessage msg = new GaldaRelImportMessage();
										msg.Type = "ULCKACCT2";
	                                    msg.Message = SerializationUtility.ToXml(oPatient);
										msg.Save(cdb, m_ServiceAccount);

										tb.Complete();
									}
									bRes = true;

								}
								catch (Exception ex)
								{
	                                error = ex.Message;
	                                ExceptionHandler.ShowGUI = false;
	                                ExceptionHandler.HandleException(ex, m_LogName);
									bRes = false;
								}

	                            FireTransCompleteEvent(error, enumQueueProcessorMessageType.Debug, (Environment.TickCount - iStart), bRes, "EEXPIRED");
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
                FireEvent("Error During  Patient Portal Expired Enrollment Poll : " + Name, enumQueueProcessorMessageType.Error);
				// Only errors outside the per-account handlers reach here, such as a failed
				// connection or table check. The full nested exception message replaces error.
				error = UtilityFunctions.RecursiveExceptionMessage(ex);
			}
			finally
			{
                // The ending event fires whether or not the poll failed.
                FireEvent("Ending Patient Portal Expired Enrollment Poll : " + Name, enumQueueProcessorMessageType.Info);
			}

			return error;
		}
		#endregion
    }
}
