/*
 * Converts a resource DataTable into DBResourceString entries, given the same culture and view
 * name.
 */
using System.Data;
using System.ServiceModel;
namespace GalraNo.PatientPortal.Contract.DBResources
{
    public interface IDBResourceEngine
	{
		DBResourceString[] LoadResourcesForView(DataTable table, string culture, string viewName);
	}
}
