using System;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Contract.FinancialTransaction.CommonData;

namespace GalraNo.Engine.FinancialTransaction
{
    public partial class ServiceItemLibraryIdEncounterAdvancedMode
    {
        /// <summary>
        /// The encounter must exist. The library comes from the payer's or the self-pay pricing region,
        /// else the enterprise pricing region; where none gives one, from the practice preferences.
        /// </summary>
        public override Guid Get(Guid sourceId, string enterpriseId, string practiceId, Guid providerId,
            Guid payerId, Guid locationId, DateTime serviceDate, out ServiceItemLibrarySource librarySource)
        {
            CheckSourceId(sourceId);
            GetPatientEncounterData(sourceId);

            var simLibraryId = GetSimLibIdForAdvancedSimMode(GetEnterprisePreferencesData(enterpriseId), enterpriseId, payerId, locationId, serviceDate);
            if (simLibraryId.Equals(Guid.Empty))
                simLibraryId = GetSimLibIdFromPracticePreferences(practiceId);

            librarySource = simLibraryId.Equals(Guid.Empty) ? ServiceItemLibrarySource.NA : ServiceItemLibrarySource.Primary;
            return simLibraryId;
        }
    }
}
