/*
 * Holds the settings for the patient recalls queue processor. The processor constructs it from a
 * data source and instance name, and its defaults set an hourly polling interval.
 */
using System;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.Plugins
{
    [Serializable]
    [GlobalizedDescription("DescriptionPatientRecalls", typeof (GaldaRelPatientRecallsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNamePatientRecalls", typeof (GaldaRelPatientRecallsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [GlobalizedCategory("CategoryGaldaRel", typeof (GaldaRelPatientRecallsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NamePatientRecalls", typeof (GaldaRelPatientRecallsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelPatientRecallsConfig : QueueProcessorConfigClient
    {
        public GaldaRelPatientRecallsConfig()
        {
        }

        /// <summary>
        /// Registers the settings under the resource name NamePatientRecalls for the given
        /// instance.
        /// </summary>
        public GaldaRelPatientRecallsConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NamePatientRecalls, instanceName)
        {
        }

        // Set the processor default values
        protected override void SetDefaultValues()
        {
            // Base defaults are applied first, so the two values below override them.
            base.SetDefaultValues();

            Interval = PollingInterval.Hourly;
            PollingPeriod = 30;
        }
    }
}
