/*
 * Configuration for the reminder notification processor, adding one stored setting, the
 * appointment reminder interval in days, on top of the base server config. SetValue maps the
 * stored setting name to the field when settings are loaded. Save writes the base settings and
 * then this setting inside a transaction. SetDefaultValues supplies a one-minute polling schedule,
 * a three-day interval and local email defaults.
 */
using System;
using System.ComponentModel;

using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;

using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.Plugins
{
    [Serializable]
    [QueueProcessorMinDBVersion]
    [GlobalizedDescription("DescriptionMailExportQueue", typeof(GaldaRelServerReminderNotificationsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelServerReminderNotificationsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameGaldaRelReminderNotifications", typeof(GaldaRelServerReminderNotificationsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NameGaldaRelReminderNotifications", typeof(GaldaRelServerReminderNotificationsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerReminderNotificationsConfig : QueueProcessorConfigServer
    {
        /// <summary>
        /// Key under which the interval is stored and matched in SetValue.
        /// </summary>
        private const string AppointmentReminderIntervalSettings = "APPT REMINDER INTERVAL";
        /// <summary>
        /// Defaults to 3, matching SetDefaultValues.
        /// </summary>
        private long m_AppointmentReminderInterval = 3;

        public GaldaRelServerReminderNotificationsConfig() : base() { }

        public GaldaRelServerReminderNotificationsConfig(OdbcDataSource dsn, string instanceId) : base(dsn, Properties.Resources.NameGaldaRelReminderNotifications, instanceId) { }

        protected override bool SetValue(string FldName, string val)
        {
            bool retVal = true;

            // The name is trimmed and uppercased before matching, so " appt reminder interval"
            // still hits this case. Unknown names are passed to the base class.
            switch (FldName.Trim().ToUpper())
            {
                case AppointmentReminderIntervalSettings:
                    // Convert.ToInt32 throws on non-numeric text and on values outside the int
                    // range, even though the field is a long.
                    m_AppointmentReminderInterval = Convert.ToInt32(val);
                    break;
                default:
                    retVal = base.SetValue(FldName, val);
                    break;
            }
            return retVal;
        }

        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool retVal = true;
            try
            {
                // The base settings are saved before the transaction is opened. Only this class's
                // setting is written inside it.
                retVal = base.Save(ref cdb);
                using (TransactionalBlock trans = new TransactionalBlock(cdb))
                {
                    if (retVal)
                        retVal = SaveSetting(ref cdb, AppointmentReminderIntervalSettings, m_AppointmentReminderInterval.ToString());
                    // Commits only when both the base save and this setting succeed. Otherwise the
                    // transaction is aborted.
                    if (retVal)
                        trans.Complete();
                    else
                        trans.Abort();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                retVal = false;
            }
            return retVal;
        }

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            // Together with PollingPeriod 1, this polls once every minute.
            Interval = PollingInterval.Minutes;
            PollingPeriod = 1;
            ReminderInterval = 3;
            base.SMTPDebugCCEmail = string.Empty;
            base.SMTPFromEMAILAddress = "developmentgroup@portal.example";
            base.EmailServer = @"127.0.0.1";
        }

        [Category("Message Processing")]
        [Browsable(true)]
        [Description("Reminder Interval")]
        public virtual long ReminderInterval
        {
            get { return m_AppointmentReminderInterval; }
            set { m_AppointmentReminderInterval = value; }
        }
    }
}
