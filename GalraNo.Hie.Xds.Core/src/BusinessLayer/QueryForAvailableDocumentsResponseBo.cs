using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    /// <summary>
    /// Container to store all data the result of running the Find Documents Stored Query.  
    /// </summary>
    public class QueryForAvailableDocumentsResponseBo
    {
        /// <summary>
        /// This flag describes the success of the Find Documents Query.  It will be true if the
        /// query completed with no errors.  It will be false if the query failed.
        /// </summary>
        public bool WasSuccessful { get; set; }

        /// <summary>
        /// These are the document entries available to be returned in the query.
        /// </summary>
        public List<DocumentBo> DocumentBos { get; set; }

        /// <summary>
        /// This is any error message that occured during the processing of the Find Documents
        /// query.
        /// </summary>
        public string ErrorMessage { get; set; }
    }
}
