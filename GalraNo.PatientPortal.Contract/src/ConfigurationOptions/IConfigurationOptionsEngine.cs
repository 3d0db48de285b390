/*
 * Returns setting groups for an application and instance, both passed as plain strings.
 */
using System.ServiceModel;
namespace GalraNo.PatientPortal.Contract.ConfigurationOptions
{
    public interface IConfigurationOptionsEngine
	{
        ConfigurationOptionGroup[] GetSettings(string application, string instance);
	}
}
