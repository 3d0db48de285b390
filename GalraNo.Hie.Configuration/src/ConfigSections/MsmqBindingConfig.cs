using System;

namespace GalraNo.Hie.Configuration.ConfigSections
{
    /// <summary>
    /// The retry settings of a netMsmqBinding element.
    /// </summary>
    public class MsmqBindingConfig : GalraNoConfigurationSection
    {
        public int MaxRetryCycles { get; set; }

        public TimeSpan RetryCycleDelay { get; set; }

        public int ReceiveRetryCount { get; set; }
    }
}
