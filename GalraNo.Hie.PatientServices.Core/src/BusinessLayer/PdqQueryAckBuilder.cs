/*
 * Turns the outcome of a patient demographics query into a response. Each method starts from the
 * overridden BaseResponse, which echoes the query's id, search patient, initial quantity and
 * serialized parameters. It then sets the query response code and either the found patients or
 * error details. Error and no-data responses also echo the requested domains.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Server;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.PatientServices.Core.BusinessLayer {
    public class PdqQueryAckBuilder : BaseAckBuilder<PdqQueryRequestBo, PdqQueryResponseBo> {

        public PdqQueryAckBuilder(PdqQueryRequestBo request) : base(request) {}

        /// <summary>
        /// Unlike the base version, this reads request fields directly, so it needs a non-null
        /// request.
        /// </summary>
        public override PdqQueryResponseBo BaseResponse(AckType ackType) {
            var response = base.BaseResponse(ackType);
            response.QueryId = request.QueryId;
            response.QueriedForPatient = request.SearchPatient;
            response.InitialQuantity = request.InitialQuantity;
            response.OriginalSerializedQueryParameters = request.OriginalSerializedQueryParameters;
            return response;
        }

        /// <summary>
        /// Adds one UnknownKeyIdentifier detail per missing domain, with that domain's OID in
        /// Location; an empty list still yields an error response, with no details.
        /// </summary>
        public PdqQueryResponseBo ErrorUnknownDomains(List<AssigningAuthorityBo> missingDomains) {
            var response = BaseResponse(ErrorCode);
            response.QueryResponseCode = Hl7Codes.QueryResponseCode.ApplicationError;
            response.QueriedForDomains = request.AssigningAuthorities;
            response.AckDetails = new List<AckDetailBo>();
            foreach (var unknownDomain in missingDomains) {
                response.AckDetails.Add(new AckDetailBo {
                    TypeCode = AckDetailType.Error,
                    CodedName = Hl7Codes.AckDetailCode.UnknownKeyIdentifier,
                    Location = "Domain: [{0}] was not recognized".FormatStr(unknownDomain.Oid)
                });
            }
            return response;
        }

        public PdqQueryResponseBo AcceptResponseNoDataFound() {
            var response = BaseResponse(AcceptCode);
            response.QueryResponseCode = Hl7Codes.QueryResponseCode.NoDataFound;
            response.QueriedForDomains = request.AssigningAuthorities;
            return response;
        }

        /// <summary>
        /// The total comes from the caller and the current count from the list. For example, 3
        /// patients with totalPatients 10 gives current 3, total 10 and DataFound. An empty list
        /// gives NoDataFound while the ack type stays Accept.
        /// </summary>
        public PdqQueryResponseBo AcceptResponse(List<Patient> patients, int totalPatients) {
            var ackResponse = BaseResponse(AcceptCode);
            ackResponse.FoundPatients = patients;
            ackResponse.ResultTotalQuantity = totalPatients;
            ackResponse.ResultCurrentQuantity = patients.Count;
            ackResponse.QueryResponseCode = patients.Count > 0 ? Hl7Codes.QueryResponseCode.DataFound : Hl7Codes.QueryResponseCode.NoDataFound;
            return ackResponse;
        }

        public PdqQueryResponseBo ErrorResponse(Exception exception) {
            var ackResponse = BaseResponse(ErrorCode);
            ackResponse.QueryResponseCode = Hl7Codes.QueryResponseCode.ApplicationError;
            ackResponse.QueriedForDomains = request.AssigningAuthorities;
            ackResponse.AckDetails = new List<AckDetailBo>();
            // Text carries only the outer message; Location adds the inner exception's message, or
            // an empty string when there is none.
            ackResponse.AckDetails.Add(new AckDetailBo {
                    TypeCode = AckDetailType.Error,
                    CodedName = Hl7Codes.AckDetailCode.ApplicationInternalError,
                    Text = exception.Message,
                    Location = string.Format("Exception: {0} -- InnerException: {1}", exception.Message, exception.InnerException != null ? exception.InnerException.Message : string.Empty)
                });
            return ackResponse;
        }

        /// <summary>
        /// Fixed codes for this query type: errors map to Error, rejections to Reject and successes
        /// to Accept.
        /// </summary>
        protected override AckType ErrorCode { get { return AckType.Error; } }
        protected override AckType RejectCode { get { return AckType.Reject; } }
        protected override AckType AcceptCode { get { return AckType.Accept; } }
    }
}
