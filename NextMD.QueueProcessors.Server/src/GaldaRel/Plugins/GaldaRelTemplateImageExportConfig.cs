/*
 * Holds the server-side settings for the template image export processor, which builds it from a
 * data source and an instance id. Until stored settings replace them, the defaults make it poll
 * every five hours and export into a preset local directory.
 */
using System;

using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Properties;

namespace GalraNo.GaldaRel.Plugins
{
    [Serializable]
    [GlobalizedName("NameTemplateImageExport", typeof(GaldaRelTemplateImageExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionTemplateImageExport", typeof(GaldaRelTemplateImageExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelTemplateImageExportConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    public class GaldaRelTemplateImageExportConfig : QueueProcessorConfigServer
    {
        public GaldaRelTemplateImageExportConfig() { }
        public GaldaRelTemplateImageExportConfig(OdbcDataSource dsn, string instanceId) : base(dsn, Resources.NameTemplateImageExport, instanceId) { }
        /// <summary>
        /// The base defaults run first, so these assignments override anything they set. Interval
        /// picks hours as the unit and PollingPeriod picks the count, so the poll runs every five
        /// hours.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            this.Interval = PollingInterval.Hours;
            this.PollingPeriod = 5;
            this.TemplateImageDirectory = @"C:\share";
        }
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            return base.Save(ref cdb);
        }
    }
}
