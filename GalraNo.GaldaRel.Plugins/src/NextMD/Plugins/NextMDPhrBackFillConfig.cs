namespace GalraNo.NextMD.Plugins
{
    using System;
    using System.ComponentModel;
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.Core.Logging;
    using GalraNo.NextMD.Attributes;
    using GalraNo.NextMD.Contracts;
    using GalraNo.NextMD.Data;
    using GalraNo.NextMD.Messages;
    using GalraNo.NextMD.Properties;

    /// <summary>
    ///  Holds the entire configuration for the NextMD PHR BackFill queue processor.
    /// </summary>
    [Serializable]
    [GlobalizedName("NamePHRBackFill", typeof(NextMDPhrBackFillConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("DescriptionPHRBackFill", typeof(NextMDPhrBackFillConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategory("CategoryNextMD", typeof(NextMDPhrBackFillConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDPhrBackFillConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// The number of simultaneous threads resource name
        /// </summary>
        private const string NumOfThreadsName = "NUMBER OF THREADS";

        /// <summary>
        /// The polling window start hour
        /// </summary>
        private const string StartHourName = "PROCESS START HOUR";

        /// <summary>
        /// The polling window end hour
        /// </summary>
        private const string StopHourName = "PROCESS STOP HOUR";

        /// <summary>
        /// Used to hold the number of threads
        /// </summary>
        private int m_ThreadNumber;

        /// <summary>
        /// Initializes a new instance of the <see cref="NextMDPhrBackFillConfig" /> class.
        /// </summary>
        public NextMDPhrBackFillConfig()
        {
            // don't remove this constructor
            // we need it for the Options configuration.
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="NextMDPhrBackFillConfig" /> class.
        /// </summary>
        /// <param name="dsn">            
        /// The ODBC datasource name
        /// </param>
        /// <param name="instanceName">
        /// The specific instance to run
        /// </param>
        public NextMDPhrBackFillConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Resources.NamePHRBackFill, instanceName)
        {
            Logger.Trace("NextMDPhrBackFillConfig: Object created");
        }

        /// <summary>
        ///  Sets default values
        /// </summary>
        protected override void SetDefaultValues()
        {
            // Base defaults are set first so the values below take priority over any shared
            // setting with the same name.
            base.SetDefaultValues();

            Interval = PollingInterval.Minutes;
            // Defaults to one thread per logical processor on the host machine.
            ThreadNumber = Environment.ProcessorCount;
            StartTime = new TimeSpan(20, 0, 0);
            // The end hour is earlier than the start hour, so the default window runs overnight,
            // from 20:00 to 07:00 the next morning.
            EndTime = new TimeSpan(7, 0, 0);
            PollingPeriod = 1;
            MaxRecordsPerCycle = 50;
            Logger.Trace("NextMDPhrBackFillConfig: SetDefaultValues() succeeded");
        }

        /// <summary>
        /// Updates values
        /// </summary>
        /// <param name="FldName">
        /// </param>
        /// <param name="val">
        /// </param>
        /// <returns>
        /// </returns>
        protected override bool SetValue(string FldName, string val)
        {
            var result = true;

            try
            {
                // Names are trimmed and upper-cased before matching, so " process start hour"
                // still matches StartHourName.
                switch (FldName.Trim().ToUpper())
                {
                    case NumOfThreadsName:
                        // Writes the field directly rather than through ThreadNumber, so a stored
                        // value of 0 or below is kept as loaded and is not clamped to 1.
                        m_ThreadNumber = Convert.ToInt32(val.Trim());
                        break;

                    case StartHourName:
                        // TimeSpan.Parse expects a stored value such as "20:00:00", which is the
                        // form StartTime.ToString() writes in Save.
                        StartTime = TimeSpan.Parse(val);
                        break;

                    case StopHourName:
                        EndTime = TimeSpan.Parse(val);
                        break;

                    // in most cases this turns out to be base class call
                    default:
                        result = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception e)
            {
                // Parse failures are logged with no dialog, and result stays true, so a bad stored
                // value leaves the property at its earlier value.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
            }

            return result;
        }

        /// <summary>
        /// Saves the current configured Phr backfill dequeueing options
        /// </summary>
        /// <param name="cdb">
        /// The ClientDatabaseConnection
        /// </param>
        /// <returns>
        /// true if save was successful, false otherwise
        /// </returns>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            var result = true;
            try
            {
                // The base settings are saved before the transaction is opened, so an abort below
                // does not roll them back.
                result = base.Save(ref cdb);
                using (var tran = new TransactionalBlock(cdb))
                {
                    // Each step runs only if the earlier ones succeeded, so the first failing
                    // setting stops the rest from being written.
                    if (result)
                    {
                        result = SaveSetting(ref cdb, NumOfThreadsName, ThreadNumber.ToString());
                    }

                    if (result)
                    {
                        result = SaveSetting(ref cdb, StartHourName, StartTime.ToString());
                    }

                    if (result)
                    {
                        result = SaveSetting(ref cdb, StopHourName, EndTime.ToString());
                    }

                    if (result)
                    {
                        tran.Complete();
                    }
                    else
                    {
                        // Aborting when any setting fails means the thread count and the two hours
                        // are saved together or not at all.
                        tran.Abort();
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e);
                // Any exception makes Save report failure to the caller instead of throwing.
                result = false;
            }

            return result;
        }

        /// <summary>
        /// Gets or sets Start Time for PHR Backfill Processing
        /// </summary>
        [DisplayName("Process Start Time")]
        [Category("Message Processing")]
        [Browsable(true)]
        [Description("What time the Polling should start")]
        public TimeSpan StartTime { get; set; }

        /// <summary>
        /// Gets or sets Stop time for PHR Backfill Processing
        /// </summary>
        [Browsable(true)]
        [DisplayName("Process End Time")]
        [Category("Message Processing")]
        [Description("What time the Polling should end")]
        public TimeSpan EndTime { get; set; }

        /// <summary>
        /// Gets or sets Number of Threads for PHR Backfill Processing
        /// </summary>
        [DisplayName("Number of Threads")]
        [Browsable(true)]
        [Category("Message Processing")]
        [Description("How many threads should be created")]
        public int ThreadNumber
        {
            get
            {
                return m_ThreadNumber;
            }

            set
            {
                // Clamps zero or negative counts to 1, so the job always has at least one thread.
                // For example, a value of -3 from the property grid becomes 1.
                m_ThreadNumber = (value > 0) ? value : 1;
            }
        }
    }
}
