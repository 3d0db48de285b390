using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Common.Infrastructure;
using GalraNo.PatientPortal.Contract.ConfigurationOptions;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Configuration Options Proxy Class
    /// </summary>
    public sealed class ConfigurationOptionsProxy : PatientPortalProxyBase<IConfigurationOptionsManager>, IConfigurationOptionsManager
    {
        /// <summary>
        /// Initializes a new instance of the ConfigurationOptionsProxy class.
        /// </summary>
        /// <param name="baseAddress">base Address</param>
        public ConfigurationOptionsProxy(string baseAddress)
        {
            // The channel is opened here, so a proxy built with this constructor is ready for
            // calls as soon as it exists. A null or wrong address surfaces at construction rather
            // than at the first call.
            base.OpenChannel(baseAddress);
        }

        /// <summary>
        /// Get ConfigurationOption
        /// </summary>
        /// <param name="configurationOption">ConfigurationOption</param>
        /// <returns>ConfigurationOption</returns>
        ConfigurationOption IConfigurationOptionsManager.GetConfigSetting(ConfigurationOption configurationOption)
        {
            // The operation name must match the remote contract operation exactly. The lookup runs
            // on the service side, and the passed option is what the server keys on.
            return Invoke<ConfigurationOption>("GetConfigSetting", configurationOption);
        }
    }
}
