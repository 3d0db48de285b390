/*
 * Both lookups take a ConfigurationOption as the query. One returns a single setting, the other an
 * array selected by application name.
 */
using System.ServiceModel;

namespace GalraNo.PatientPortal.Contract.ConfigurationOptions
{
	public interface IConfigurationOptionsDataAccess 
	{
		ConfigurationOption GetConfigSetting(ConfigurationOption configurationOption);
		ConfigurationOption[] GetConfigSettingsByApplicationName(ConfigurationOption configurationOption);
	}
}
