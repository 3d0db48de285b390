/*
 * Converts a model CodedName into an HL7 CS in one initializer. The code is copied as is, and an
 * empty name or system becomes null.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.ExternalServiceTypes.Hl7;
    using GalraNo.Hie.Model.PatientServices;

    public class CSMapper : NullAwareMapper<CodedName, CS>
    {
        protected override CS MapInternal(CodedName source)
        {
            return new CS
                {
                    code = source.Code,
                    displayName = source.Name.IsNullOrEmpty() ? null : source.Name,
                    codeSystem = source.System.IsNullOrEmpty() ? null : source.System
                };
        }
    }
}
