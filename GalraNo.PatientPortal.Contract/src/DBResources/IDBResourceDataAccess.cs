/*
 * Returns resource rows for a culture and view as a DataTable, which matches the input type of
 * IDBResourceEngine.
 */
using System.ServiceModel;
namespace GalraNo.PatientPortal.Contract.DBResources
{
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IDBResourceDataAccess
	{
		System.Data.DataTable GetAllResourcesForView(string culture, string viewName);
	}
}
