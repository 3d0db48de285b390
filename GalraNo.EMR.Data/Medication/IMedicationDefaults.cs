using System;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>The prescription defaults of a medication, concept or drug class as the maintenance screen edits them.</summary>
    public interface IMedicationDefaults
    {
        bool DispenseAsWritten { get; set; }
        bool GenericOkInd { get; }
        bool DefaultExists { get; set; }
        string Quantity { get; set; }
        int Refills { get; set; }
        string DefaultSig { get; set; }
        int CreatedBy { get; set; }
        int ModifiedBy { get; set; }
        DateTime CreateTimestamp { get; set; }
        DateTime ModifyTimestamp { get; set; }
        bool IsHidden { get; set; }
    }
}
