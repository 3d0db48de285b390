/*
 * Holds the identifiers of a caller's user context and turns them into a UserContextDto through
 * AutoMapper's static Mapper, so a map for that type pair must be set up before ToDto is called.
 */
using AutoMapper;
using GalraNo.Hie.Gateway.Contracts;
using System;

namespace GalraNo.Hie.Gateway.BusinessObjects
{
    public class UserContextBo
    {
        public string UserId { get; set; }
        public string PracticeId { get; set; }
        public string EnterpriseId { get; set; }
        public string AppIdentifier { get; set; }
        public string ExternalSystemId { get; set; }
        public Guid PersonId { get; set; }
        public string Profile { get; set; }
        public Guid InterfaceId { get; set; }
        public Guid CqmProviderId { get; set; }

        public UserContextDto ToDto()
        {
            return Mapper.Map<UserContextBo, UserContextDto>(this);
        }
    }
}
