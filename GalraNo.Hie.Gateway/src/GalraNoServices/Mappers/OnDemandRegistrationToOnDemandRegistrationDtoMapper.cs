/*
 * Converts an on-demand registration into its DTO by copying each flat field across unchanged. The
 * external patient id and the assigning authority, which are separate fields on the source, are
 * nested into a DomainPatientId. The authority's id type is always set to "ISO".
 */
namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Interfaces.Common;

    /// <summary>
    /// Maps an <see cref="OnDemandRegistration"/> into <see cref="OnDemandRegistrationDto"/>.
    /// </summary>
    public class OnDemandRegistrationToOnDemandRegistrationDtoMapper : IMapper<OnDemandRegistration, OnDemandRegistrationDto>
    {
        /// <summary>
        /// A null registration throws NullReferenceException on the first property read, because
        /// the source is not checked.
        /// </summary>
        public OnDemandRegistrationDto Map(OnDemandRegistration registration)
        {
            // Except for the patient id, each DTO property takes the value of the source property
            // with the same name.
            return new OnDemandRegistrationDto
            {
                ClinicalId = registration.ClinicalId,
                PersonId = registration.PersonId,
                Title = registration.Title,
                PracticeId = registration.PracticeId,
                ConfidentialityCode = registration.ConfidentialityCode,
                ClassCode = registration.ClassCode,
                PracticeSettingCode = registration.PracticeSettingCode,
                ExternalSystemId = registration.ExternalSystemId,
                DocumentUuid = registration.DocumentUuid,
                DocumentUniqueId = registration.DocumentUniqueId,
                SubmissionSetUniqueId = registration.SubmissionSetUniqueId,
                SubmissionSetUuid = registration.SubmissionSetUuid,
                SourceOid = registration.SourceOid,
                EnterpriseId = registration.EnterpriseId,
                MasterPatientId = new DomainPatientId
                {
                    Id = registration.ExternalPatientId,
                    AssigningAuthority = new AssigningAuthority
                    {
                        Id = registration.AssigningAuthority,
                        IdType = "ISO"
                    }
                }
            };
        }
    }
}
