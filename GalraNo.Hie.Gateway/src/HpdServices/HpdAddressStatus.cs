/*
 * Enumerates the statuses that an HPD address can carry.
 */
namespace GalraNo.Hie.Gateway.HpdServices
{
    public enum HpdAddressStatus
    {
        Primary,
        Inactive,
        Other,
        Unknown
    }
}
