/*
 * Holds the settings of a queue processor that synchronises appointments: how many days ahead
 * reminders are made, an optional custom procedure name and flag, a minimum number of hours
 * between syncs, and a display string of the selected practices. Stored fields reach the object
 * through SetValue, SetDefaultValues resets them, and Save writes them back in one transaction
 * after the base settings are saved. The constructor builds the practice display string from
 * configuration options stored under the processor name suffixed with "LST".
 */
using System;
using System.Text;
using System.Drawing.Design;
using System.Collections.Generic;
using System.ComponentModel;
using GalraNo.NextMD.Properties;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Practice;

namespace GalraNo.NextMD.Plugins
{
    [Serializable]
    [GlobalizedName("NameSyncAppointments", typeof(NextMDSyncAppointmentsConfig), "GalraNo.NextMD.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameSyncAppointments", typeof(NextMDSyncAppointmentsConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("NameSyncAppointments", typeof(NextMDSyncAppointmentsConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategory("CategoryNextMD", typeof(NextMDSyncAppointmentsConfig), "GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    public class NextMDSyncAppointmentsConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// These four keys are the names Save writes under; SetValue also accepts a compact
        /// uppercase alias for each one.
        /// </summary>
        private const string SyncTimePeriod = "REMINDER TIMEFRAME";
        private const string CustProcedureName = "CUSTOM PROCEDURE NAME";
        private const string CustProcedureFlag = "CUSTOM PROCEDURE FLAG";
        private const string MinimalApptSyncHrsInterval = "APPOINTMENT SYNC MIN INTERVAL";
        
        DateTime m_ApptRem_LastSendtime = DateTime.Now;

        /// <summary>
        /// Display text only, built in the constructor; Save does not write it.
        /// </summary>
        private string m_PracticeList;

        private bool m_CustomProcedureFlag = false;

        /// <summary>
        /// The initial values match those restored by SetDefaultValues.
        /// </summary>
        private long m_ReminderTimePeriod = 3;
        private string m_CustomProcedureName = String.Empty;
        private long m_MinApptSyncHrsInterval = 24;

        public NextMDSyncAppointmentsConfig() { }
        public NextMDSyncAppointmentsConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Resources.NameSyncAppointments, instanceName)
        {
            // The using block disposes the connection on every early return below as well.
            using (ClientDatabaseConnection db = new ClientDatabaseConnection(dsn, dsn.IsPortalServerDB, LogTargetName))
            {

                // Each option value is either a practice id or "ALL" for this instance.
                ConfigurationOptionCollection l = new ConfigurationOptionCollection(db, this.Name + "LST", this.InstanceName);
                
                NextMDPracticesCollection pl;

                // Practices are loaded from the database only when at least one option exists;
                // otherwise an empty collection stands in.
                if (l.Count > 0)
                {
                    pl = new NextMDPracticesCollection(db);
                    foreach (ConfigurationOption co in l)
                    {
                        // Ids with no matching practice are skipped, and only the first match
                        // returned by FindById is marked.
                        if (pl.ContainsId(co.Value))
                        {
                            pl.FindById(co.Value)[0].IsSelected = true;
                        }
                            
                    }
                }
                else
                    pl = new NextMDPracticesCollection();

                if (l.Count == 0)
                {
                    m_PracticeList = "All Practices";
                    return;
                }

                // Only the first option is checked for "ALL", so an "ALL" stored after real ids is
                // not treated as all practices.
                if (l[0].Value == "ALL")
                {
                    m_PracticeList = "All Practices";
                    return;
                }
                else
                {
                    // Selected names are joined with ", ", and cnt keeps the separator off the
                    // first one. For example, practices A, B and C with A and C selected give "A,
                    // C". If practices load but none are selected, the result is an empty string,
                    // not "All Practices".
                    if (pl.Count > 0)
                    {
                        System.Text.StringBuilder sVal = new System.Text.StringBuilder();

                        int cnt = 0;
                        foreach (NextMDPractice pr in pl)
                        {
                            if (!pr.IsSelected) continue;

                            if (cnt != 0)
                                sVal.Append(", ");
                            sVal.Append(pr.Name);
                            cnt++;
                        }

                        m_PracticeList = sVal.ToString();
                        return;
                    }
                    else
                        m_PracticeList = "All Practices";
                    return;
                }
            }
        }

        /// <summary>
        /// The field name is trimmed and upper-cased before matching, so " reminder timeframe "
        /// matches the REMINDER TIMEFRAME key. Numbers are parsed as Int32, so text that is not
        /// numeric or lies outside the Int32 range throws. The catch logs the error, leaves the
        /// field unchanged, and still returns true.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool r = true;
            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case SyncTimePeriod:
                    case "REMINDERTIMEPERIOD":
                        m_ReminderTimePeriod = Convert.ToInt32(val.Trim());
                        break;
                    case CustProcedureName:
                    case "CUSTOMPROCEDURENAME":
                        m_CustomProcedureName = val;
                        break;
                    case CustProcedureFlag:
                    case "CUSTOMPROCEDUREFLAG":
                        // Convert.ToBoolean accepts "True" or "False" in any case, which matches
                        // the bool.ToString output written by Save.
                        m_CustomProcedureFlag = Convert.ToBoolean(val.Trim());
                        break;
                    case MinimalApptSyncHrsInterval:
                    case "MINAPPTSYNCHRSINTERVAL":
                        m_MinApptSyncHrsInterval = Convert.ToInt32(val.Trim());
                        break;
                    default:
                        // Names not matched above are passed on to the base configuration.
                        r = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception e)
            {
                // The handler's static ShowGUI is switched off before logging so that no dialog is
                // shown. The change stays in effect for later callers.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e, this.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
            }
            return r;
        }


        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            // The processor polls hourly with a period of 1.
            this.Interval = PollingInterval.Hour;
            this.PollingPeriod = 1;
            m_ReminderTimePeriod = 3;
            m_CustomProcedureName = string.Empty;
            m_CustomProcedureFlag = false;
            m_MinApptSyncHrsInterval = 24;
        }

        /// <summary>
        /// Base settings are saved first, and each later SaveSetting runs only if every earlier
        /// step succeeded. For example, if the second write fails, the third and fourth are skipped
        /// and the transaction is aborted. If an exception is thrown, Save returns false and the
        /// using block disposes the transaction without calling Complete.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool r = true;
            try
            {
                r = base.Save(ref cdb);
                using (TransactionalBlock Trans = new TransactionalBlock(cdb))
                {
                    if (r) r = this.SaveSetting(ref cdb, SyncTimePeriod, m_ReminderTimePeriod.ToString());
                    if (r) r = this.SaveSetting(ref cdb, CustProcedureName, m_CustomProcedureName.Trim());
                    if (r) r = this.SaveSetting(ref cdb, CustProcedureFlag, m_CustomProcedureFlag.ToString());
                    if (r) r = this.SaveSetting(ref cdb, MinimalApptSyncHrsInterval, m_MinApptSyncHrsInterval.ToString());

                    if (r)
                        Trans.Complete();
                    else
                        Trans.Abort();
                }
            }
            catch (Exception e)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
                r = false;
            }
            return r;
        }

        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Name of the custom procedure for fetching appointments data for appointment reminders (does not exist by default).")]
        public virtual string CustomProcedureName
        {
            get { return m_CustomProcedureName; }
            set
            {
                // The value is trimmed as it is stored, so a null value throws here.
                m_CustomProcedureName = value;
                m_CustomProcedureName = m_CustomProcedureName.Trim();
            }
        }

        
        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Flag related only to the custom procedure. If true, entire set of data will be fetched " +
                     "from the procedure and not from the appointments table. False is the default.")]
        public virtual bool CustomProcedureFlag
        {
            get { return m_CustomProcedureFlag; }
            set { m_CustomProcedureFlag = value; }
        }        

        /// <summary>
        /// This value is saved under the REMINDER TIMEFRAME key.
        /// </summary>
        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Period in days prior to the actual appointment in order to generate the reminder.")]
        public virtual long ReminderTimePeriod
        {
            get { return m_ReminderTimePeriod; }
            set { m_ReminderTimePeriod = value; }
        }

        /// <summary>
        /// Setting this only changes the in-memory text; the option records it was built from are
        /// not rewritten by Save.
        /// </summary>
        [Browsable(true)]
        [Editor(typeof(GalraNo.Core.Generics.UISQLSelectPracticeEditor), typeof(UITypeEditor))]
        [Category("Message Processing")]
        [Description("List of practices to be managed by this queue process")]
        public virtual string Practicelist
        {
            get { return m_PracticeList; ; }
            set { m_PracticeList = value; }
        }

        /// <summary>
        /// No lower bound is enforced here; any long value is stored and saved as given.
        /// </summary>
        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Number in hours prior to the next appointment synchronization. It is not recommended to set less than 4 hours.")]
        public virtual long MinApptSyncHrsInterval
        {
            get { return m_MinApptSyncHrsInterval; }
            set { m_MinApptSyncHrsInterval = value; }
        }


    }
}
