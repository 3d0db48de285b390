using System;
using System.Collections.Generic;
using System.Runtime.Serialization;


namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.BusinessObjects;
    using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
    using GalraNo.Hie.Xds.Core.BusinessLayer;

    /// <summary>A document author as the contract carries it to the author of the submission set.</summary>
    public class AuthorMapper : IMapper<Author, AuthorBo>
    {
        public AuthorBo Map(Author source)
        {
            if (source == null) return null;
            return new AuthorBo
            {
                Person = source.Person,
                Institution = source.Institution,
                Role = source.Role,
                Specialty = source.Specialty,
                EmailAddress = source.EmailAddress
            };
        }
    }

    /// <summary>An intended recipient as the contract carries it to the submission set's recipient.</summary>
    public class IntendedRecipientMapper : IMapper<Contracts.XdsClientServices.DataContracts.IntendedRecipient, Xds.Core.BusinessLayer.IntendedRecipient>
    {
        public Xds.Core.BusinessLayer.IntendedRecipient Map(Contracts.XdsClientServices.DataContracts.IntendedRecipient source)
        {
            if (source == null) return null;
            return new Xds.Core.BusinessLayer.IntendedRecipient
            {
                EmailAddress = source.EmailAddress,
                OrganizationName = source.OrganizationName,
                OrganizationId = source.OrganizationId,
                AssigningAuthority = ToBo(source.AssigningAuthority),
                IdNumber = source.IdNumber,
                IdDomain = ToBo(source.IdDomain),
                FamilyName = source.FamilyName,
                GivenName = source.GivenName
            };
        }

        private static AssigningAuthorityBo ToBo(Contracts.AssigningAuthority authority)
        {
            return authority == null ? null : new AssigningAuthorityBo(authority.Name, authority.Id, authority.IdType);
        }
    }
}
