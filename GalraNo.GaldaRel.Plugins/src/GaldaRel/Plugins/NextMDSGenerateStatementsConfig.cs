/*
 * Holds the settings for statement generation: the base polling settings plus SkipOlderThanDays,
 * which is kept as text and read by the statement processor as a day count. SetDefaultValues gives
 * a 30-minute interval, polling period 1 and 5 days. SetValue loads the day count from either its
 * current key or its legacy key, and Save writes it back under the current key after the base
 * settings.
 */
using System;
using System.ComponentModel;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// Defines the Next Message Sync Processor
    /// </summary>
    [Serializable]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(NextMDSGenerateStatementsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedNameAttribute("LegacyNameGenerateStatements", typeof(NextMDSGenerateStatementsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("DescriptionStatementGeneration", typeof(NextMDSGenerateStatementsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersionAttribute]
    [GlobalizedNameAttribute("NameGenerateStatements", typeof(NextMDSGenerateStatementsConfig), "GalraNo.GaldaRel.Properties.Resources")]    
    public class NextMDSGenerateStatementsConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// SetValue compares this against trimmed, upper-cased field names, so the constant must
        /// stay in upper case to ever match.
        /// </summary>
        private const string ConfigSkipOlderThanDays = "SKIP APP OLDER THAN DAYS"; // legacy name: SKIPOLDERTHANDAYS
        private string m_SkipOlderThanDays;

        /// <summary>
        /// default constructor
        /// </summary>
        public NextMDSGenerateStatementsConfig()
        {
        }

        /// <summary>
        /// overloaded constructor sets all defaults
        /// </summary>
        /// <param name="dsn">The DSN</param>
        public NextMDSGenerateStatementsConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, global::GalraNo.GaldaRel.Properties.Resources.NameGenerateStatements, instanceName)
        {
            Logger.Trace("NextMDSGenerateStatementsConfig: Object created");
        }

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            Interval = PollingInterval.Minutes_30;
            PollingPeriod = 1;
            SkipOlderThanDays = "5";
            Logger.Trace("NextMDSGenerateStatementsConfig: SetDefaultValues() succeeded");
        }

        /// <summary>
        /// Field names are trimmed and upper-cased before matching, so " skip app older than days"
        /// and "SkipOlderThanDays" both set the day count. Any other name goes to the base class,
        /// whose result is returned. An exception is logged and printed, and the method still
        /// returns true.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool ret = true;

            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case ConfigSkipOlderThanDays:
                    case "SKIPOLDERTHANDAYS":
                        {
                            // The value is stored trimmed but not checked; non-numeric text fails
                            // only later, when the processor converts it with Convert.ToInt32.
                            m_SkipOlderThanDays = val.Trim();
                            break;
                        }
                    default:
                        {
                            ret = base.SetValue(FldName, val);
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }
            return ret;
        }


        /// <summary>
        /// base.Save runs before the transaction opens, so aborting the block covers only the
        /// day-count setting. That setting is written only when the base save succeeded. A null day
        /// count makes ToString throw, which the catch turns into false.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool res = true;

            try
            {
                res = base.Save(ref cdb);

                using (TransactionalBlock block = new TransactionalBlock(cdb))
                {
                    // Writes under the current key only, so a value loaded from the legacy key is
                    // saved back under the new name.
                    if (res) res = SaveSetting(ref cdb, ConfigSkipOlderThanDays, m_SkipOlderThanDays.ToString());

                    if (res)
                        block.Complete();
                    else
                        block.Abort();
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                res = false;
            }

            return res;
        }

        /// <summary>
        /// Gets or sets number of days after which statement should not be transferred
        /// </summary>
        [Description("Number of days after which statement should not be transferred to portal. ")]
        [Browsable(true)]
        [Category("Message Processing")]  
        public string SkipOlderThanDays
        {
            get
            {
                return m_SkipOlderThanDays;
            }

            set
            {
                m_SkipOlderThanDays = value;
            }
        }
    }
} //namespace GalraNo.GaldaRel.Plugins
