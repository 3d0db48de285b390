/*
 * Builds acknowledgement responses to a request. Every factory method starts from BaseResponse,
 * which copies routing and message identity from the request, then adds ack details. Subclasses
 * supply the ack codes for error, reject and accept, and may override BaseResponse to copy extra
 * fields.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.PatientServices.Core.BusinessLayer {
    public abstract class BaseAckBuilder<TRequest, TResponse>
        where TRequest : BaseRequestBo
        where TResponse : BaseResponseBo, new() {
        /// <summary>
        /// The request being acknowledged; it may be null, and BaseResponse handles that case.
        /// </summary>
        protected readonly TRequest request;

        protected abstract AckType ErrorCode { get; }
        protected abstract AckType RejectCode { get; }
        protected abstract AckType AcceptCode { get; }

        protected BaseAckBuilder(TRequest request) {
            this.request = request;
        }

        /// <summary>
        /// Sending and receiving ids are swapped so the reply is addressed back to the requester.
        /// With a null request, both become empty authorities and the message id is empty.
        /// </summary>
        public virtual TResponse BaseResponse(AckType ackType) {
            var response = new TResponse {
                ReceivingSystemId = request == null ? new AssigningAuthorityBo(string.Empty) : request.SendingSystemId,
                SendingSystemId = request == null ? new AssigningAuthorityBo(string.Empty) : request.ReceivingSystemId,
                AckType = ackType,
                MessageId = request == null ? string.Empty : request.MessageId
            };

            return response;
        }

        /// <summary>
        /// Adds one Error detail per string, in the given order; called with no strings, the
        /// details list is empty.
        /// </summary>
        public virtual TResponse ErrorInvalidRequest(params string[] errors) {
            var response = BaseResponse(ErrorCode);
            response.AckDetails = errors.Select(error => new AckDetailBo(AckDetailType.Error, error)).ToList();
            return response;
        }

        public virtual TResponse ErrorRejectedSystem(AssigningAuthorityBo identitySourceIdThatWasRejected) {
            var response = BaseResponse(RejectCode);
            var errorText = AckMessages.RejectedSystem.FormatStr(identitySourceIdThatWasRejected);
            response.AckDetails = new List<AckDetailBo>() {new AckDetailBo(AckDetailType.Error, errorText)};
            return response;
        }
    }
}
