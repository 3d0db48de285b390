using GalraNo.Hie.Configuration.ConfigSections.Server.Logging;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    /// Configuration section that carries a logger configuration.
    /// </summary>
    public abstract class GalraNoConfigurationSectionWithLog : GalraNoConfigurationSection
    {
        /// <summary>
        /// Gets or sets the logger configuration.
        /// </summary>
        /// <value>
        /// The logger configuration.
        /// </value>
        public Log4NetConfig LoggerConfig { get; set; }
    }
}
