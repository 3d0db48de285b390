/*
 * Sends patient-service events (demographics query, create, PIX query, update and merge) to the
 * ATNA audit client. Each event goes as a request carrying the user context, a fixed process name,
 * the sending and receiving application and facility from the PIX configuration, and HL7 version
 * 2.4. Every method swallows its own failures: an error status from the service, or any exception,
 * is only logged, so auditing never fails the patient operation that triggered it. The audit
 * client is created once in the constructor and reused for every call, and four of the five
 * methods return early when UseAudit is off.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.BusinessLogic
{
    public class PatientServiceV2Audit
    {
        /// <summary>
        /// Created from the factory once per instance and shared by all audit calls.
        /// </summary>
        private readonly IAtnaAuditClientService auditService;
        /// <summary>
        /// Supplies the UseAudit switch, the message header names and the external system name used
        /// in the requests.
        /// </summary>
        private readonly PixV2 config;
        private readonly ICoreLogger logger;

        /// <summary>
        /// The factory is consulted only here, so a failure creating the audit client surfaces from
        /// the constructor rather than from the audit methods.
        /// </summary>
        public PatientServiceV2Audit(IServiceFactory serviceFactory, GalraNo.Hie.Gateway.Contracts.Configuration.Pix.PixV2 config, ICoreLogger logger)
        {
            this.auditService = serviceFactory.CreateAuditClient();
            this.config = config;
            this.logger = logger; 
        }

        /// <summary>
        /// The query text comes from the acknowledgment in resultBo, so a null Ack throws inside
        /// the try and is logged rather than raised.
        /// </summary>
        public void AuditFindPatient(bool success, UserContextBo userContext, PdqSupplierResultsBo resultBo)
        {
            if(!this.config.UseAudit)
                return;

            try
            {
                var auditRequest = new AuditPatientDemographicsQueryRequest();
                auditRequest.Success = success;
                auditRequest.UserContext = userContext.ToDto();
                auditRequest.ProcessName = "Hie Gateway: Patient Service";
                var messageHeader = this.config.MessageHeader;
                auditRequest.SendingApplication = messageHeader.Sending.ApplicationName;
                auditRequest.SendingFacility = messageHeader.Sending.Facility;
                auditRequest.ReceivingApplication = messageHeader.Receiving.ApplicationName;
                auditRequest.ReceivingFacility = messageHeader.Receiving.Facility;
                auditRequest.Query = resultBo.Ack.QueryMessage;
                auditRequest.Version = Hl7Version.Version2_4;

                var patientIds = new List<string>();
                var patientCollection = resultBo.PatientCollection;
                // Each patient with an external ID becomes a composite string. For ExternalId 123
                // and system name Main it gives 123^^^Main^PI; patients with empty IDs are
                // skipped, and a null collection leaves the list empty.
                if (patientCollection != null)
                    patientIds.AddRange(from patient in patientCollection where !string.IsNullOrEmpty(patient.ExternalId) select (string.Format("{0}^^^{1}^PI", patient.ExternalId, config.ApplicationInfo.ExternalSystem.Name)));

                var result = this.auditService.AuditPatientDemographicsQuery(auditRequest);
                // An error status is logged with the service's message; any other status is
                // treated as success.
                if (result.Status == GalraNo.Hie.Gateway.Contracts.ServiceStatus.Error)
                    this.logger.Error(string.Format("FindPatient Audit Failed: {0}", result.Message));
            }
            catch (Exception ex)
            {
                // Only the exception message is logged; the stack trace is not recorded.
                this.logger.Error(string.Format("FindPatient Audit Failed {0}", ex.Message));
            }
        }

        /// <summary>
        /// PatientUpdated mirrors success and MessageId is sent empty; the patient ID is passed
        /// through as given.
        /// </summary>
        public void AuditCreatePatient(bool success, UserContextBo userContext, string patientId)
        {
            if(!this.config.UseAudit)
                return;

            try
            {
                var result = this.auditService.AuditCreatePatient(new AuditCreatePatientRequest()
                {
                    Success = success,
                    UserContext = userContext.ToDto(),
                    ProcessName = "Hie Gateway: Patient Service",
                    SendingApplication = config.MessageHeader.Sending.ApplicationName,
                    SendingFacility = config.MessageHeader.Sending.Facility,
                    ReceivingApplication = config.MessageHeader.Receiving.ApplicationName,
                    ReceivingFacility = config.MessageHeader.Receiving.Facility,
                    PatientId = patientId,
                    PatientUpdated = success,
                    MessageId = "",
                    Version = Hl7Version.Version2_4
                });

                if (result.Status == GalraNo.Hie.Gateway.Contracts.ServiceStatus.Error)
                    this.logger.Error(string.Format("CreatePatient Audit Failed: {0}", result.Message));
            }
            catch (Exception ex)
            {
                this.logger.Error(string.Format("CreatePatient Audit Failed, {0}", ex.Message));
            }
        }

        /// <summary>
        /// Both the patient ID and the query text are taken from result, so a result without
        /// Patient or AckBo fails inside the try and only produces a log entry.
        /// </summary>
        public void AuditPixQuery(bool success, UserContextBo userContext, PixSupplierResultsBo result)
        {
            if(!this.config.UseAudit)
                return;

            try
            {
                var auditResult = auditService.AuditPixQuery(new AuditPixQueryRequest()
                {
                    Success = success,
                    UserContext = userContext.ToDto(),
                    ProcessName = "Hie Gateway: Patient Service",
                    SendingApplication = config.MessageHeader.Sending.ApplicationName,
                    SendingFacility = config.MessageHeader.Sending.Facility,
                    ReceivingApplication = config.MessageHeader.Receiving.ApplicationName,
                    ReceivingFacility = config.MessageHeader.Receiving.Facility,
                    PatientId = result.Patient.ExternalId,
                    Query = result.AckBo.QueryMessage,
                    Version = Hl7Version.Version2_4
                });

                if (auditResult.Status == GalraNo.Hie.Gateway.Contracts.ServiceStatus.Error)
                    this.logger.Error(string.Format("Pix Query Audit Failed: {0}", auditResult.Message));
            }
            catch (Exception ex)
            {
                this.logger.Error(string.Format("Pix Query Audit Failed {0}", ex.Message));
            }
        }

        /// <summary>
        /// Uses the same service call as AuditMergePatient; the trailing false is the only
        /// difference between the two requests.
        /// </summary>
        public void AuditUpdatePatient(bool success, UserContextBo userContext, string patientId)
        {
            if(!this.config.UseAudit)
                return;

            try
            {
                var result = this.auditService.AuditUpdatePatient(new AuditUpdatePatientRequest()
                {
                    Success = success,
                    UserContext = userContext.ToDto(),
                    ProcessName = "Hie Gateway: Patient Service",
                    SendingApplication = config.MessageHeader.Sending.ApplicationName,
                    SendingFacility = config.MessageHeader.Sending.Facility,
                    ReceivingApplication = config.MessageHeader.Receiving.ApplicationName,
                    ReceivingFacility = config.MessageHeader.Receiving.Facility,
                    PatientId = patientId,
                    PatientUpdated = success,
                    Version = Hl7Version.Version2_4,
                }, false);

                if (result.Status == GalraNo.Hie.Gateway.Contracts.ServiceStatus.Error)
                    this.logger.Error(string.Format("CreatePatient Audit Failed: {0}", result.Message));
            }
            catch (Exception ex)
            {
                this.logger.Error(string.Format("CreatePatient Audit Failed, {0}", ex.Message));
            }
        }

        /// <summary>
        /// Sends an update audit with the trailing flag set to true. It does not read
        /// config.UseAudit, so the service is called even when the other audit methods would return
        /// early.
        /// </summary>
        public void AuditMergePatient(bool success, UserContextBo userContext, string patientId, string auditMessage)
        {
            try
            {
                var result = this.auditService.AuditUpdatePatient(new AuditUpdatePatientRequest()
                {
                    Success = success,
                    UserContext = userContext.ToDto(),
                    ProcessName = "Hie Gateway: Patient Service",
                    SendingApplication = config.MessageHeader.Sending.ApplicationName,
                    SendingFacility = config.MessageHeader.Sending.Facility,
                    ReceivingApplication = config.MessageHeader.Receiving.ApplicationName,
                    ReceivingFacility = config.MessageHeader.Receiving.Facility,
                    PatientId = patientId,
                    PatientUpdated = success,
                    Version = Hl7Version.Version2_4,
                }, true);

                if (result.Status == GalraNo.Hie.Gateway.Contracts.ServiceStatus.Error)
                    this.logger.Error(string.Format("CreatePatient Audit Failed: {0}", result.Message));
            }
            catch (Exception ex)
            {
                this.logger.Error(string.Format("CreatePatient Audit Failed, {0}", ex.Message));
            }
        }
    }
}
