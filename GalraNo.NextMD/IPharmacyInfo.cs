using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.Medications
{
    /// <summary>A pharmacy as a renewal request names it.</summary>
    public interface IPharmacyInfo
    {
        string Id { get; }
        string Name { get; }
        NGWebPersonAddress Address { get; }
        string Phone { get; }
        string AlternatePhone { get; }
    }
}
