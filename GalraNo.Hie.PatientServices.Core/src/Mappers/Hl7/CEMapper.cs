/*
 * Converts a model CodedName into an HL7 CE. The code is always copied; displayName and codeSystem
 * are set only when the name or system is non-empty.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    using GalraNo.Core.Extensions;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.ExternalServiceTypes.Hl7;
    using GalraNo.Hie.Model.PatientServices;

    public class CEMapper : NullAwareMapper<CodedName, CE>
    {
        protected override CE MapInternal(CodedName source)
        {
            var result = new CE { code = source.Code };
            if (!source.Name.IsNullOrEmpty())
            {
                result.displayName = source.Name;
            }

            if (!source.System.IsNullOrEmpty()) result.codeSystem = source.System;

            return result;
        }
    }
}
