/*
 * Holds the settings of the appointment forwarder queue processor: two service addresses and three
 * integers, with defaults applied in SetDefaultValues. Values loaded from the database arrive one
 * name at a time through SetValue, which maps each setting name to a field. Save writes the same
 * five fields back under their database names after the base settings. The public properties read
 * and write those fields unchanged.
 */
using System;
using System.Configuration;
using System.Drawing.Design;
using System.ComponentModel;
using System.Xml.Serialization;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.NextMD.Properties;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Managers.Security;
using GalraNo.NextMD.FootHold.Encounter;
using GalraNo.NextMD.Exceptions;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Managers.Scheduling;
using GalraNo.NextMD.DBStructs;
using GalraNo.NextMD;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Managers.Eviss;
using GalraNo.NextMD.FootHold;
using GalraNo.NextMD.Workflows;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.BusinessLogic;

namespace GalraNo.NextMD.Plugins
{
	/// <summary>
	/// The attributes point their resource lookups at this type, using the same keys that
	/// NextMDServerAppointmentRouter uses.
	/// </summary>
	[GlobalizedDescription("DescriptionApptForwarder", typeof(NextMDServerAppointmentForwarderConfig), "GalraNo.NextMD.Properties.Resources")]
	[QueueProcessorMinDBVersion]
	[GlobalizedCategory("CategoryNextMD", typeof(NextMDServerAppointmentForwarderConfig), "GalraNo.NextMD.Properties.Resources")]
	[GlobalizedName("NameApptForwarder", typeof(NextMDServerAppointmentForwarderConfig), "GalraNo.NextMD.Properties.Resources")]
	[LegacyGlobalizedName("LegacyNameApptForwarder", typeof(NextMDServerAppointmentForwarderConfig), "GalraNo.NextMD.Properties.Resources")]

    [Serializable]
    public class NextMDServerAppointmentForwarderConfig : QueueProcessorConfigClient
    {
        #region Internal Constants
        // Setting name cannot be updated because it might already be used in the queue processor (not contained by this project)
		// since it references these names via strings.
        private const string ConfigListeningAddress = "ROUTER ADDRESS";
        /// <summary>
        /// These are the names under which Save stores each value. SetValue accepts them alongside
        /// the property-style names.
        /// </summary>
        private const string ConfigAppTierAddress = "APP TIER ADDRESS";
        private const string ConfigFrequency = "FREQUENCY";
        private const string ConfigMaxAttempts = "MAX ATTEMPTS";
        private const string ConfigMaxResults = "MAX RESULTS";
        #endregion
        #region Member Variables
        private string m_RouterAddress;
        private string m_AppTierAddress;

        private int m_Frequency;
        private int m_RetryAttempts;
        private int m_MaxSearchResults;
        #endregion

        #region Constructor and Initializers
        public NextMDServerAppointmentForwarderConfig() : base() { }
        /// <summary>
        /// Passes the localized processor name to the base together with the instance id.
        /// </summary>
        public NextMDServerAppointmentForwarderConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Properties.Resources.NameApptForwarder, instanceId)
        {
        }
        /// <summary>
        /// Base defaults are applied first, so the values set here override any base default for
        /// the same settings. RouterAddress is set through its property and the integers through
        /// their fields. This is equivalent, because the properties only read and write those
        /// fields.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            this.Interval = PollingInterval.Every3Hours;
            this.PollingPeriod = 1;
            RouterAddress = "net.tcp://localhost:11001";
            AppTierAddress = "net.tcp://localhost:11002";

