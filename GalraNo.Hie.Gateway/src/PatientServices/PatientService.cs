/*
 * Exposes patient find, create, update, merge and identifier lookup as service operations. Each
 * one maps the contract request to business objects through the mapper registry, calls business
 * logic requested from the factory on each call, and maps the results back. Every public operation
 * reports acknowledgement errors and caught exceptions as a response with ServiceStatus.Failed and
 * a message instead of throwing. CreateAndGetPatient chains into GetPatientIdentifier when
 * creation yields no patient object.
 */
using System;

using AutoMapper;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Command;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;

using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;
using GalraNo.Hie.Gateway.Extensions;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;

using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

using GalraNo.Hie.Gateway.Behaviors;

namespace GalraNo.Hie.Gateway.PatientServices
{
    [HieGatewayBehavior]
    public class PatientService : HieGatewayEnvDescriptor, IPatientService
    {
        /// <summary>
        /// Converts between contract types and business objects in both directions. Every operation
        /// uses it except the acknowledgement mapping in UpdatePatient.
        /// </summary>
        private readonly IMapperRegistry mapperRegistry;
        /// <summary>
        /// GetBusinessLogic is called inside each operation rather than once, so each call uses
        /// whatever instance the factory returns at that moment.
        /// </summary>
        private readonly IPatientServiceBusinessLogicFactory blFactory;
        /// <summary>
        /// Initializes a new instance of the <see cref="PatientService"/> class.
        /// </summary>
        /// <param name="mapperRegistry">The mapper registry.</param>
        /// <param name="blFactory">The factory used to create business logic instances.</param>
        /// <param name="configurationResolver">The IRhioConfigurationResolver.</param>
        public PatientService(IMapperRegistry mapperRegistry, IPatientServiceBusinessLogicFactory blFactory, IRhioConfigurationResolver configurationResolver)
            : base(configurationResolver)
        {
            this.mapperRegistry = mapperRegistry;
            this.blFactory = blFactory;
        }

        /// <summary>
        /// Searches the resource for a matching patient.
        /// </summary>
        /// <param name="findPatientRequest">Message request</param>
        /// <returns>Contains <see cref="PatientResponse.Status"/> and matching <see cref="PatientResponse.Patient"/> on success.</returns>
        [HieGatewayRequestValidation]
        public FindPatientResponse FindPatient(FindPatientRequest findPatientRequest)
        {
            try
            {
                // The filter becomes a PDQ query business object. The user context is converted
                // separately and passed alongside it.
                var pdqBo = mapperRegistry.Map<PdqBo>(findPatientRequest.PatientFilter);
                var results = blFactory.GetBusinessLogic().FindPatient(pdqBo, findPatientRequest.UserContext.ToBo());

                // A non-empty ErrorMessage is treated as failure even though nothing was thrown,
                // and its text is returned unchanged. Otherwise the whole results object is mapped
                // to the patient array, and the acknowledgement's Message goes with it.
                if (!results.Ack.ErrorMessage.IsNullOrEmpty())
                    return new FindPatientResponse(ServiceStatus.Failed, results.Ack.ErrorMessage);

                var patients = mapperRegistry.Map<Patient[]>(results);
                return new FindPatientResponse(ServiceStatus.Success, patients, results.Ack.Message);
            }
            catch (Exception ex)
            {
                // The full exception is logged; the caller receives the resource message.
                RhioLogger.Error("Failed to find Patient: '{0}'".FormatStr(ex.ToString()));
                return new FindPatientResponse(ServiceStatus.Failed, Messages.UnexpectedError.FormatStr(ex.Message));
            }
        }

