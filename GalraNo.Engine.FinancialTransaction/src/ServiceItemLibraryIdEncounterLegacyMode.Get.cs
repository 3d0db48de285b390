using System;
using GalraNo.Contract.FinancialTransaction.CommonData;

namespace GalraNo.Engine.FinancialTransaction
{
    public partial class ServiceItemLibraryIdEncounterLegacyMode
    {
        /// <summary>The practice must be given; its preferences hold the library.</summary>
        private Guid InternalGet(Guid sourceId, string practiceId, out ServiceItemLibrarySource librarySource)
        {
            CheckPracticeId(practiceId);
            var simLibraryId = GetSimLibIdFromPracticePreferences(practiceId);
            librarySource = simLibraryId.Equals(Guid.Empty) ? ServiceItemLibrarySource.NA : ServiceItemLibrarySource.Primary;
            return simLibraryId;
        }
    }
}
