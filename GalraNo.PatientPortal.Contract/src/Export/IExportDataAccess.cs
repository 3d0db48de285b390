/*
 * Export sending, plus IExportEngine, whose ExportXml output matches the input of the two
 * ExportXml sends. Export and ExportMultiple return void, so callers get no success flag.
 */
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.BaseTypes;

namespace GalraNo.PatientPortal.Contract.Export
{
	public interface IExportDataAccess
	{
		bool ExportRequest(ExportRequest exportRequest);
		void Export(string url, string nameSpace, string methodName, ExportParameter[] parameters);
		void ExportMultiple(ExportEntity[] exportValues);
	    bool ExportXmlToClient(ExportXml exportXml);
	    bool ExportXmlToServer(ExportXml exportXml);
	}

    public interface IExportEngine
    {
        string ObjectToXml(object obj);
        ExportXml GetExportXml(ExportXmlParameter param);
    }
}
