/*
 * Holds the generic patient id parameter name, written in lower camel case after the $.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public struct XdsGenericParameterNameValue
    {
        public const string PatientId = "$patientId";
    }
}
