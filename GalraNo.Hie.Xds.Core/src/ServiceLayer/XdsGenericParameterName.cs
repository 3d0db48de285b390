/*
 * Names the single generic query parameter; PatientId is zero, so it equals the enum's default
 * value.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public enum XdsGenericParameterName
    {
        PatientId,
    }
}
