using System;
using GalraNo.Contract.FinancialTransaction.CommonData;

namespace GalraNo.Engine.FinancialTransaction
{
    public partial class ServiceItemLibraryIdInvoiceLegacyMode
    {
        /// <summary>The invoice must exist and be of the practice given (or give it); its practice preferences hold the library.</summary>
        private Guid InternalGet(Guid sourceId, string practiceId, out ServiceItemLibrarySource librarySource)
        {
            CheckSourceId(sourceId);
            var invoicesData = GetInvoicesData(sourceId);
            practiceId = GetPracticeId(practiceId, invoicesData.PracticeId);
            var simLibraryId = GetSimLibIdFromPracticePreferences(practiceId);
            librarySource = simLibraryId.Equals(Guid.Empty) ? ServiceItemLibrarySource.NA : ServiceItemLibrarySource.Primary;
            return simLibraryId;
        }
    }
}
