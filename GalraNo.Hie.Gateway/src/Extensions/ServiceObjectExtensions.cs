/*
 * Converts service contract objects into business objects, one through AutoMapper's static mapper
 * and one by hand.
 */
using AutoMapper;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts;

namespace GalraNo.Hie.Gateway.Extensions
{
    public static class ServiceObjectExtensions
    {

        public static UserContextBo ToBo(this UserContextDto dto)
        {
            // Relies on an AutoMapper map for this pair of types being configured before the call.
            return Mapper.Map<UserContextDto, UserContextBo>(dto);
        }

        public static DomainPatientIdBo ToBo(this DomainPatientId dto)
        {
            // AssigningAuthority must be set on the input, since its fields are read directly.
            return new DomainPatientIdBo
            {
                PatientId = dto.Id,
                AssigningAuthority = new AssigningAuthorityBo
                    {
                        Oid = dto.AssigningAuthority.Id,
                        OidType = dto.AssigningAuthority.IdType,
                        Name = dto.AssigningAuthority.Name,
                    },
            };
        }
    }
}
