/*
 * Extension helpers that bridge mappers over coded entities, which wrap a CodedName: one wraps the
 * mapped name in a new entity of the requested type, the other unwraps an entity before mapping. A
 * null source yields null in both directions, and the inner mapper is not called.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.PatientServices.Core.Mappers
{
    public static class MapperExtensions
    {
        public static T Map<T>(this IMapper<CE, CodedName> mapper, CE source) where T : class, ICodableEntity, new()
        {
            // For the class-constrained T, default(T) is null, so a missing code leaves the target
            // property null instead of producing an empty entity.
            return source == null ? default(T) : new T() { CodeName = mapper.Map(source) };
        }

        public static CE Map(this IMapper<CodedName, CE> mapper, ICodableEntity source)
        {
            return source == null ? null : mapper.Map(source.CodeName);
        }
    }
}
