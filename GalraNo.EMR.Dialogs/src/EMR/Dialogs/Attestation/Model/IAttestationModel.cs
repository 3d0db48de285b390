/*
 * Holds attestation state as four settable properties: provider and date strings, the enterprise
 * name and a sequence of attestation records.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data.Attestation;

namespace GalraNo.EMR.Dialogs.Attestation.Model
{
    public interface IAttestationModel
    {
        string CurrentProvider { get; set; }
        string CurrentDate { get; set; }
        string EnterpriseName { get; set; }
        IEnumerable<AttestationRecord> AttestationRecords { get; set; }
    }
}