            m_Frequency = 2000;
            m_RetryAttempts = 20;
            m_MaxSearchResults = 5;
        }
        /// <summary>
        /// Matches the name case-insensitively after trimming, so " ROUTER ADDRESS " and
        /// "RouterAddress" both set m_RouterAddress, and unlisted names go to the base class, whose
        /// result is returned. If Convert.ToInt32 cannot parse a value, e.g. "abc" for MAX
        /// ATTEMPTS, it throws. The catch logs the error and writes it to the console, the field
        /// keeps its previous value, and the method still returns true. A null val throws from Trim
        /// and ends the same way.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool Result = true;
            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    //From db.
                    case ConfigListeningAddress:
                    case "ROUTERADDRESS":
                        m_RouterAddress = val.Trim();
                        break;

                    case ConfigAppTierAddress:
                    case "APPTIERADDRESS":
                        m_AppTierAddress = val.Trim();
                        break;

                    case ConfigMaxAttempts:
                    case "RETRYATTEMPTS":
                        m_RetryAttempts = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigFrequency:
                    case "POLLINGFREQUENCY":
                        m_Frequency = Convert.ToInt32(val.Trim());
                        break;

                    case ConfigMaxResults:
                    case "MAXSEARCHRESULTS":
                        m_MaxSearchResults = Convert.ToInt32(val.Trim());
                        break;

                    default:
                        Result = base.SetValue(FldName, val);
                        break;
                }

            }
            catch (Exception Ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(Ex, this.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(Ex));
            }
            return Result;
        }
        #endregion
        #region Database Fetch and Save Methods
        /// <summary>
        /// Save All The Fields
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool Result = true;


            try
            {
                // The base settings are saved first, outside this method's transactional block, so
                // a failure below does not undo them.
                Result = base.Save(ref cdb);

                // Each setting is written only while every earlier write succeeded. A false from
                // base.Save skips all five. The block is completed only when all five succeed and
                // aborted otherwise.
                using (TransactionalBlock transBlock = new TransactionalBlock(cdb))
                {
                    // A null address makes ToString throw. The catch then logs the error and
                    // returns false.
                    if (Result) { Result = this.SaveSetting(ref cdb, ConfigListeningAddress, m_RouterAddress.ToString()); }
                    if (Result) { Result = this.SaveSetting(ref cdb, ConfigAppTierAddress, m_AppTierAddress.ToString()); }

                    if (Result) { Result = this.SaveSetting(ref cdb, ConfigFrequency, m_Frequency.ToString()); }
                    if (Result) { Result = this.SaveSetting(ref cdb, ConfigMaxAttempts, m_RetryAttempts.ToString()); }
                    if (Result) { Result = this.SaveSetting(ref cdb, ConfigMaxResults, m_MaxSearchResults.ToString()); }                           

                    if (Result) transBlock.Complete();
                    else transBlock.Abort();

                }
            }
            catch (Exception Ex)
            {
                // Failures are logged without a log target name, unlike in SetValue, and reported
                // as false.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(Ex);
                Result = false;
            }
            return Result;
        }
        #endregion
        #region Public Properties
        [Description("Patient Portal Appointment Router Service Address ")]
        [Browsable(true)]
        [Category("Message Processing")]
        public string RouterAddress
        {
            // Saved under ROUTER ADDRESS. Unlike SetValue, this setter does not trim the value.
            set
            {
                this.m_RouterAddress = value;
            }
            get
            {
                return this.m_RouterAddress;
            }
        }

        [Description("Patient Portal Application Tier Address ")]
        [Category("Message Processing")]
        [Browsable(true)]
        public string AppTierAddress
        {
            set
            {
                this.m_AppTierAddress = value;
            }
            get
            {
                return this.m_AppTierAddress;
            }
        }

        [Description("Polling Frequency")]
        [Category("Message Processing")]
        [Browsable(true)]
        public int PollingFrequency
        {
            // Saved under FREQUENCY; SetValue reads it back from FREQUENCY or POLLINGFREQUENCY.
            set
            {
                this.m_Frequency = value;
            }
            get
            {
                return this.m_Frequency;
            }
        }

        [Description("Number of Connection Retry Attempts, 0 for inifinite ")]
        [Browsable(true)]
        [Category("Message Processing")]
        public int RetryAttempts
        {
            // Saved under MAX ATTEMPTS; SetValue reads it back from that name or RETRYATTEMPTS.
            set
            {
                this.m_RetryAttempts = value;
            }
            get
            {
                return this.m_RetryAttempts;
            }
        }

        [Description("Maximum number of appointment search results to return")]
        [Category("Message Processing")]
        [Browsable(true)]
        public int MaxSearchResults
        {
            // Saved under MAX RESULTS; SetValue reads it back from that name or MAXSEARCHRESULTS.
            set
            {
                this.m_MaxSearchResults = value;
            }
            get
            {
                return this.m_MaxSearchResults;
            }
        }
        #endregion

    }
}
