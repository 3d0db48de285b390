using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.HIE
{
    /// <summary>Data of the documents received from the health-information exchange.</summary>
    public class HIEDocumentDataAccess
    {
        /// <summary>
        /// The short name that the lists show for a document format (table hie_doc_format_mstr); a format with no
        /// short name is shown as it is.
        /// </summary>
        public string GetHIEShortDocFormat(string format)
        {
            if (string.IsNullOrEmpty(format))
                return format;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = client.ExecuteSmartValue("SELECT short_format FROM hie_doc_format_mstr WHERE doc_format = @doc_format",
                    new SmartParam("@doc_format", format));
                return value.IsNullOrEmpty ? format : value.ToString();
            }
        }
    }
}
