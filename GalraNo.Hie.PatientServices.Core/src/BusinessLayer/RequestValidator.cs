/*
 * Validates incoming patient and query requests, collecting readable messages in a list held by
 * the instance. Each public check first runs CommonValidationLogic, which clears the list and
 * checks system and message ids. It then applies request-specific rules and returns true when no
 * message was added. Errors exposes the messages from the most recent check, since the list is
 * shared across calls. Address checking may also write default address types back into the
 * request.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Contracts;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Server;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.PatientServices.Core.BusinessLayer {
    public class RequestValidator : IRequestValidator
    {
        /// <summary>
        /// Shared by every check and cleared only at the start of CommonValidationLogic, so
        /// messages accumulate through one check and are replaced by the next.
        /// </summary>
        private readonly List<string> errors = new List<string>();
        private readonly ICoreLogger logger;

        public RequestValidator(ICoreLogger logger)
        {
            this.logger = logger;
        }

        /// <summary>
        /// Patient and address checks run only when at least one patient id is present; otherwise
        /// the only request-specific message is the missing id.
        /// </summary>
        public bool IsValidCreatePatientRequest(CreateOrUpdatePatientRequestBo request) {
            CommonValidationLogic(request);
            if (request.PatientIds.IsNullOrEmpty()) {
                errors.Add(ValidationErrors.PatientIdRequired);
            } else {
                request.PatientIds.ForEach(ValidatePatientId);
                ValidatePerson(request.Patient);
            }
            return !errors.Any();
        }

        public bool IsValidUpdatePatientRequest(CreateOrUpdatePatientRequestBo request) {
            return IsValidCreatePatientRequest(request);
        }

        /// <summary>
        /// Runs the create checks first, because they clear the list, then appends the prior
        /// patient id's messages so both sets decide the result together.
        /// </summary>
        public bool IsValidMergePatientRequest(MergePatientRequestBo request) {
            IsValidCreatePatientRequest(request);
            ValidatePatientId(request.PriorPatientId);
            return !errors.Any();
        }

        public bool IsValidPixQueryRequest(PixQueryRequestBo request) {
            CommonValidationLogic(request);
            ValidatePatientIdWithAssigningAuthority(request.PatientId);
            ValidateAssigningAuthorities(request.AssigningAuthorities);
            return !errors.Any(); 
        }

        /// <summary>
        /// isInbound is passed on, so inbound requests must name a domain and skip the system id
        /// rules.
        /// </summary>
        public bool IsValidPdqQueryRequest(PdqQueryRequestBo request, bool isInbound = false) {
            CommonValidationLogic(request, isInbound);
            if (request.QueryId == null) {
                errors.Add(ValidationErrors.QueryIdRequired);
            }
            ValidateAssigningAuthorities(request.AssigningAuthorities, isInbound);
            if (request.SearchPatient == null || request.SearchCriteria == null || request.SearchCriteria.MatchingFields.IsNullOrEmpty())
            {
                errors.Add(ValidationErrors.SearchInformationRequired);
            }
            return !errors.Any();
        }

        public List<string> Errors {
            get { return errors; }
        }

        /// <summary>
        /// Only the inbound case treats a missing list as an error; outbound requests may omit
        /// domains. A single message is added however many entries are null, empty or invalid.
        /// </summary>
        private void ValidateAssigningAuthorities(List<AssigningAuthorityBo> assigningAuthorities, bool isInbound = false) {
            if (isInbound && assigningAuthorities.IsNullOrEmpty()) {
                errors.Add(ValidationErrors.RequestedDomainIdRequired);
            }
            if (assigningAuthorities.IsNullOrEmpty()) {
                return;
            }
            if (assigningAuthorities.Any(aa => aa == null || aa.IsEmpty || !aa.IsValid)) {
                errors.Add(ValidationErrors.InvalidAssigningAuthority);
            }
        }

        /// <summary>
        /// Must run first in each check because it clears the messages left by the previous call.
        /// </summary>
        private void CommonValidationLogic(BaseRequestBo baseBo, bool isInbound = false) {
            errors.Clear();
            if (!isInbound) {
                ValidateReceivingSystemId(baseBo.ReceivingSystemId);
                ValidateSendingSystemId(baseBo.SendingSystemId);
            }
            if ( baseBo.MessageId.IsNullOrEmpty()) {
                errors.Add(ValidationErrors.MessageIdRequired);
            }
        }

        /// <summary>
        /// A null id gets only the required message from ValidatePatientId. Otherwise the authority
        /// is checked separately, so an id with a bad authority can add its own messages plus the
        /// authority message.
        /// </summary>
        private void ValidatePatientIdWithAssigningAuthority(DomainPatientIdBo id) {
            ValidatePatientId(id);
            if (id == null) {
                return;
            }
            if ((id.AssigningAuthority == null) || (id.AssigningAuthority.IsEmpty || !id.AssigningAuthority.IsValid)) {
                errors.Add(ValidationErrors.PatientAssigningAuthorityIsRequired);
            }
        }

        /// <summary>
        /// Empty and invalid are tested independently, so an id that is both yields two messages;
        /// null stops after one.
        /// </summary>
        private void ValidatePatientId(DomainPatientIdBo patientId) {
            if (patientId == null) {
                errors.Add(ValidationErrors.PatientIdRequired);
                return;
            }
            if (patientId.IsEmpty) {
                errors.Add(ValidationErrors.PatientIdRequired);
            }
            if (!patientId.IsValid) {
                errors.Add(ValidationErrors.PatientOidInvalid.FormatStr(patientId.ToString()));
            }
        }

        private void ValidateReceivingSystemId(AssigningAuthorityBo receivingSystemId) {
            if (receivingSystemId == null) {
                errors.Add(ValidationErrors.ReceivingSystemIdRequired);
                return;
            }
            if (receivingSystemId.IsEmpty) {
                errors.Add(ValidationErrors.ReceivingSystemIdRequired);
            }
            if (!receivingSystemId.IsValid) {
                errors.Add(ValidationErrors.ReceivingSystemOidInvalid.FormatStr(receivingSystemId.ToString()));
            }
        }

        private void ValidateSendingSystemId(AssigningAuthorityBo sendingSystemId) {
            if (sendingSystemId == null) {
                errors.Add(ValidationErrors.SendingSystemIdRequired);
                return;
            }
            if (sendingSystemId.IsEmpty) {
                errors.Add(ValidationErrors.SendingSystemIdRequired);
            }
            if (!sendingSystemId.IsValid) {
                errors.Add(ValidationErrors.SendingSystemOidInvalid.FormatStr(sendingSystemId.ToString()));
            }
        }

        /// <summary>
        /// A missing name stops here with a single last-name message, and addresses are then not
        /// checked; otherwise first and last names are checked separately.
        /// </summary>
        private void ValidatePerson(Patient patient) {
            if (patient.Name == null) {
                errors.Add(ValidationErrors.PersonLastNameRequired);
                return;
            }
            if (patient.Name.Last.IsNullOrEmpty()) {
                errors.Add(ValidationErrors.PersonLastNameRequired);
            }
            if (patient.Name.First.IsNullOrEmpty()) {
                errors.Add(ValidationErrors.PersonFirstNameRequired);
            }
            ValidateAddresses(patient.Addresses);
        }

        private void ValidateAddresses(ICollection<Address> addresses)
        {
            if (addresses.IsNullOrEmpty())
            {
                return;
            }

            // Non-empty addresses without a type get type "H" on the request itself, with one
            // warning logged for the whole batch. This happens before the validity check, so that
            // check sees the defaulted types.
            if (addresses.Any(a => !a.IsEmpty && a.AddressType.IsNullOrEmpty()))
            {
                logger.Warning("No address type provided. Adding H type");
                addresses
                    .Where(a => !a.IsEmpty && a.AddressType.IsNullOrEmpty())
                    .ForEach(a => a.AddressType = new AddressType("H"));
            }

            // Empty addresses skip the defaulting but still take part in this check; one message
            // covers any number of invalid addresses.
            if (addresses.Any(a => !a.IsValid))
            {
                errors.Add(ValidationErrors.MissingRequiredAddressFields);
            }
        }
    }
}
