/*
 * Configures the PAQ documents export processor and is marked serializable. It carries a legacy
 * display name alongside the current one. One constructor builds an instance with no data source;
 * the other binds it to a data source, the resource name and an instance name. It overrides only
 * two defaults: a 30-minute interval and a polling period of 20.
 */
using System;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Properties;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Web;
using GalraNo.GaldaRel.Messages;


namespace GalraNo.GaldaRel.Plugins
{
    [GlobalizedCategory("CategoryGaldaRel", typeof(PAQDocsExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedName("NamePAQDocsExport", typeof(PAQDocsExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNamePAQDocsExport", typeof(PAQDocsExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionPAQDocsExport", typeof(PAQDocsExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [Serializable]
    public class PAQDocsExportConfig : QueueProcessorConfigClient
    {
        public PAQDocsExportConfig() : base()
        {
        }
        public PAQDocsExportConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, GaldaRel.Properties.Resources.NamePAQDocsExport, instanceName)
        {
            
        }

        protected override void SetDefaultValues()
        {
            // Base defaults run first so these two assignments override only Interval and
            // PollingPeriod.
            base.SetDefaultValues();
            Interval = PollingInterval.Minute30;
            PollingPeriod = 20;
        }
    }
}
