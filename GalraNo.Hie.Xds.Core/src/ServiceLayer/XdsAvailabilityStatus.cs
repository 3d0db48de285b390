/*
 * Availability status strings kept as constants; consts are copied into callers at compile time,
 * so changing a value needs callers rebuilt.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public struct XdsAvailabilityStatus
    {
        public const string Approved = "Approved";
        public const string Deprecated = "Deprecated";
    }
}
