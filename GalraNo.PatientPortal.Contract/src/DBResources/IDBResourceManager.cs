/*
 * Service operation that returns DBResourceString entries for a culture and view: the engine's
 * output type rather than a DataTable.
 */
using System.ServiceModel;
using GalraNo.iFX.Contract;

namespace GalraNo.PatientPortal.Contract.DBResources
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IDBResourceManager: IService
	{
		[OperationContract] DBResourceString[] GetAllResourcesForView(string culture, string viewName);
	}
}