        /// <summary>
        /// Creates a patient and returns it as a Patient. CreatePatient, by contrast, returns only
        /// the HL7 feed acknowledgement.
        /// </summary>
        [HieGatewayRequestValidation]
        public GetPatientResponse CreateAndGetPatient(CreatePatientRequest createPatientRequest)
        {
            try
            {
                var boContext = createPatientRequest.UserContext.ToBo();
                PatientFeedBo patientFeedBo = mapperRegistry.Map<PatientFeedBo>(createPatientRequest);

                var createPatientResults = blFactory.GetBusinessLogic().CreatePatient(patientFeedBo, boContext);
                PatientServiceAckBo ack = createPatientResults.Ack;

                // The error text is wrapped in the CreatePatientAckError resource message, and no
                // patient lookup is attempted.
                if (ack.HasErrors)
                {
                    var message = Messages.CreatePatientAckError.FormatStr(ack.ErrorMessage);
                    return new GetPatientResponse(ServiceStatus.Failed, message);
                }

                Patient patient;
                // When business logic returns the created patient, it is mapped directly.
                // Otherwise the patient is looked up again through the identifier path by its
                // internal ID.
                if(createPatientResults.PatientBo != null)
                {
                    patient = mapperRegistry.Map<Patient>(createPatientResults.PatientBo);
                }
                else
                {
                    // The lookup goes through the public GetPatientIdentifier, so its validation
                    // applies and a blank internal ID yields Failed. Any failure is replaced with
                    // the generic CreatePatientGetPatientFailed message, and the lookup's own
                    // message is dropped.
                    FindPatientRequest pidRequest = CreatePatientIdentifierRequest(createPatientRequest);
                    GetPatientResponse response = this.GetPatientIdentifier(pidRequest);
                    if (response.Status == ServiceStatus.Failed)
                    {
                        return new GetPatientResponse(ServiceStatus.Failed, Messages.CreatePatientGetPatientFailed);
                    }
                    patient = response.Value;
                }

                return new GetPatientResponse(ServiceStatus.Success, patient);
            }
            catch (Exception ex)
            {
                // Unlike FindPatient and GetPatientIdentifier, the exception is not logged here.
                // Only its message reaches the caller.
                var message = "An unexpected error occurred: {0}".FormatStr(ex.Message);
                return new GetPatientResponse(ServiceStatus.Failed, message);
            }
        }

        /// <summary>
        /// Builds a find request holding only the trimmed internal ID and the original user
        /// context. For example, " 123 " becomes "123". A null ID stays null and is then rejected
        /// by GetPatientIdentifier's check.
        /// </summary>
        private static FindPatientRequest CreatePatientIdentifierRequest(CreatePatientRequest createPatientRequest)
        {
            var pidRequest = new FindPatientRequest()
                                 {
                                     UserContext = createPatientRequest.UserContext,
                                     PatientFilter = new PatientFilter()
                                                         {
                                                             InternalPatientId = createPatientRequest.Patient.InternalId != null
                                                                                     ? createPatientRequest.Patient.InternalId.Trim() : createPatientRequest.Patient.InternalId}
                                 };
            return pidRequest;
        }

        /// <summary>
        /// Gets the patient identifier.
        /// </summary>
        /// <param name="findPatientRequest">The find patient request.</param>
        /// <returns>GetPatientResponse for the specified PID.</returns>
        [HieGatewayRequestValidation]
        public GetPatientResponse GetPatientIdentifier(FindPatientRequest findPatientRequest)
        {
            // Checked before the try block, so a missing filter or empty internal ID returns
            // Failed without touching the mapper or business logic.
            if (findPatientRequest.PatientFilter == null || findPatientRequest.PatientFilter.InternalPatientId.IsNullOrEmpty())
            {
                return new GetPatientResponse(ServiceStatus.Failed, Messages.GetPatientIdentifierInvalidRequestPatientId);
            }

            try
            {
                var boContext = findPatientRequest.UserContext.ToBo();
                // Request
                var pixRequest = mapperRegistry.Map<PixBo>(findPatientRequest.PatientFilter);

                // Call
                var pixResults = blFactory.GetBusinessLogic().GetPatientIdentifier(pixRequest, boContext);
                // Failure is decided by HasErrors on the PIX results' AckBo, and its ErrorMessage
                // is returned as is.
                if (pixResults.AckBo.HasErrors)
                {
                    return new GetPatientResponse(ServiceStatus.Failed, pixResults.AckBo.ErrorMessage);
                }
                
                // Success is returned whenever the acknowledgement has no errors, whatever the
                // mapped patient contains.
                var patient = mapperRegistry.Map<Patient>(pixResults);
                return new GetPatientResponse(ServiceStatus.Success, patient);
            }
            catch(Exception ex)
            {
                var errorMessage = Messages.UnexpectedError.FormatStr(ex.Message);
                // Logs only the formatted message, not the full exception text that FindPatient
                // logs.
                RhioLogger.Error("Failed to retrieve Patient Identifier: '{0}'".FormatStr(errorMessage));
                return new GetPatientResponse(ServiceStatus.Failed, errorMessage);
            }
        }

