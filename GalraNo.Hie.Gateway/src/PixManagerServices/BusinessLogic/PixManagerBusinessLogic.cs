using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Server;
using GalraNo.Hie.PatientServices.Core.BusinessLayer;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.ServiceObjects;
using GalraNo.Hie.Gateway.PixManagerServices.Mappers;


namespace GalraNo.Hie.Gateway.PixManagerServices.BusinessLogic
{
    /// <summary>
    /// Manages the Pix Manager business logic — from the iRem obtained, to the application-layer Model,
    /// to the data transferred as an Hl7 response.
    /// </summary>
    public class PixManagerBusinessLogic : IPixManagerBusinessLogic
    {
        private readonly IRequestValidator requestValidator;
        private readonly IPixManagerServiceProvider pixManagerServiceProvider;        
        
        /// <summary>
        /// Initializes a new instance of the <see cref="PixManagerBusinessLogic" /> class.
        /// </summary>
        /// <param name="requestValidator">The request validator.</param>
        /// <param name="pixManagerServiceProvider">The pix manager service provider.</param>
        public PixManagerBusinessLogic(IRequestValidator requestValidator, IPixManagerServiceProvider pixManagerServiceProvider)
        {
            this.requestValidator = requestValidator;
            this.pixManagerServiceProvider = pixManagerServiceProvider;
        }

        /// <summary>
        /// Finds the patient.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <param name="userContextBo"/>
        /// <returns>
        /// The PdqQueryResponseBo.
        /// </returns>
        public PdqQueryResponseBo FindPatient(PdqQueryRequestBo request, UserContextBo userContextBo)
        {
            // The ack builder is created from the request first so that every exit path, including
            // validation failure and exceptions, can echo the request back in its acknowledgement.
            var ackBuilder = new PdqQueryAckBuilder(request);
            // This stays false unless the patient service call and the XML mapping both complete,
            // so the audit records failure for invalid requests too.
            bool success = false;
            try 
            {
                // validate
                if (!requestValidator.IsValidPdqQueryRequest(request, true))
                {
                    // An invalid request returns before the patient service is called, but the
                    // finally block still writes an audit entry for it.
                    return ackBuilder.ErrorInvalidRequest(requestValidator.Errors.ToArray());
                }

                // obtain the raw iREM response
                var iremResponse = pixManagerServiceProvider.FindPatients(request, userContextBo);

                // map the iREM response to patients
                var mappedResponse = MapFindPatientsResponse(iremResponse);
                // Success is set only after mapping, so a malformed XML payload is audited as a
                // failure even though the patient service answered.
                success = true;

                // send back the accepted response
                return ackBuilder.AcceptResponse(mappedResponse, mappedResponse.Count);
            }
            catch (Exception ex)
            {
                // Any exception becomes an HL7 error acknowledgement rather than a WCF fault.
                success = false;
                return ackBuilder.ErrorResponse(ex);
            }
            finally
            {
                // The audit call runs on every path. It must not throw here, because an exception
                // from a finally block would replace the response being returned.
                pixManagerServiceProvider.AuditFindPatients(success, userContextBo, request);
            }
        }

        /// <summary>
        /// The raw string must be well-formed XML, otherwise LoadXml throws and the caller turns
        /// that into an error acknowledgement.
        /// </summary>
        private static List<Patient> MapFindPatientsResponse(string iRem)
        {
            // convert raw string to XML
            var eziRem = new EZiREM();
            eziRem.LoadXml(iRem);

            // convert XML to patients
            var patients = new MapIremToPdqQueryResponse().Map(eziRem);
            return patients;
        }
    }
}
