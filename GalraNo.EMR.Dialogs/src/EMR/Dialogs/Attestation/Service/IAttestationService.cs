/*
 * Lookup contract for attestation data: a list of records fetched for a user, enterprise and
 * practice ID, plus provider and enterprise names looked up by ID.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data.Attestation;
using GalraNo.EMR.Dialogs.Attestation.Model;

namespace GalraNo.EMR.Dialogs.Attestation.Service
{
    public interface IAttestationService
    {
        List<AttestationRecord> GetAttestation(string userId, string enterpriseId, string practiceId);
        string GetProviderName(string providerId);
        string GetEnterpriseName(string enterpriseId);
    }
}
