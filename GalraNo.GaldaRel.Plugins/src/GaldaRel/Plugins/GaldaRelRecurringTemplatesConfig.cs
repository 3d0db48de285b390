/*
 * Holds the settings for the recurring templates processor. Its defaults make it poll every
 * minute, while the processor itself does real work at most once every 24 hours.
 */
using System;

using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.Plugins
{
   [Serializable]
   [GlobalizedName("NameRecurringTemplates", typeof(GaldaRelRecurringTemplatesConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [LegacyGlobalizedName("LegacyNameRecurringTemplates", typeof(GaldaRelRecurringTemplatesConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedDescription("DescriptionRecurringTemplates", typeof(GaldaRelRecurringTemplatesConfig), "GalraNo.GaldaRel.Properties.Resources")]
   //Set unique client database minimum with the following attribute (NOT SERVER DATABASE), applying to given client
   [QueueProcessorMinDBVersion]
   [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelRecurringTemplatesConfig), "GalraNo.GaldaRel.Properties.Resources")]
   public class GaldaRelRecurringTemplatesConfig : QueueProcessorConfigClient
   {
      public GaldaRelRecurringTemplatesConfig()
      {

      }

      /// <summary>
      /// Registers the settings under the resource name NameRecurringTemplates for the given
      /// instance.
      /// </summary>
      public GaldaRelRecurringTemplatesConfig(OdbcDataSource dsn, string instanceName)
         : base(dsn, Properties.Resources.NameRecurringTemplates, instanceName)
      {
      }

      //Set the processor default values
      protected override void SetDefaultValues()
      {
         // Base defaults first, then the interval and period below replace them.
         base.SetDefaultValues();

         this.Interval = PollingInterval.Minutely;
         this.PollingPeriod = 1;
      }
     
   }
}
