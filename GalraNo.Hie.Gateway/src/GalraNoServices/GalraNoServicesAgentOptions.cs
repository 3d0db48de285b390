namespace GalraNo.Hie.Gateway.GalraNoServices
{
    using GalraNo.Core;
    using GalraNo.Core.Configuration;
    using GalraNo.Interfaces.RosettaMgr;

    /// <summary>
    /// The agent options for the galrano services exporter.
    /// </summary>
    public class GalraNoServicesAgentOptions : AgentOptions, IConfiguration
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="GalraNoServicesAgentOptions"/> class.
        /// </summary>
        public GalraNoServicesAgentOptions()
        {
            // Every new options instance starts with this time zone value, which a caller may
            // overwrite through either indexer.
            this["Time_Zone"] = new NGValue("Default Behavior").Value;
        }

        /// <summary>
        /// Gets or sets the value the specified key path.
        /// </summary>
        /// <param name="keyPath">The key path.</param>
        /// <returns>
        /// The value at the specified key path.
        /// </returns>
        NGValue IConfiguration.this[string keyPath]
        {
            get
            {
                // Only the segment after the last '/' is used as the key, so "a/b/Time_Zone" and
                // "Time_Zone" reach the same entry; with no '/', LastIndexOf returns -1 and the
                // whole path is kept.
                string key = keyPath.Substring(keyPath.LastIndexOf('/') + 1);
                var value = this[key];
                return new NGValue(value);
            }

            set
            {
                this[keyPath.Substring(keyPath.LastIndexOf('/') + 1)] = value.Value;
            }
        }
    }  
}
