/*
 * Configures a server import queue processor. It holds a per-cycle record limit on top of the
 * common server settings. Three subclasses differ only in the display name resource they register
 * and pass to the base constructor. Every constructor path sets the queue type to None. Settings
 * arrive one at a time through SetValue. Save writes the base settings, then the record limit
 * inside a transactional block, then a flat settings file.
 */
using System;
using System.ComponentModel;

using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;


namespace GalraNo.GaldaRel.Plugins
{
    [
    Serializable()
    ,GlobalizedNameAttribute("NameGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,LegacyGlobalizedName("LegacyNameGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,GlobalizedDescriptionAttribute("DescriptionGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,QueueProcessorMinDBVersionAttribute
    ]
    public class GaldaRelServerImportConfig : QueueProcessorConfigServer
    {
        /// <summary>
        /// Upper-case key shared by SetValue, which matches the trimmed, upper-cased field name
        /// against it, and by Save, which stores the limit under it.
        /// </summary>
        private const string ConfigMaxRecordsPerCycle = "MAX RECORDS PER CYCLE";

        // backing fields
        private long m_MaxRecordsPerCycle = 100;

        #region Constructors
        public GaldaRelServerImportConfig()
			: base()
		{
            // All three constructors set this, so every subclass gets MessagesQueues.None
            // whichever base constructor it reaches.
            m_QueueType = MessagesQueues.None;
        }

        public GaldaRelServerImportConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Properties.Resources.NameGaldaRelServerImport, instanceId)
        {
            m_QueueType = MessagesQueues.None;
		}

        /// <summary>
        /// Lets the priority subclasses supply their own name resource while keeping the same queue
        /// type setup.
        /// </summary>
        public GaldaRelServerImportConfig(OdbcDataSource dsn, string name, string instanceId) : base(dsn, name, instanceId)
        {
            m_QueueType = MessagesQueues.None;
        }
        #endregion

        #region Overridden methods

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            this.Interval = PollingInterval.Minutes;
            // Defaults to polling every minute; the record limit default of 100 comes from the
            // field initializer, not from here.
            this.PollingPeriod = 1;
        }

        protected override bool SetValue(string FldName, string val)
        {
            bool result = true;
            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case ConfigMaxRecordsPerCycle:
                        // The value is trimmed before conversion, so " 50 " loads as 50; a null
                        // value throws on Trim and is handled by the catch below.
                        m_MaxRecordsPerCycle = Convert.ToInt32(val.Trim());
                        break;
                    default:
                        result = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                // Conversion and base errors are logged and printed to the console, but result is
                // left as it was. A malformed number therefore keeps the previous limit and
                // SetValue still returns true.
                ExceptionHandler.ShowGUI = false; ExceptionHandler.HandleException(ex, base.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }
            return result;
        }
        #endregion

        #region Public methods and Properties
		[
		Category("Message Processing"),
		Description("Maximum Number of records to process in a single polling cycle"),
		System.ComponentModel.Browsable(true)
		]
		public virtual long MaxRecordsPerCycle
		{
			get { return m_MaxRecordsPerCycle; }
			set { m_MaxRecordsPerCycle = value; }
		}

        public override bool Save
            (ref ClientDatabaseConnection cdb)
        {
            bool result = true;
            try
            {
                // Base settings are written before the block is created; a false result skips the
                // limit write and aborts the block.
                result = base.Save(ref cdb);
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                
                    //save the settings specific to the Import Process
                    if (result)
                    {
                        result = this.SaveSetting(ref cdb, ConfigMaxRecordsPerCycle,
                            m_MaxRecordsPerCycle.ToString());
                    }

                
                    if (result)
                    {
                        // The block is committed only when both the base save and the limit write
                        // succeeded.
                        tb.Complete();
                    }
                    else
                    {
                        tb.Abort();
                    }
                }

                // Runs after the block is disposed whenever no exception was thrown, including
                // when result is false.
                this.SaveFlatSettingsFile();
            }
            catch (Exception ex)
            {
                // Exceptions from any step, the flat file write included, are logged without a
                // dialog and turn the result to false.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                result = false;
            }
            return result;
        }
        #endregion

    }

    /// <summary>
    /// Low-priority variant: it registers and passes the low-priority name resource and inherits
    /// all settings and saving behavior unchanged.
    /// </summary>
    [
     Serializable()
    ,GlobalizedNameAttribute("NameGaldaRelServerImportLowPriority", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,LegacyGlobalizedName("LegacyNameGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")

     ,GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,GlobalizedDescriptionAttribute("DescriptionGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,QueueProcessorMinDBVersionAttribute
    ]
    public class GaldaRelServerImportConfigLowPriority : GaldaRelServerImportConfig
    {
        /// <summary>
        /// The parameterless path passes no name resource; the base constructor still sets the
        /// queue type to None.
        /// </summary>
        public GaldaRelServerImportConfigLowPriority()
            : base()
        {
        }

        public GaldaRelServerImportConfigLowPriority(OdbcDataSource dsn, string instanceId)
            : base(dsn, Properties.Resources.NameGaldaRelServerImportLowPriority, instanceId)
        {
        }
    }

    /// <summary>
    /// Normal-priority variant: it differs from the base only in the name resource it registers and
    /// passes to the three-argument base constructor.
    /// </summary>
    [
    Serializable()
    ,GlobalizedNameAttribute("NameGaldaRelServerImportNormalPriority", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,LegacyGlobalizedName("LegacyNameGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")

    ,GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,GlobalizedDescriptionAttribute("DescriptionGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,QueueProcessorMinDBVersionAttribute]
    public class GaldaRelServerImportConfigNormalPriority : GaldaRelServerImportConfig
    {
        public GaldaRelServerImportConfigNormalPriority()
            : base()
        {
        }

        public GaldaRelServerImportConfigNormalPriority(OdbcDataSource dsn, string instanceId)
            : base(dsn, Properties.Resources.NameGaldaRelServerImportNormalPriority, instanceId)
        {
        }
    }

    /// <summary>
    /// This class uses the high-priority display name resource, matching the name its constructor
    /// passes.
    /// </summary>
    [
   Serializable()
    ,GlobalizedNameAttribute("NameGaldaRelServerImportHighPriority", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,LegacyGlobalizedName("LegacyNameGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")

    ,GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,GlobalizedDescriptionAttribute("DescriptionGaldaRelServerImport", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ,QueueProcessorMinDBVersionAttribute]
    public class GaldaRelServerImportConfigHighPriority : GaldaRelServerImportConfig
    {
        /// <summary>
        /// As in the other variants, parameterless construction passes no name, so only the dsn
        /// overload applies the high-priority name.
        /// </summary>
        public GaldaRelServerImportConfigHighPriority()
            : base()
        {
        }

        public GaldaRelServerImportConfigHighPriority(OdbcDataSource dsn, string instanceId)
            : base(dsn, Properties.Resources.NameGaldaRelServerImportHighPriority, instanceId)
        {
        }
    }

}
