// One attestation entry of a provider, as 201's attestation screen interfaces list them (no member is read yet).
namespace GalraNo.EMR.Data.Attestation
{
    public class AttestationRecord
    {
    }
}
