/*
 * Configures the patient-merge processor and is marked serializable. The parameterless constructor
 * builds an instance with no data source. The other constructor ties the instance to a data
 * source, the resource display name and an instance name. It overrides only two defaults: an
 * hourly interval and a polling period of 2.
 */
using System;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Properties;


namespace GalraNo.GaldaRel.Plugins
{
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelPatientMergeReconciliationConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NamePatientMergeReconciliation", typeof(GaldaRelPatientMergeReconciliationConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionPatientMergeReconciliation", typeof(GaldaRelPatientMergeReconciliationConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [Serializable]
    public class GaldaRelPatientMergeReconciliationConfig : QueueProcessorConfigClient
    {
        public GaldaRelPatientMergeReconciliationConfig()
            : base()
        {
        }
        public GaldaRelPatientMergeReconciliationConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, GaldaRel.Properties.Resources.NamePatientMergeReconciliation, instanceName)
        {
        }
        protected override void SetDefaultValues()
        {
            // Base defaults are applied first, so only Interval and PollingPeriod differ from the
            // base settings.
            base.SetDefaultValues();
            Interval = PollingInterval.Hourly;
            PollingPeriod = 2;
        }
    }
}
