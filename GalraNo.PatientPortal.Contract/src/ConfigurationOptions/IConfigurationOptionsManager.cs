/*
 * Publishes only the single-setting lookup as a WCF operation. The by-application and grouped
 * reads are not exposed here.
 */
using System.ServiceModel;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.ConfigurationOptions
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IConfigurationOptionsManager : IService
	{
		[OperationContract] ConfigurationOption GetConfigSetting(ConfigurationOption configurationOption);
	}
}
