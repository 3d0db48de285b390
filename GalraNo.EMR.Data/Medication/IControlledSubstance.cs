// A prescribed item that the EPCS provider check looks at (201's refill response is one).
using System;

namespace GalraNo.EMR.Data.Medication
{
    public interface IControlledSubstance
    {
        string ProviderId { get; set; }
        string SearchedMedName { get; set; }
        bool IsControlledSubstance { get; set; }
        Guid PatientMedGuid { get; set; }
        /// <summary>The prescription was signed (authenticated) for sending.</summary>
        bool IsSigned { get; set; }
    }
}