        [HieGatewayRequestValidation]
        public PatientResponse UpdatePatient(CreatePatientRequest updatePatientRequest)
        {
            try
            {
                var boContext = updatePatientRequest.UserContext.ToBo();
                PatientFeedBo updatePatientFeedBo = mapperRegistry.Map<PatientFeedBo>(updatePatientRequest);

                var createPatientResults = blFactory.GetBusinessLogic().UpdatePatient(updatePatientFeedBo, boContext);
                PatientServiceAckBo ack = createPatientResults.Ack;

                PatientFeedAck patientFeedAck = null;
                // The feed acknowledgement is mapped before the error check, so a failed response
                // still carries the HL7 ack. It stays null when the business layer returns none.
                // This mapping uses AutoMapper's static Mapper instead of the registry.
                if(ack.Hl7Ack != null)
                {
                    patientFeedAck = Mapper.Map<Hl7AckBo, PatientFeedAck>(ack.Hl7Ack);
                }

                if (ack.HasErrors)
                {
                    // The error text is wrapped in the UpdatePatientAckError resource message.
                    var message = Messages.UpdatePatientAckError.FormatStr(ack.ErrorMessage);
                    return new PatientResponse(ServiceStatus.Failed, patientFeedAck, message);
                }

                return new PatientResponse(ServiceStatus.Success, patientFeedAck);
            }
            catch (Exception ex)
            {
                // The unexpected-error path drops any feed acknowledgement and returns only the
                // message.
                var message = "An unexpected error occured: {0}".FormatStr(ex.Message);
                return new PatientResponse(ServiceStatus.Failed, message);
            }
        }

        [HieGatewayRequestValidation]
        public PatientResponse CreatePatient(CreatePatientRequest createPatientRequest)
        {
            try
            {
                var boContext = createPatientRequest.UserContext.ToBo();
                PatientFeedBo patientFeedBo = mapperRegistry.Map<PatientFeedBo>(createPatientRequest);

                var createPatientResults = blFactory.GetBusinessLogic().CreatePatient(patientFeedBo, boContext);
                PatientServiceAckBo ack = createPatientResults.Ack;

                PatientFeedAck patientFeedAck = null;
                // Mapped before the error check, through the registry, so Failed responses still
                // carry the HL7 acknowledgement. It stays null when none is returned.
                if (ack.Hl7Ack != null)
                {
                    patientFeedAck = mapperRegistry.Map<PatientFeedAck>(ack.Hl7Ack);
                }

                if (ack.HasErrors)
                {
                    var message = Messages.CreatePatientAckError.FormatStr(ack.ErrorMessage);
                    return new PatientResponse(ServiceStatus.Failed, patientFeedAck, message);
                }

                return new PatientResponse(ServiceStatus.Success, patientFeedAck);
            }
            catch (Exception ex)
            {
                var message = "An unexpected error occured: {0}".FormatStr(ex.Message);
                return new PatientResponse(ServiceStatus.Failed, message);
            }
        }

        /// <summary>
        /// Follows the same flow as CreatePatient, using the merge business operation and the
        /// MergePatientAckError message. The merge data arrives as a CreatePatientRequest.
        /// </summary>
        [HieGatewayRequestValidation]
        public PatientResponse MergePatient(CreatePatientRequest mergePatientRequest)
        {
            try
            {
                var boContext = mergePatientRequest.UserContext.ToBo();
                PatientFeedBo patientFeedBo = mapperRegistry.Map<PatientFeedBo>(mergePatientRequest);

                var createPatientResults = blFactory.GetBusinessLogic().MergePatient(patientFeedBo, boContext);
                PatientServiceAckBo ack = createPatientResults.Ack;

                PatientFeedAck patientFeedAck = null;
                if (ack.Hl7Ack != null)
                {
                    patientFeedAck = mapperRegistry.Map<PatientFeedAck>(ack.Hl7Ack);
                }

                if (ack.HasErrors)
                {
                    var message = Messages.MergePatientAckError.FormatStr(ack.ErrorMessage);
                    return new PatientResponse(ServiceStatus.Failed, patientFeedAck, message);
                }

                return new PatientResponse(ServiceStatus.Success, patientFeedAck);
            }
            catch (Exception ex)
            {
                // As in the other feed operations, the exception is not logged, and any
                // acknowledgement mapped before the failure is not returned.
                var message = "An unexpected error occured: {0}".FormatStr(ex.Message);
                return new PatientResponse(ServiceStatus.Failed, message);
            }
        }
    }
}
