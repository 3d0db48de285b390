/*
 * Copies an HL7 coded element's code, display name and code system into a CodedName, in that
 * constructor order.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    public class CodedNameMapper : NullAwareMapper<CE, CodedName>
    {
        protected override CodedName MapInternal(CE source)
        {
            return new CodedName(source.code, source.displayName, source.codeSystem);
        }
    }
}
