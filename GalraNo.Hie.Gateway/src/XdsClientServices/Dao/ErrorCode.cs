/*
 * Groups two string error code constants; the struct carries no instance state.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices.Dao
{
    public struct ErrorCode
    {
        public const string MultipleOnDemandRegistration = "MultipleOnDemandRegistration";
        public const string XdsRepository = "XDSRepository";
    }
}
